' Defines data-only classes nested in ServiceBroker to carry connection, application, host-pool
' and sign-in details, with no logic of their own. UserConnectionInfo is the central shape: it
' holds lists of RemoteApplication directly and also through each UserApplicationService, and
' DetailedUserConnectionInfo extends it with account-state flags. WVDWODInfo holds a list of
' WVDHostPool entries with per-pool online flags, while WVDv2WODInfo wraps one hostpool with the
' same flags. AuthenticateUser and AuthenticateUserResponse form a credential request and result
' pair.
Imports System.Data.Entity
Imports System.Data.SqlClient
Imports System.Net.Http
Imports System.Runtime.Serialization
Imports System.Web.Http
Imports System.Web.Http.Description
Imports RalmeVan.Data
Imports RalmeVan.Models
Imports RalmeVan.Models.WVDv2
Imports Microsoft.AspNet.Identity.EntityFramework
Imports System.Security.Claims
Imports System.Web.Http.Results
Imports Microsoft.AspNet.Identity.Owin
Imports System.Web.Http.Cors

Public Class ServiceBroker

    Public Class DataCenterConnectionInfo
        Public Property h5Gateway As String
        Public Property Domain As String
        Public Property SecureGatewayAddress As String
        Public Property DataCenterNotFound As Boolean
    End Class

    ''' <summary>
    ''' Shares the h5Gateway, Domain and SecureGatewayAddress names with DataCenterConnectionInfo,
    ''' but the types are unrelated, so any transfer between them has to copy each property.
    ''' </summary>
    Public Class UserConnectionInfo
        Public Property ApplicationServicesAvailable As Boolean
        Public Property RemoteAppEnabled As Boolean
        Public Property RemoteAppURL As String
        Public Property h5Gateway As String
        Public Property Domain As String
        Public Property SecureGatewayAddress As String
        ''' <summary>
        ''' Applications can appear both here and inside each entry of ApplicationServices, so
        ''' consumers may need to read both lists.
        ''' </summary>
        Public Property RemoteApplications As List(Of RemoteApplication)
        Public Property ApplicationServices As List(Of UserApplicationService)
        Public Property ConnectionAddress As String
        Public Property CWClientLogo As Byte()
        Public Property CWClientVersion As String
        Public Property CWClientURL As String
        Public Property LocalDriveAccessDisabled As Boolean
        Public Property ServicesOnline As Boolean
        Public Property RDPCertificateThumbprint As String
        Public Property RDPCertificatePassword As String
        ''' <summary>
        ''' Only this property carries DataMember, and neither it nor the class has a DataContract
        ''' attribute.
        ''' </summary>
        <DataMember>
        Public Property RDPCertificate As Byte()
        Public Property WakeOnDemand As Boolean
        Public Property CompanyCode As String
        Public Property DirectoryType As String
        Public Property ClientWVDEnabled As Boolean
        Public Property ClientWVDv2Enabled As Boolean
        Public Property UserEmail As String
        Public Property UserPhone As String
        Public Property isScheduledOnline As Boolean
        Public Property deploymentVersion As String
    End Class

    ''' <summary>
    ''' Inheriting lets one object return every connection field together with the account-state
    ''' flags below.
    ''' </summary>
    Public Class DetailedUserConnectionInfo
        Inherits UserConnectionInfo
        Public Property UserAccountLocked As Boolean
        Public Property UserPasswordExpired As Boolean
        Public Property PowerUser As Boolean
        Public Property WorkspaceUser As Boolean
        Public Property InvalidPassword As Boolean
        Public Property PasswordExpiresIn As String
    End Class

    Public Class RemoteApplication
        Public Property Program As String
        Public Property Name As String
        Public Property ConnectionAddress As String
        Public Property Icon As Byte()
    End Class

    ''' <summary>
    ''' Holds the same two properties as AuthenticateUser but is a separate type, so the two are not
    ''' interchangeable.
    ''' </summary>
    Public Class sbUser
        Public Property Username As String
        Public Property Password As String
    End Class

    Public Class UserApplicationService
        Public Property Name As String
        Public Property RemoteAppURL As String
        Public Property RemoteApplications As List(Of RemoteApplication)
    End Class

    ''' <summary>
    ''' Unlike WVDWODInfo, which lists many pools each with its own flags, this holds a single pool
    ''' whose online state is kept beside it.
    ''' </summary>
    Public Class WVDv2WODInfo
        Public Property hostPool As hostpool
        Public Property isOnline As Boolean
        Public Property isScheduledOnline As Boolean
    End Class

    Public Class WVDWODInfo
        Public Property WVDHostPools As List(Of WVDHostPool)
    End Class

    Public Class WVDHostPool
        Public Property TenantName As String
        Public Property Name As String
        Public Property FriendlyName As String
        Public Property isOnline As Boolean
        Public Property isScheduledOnline As Boolean
    End Class

    Public Class AuthenticateUser
        Public Property Username As String
        Public Property Password As String
    End Class

    ''' <summary>
    ''' Each failure is a separate flag, and nothing here stops more than one from being set at
    ''' once.
    ''' </summary>
    Public Class AuthenticateUserResponse
        Public Property InvalidUsername As Boolean
        Public Property InvalidPassword As Boolean
        Public Property UserAccountLocked As Boolean
        Public Property UserPasswordExpired As Boolean
        Public Property UserEmail As String
        Public Property UserPhone As String
    End Class

End Class
