''' <summary>
''' Holds a nested Workflow record with no logic of its own, only the data of one service board
''' request: application, versions, licenses, company, target servers and provisioning collection.
''' </summary>
Public Class ServiceBoard
    Public Class Workflow
        Public Property ServiceBoardRequestId As String
        Public Property RequestType As String
        Public Property Application As String
        Public Property ApplicationVersion As String
        Public Property ApplicationUpgradeToVersion As String
        ''' <summary>
        ''' Stays Nothing until a caller assigns a list, because nothing here creates one.
        ''' </summary>
        Public Property ApplicationLicenses As List(Of RalmeVan.Clients.AppLicense)
        Public Property NoUserDesktopIcon As Boolean
        Public Property CompanyName As String
        Public Property CompanyCode As String
        Public Property ActionableServers As List(Of String)
        Public Property UserName As String
        Public Property DataCenter As String
        Public Property ApplicationIconPath As String
        Public Property RequestedBy As String
        ''' <summary>
        ''' Nullable, so an unset request time reads as Nothing instead of DateTime.MinValue.
        ''' </summary>
        Public Property RequestedDateTimeUTC As DateTime?
        Public Property Type As String
        Public Property ApplicationServiceCode As String
        Public Property ApplicationServiceName As String
        Public Property ProvisioningCollectionName As String
        ''' <summary>
        ''' Reads as 0 when never set.
        ''' </summary>
        Public Property ProvisioningCollectionId As Integer
    End Class
End Class
