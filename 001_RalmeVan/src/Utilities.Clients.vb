' Looks up client, company and data-center details in the database, and resets a client's
' provisioning status rows. Each method opens its own RalmeVanDbContext and disposes it before
' returning, so no state is shared between calls and they can be called in any order. Lookups by
' company code compare case-insensitively. Some methods throw when there is not exactly one match,
' while others fall back to an empty string, Nothing or zero.
Imports Newtonsoft.Json
Imports System.Data.SqlClient
Imports RalmeVan.Models
Imports RalmeVan.Data
Imports RalmeVan.Helpers
Imports RalmeVan.Helpers.API
Imports System.Net.Http.Headers
Imports System.Web.Configuration
Imports System.Web.Http.Results
Imports System.Web.Http
Imports RalmeVan.Models.OrangeData
Imports Swashbuckle.Swagger.Annotations
Imports RalmeVan.Helpers.TwilioServices
Imports Swashbuckle.Swagger
Imports System.Web
Imports System.Web.Http.Cors

Partial Public Class Utilities

    Public Shared Function GetClientTypeDescription(ClientTypeId As Integer) As String

        Using _db = New RalmeVanDbContext()

            ' Single throws if no client type, or more than one, has this id, so callers must pass
            ' an existing id.
            Return _db.ClientTypes.AsNoTracking().Where(Function(t) t.ClientTypeId = ClientTypeId).Single().ClientTypeDescription

        End Using

    End Function

    Public Shared Function GetClientLoginIdentifier(CompanyCode As String) As String

        Using _db = New RalmeVanDbContext()

            ' Only non-deleted clients are considered, and Single throws when the code matches no
            ' client or several.
            Return _db.dradario_ResellerClients.AsNoTracking.Where(Function(t) t.ClientCode.Equals(CompanyCode, StringComparison.InvariantCultureIgnoreCase) And t.Deleted = False).Select(Function(t) t.ClientLoginIdentifier).Single()

        End Using

    End Function

    Public Shared Function GetClientName(CompanyCode As String) As String

        Using _db = New RalmeVanDbContext()

            ' Deleted rows are not filtered out here, so Single throws if any two rows share the
            ' code, deleted or not.
            Return _db.dradario_ResellerClients.AsNoTracking.Where(Function(t) t.ClientCode.Equals(CompanyCode, StringComparison.InvariantCultureIgnoreCase)).Select(Function(t) t.CompanyName).Single()
        End Using
    End Function

    ''' <summary>
    ''' Returns the company code for the given clientid
    ''' </summary>
    ''' <param name="clientId">The client id.</param>
    ''' <returns>The current company code.</returns>
    Public Shared Function GetCompanyCode(clientId As Integer) As String

        Using _db As New RalmeVanDbContext()

            Dim _results = _db.dradario_ResellerClients.AsNoTracking.Where(Function(t) t.ID = clientId And t.Deleted = False).Select(Function(t) t.ClientCode).ToList()

            ' An id with no live client gives an empty string. Single still throws if several rows
            ' match.
            If _results.Count > 0 Then
                Return _results.Single()
            End If

            Return ""

        End Using

    End Function

    ''' <summary>
    ''' Resolves the data center in up to three steps: the reseller client code, then the
    ''' application service code, then the CompanyCodes entity. Any value found is returned
    ''' lower-cased.
    ''' </summary>
    Public Shared Function GetCompanyDataCenter(companyCodeOrApplicationServiceCode As String) As String

        Using _db = New RalmeVanDbContext()

            Dim _dataCenter As String
            _dataCenter = _db.dradario_ResellerClients.AsNoTracking.Where(Function(t) t.ClientCode.Equals(companyCodeOrApplicationServiceCode, StringComparison.InvariantCultureIgnoreCase)).Select(Function(t) t.DataCenter).FirstOrDefault()

            ' Nothing means that no client matched or that the matched client's DataCenter is
            ' null. In either case the other tables are tried.
            If _dataCenter Is Nothing Then
                'Maybe you are passing the ApplicationService codes.

                _dataCenter = _db.ApplicationServices().AsNoTracking.Where(Function(t) t.ApplicationServiceCode.Equals(companyCodeOrApplicationServiceCode, StringComparison.InvariantCultureIgnoreCase)).Select(Function(t) t.DataCenter).FirstOrDefault()

                If Not _dataCenter Is Nothing Then
                    Return _dataCenter.ToLower()
                End If

                'Maybe we can find the CompanyCode entity.
                Dim _companyCodeEntity = _db.CompanyCodes().AsNoTracking.Where(Function(t) t.CompanyCode1.Equals(companyCodeOrApplicationServiceCode, StringComparison.InvariantCultureIgnoreCase)).FirstOrDefault()

                If Not _companyCodeEntity Is Nothing Then
                    ' A matched CompanyCode with a blank DataCenter is logged before returning an
                    ' empty string. When there is no match at all, the empty string is returned
                    ' without logging.
                    If Not String.IsNullOrWhiteSpace(_companyCodeEntity.DataCenter) Then
                        Return _companyCodeEntity.DataCenter.ToLower()
                    End If

                    GlobalExceptionLogger.LogManual(New Exception("No data center code found for companyCodeOrApplicationServiceCode: " & companyCodeOrApplicationServiceCode))
                    Return ""
                End If

                Return ""

            End If

            Return _dataCenter.ToLower()

        End Using

    End Function

    Public Shared Function GetDataCenterCRAUserGroup(dataCenterCode As String) As String

        Using _db = New RalmeVanDbContext()

            Dim _userGroup As String
            ' Returns Nothing when no data center has this code. The first match is used if
            ' several exist.
            _userGroup = _db.dradario_DataCenters.AsNoTracking.Where(Function(t) t.DataCenterCode.Equals(dataCenterCode, StringComparison.InvariantCultureIgnoreCase)).Select(Function(t) t.CRAUserGroup).FirstOrDefault()
            Return _userGroup

        End Using

    End Function

    Public Shared Function GetClientId(companyCode As String) As Integer

        Using _db = New RalmeVanDbContext()

            Dim _results = _db.dradario_ResellerClients.AsNoTracking.Where(Function(t) t.ClientCode.Equals(companyCode, StringComparison.InvariantCultureIgnoreCase)).Select(Function(t) t.ID).ToList()

            ' Count is used as a Boolean here, so any nonzero count enters the branch. An unknown
            ' code gives 0, and Single throws on duplicate codes, including deleted rows.
            If _results.Count Then
                Return _results.Single()
            End If

            Return 0

        End Using

    End Function

    ''' <summary>
    ''' Replaces the client's existing status rows with a fresh set of Pending rows for action ids 1
    ''' to 8.
    ''' </summary>
    Public Shared Sub InsertDefaultProvisioningStatuses(ClientId As Integer, ClientType As Helpers.ClientTypes.ClientType)

        Using _db = New RalmeVanDbContext()

            Dim _results = _db.ClientProvisioningStatuses.Where(Function(t) t.ClientId = ClientId)
            Dim _number = _results.Count

            If _number > 0 Then
                ' Old rows are removed and saved first, so the new set never sits beside earlier
                ' rows for the same client.
                _db.ClientProvisioningStatuses.RemoveRange(_results)
                _db.SaveChanges()
            End If

            Dim _id As Integer = 1

            Do While _id <= 8

                ' NoServices clients skip actions 1 and 2, so they get six rows (ids 3 to 8) while
                ' other client types get eight.
                If (_id = 1 And ClientType = ClientTypes.ClientType.NoServices) Then
                    ' The id must be incremented before Continue Do, otherwise the loop would
                    ' repeat the same id forever.
                    _id += 1
                    Continue Do
                End If

                If (_id = 2 And ClientType = ClientTypes.ClientType.NoServices) Then
                    _id += 1
                    Continue Do
                End If

                Dim _status As New ClientProvisioningStatus
                _status.ClientId = ClientId
                _status.ProvisioningStatusActionId = _id
                _status.Status = "Pending"
                _db.ClientProvisioningStatuses.Add(_status)
                _id += 1
            Loop

            ' A single SaveChanges commits all of the new rows together.
            _db.SaveChanges()

        End Using

    End Sub

    Public Shared Function GetApplicationId(ClientApplicationId As Integer) As Integer

        Using _db = New RalmeVanDbContext()

            ' The query runs twice, once for Count and once for Single. An unknown id returns 0,
            ' and duplicate ids make Single throw.
            Dim _result = _db.dradario_ClientApplicationVersions.Where(Function(t) t.id = ClientApplicationId)

            If _result.Count > 0 Then
                Return _result.Single().ApplicationID
            End If

            Return 0

        End Using

    End Function

End Class
