Imports System.IO
Imports System.Net
Imports Newtonsoft.Json
Imports RalmeVan.Models

Namespace Helpers
''' <summary>
''' Users and groups of an Azure AD directory through Microsoft Graph, for AADDS data centres.
''' </summary>
Partial Public Class AzureRM

    ''' <summary>Every user of the token's tenant, following the next links.</summary>
    Public Async Function GetUsers(graphAccessToken As String, nextLink As String) As Task(Of List(Of CWAzureRM.GraphUser))
        ' Without a next link the first page is built from graphMicrosoftAPIBeta and the tenant id
        ' that GetTenantId takes from the token, asking for up to 999 users per page. Later calls
        ' pass the next link exactly as the reply gave it, so the paging state travels in that
        ' URL.
        Dim url = If(String.IsNullOrWhiteSpace(nextLink), String.Format("{0}{1}/users?$top=999", graphMicrosoftAPIBeta, GetTenantId(graphAccessToken)), nextLink)
        Dim result = Await SendAzureAsync(Of CWAzureRM.GraphUsers)("GET", url, graphAccessToken)
        ' Each page that has a next link fetches the remaining pages recursively and appends them
        ' to its own list, so the pages stay in order. For example, 2,500 users in pages of 999
        ' arrive as 999 + 999 + 502 over three calls, with two levels of recursion.
        If Not String.IsNullOrWhiteSpace(result.OdataNextLink) Then result.value.AddRange(Await GetUsers(graphAccessToken, result.OdataNextLink))
        Return result.value
    End Function

    ''' <summary>The user with this principal name, Nothing when the directory has none.</summary>
    Public Async Function GetUser(graphAccessToken As String, userPrincipalName As String) As Task(Of CWAzureRM.GraphUser)
        ' Only a reply with status 404 is turned into Nothing. Any other WebException or error
        ' reaches the caller, and the bound-token GetUser overload then reports it as its own
        ' exception.
        Try
            Return Await SendAzureAsync(Of CWAzureRM.GraphUser)("GET", String.Format("{0}{1}/users/{2}", graphMicrosoftAPIBeta, GetTenantId(graphAccessToken), Uri.EscapeDataString(userPrincipalName)), graphAccessToken)
        Catch ex As WebException When TypeOf ex.Response Is HttpWebResponse AndAlso CType(ex.Response, HttpWebResponse).StatusCode = HttpStatusCode.NotFound
            ' The error response is still open inside the exception, so it is closed here to
            ' release the connection before returning.
            ex.Response.Close()
            Return Nothing
        End Try
    End Function

    ''' <summary>Every group of the token's tenant, following the next links.</summary>
    Public Async Function GetGroups(graphAccessToken As String, Optional nextLink As String = "") As Task(Of List(Of CWAzureRM.Group))
        ' This uses the same paging and recursion as GetUsers. The next link is optional here, so
        ' callers can start with no second argument.
        Dim url = If(String.IsNullOrWhiteSpace(nextLink), String.Format("{0}{1}/groups?$top=999", graphMicrosoftAPIBeta, GetTenantId(graphAccessToken)), nextLink)
        Dim result = Await SendAzureAsync(Of CWAzureRM.Groups)("GET", url, graphAccessToken)
        If Not String.IsNullOrWhiteSpace(result.OdataNextLink) Then result.value.AddRange(Await GetGroups(graphAccessToken, result.OdataNextLink))
        Return result.value
    End Function

    ''' <summary>The groups whose display name is groupName (value empty when none).</summary>
    Public Async Function GetGroup(graphAccessToken As String, groupName As String) As Task(Of CWAzureRM.Groups)
        ' Single quotes are doubled as an OData string literal requires, and then the whole value
        ' is escaped for the URL. For example, O'Brien becomes O''Brien before escaping. A name
        ' matching no group gives a reply whose value list is empty, not Nothing.
        Dim url = String.Format("{0}{1}/groups?$filter=displayName+eq+'{2}'", graphMicrosoftAPIBeta, GetTenantId(graphAccessToken), Uri.EscapeDataString(groupName.Replace("'", "''")))
        Return Await SendAzureAsync(Of CWAzureRM.Groups)("GET", url, graphAccessToken)
    End Function

    ''' <summary>Creates an enabled user and returns its object id.</summary>
    Public Async Function CreateUser(graphAccessToken As String, mailNickname As String, userPrincipalName As String, password As String) As Task(Of String)
        ' accountEnabled is a string in this model, and the display name reuses the mail nickname.
        ' forceChangePasswordNextSignIn is False, so the given password works as is at first
        ' sign-in. Only the id of the created user is read from the reply.
        Dim newUser As New CWAzureRM.newGraphUser With {.accountEnabled = "true", .displayName = mailNickname, .mailNickname = mailNickname, .userPrincipalName = userPrincipalName,
            .passwordProfile = New CWAzureRM.newGraphUserPasswordProfile With {.forceChangePasswordNextSignIn = False, .password = password}}
        Return (Await SendAzureAsync(Of CWAzureRM.GraphUserObject)("POST", String.Format("{0}{1}/users", graphMicrosoftAPIBeta, GetTenantId(graphAccessToken)), graphAccessToken, newUser)).id
    End Function

    ''' <summary>Enables the user and sets its password.</summary>
    Public Async Function UpdateUser(graphAccessToken As String, userPrincipalName As String, password As String, Optional forceChangePasswordNextSignIn As Boolean = False) As Task
        ' The PATCH body carries only accountEnabled and passwordProfile, so the user's other
        ' properties are left as they are, and a disabled user is enabled again.
        Dim update As New CWAzureRM.updateGraphUser With {.accountEnabled = "true",
            .passwordProfile = New CWAzureRM.newGraphUserPasswordProfile With {.forceChangePasswordNextSignIn = forceChangePasswordNextSignIn, .password = password}}
        Await SendAzureAsync(Of Object)("PATCH", String.Format("{0}{1}/users/{2}", graphMicrosoftAPIBeta, GetTenantId(graphAccessToken), Uri.EscapeDataString(userPrincipalName)), graphAccessToken, update)
    End Function

    Public Async Function AddMemberToGroup(graphAccessToken As String, groupId As String, memberId As String) As Task
        Dim tenantId = GetTenantId(graphAccessToken)
        ' Graph adds a member by posting a reference: @odata.id is the URL of the directory object
        ' with memberId. The tenant id is read once and used in both URLs.
        Dim body = New Dictionary(Of String, String) From {{"@odata.id", String.Format("{0}{1}/directoryObjects/{2}", graphMicrosoftAPIBeta, tenantId, memberId)}}
        Await SendAzureAsync(Of Object)("POST", String.Format("{0}{1}/groups/{2}/members/$ref", graphMicrosoftAPIBeta, tenantId, groupId), graphAccessToken, body)
    End Function

    ''' <summary>One Graph call; the reply body. An error status throws a WebException.</summary>
End Class
End Namespace
