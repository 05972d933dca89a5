Imports RalmeVan.Models.WVDv2

Namespace Helpers
    Partial Public Class WVDv2

        ''' <summary>The users and groups assigned to one application group (Helpers.User.DisableUser).</summary>
        Public Async Function getApplicationGroupMembers(token As String, graphToken As String, companyCode As String, site As site, applicationGroupName As String) As Task(Of applicationGroupMembers)
            ' Builds the group's resource path by appending "/applicationGroups/" and the name to
            ' the site's base path, then passes both tokens to the shared member lookup.
            Return Await applicationGroupMembersOf(token, graphToken, site, $"{siteBase(site)}/applicationGroups/{applicationGroupName}")
        End Function

    End Class
End Namespace
