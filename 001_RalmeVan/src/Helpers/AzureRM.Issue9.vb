Imports Newtonsoft.Json.Linq

Namespace Helpers
''' <summary>
''' The smallest versions of the AzureRM members that issue 12 owns and the Graph user and group
''' members (AzureRM.Users.vb, AzureRM.2.vb) need.
''' </summary>
Partial Public Class AzureRM
    Private graphMicrosoftAPIBeta As String = "https://graph.microsoft.com/beta/"

    ''' <summary>The tenant (tid claim) of an Azure AD access token.</summary>
    Public Function GetTenantId(accessToken As String) As String
        Dim payload = accessToken.Split("."c)(1).Replace("-"c, "+"c).Replace("_"c, "/"c)
        payload = payload.PadRight(payload.Length + (4 - payload.Length Mod 4) Mod 4, "="c)
        Return CStr(JObject.Parse(Text.Encoding.UTF8.GetString(Convert.FromBase64String(payload)))("tid"))
    End Function
End Class
End Namespace
