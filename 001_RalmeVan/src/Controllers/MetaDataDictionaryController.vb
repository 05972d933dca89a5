' Exposes a partner's metadata dictionary over HTTP as list, lookup, create, update and delete
' endpoints, each keyed by context, key and attribute name. Every action first turns the request's
' Token header into an owner id through TokenServices, then opens its own RalmeVanDbContext and
' filters rows to that owner. The read actions copy matching entities into MetaDataItem objects.
' Lookups, updates and deletes match names ignoring case. They rely on POST refusing a second
' partner row with the same three names, so a full three-part match finds at most one such row.
Imports RalmeVan.authServices
Imports RalmeVan.Data
Imports RalmeVan.WebApi.ActionFilters
Imports System.Net
Imports System.Net.Http
Imports System.Web.Http

Namespace Controllers
    ''' <summary>
    ''' Every action inherits these three attributes; only the distributor lookup declares
    ''' OverrideActionFilters and its own filter attributes instead.
    ''' </summary>
    <AuthorizationRequired()>
    <MasterPartnerAccess()>
    <RoutePrefix("MetaDataDictionary")>
    Public Class MetaDataDictionaryController
        Inherits System.Web.Http.ApiController

        <Route("")>
        Public Function GETMetaDataItem() As List(Of MetaDataDictionary.MetaDataItem)
            ' GetValues throws when the Token header is absent, and Single throws when it carries
            ' more than one value, so only a request with exactly one Token value reaches the
            ' query.
            Dim tokenServices = New TokenServices
            Dim PartnerId As Integer = tokenServices.GetPartnerId(Request.Headers.GetValues("Token").Single())

            Using db = New RalmeVanDbContext
                ' Returns every row of the calling partner sorted by Context then Key, and rows
                ' sharing both come back in no defined order. A partner with no rows gets an empty
                ' list rather than a 404.
                Dim dbResults = (From t In db.MetaDataDictionaries
                                Where t.PartnerId = PartnerId
                                Order By t.Context, t.Key).ToList

                Dim output = New List(Of MetaDataDictionary.MetaDataItem)

                ' Only the four name and value fields are copied, so PartnerId is never part of
                ' the output.
                For Each item In dbResults
                    Dim outItem = New MetaDataDictionary.MetaDataItem
                    outItem.AttributeName = item.AttributeName
                    outItem.AttributeValue = item.AttributeValue
                    outItem.Context = item.Context
                    outItem.Key = item.Key
                    output.Add(outItem)
                Next

                Return output
            End Using
        End Function

        ''' <summary>
        ''' Two segments can match several rows, one per attribute name, because POST only rejects a
        ''' duplicate when all three names match.
        ''' </summary>
        <Route("{Context}/{Key}")>
        Public Function GETMetaDataItem(<FromUri> Context As String,
                                        <FromUri> Key As String) As MetaDataDictionary.MetaDataItem

            Dim tokenServices = New TokenServices
            Dim PartnerId As Integer = tokenServices.GetPartnerId(Request.Headers.GetValues("Token").Single())

            Using db = New RalmeVanDbContext
                Dim dbResults = (From t In db.MetaDataDictionaries
                                Where t.PartnerId = PartnerId _
                                And t.Context.Equals(Context, StringComparison.InvariantCultureIgnoreCase) _
                                And t.Key.Equals(Key, StringComparison.InvariantCultureIgnoreCase)).ToList

                ' Zero matches gives 404, and more than one gives 409 pointing at the
                ' three-segment route. By the mapping below exactly one row remains, so Single
                ' cannot throw there.
                If dbResults.Count = 0 Then
                    Throw New HttpResponseException(Request.CreateErrorResponse(HttpStatusCode.NotFound, "The requested MetaData item does not exist."))
                End If

                If dbResults.Count > 1 Then
                    Throw New HttpResponseException(Request.CreateErrorResponse(HttpStatusCode.Conflict, "The requested MetaData context and key is not specific enough, multiple records detected. Use GET /MetaDataDictionary/{Context}/{Key}/{AttributeName}"))
                End If

                ' Single is called once per field; each call enumerates the one-element list and
                ' returns the same entity.
                Dim output = New MetaDataDictionary.MetaDataItem
                output.AttributeName = dbResults.Single.AttributeName
                output.AttributeValue = dbResults.Single.AttributeValue
                output.Context = dbResults.Single.Context
                output.Key = dbResults.Single.Key

                Return output
            End Using
        End Function

        ''' <summary>
        ''' The three-segment lookup has no 409 branch. It relies on POST's duplicate check keeping
        ''' at most one row per partner, context, key and name, and Single would throw if two were
        ''' present.
        ''' </summary>
        <Route("{Context}/{Key}/{AttributeName}")>
        Public Function GETMetaDataItem(<FromUri> Context As String,
                                        <FromUri> Key As String,
                                        <FromUri> AttributeName As String) As MetaDataDictionary.MetaDataItem

            Dim tokenServices = New TokenServices
            Dim PartnerId As Integer = tokenServices.GetPartnerId(Request.Headers.GetValues("Token").Single())

            Using db = New RalmeVanDbContext
                Dim dbResults = (From t In db.MetaDataDictionaries
                                Where t.PartnerId = PartnerId _
                                And t.Context.Equals(Context, StringComparison.InvariantCultureIgnoreCase) _
                                And t.Key.Equals(Key, StringComparison.InvariantCultureIgnoreCase) _
                                And t.AttributeName.Equals(AttributeName, StringComparison.InvariantCultureIgnoreCase)).ToList

                If dbResults.Count = 0 Then
                    Throw New HttpResponseException(Request.CreateErrorResponse(HttpStatusCode.NotFound, "The requested MetaData item does not exist."))
                End If

                Dim output = New MetaDataDictionary.MetaDataItem
                output.AttributeName = dbResults.Single.AttributeName
                output.AttributeValue = dbResults.Single.AttributeValue
                output.Context = dbResults.Single.Context
                output.Key = dbResults.Single.Key

                Return output
            End Using
        End Function

        ''' <summary>
        ''' OverrideActionFilters drops the action filters declared on the controller for this
        ''' action, and the two filter attributes above it are applied in their place.
        ''' </summary>
        <AuthorizationRequiredCustomAuth()>
        <DistributorAccess()>
        <OverrideActionFiltersAttribute()>
        <Route("Distributor/{Context}/{Key}/{AttributeName}")>
        Public Function GETMetaDataItemDistributor(<FromUri> Context As String,
                                        <FromUri> Key As String,
                                        <FromUri> AttributeName As String) As MetaDataDictionary.MetaDataItem

            Dim tokenServices = New TokenServices
            ' The id comes from GetDistributorId even though it is held in a variable named
            ' PartnerId. The query below compares it with DistributorId, not PartnerId, so it
            ' matches only rows whose DistributorId equals it.
            Dim PartnerId As Integer = tokenServices.GetDistributorId(Request.Headers.GetValues("Token").Single())

            Using db = New RalmeVanDbContext
                Dim dbResults = (From t In db.MetaDataDictionaries
                                Where t.DistributorId = PartnerId _
                                And t.Context.Equals(Context, StringComparison.InvariantCultureIgnoreCase) _
                                And t.Key.Equals(Key, StringComparison.InvariantCultureIgnoreCase) _
                                And t.AttributeName.Equals(AttributeName, StringComparison.InvariantCultureIgnoreCase)).ToList

                If dbResults.Count = 0 Then
                    Throw New HttpResponseException(Request.CreateErrorResponse(HttpStatusCode.NotFound, "The requested MetaData item does not exist."))
                End If

                Dim output = New MetaDataDictionary.MetaDataItem
                output.AttributeName = dbResults.Single.AttributeName
                output.AttributeValue = dbResults.Single.AttributeValue
                output.Context = dbResults.Single.Context
                output.Key = dbResults.Single.Key

                Return output
            End Using
        End Function

        ''' <summary>
        ''' Creates one row for the calling partner. The response is 400 on invalid input, 409 when
        ''' a matching row already exists, and 201 on insert.
        ''' </summary>
        <ReadWriteAccess()>
        <Route("")>
        Public Function POSTMetaDataItem(<FromBody> MetaDataItem As MetaDataDictionary.MetaDataItem)
            Dim tokenServices = New TokenServices
            Dim PartnerId As Integer = tokenServices.GetPartnerId(Request.Headers.GetValues("Token").Single())

            ' Checks run in a fixed order, all required-field checks before all length checks, and
            ' only the first failure is returned. For example, a 300-character Key with a blank
            ' Context yields "Context is required." rather than the Key length error.
            If String.IsNullOrWhiteSpace(MetaDataItem.AttributeName) Then
                Return Request.CreateResponse(HttpStatusCode.BadRequest, New HttpError("AttributeName is required."))
            End If

            If String.IsNullOrWhiteSpace(MetaDataItem.AttributeValue) Then
                Return Request.CreateResponse(HttpStatusCode.BadRequest, New HttpError("AttributeValue is required."))
            End If

            If String.IsNullOrWhiteSpace(MetaDataItem.Key) Then
                Return Request.CreateResponse(HttpStatusCode.BadRequest, New HttpError("Key is required."))
            End If

            If String.IsNullOrWhiteSpace(MetaDataItem.Context) Then
                Return Request.CreateResponse(HttpStatusCode.BadRequest, New HttpError("Context is required."))
            End If

            ' The limit is inclusive: a 256-character value passes and 257 fails. Values are not
            ' trimmed, so surrounding spaces count toward the limit and are stored as sent.
            If MetaDataItem.AttributeName.Length > 256 Then
                Return Request.CreateResponse(HttpStatusCode.BadRequest, New HttpError("AttributeName max size is 256 characters."))
            End If

            If MetaDataItem.AttributeValue.Length > 256 Then
                Return Request.CreateResponse(HttpStatusCode.BadRequest, New HttpError("AttributeValue max size is 256 characters."))
            End If

            If MetaDataItem.Key.Length > 256 Then
                Return Request.CreateResponse(HttpStatusCode.BadRequest, New HttpError("Key max size is 256 characters."))
            End If

            If MetaDataItem.Context.Length > 256 Then
                Return Request.CreateResponse(HttpStatusCode.BadRequest, New HttpError("Context max size is 256 characters."))
            End If

            Using db = New RalmeVanDbContext
                ' An existing record is one where name, context and key all match, ignoring
                ' case, for this partner.
                Dim dbResults = (From t In db.MetaDataDictionaries
                                 Where t.AttributeName.Equals(MetaDataItem.AttributeName, StringComparison.InvariantCultureIgnoreCase) _
                                 And t.Context.Equals(MetaDataItem.Context, StringComparison.InvariantCultureIgnoreCase) _
                                 And t.Key.Equals(MetaDataItem.Key, StringComparison.InvariantCultureIgnoreCase) _
                                 And t.PartnerId = PartnerId).ToList

                If dbResults.Count = 0 Then
                    Dim data = New RalmeVan.Data.MetaDataDictionary
                    data.AttributeValue = MetaDataItem.AttributeValue
                    data.AttributeName = MetaDataItem.AttributeName
                    data.Context = MetaDataItem.Context
                    data.Key = MetaDataItem.Key
                    ' PartnerId comes from the token, never from the body, so a caller only
                    ' creates rows under its own partner.
                    data.PartnerId = PartnerId

                    db.MetaDataDictionaries.Add(data)
                    ' SaveChanges commits the insert before the 201 is built, so a failure there
                    ' surfaces as an exception rather than a Created response.
                    db.SaveChanges()
                Else
                    ' The body of this 409, like that of the 201 below, is the HttpStatusCode
                    ' value itself, not the stored item.
                    Return Request.CreateResponse(HttpStatusCode.Conflict, HttpStatusCode.Conflict)
                End If

                Return Request.CreateResponse(HttpStatusCode.Created, HttpStatusCode.Created)
            End Using
        End Function

        ''' <summary>
        ''' Delete finds the row by the three route names ignoring case, so a request for
        ''' ctx/KEY/name removes a row stored as ctx/key/name.
        ''' </summary>
        <ReadWriteAccess()>
        <Route("{Context}/{Key}/{AttributeName}")>
        Public Function DELETEMetaDataItem(<FromUri> Context As String,
                                           <FromUri> Key As String,
                                           <FromUri> AttributeName As String)
            Dim tokenServices = New TokenServices
            Dim PartnerId As Integer = tokenServices.GetPartnerId(Request.Headers.GetValues("Token").Single())

            Using db = New RalmeVanDbContext
                Dim dbResults = (From t In db.MetaDataDictionaries
                                Where t.PartnerId = PartnerId _
                                And t.Context.Equals(Context, StringComparison.InvariantCultureIgnoreCase) _
                                And t.Key.Equals(Key, StringComparison.InvariantCultureIgnoreCase) _
                                And t.AttributeName.Equals(AttributeName, StringComparison.InvariantCultureIgnoreCase)).ToList

                If dbResults.Count = 0 Then
                    Throw New HttpResponseException(Request.CreateErrorResponse(HttpStatusCode.NotFound, "The requested MetaData item does not exist."))
                End If

                ' Single depends on the one-row rule kept by POST. Remove only marks the tracked
                ' entity, and SaveChanges issues the actual delete.
                db.MetaDataDictionaries.Remove(dbResults.Single)
                db.SaveChanges()
            End Using

            ' Reached after the Using block has disposed the context. Web API serializes the enum
            ' value as the body of a 200 response.
            Return HttpStatusCode.OK
        End Function

        ''' <summary>
        ''' Only AttributeValue can change. Context, key and name come from the route just to find
        ''' the row and stay as stored, so renaming takes a delete followed by a create.
        ''' </summary>
        <ReadWriteAccess()>
        <Route("{Context}/{Key}/{AttributeName}")>
        Public Function PUTMetaDataItem(<FromUri> Context As String,
                                        <FromUri> Key As String,
                                        <FromUri> AttributeName As String,
                                        <FromBody> MetaDataAtribute As MetaDataDictionary.MetaDataAtributeUpdate)
            Dim tokenServices = New TokenServices
            Dim PartnerId As Integer = tokenServices.GetPartnerId(Request.Headers.GetValues("Token").Single())

            ' Validation follows POST's order for the fields present: value required, then Key,
            ' then Context, then value length. The route's AttributeName gets no separate check
            ' and only takes part in the lookup.
            If String.IsNullOrWhiteSpace(MetaDataAtribute.AttributeValue) Then
                Return Request.CreateResponse(HttpStatusCode.BadRequest, New HttpError("AttributeValue is required."))
            End If

            If String.IsNullOrWhiteSpace(Key) Then
                Return Request.CreateResponse(HttpStatusCode.BadRequest, New HttpError("Key is required."))
            End If

            If String.IsNullOrWhiteSpace(Context) Then
                Return Request.CreateResponse(HttpStatusCode.BadRequest, New HttpError("Context is required."))
            End If

            If MetaDataAtribute.AttributeValue.Length > 256 Then
                Return Request.CreateResponse(HttpStatusCode.BadRequest, New HttpError("AttributeValue max size is 256 characters."))
            End If

            Using db = New RalmeVanDbContext
                Dim dbResults = (From t In db.MetaDataDictionaries
                                Where t.PartnerId = PartnerId _
                                And t.Context.Equals(Context, StringComparison.InvariantCultureIgnoreCase) _
                                And t.Key.Equals(Key, StringComparison.InvariantCultureIgnoreCase) _
                                And t.AttributeName.Equals(AttributeName, StringComparison.InvariantCultureIgnoreCase)).ToList

                ' Unlike an upsert, an update for a missing row is never turned into an insert; it
                ' gives 404.
                If dbResults.Count = 0 Then
                    Throw New HttpResponseException(Request.CreateErrorResponse(HttpStatusCode.NotFound, "The requested MetaData item does not exist."))
                End If

                ' The assignment goes through the entity the context is tracking, which is what
                ' lets SaveChanges write the new value. Single again depends on at most one
                ' matching row.
                dbResults.Single.AttributeValue = MetaDataAtribute.AttributeValue
                db.SaveChanges()
                Return HttpStatusCode.OK
            End Using
        End Function

    End Class
End Namespace
