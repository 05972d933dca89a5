Namespace Helpers
    ''' <summary>
    ''' The directory-role calls that the classic WVD helpers make, on Microsoft Graph.
    ''' </summary>
    Partial Public Class AzureRM

        ''' <summary>The members of a directory role.</summary>
        Public Async Function GetUserDirectoryRoles(graphAccessToken As String, roleId As String) As Task(Of Models.CWAzureRM.msGraphUsers)
            Return Await SendAzureAsync(Of Models.CWAzureRM.msGraphUsers)("GET", $"https://graph.microsoft.com/v1.0/directoryRoles/{roleId}/members", graphAccessToken)
        End Function

    End Class
End Namespace
