' Stands in for Authorize.Net's JSON API (Web.config's AuthorizeNet:EndPoint,
' http://127.0.0.1:8888/authorizenet/xml/v1/request.api; Helpers/AuthorizeNet.vb). A billing
' service: as for an unpaid account, createCustomerProfileRequest is declined (resultCode "Error",
' E00027) until a test's own call POST http://127.0.0.1:8888/authorizenet/_control with
' {"approve": true} lets cards through ({"approve": false} declines again). Approved profiles are
' kept in memory for the get, update and delete requests.
Imports Newtonsoft.Json.Linq

Public Class AuthorizeNet
    Inherits Handler

    Private Approve As Boolean
    Private NextId As Integer = 900000
    Private ReadOnly Profiles As New Dictionary(Of String, JObject)

    Public Overrides Function Handle(request As Request) As Response
        ' No merchantAuthentication is checked, unlike Authorize.Net, which rejects requests with
        ' bad credentials, so any caller may create, read or delete profiles.
        If request.Method <> "POST" Then Return Nothing
        Dim body = JObject.Parse(If(request.Body, "{}"))
        SyncLock Profiles
            If request.Path = "/authorizenet/_control" Then
                Approve = CBool(body("approve"))
                Return Response.Json(200, New JObject From {{"approve", Approve}})
            End If
            If request.Path <> "/authorizenet/xml/v1/request.api" Then Return Nothing
            Dim name = CType(body.First, JProperty).Name
            Dim call_ = CType(body.First, JProperty).Value
            Dim id = CStr(call_("customerProfileId"))
            Select Case name
                Case "createCustomerProfileRequest"
                    If Not Approve Then Return Reply("Error", "E00027", "The transaction was unsuccessful.")
                    NextId += 1
                    id = NextId.ToString()
                    Dim paymentId = (NextId + 500000).ToString()
                    Profiles(id) = New JObject From {{"customerProfileId", id}, {"email", call_("profile")("email")},
                        {"paymentProfiles", New JArray(New JObject From {{"customerPaymentProfileId", paymentId}})}}
                    Return Reply("Ok", "I00001", "Successful.", New JObject From {{"customerProfileId", id}, {"customerPaymentProfileIdList", New JArray(paymentId)}})
                Case "getCustomerProfileRequest", "updateCustomerProfileRequest", "deleteCustomerProfileRequest"
                    If id Is Nothing AndAlso call_("profile") IsNot Nothing Then id = CStr(call_("profile")("customerProfileId"))
                    If id Is Nothing OrElse Not Profiles.ContainsKey(id) Then Return Reply("Error", "E00040", "The record cannot be found.")
                    ' An update changes only merchantCustomerId, while Authorize.Net also updates
                    ' the profile's email and description.
                    If name = "updateCustomerProfileRequest" Then Profiles(id)("merchantCustomerId") = call_("profile")("merchantCustomerId")
                    If name = "deleteCustomerProfileRequest" Then Profiles.Remove(id)
                    Return Reply("Ok", "I00001", "Successful.", If(name = "getCustomerProfileRequest", New JObject From {{"profile", Profiles(id)}}, Nothing))
            End Select
            Return Reply("Error", "E00003", "Unknown request " & name & ".")
        End SyncLock
    End Function

    Private Shared Function Reply(resultCode As String, code As String, text As String, Optional extra As JObject = Nothing) As Response
        Dim json = If(extra, New JObject)
        json("messages") = New JObject From {{"resultCode", resultCode}, {"message", New JArray(New JObject From {{"code", code}, {"text", text}})}}
        Return Response.Json(200, json)
    End Function
End Class
