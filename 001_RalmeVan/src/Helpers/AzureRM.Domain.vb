Imports System.IO
Imports System.Net
Imports Newtonsoft.Json
Imports RalmeVan.Models

Namespace Helpers
''' <summary>
''' The Microsoft Graph user and group calls that PAMController (with a Graph
''' access token) and UtilitiesController (with a data center's domain) make.
''' </summary>
Partial Public Class AzureRM

    Private Const graphV1 As String = "https://graph.microsoft.com/v1.0/"
    Private boundToken As String

    Public Sub New()
    End Sub

    ''' <summary>
    ''' Bound to the tenant of the data center with this domain, through AzureAuth's token.
    ''' </summary>
    Public Sub New(Domain As String, Application As AzureAuthenticate.AuthApplication, Optional AzureAuth As AzureAuthenticate = Nothing)
        If AzureAuth Is Nothing Then AzureAuth = New AzureAuthenticate(Domain, Application)
        boundToken = AzureAuth.AccessToken
    End Sub

    Public Async Function GetUser(UserPrincipalName As String, IncludeDisabled As Boolean, Optional APIRequestResponseLogID As Integer = 0) As Task(Of CWAzureRM.GraphUser)
        Dim user = Await GetUser(boundToken, UserPrincipalName)
        If user Is Nothing OrElse Not (IncludeDisabled Or user.accountEnabled) Then Throw New Exception("The user " & UserPrincipalName & " was not found.")
        Return user
    End Function


    Public Class DisableUserResult
        Public Property Success As Boolean
    End Class

    Public Async Function DisableUserCloud(UserPrincipalName As String) As Task(Of DisableUserResult)
        Try
            Await SendAzureAsync(Of Object)("PATCH", graphV1 & "users/" & Uri.EscapeDataString(UserPrincipalName), boundToken, New With {.accountEnabled = False})
            Return New DisableUserResult With {.Success = True}
        Catch ex As Exception
            GlobalExceptionLogger.LogManual(ex)
            Return New DisableUserResult With {.Success = False}
        End Try
    End Function

End Class
End Namespace
