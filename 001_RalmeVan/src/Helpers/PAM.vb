Imports System.Security.Cryptography
Imports RalmeVan.Data

Namespace Helpers
''' <summary>
''' Privileged access management: the request and event types that PAMRequests and
''' PAMRequestEvents store as numbers, a request's status from its latest event, and the hashes.
''' </summary>
Public Class PAM

    ''' <summary>
    ''' These numbers are stored as RequestTypeId. GetRequest shows a request's type through
    ''' ToString on this enum, so renaming a member changes the Type text, and a stored number not
    ''' listed here shows as its digits.
    ''' </summary>
    Public Enum RequestTypes
        Deployment = 1
        CWMS = 2
    End Enum

    ''' <summary>
    ''' These are the numbers kept in PAMRequestEvents.EventTypeId. Stored rows keep them, so
    ''' changing a value changes the meaning of existing events. GetRequestStatus maps each one to a
    ''' status text.
    ''' </summary>
    Public Enum RequestEventTypes
        Submitted = 1
        VerifiedEmail = 2
        Pending = 3
        Approved = 4
        AccountCreated = 5
        Activated = 6
        Revoke = 7
        Denied = 8
        Cancelled = 9
    End Enum

    ''' <summary>
    ''' The request with the status of its latest event; Nothing when it has no events.
    ''' </summary>
    Public Shared Function GetRequest(Request As PAMRequest) As Models.PAM.RequestInfo
        Using db As New RalmeVanDbContext
            Dim requestId = Request.PAMRequestId
            ' The latest event is the one with the highest PAMRequestEventId, not the latest time,
            ' so event order is taken to follow id order.
            Dim lastEvent = db.PAMRequestEvents.AsNoTracking().Where(Function(t) t.PAMRequestId = requestId).OrderByDescending(Function(t) t.PAMRequestEventId).FirstOrDefault()
            If lastEvent Is Nothing Then Return Nothing
            Dim status = GetRequestStatus(lastEvent.EventTypeId)
            Return New Models.PAM.RequestInfo With {
                .RequestId = requestId, .Type = CType(Request.RequestTypeId, RequestTypes).ToString(), .DateTime = Request.RequestDateTime,
                .RequestedBy = Request.RequestedBy, .RequestorIP = Request.RequestorIP, .RequestorEmail = Request.RequestorEmail,
                .DataCenterCode = If(Request.DataCenterId.HasValue, DataCenter.GetDataCenterCode(Request.DataCenterId.Value), Nothing),
                .CompanyCode = If(Request.ClientId.HasValue, Utilities.GetCompanyCode(Request.ClientId.Value), Nothing),
                .Status = status.Status, .StatusDetail = status.StatusDetail, .DurationDays = Request.DurationDays, .Notes = Request.RequestorNotes}
        End Using
    End Function

    ''' <summary>
    ''' Several event types collapse into four states: Open, Approved, Active and Closed. For
    ''' example, 5 (AccountCreated) gives Approved with the waiting-for-activation detail, and 12
    ''' matches no case and gives Unknown with "Unknown event type 12.".
    ''' </summary>
    Public Shared Function GetRequestStatus(EventTypeId As Integer) As Models.PAM.RequestStatus
        Dim status As String
        Dim detail As String
        Select Case CType(EventTypeId, RequestEventTypes)
            Case RequestEventTypes.Submitted : status = "Open" : detail = "Waiting for the requestor's e-mail to be verified."
            Case RequestEventTypes.VerifiedEmail : status = "Open" : detail = "A verification code was sent to the requestor."
            Case RequestEventTypes.Pending : status = "Open" : detail = "Waiting for approval."
            Case RequestEventTypes.Approved : status = "Approved" : detail = "Approved."
            Case RequestEventTypes.AccountCreated : status = "Approved" : detail = "The account was created and waits for activation."
            Case RequestEventTypes.Activated : status = "Active" : detail = "The account was activated."
            Case RequestEventTypes.Revoke : status = "Closed" : detail = "Access was revoked."
            Case RequestEventTypes.Denied : status = "Closed" : detail = "The request was denied."
            Case RequestEventTypes.Cancelled : status = "Closed" : detail = "The request was cancelled."
            Case Else : status = "Unknown" : detail = "Unknown event type " & EventTypeId.ToString() & "."
        End Select
        Return New Models.PAM.RequestStatus With {.Status = status, .StatusDetail = detail}
    End Function

    ''' <summary>
    ''' Lower-case hex SHA-512 of the UTF-8 text.
    ''' </summary>
    Public Shared Function GenerateSHA512String(Text As String) As String
        Using sha As SHA512 = SHA512.Create()
            ' Each byte becomes two lower-case hex digits, so SHA-512's 64 bytes always give 128
            ' characters. A null Text makes GetBytes throw ArgumentNullException.
            Return String.Concat(sha.ComputeHash(System.Text.Encoding.UTF8.GetBytes(Text)).Select(Function(b) b.ToString("x2")))
        End Using
    End Function

End Class
End Namespace
