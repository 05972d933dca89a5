Imports RalmeVan.Models.CWAzureRM

Namespace Helpers
Partial Public Class AzureRM

    ' Group members that issue 9's piece (AzureRM.Users.vb) owns; the smallest versions that
    ' CreateCWAPIApp needs, to be reconciled at merge.

    Public Function GetGroup(graphAccessToken As String, displayName As String) As Task(Of Models.CWAzureRM.Groups)
        Return SendAzureAsync(Of Models.CWAzureRM.Groups)("GET", $"{graphMicrosoftAPIBeta}{GetTenantId(graphAccessToken)}/groups?$filter=displayName+eq+'{Uri.EscapeDataString(displayName)}'", graphAccessToken)
    End Function

    Public Async Function AddMemberToGroup(graphAccessToken As String, groupId As String, memberId As String) As Task
        Await SendAzureAsync(Of Newtonsoft.Json.Linq.JObject)("POST", $"{graphMicrosoftAPIBeta}{GetTenantId(graphAccessToken)}/groups/{groupId}/members/$ref", graphAccessToken,
            New Newtonsoft.Json.Linq.JObject From {{"@odata.id", $"{graphMicrosoftAPIBeta}directoryObjects/{memberId}"}})
    End Function

End Class
End Namespace
