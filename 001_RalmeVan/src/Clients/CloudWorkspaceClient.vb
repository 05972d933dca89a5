' Data shapes for a cloud workspace client, passed between callers and the service as plain
' properties with no logic of their own. CloudWorkspaceClient adds workspace switches, connection
' addresses and storage options to what it inherits from Client. CloudWorkspaceClientDetail
' inherits all of that and adds the client's applications, users, groups, sites and account
' fields. Nullable members such as the Boolean? and Integer? ones can be Nothing, so consumers
' must treat an absent value as distinct from False or zero.
Imports System.ComponentModel.DataAnnotations
Imports System.Net.Http.Formatting
Imports System.Runtime.CompilerServices
Imports System.Text.RegularExpressions
Imports System.Web.Http


Namespace Clients
Public Class CloudWorkspaceClient
    Inherits Client

    Public Property DisablePrintingAccess As Boolean

    Public Property EnableTaskManager As Boolean

    Public Property RemoteAppAccessEnabled As Boolean


    Public Property AppLockerEnabled As Boolean

    Public Property RemoteAppURL As String

    ''' <summary>
    ''' Nullable, so readers must check HasValue before using Value; Nothing is a separate state
    ''' from any DateTime.
    ''' </summary>
    Public Property MigrationModeEndsUTC As DateTime?

    Public Property FTPServer As String

    Public Property FTPUsername As String

    Public Property FTPPassword As String

    Public Property h5PortalAddress As String

    Public Property RDPGatewayAddress As String

    Public Property ServerConnectionAddress As String

    Public Property FileAuditLogging As Boolean
    Public Property ApplicationMonitoringEnabled As Boolean

    Public Property AzureFileServices As Boolean

    Public Property NetAppFiles As Boolean

    ''' <summary>
    ''' Being Integer?, an unset size stays Nothing instead of reading as a size of zero.
    ''' </summary>
    Public Property NetAppFilesStorageSize As Integer?

    Public Property NetAppFilesStorageType As String

End Class

''' <summary>
''' Passable anywhere a CloudWorkspaceClient is expected; its list properties have no initializer,
''' so they stay Nothing until assigned and callers must check before iterating.
''' </summary>
Public Class CloudWorkspaceClientDetail
    Inherits CloudWorkspaceClient

    Public Property Applications As List(Of ClientApplication)

    Public Property Users As List(Of RalmeVan.Users.CloudWorkspaceUser)

    Public Property Groups As List(Of Groups.Group)

    Public Property DataCenterSite As String
    Public Property DataServerPath As String
    Public Property DataServer As String

    Public Property ClientID As Integer
    Public Property Active As Boolean?
    Public Property CreatedDate As DateTime?
    Public Property Address As List(Of ClientSite)
    Public Property CanHavePackages As Boolean?
    Public Property CWMWebServer As String
    Public Property CWMGSVPNServer As String
    Public Property EmailSupportRedirect As String
    Public Property GroupsClass As String
    Public Property ResellerTaxImposed As String
    Public Property ResellerTaxImposedID As Integer?
    Public Property ResellerTaxImposedAndCities As String
    ''' <summary>
    ''' Unlike most optional fields here, this is a non-nullable Decimal, so an unset rate reads as
    ''' 0 with no way to tell it from an explicit zero.
    ''' </summary>
    Public Property SubscriptionDiscountRate As Decimal
    Public Property FeatureLevel As Integer?
    Public Property RestrictCompanyToIPAddresses As Boolean?
    Public Property ApplicationAudit As Boolean?
    Public Property IncludeSubscribedAppServices As Boolean

End Class

''' <summary>
''' One of the client's sites: the i-th entries of its comma-separated city and state lists.
''' </summary>
Public Class ClientSite
    Public Property Address As String
    Public Property City As String
    Public Property State As String
    Public Property Zip As String
    Public Property Country As String
    Public Property Phone As String
    Public Property TaxImposed As Boolean?
End Class

End Namespace
