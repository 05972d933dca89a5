''' <summary>
''' Records pending setting changes for one client id. Each setting is a Boolean?, so it can be True
''' or False, or left as Nothing when it has no value.
''' </summary>
Public Class PendingClientUpdate
#Region "Properties"
    Public Property PendingClientUpdateId As Integer
    Public Property ClientId As Integer
    Public Property PasswordComplexity As Boolean?
    Public Property UserProfileDisk As Boolean?
    Public Property UserDataStorage As Boolean?
    Public Property CompanyName As Boolean?
    Public Property LoginIdentifier As Boolean?
    Public Property AppLocker As Boolean?
    Public Property PrintingAccess As Boolean?
    Public Property TaskManager As Boolean?
    Public Property RemoteAppAccess As Boolean?
    Public Property FileAuditLogging As Boolean?
    Public Property MigrationMode As Boolean?

#End Region
End Class
