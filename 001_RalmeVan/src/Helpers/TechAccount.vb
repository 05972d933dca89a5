Imports System.Net.Http
Imports RalmeVan.Data

Namespace Helpers

    ''' <summary>
    ''' A remote technician: a data center account made for an approved PAM deployment request.
    ''' </summary>
    Public Class RemoteTechnician
        Public Property UserName As String
        ''' <summary>The name the data center's directory knows the account by (user@domain).</summary>
        Public Property UserObjectGUID As String
        Public Property DomainName As String
        Public Property DataCenterCode As String
    End Class

    Public Class UsersHelper
        ''' <summary>
        ''' The technician with this user name (with or without its domain) from the PAM events that
        ''' made or activated it; Nothing when there is none.
        ''' </summary>
        Public Shared Function GetRemoteTechnicianRecord(Username As String) As Task(Of RemoteTechnician)
            Using db As New RalmeVanDbContext
                Dim name = Username.Split("@"c).First()
                Dim found = (From e In db.PAMRequestEvents.AsNoTracking()
                             Join r In db.PAMRequests.AsNoTracking() On e.PAMRequestId Equals r.PAMRequestId
                             Join d In db.dradario_DataCenters.AsNoTracking() On r.DataCenterId Equals d.DataCenterId
                             Where r.RequestTypeId = PAM.RequestTypes.Deployment And (e.Username = Username Or e.Username = name)
                             Order By e.PAMRequestEventId Descending
                             Select d.DataCenterCode, d.Domain).FirstOrDefault()
                If found Is Nothing Then Return Task.FromResult(Of RemoteTechnician)(Nothing)
                Return Task.FromResult(New RemoteTechnician With {.UserName = name, .DataCenterCode = found.DataCenterCode, .DomainName = found.Domain,
                                                                   .UserObjectGUID = If(found.Domain Is Nothing, name, name & "@" & found.Domain.ToLower)})
            End Using
        End Function
    End Class

    ''' <summary>
    ''' Disables a technician's account (and with it its Lync/Skype sign-in) in a data center's own
    ''' Active Directory through its QuadaRix service.
    ''' </summary>
    Public Class LyncOnlineHelper
        Public Shared Async Function DisableLyncUser(UserObjectGUID As String, DataCenterCode As String) As Task(Of Boolean)
            Try
                Dim service = QuadaRixWS.CWManager2(DataCenterCode)
                Dim reply = Await Task.Run(Function() service.DisableTechUser(QuadaRixWS.GetAuthToken2(DataCenterCode), UserObjectGUID))
                service.Close()
                Return Not String.Equals(reply, "false", StringComparison.OrdinalIgnoreCase)
            Catch ex As Exception
                GlobalExceptionLogger.LogManual(ex)
                Return False
            End Try
        End Function
    End Class

    Public Class ClientRecord
        Public Property ClientCode As String
        ''' <summary>Cloud-only (C3) clients; this database keeps none, so both flags stay False.</summary>
        Public Property C3Client As Boolean
        Public Property C3Disabled As Boolean
    End Class

    Public Class DatabaseHelper
        Public Shared Function GetClient(ClientCode As String) As ClientRecord
            Using db As New RalmeVanDbContext
                Dim code = db.dradario_ResellerClients.AsNoTracking().Where(Function(t) t.ClientCode = ClientCode And t.Deleted = 0).Select(Function(t) t.ClientCode).FirstOrDefault()
                Return If(code Is Nothing, Nothing, New ClientRecord With {.ClientCode = code})
            End Using
        End Function

        ''' <summary>
        ''' Records an API request in the API log (APILogLevel "Audit").
        ''' </summary>
        Public Shared Async Function InsertAPIRequestAudit(Type As AuditType, GroupKeyType As String, Queued As Boolean, Success As Boolean, Target As String, APIUsername As String,
                                                          LogId As Integer, Details As String, ClientCode As String, IPAddress As String, OldValue As String, NewValue As String) As Task
            Using db As New RalmeVanDbContext
                db.APILogs.Add(New APILog With {.APILogDateTime = DateTime.UtcNow, .APILogLevel = "Audit", .ApiName = "RalmeVan",
                    .Message = String.Format("{0} of {1} by {2} ({3}) from {4}: {5}", Type, Target, APIUsername, GroupKeyType, IPAddress, If(Success, "succeeded", "failed")),
                    .Request = ClientCode, .StackTrace = Details})
                Await db.SaveChangesAsync()
            End Using
        End Function
    End Class

    ''' <summary>
    ''' Work queued for a client's cloud workflows, kept in the API log (APILogLevel "Workflow").
    ''' </summary>
    Public Class cwWorkflows
        Public Shared Sub DisableC3CloudUserAccountQueue(UserPrincipalName As String, ClientCode As String, LogId As Integer, Optional APIUsername As String = Nothing)
            Using db As New RalmeVanDbContext
                db.APILogs.Add(New APILog With {.APILogDateTime = DateTime.UtcNow, .APILogLevel = "Workflow", .ApiName = "RalmeVan",
                    .Message = "DisableC3CloudUserAccount " & UserPrincipalName & " by " & APIUsername, .Request = ClientCode})
                db.SaveChanges()
            End Using
        End Sub
    End Class

End Namespace

Namespace Data
    Public Enum AuditType
        DisableCloudUserAccount
    End Enum
End Namespace

Namespace WebApi
    Public Class APIUserInfo
        Public Property UserName As String
        ''' <summary>Whose key the caller signed in with: "Distributor" or "Partner".</summary>
        Public Property GroupKeyType As String
    End Class

    Public Module RequestExtensions
        ''' <summary>The request's log id (request property "LogId"), 0 when none was given.</summary>
        <System.Runtime.CompilerServices.Extension>
        Public Function GetLogId(Request As HttpRequestMessage) As Integer
            Dim value As Object = Nothing
            Return If(Request.Properties.TryGetValue("LogId", value), CInt(value), 0)
        End Function

        <System.Runtime.CompilerServices.Extension>
        Public Function GetAPIUser(Request As HttpRequestMessage) As APIUserInfo
            Dim userId = New authServices.TokenServices().GetUserID(Request.Headers.GetValues("Token").FirstOrDefault())
            Using db As New RalmeVanDbContext
                Dim user = db.APIUsers.AsNoTracking().Where(Function(t) t.UserId = userId).Select(Function(t) New With {t.AspNetUser.UserName, t.DistributorId}).FirstOrDefault()
                If user Is Nothing Then Return New APIUserInfo With {.UserName = db.AspNetUsers.Where(Function(t) t.Id = userId).Select(Function(t) t.UserName).FirstOrDefault(), .GroupKeyType = "Partner"}
                Return New APIUserInfo With {.UserName = user.UserName, .GroupKeyType = If(user.DistributorId.HasValue, "Distributor", "Partner")}
            End Using
        End Function
    End Module
End Namespace

Partial Public Class Utilities
    Public Shared Function GetAPIUsername(Request As HttpRequestMessage) As String
        Return WebApi.RequestExtensions.GetAPIUser(Request).UserName
    End Function

    ''' <summary>The domain of the data center with this code.</summary>
    Public Shared Function GetDirectoryTypeDomainName(DataCenterCode As String) As String
        Return Helpers.DataCenter.GetDataCenter(DataCenterCode).Domain
    End Function
End Class
