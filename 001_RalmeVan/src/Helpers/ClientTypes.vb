Imports System.ComponentModel
Namespace Helpers
Public Class ClientTypes
    ''' <summary>
    ''' Reseller (2) and DomainManagement (5) are older stored types that GetClientType reports as
    ''' CloudWorkspace and NoServices; UserController names 2 CloudVolumesOnly.
    ''' </summary>
    Public Enum ClientType
        <Description("Cloud Workspace")>
        CloudWorkspace = 1
        <Description("Reseller")>
        Reseller = 2
        <Description("Cloud Volumes Only")>
        CloudVolumesOnly = 2
        <Description("App Service Provider")>
        ApplicationServiceProvider = 3
        <Description("No Services")>
        NoServices = 4
        <Description("Domain Management")>
        DomainManagement = 5
        <Description("Infrastructure")>
        Infrastructure = 6
    End Enum
End Class
End Namespace
