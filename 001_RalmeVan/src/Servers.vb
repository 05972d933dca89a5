' Holds plain data shapes that describe servers at several levels of detail. The smallest is a
' name-and-role pair and the largest is a full record with storage, addresses and session counts.
' Other shapes cover the request for creating new machines, login details and staged-server
' entries. None of the classes has behavior; other code sets and reads them, and the one import
' supplies the validation attributes on the new-machine request.
Imports System.ComponentModel.DataAnnotations

''' <summary>
''' Serves only as a container, so code reaches each shape by a nested name such as
''' Servers.ServerBasic.
''' </summary>
Public Class Servers

    Public Class ServerDetailed
        Public Property ServerName As String
        Public Property ServerType As String
        ''' <summary>
        ''' Each storage entry describes one drive; the list stays Nothing until something assigns
        ''' it.
        ''' </summary>
        Public Property storageDetailsList As List(Of storageDetails)
        Public Property CPU As Integer
        Public Property RAM As Decimal
        Public Property MachineSize As String
        Public Property Online As Boolean
        Public Property Uptime As String
        Public Property IPAddresses As List(Of String)
        Public Property Status As String
        Public Property StatusDetail As String
        Public Property ApplicationService As Boolean
        Public Property TimeZone As String
        ''' <summary>
        ''' Nullable, so an unknown setting (Nothing) can be told apart from an explicit False.
        ''' </summary>
        Public Property NewConnectionsEnabled As Boolean?
        Public Property AssignedVDIUsername As String
        Public Property WVDHostPoolName As String
        Public Property isWVD As Boolean
        Public Property activeUsersCount As Integer

        ''' <summary>
        ''' The three space figures are separate Integers, and nothing here keeps UsedSpace plus
        ''' FreeSpace equal to TotalSpace.
        ''' </summary>
        Public Class storageDetails
            Public Property Drive As String
            Public Property UsedSpace As Integer
            Public Property FreeSpace As Integer
            Public Property TotalSpace As Integer
            ''' <summary>
            ''' Nothing here sets or checks the DateTime Kind, so the code that fills it decides
            ''' whether the value really is UTC.
            ''' </summary>
            Public Property DataCollectedDateUTC As DateTime
        End Class

    End Class

    Public Class Server
        Public Property ServerName As String
        Public Property ServerRole As String
        Public Property Status As String
        Public Property ApplicationService As Boolean
        Public Property StatusDetail As String
        Public Property TimeZone As String
        Public Property AssignedVDIUsername As String
        Public Property WVDHostPoolName As String
        Public Property isWVD As Boolean
    End Class

    Public Class ServerBasic
        Public Property ServerName As String
        Public Property ServerType As String
        Public Property Status As String
        Public Property StatusDetail As String
        Public Property WVDHostPoolName As String
        Public Property isWVD As Boolean
        Public Property Online As Boolean
        Public Property CPU As Integer
        Public Property RAM As Decimal
        Public Property MachineSize As String
        Public Property Timezone As String
    End Class

    Public Class Server2
        Public Property ServerName As String
        Public Property ServerRole As String
        Public Property CompanyCode As String
    End Class

    ''' <summary>
    ''' Properties marked Required are checked only when a DataAnnotations validator, such as the
    ''' Validator class, runs over the object; assigning them enforces nothing.
    ''' </summary>
    Public Class newServer
        <Required>
        Public Property ServerRole As String
        <Required>
        Public Property HyperVisorTemplateName As String
        <Required>
        Public Property StorageType As String
        Public Property MachineSizeType As String
        <Required>
        Public Property RequestedBy As String
        <Required>
        Public Property DataDrive As Boolean
        Public Property DataDriveSizeGB As Integer
        Public Property DataDriveStorageType As String
        Public Property SpotInstance As Boolean
        'creator specified percent of max cost that new machine will be spun up at.
        Public Property maxSpotCostPercent As Integer
        Public Property Quantity As Integer

    End Class

    Public Class Credentials
        Public Property UserName As String
        Public Property Password As String
        Public Property h5Gateway As String
        Public Property Domain As String
        Public Property DataCenterCode As String
    End Class

    Public Class ServerIPAddresses
        Public Property ServerName As String
        ''' <summary>
        ''' Stays Nothing until assigned, so readers cannot count on an empty list.
        ''' </summary>
        Public Property IPAddresses As List(Of String)
    End Class

    Public Class StagedServer
        Public Property Name As String
        Public Property CompanyCode As String
        Public Property DataCenter As String
        Public Property CreatedDate As DateTime
    End Class
End Class
