Imports System.ComponentModel
Namespace Helpers
Public Class ClientTypes
    ''' <summary>
    ''' Codes skip 5; casting those integers gives no named member.
    ''' </summary>
    Public Enum ClientType
        <Description("Cloud Workspace")>
        CloudWorkspace = 1
        <Description("Cloud Volumes Only")>
        CloudVolumesOnly = 2
        <Description("App Service Provider")>
        ApplicationServiceProvider = 3
        <Description("No Services")>
        NoServices = 4
        <Description("Infrastructure")>
        Infrastructure = 6
    End Enum
End Class
End Namespace
