' Data shapes for folder permissions and for groups with their members and assigned applications,
' marked Required where input must carry a field. Input and read forms come in pairs: Permission
' adds Pending to NewPermission, and GroupDetailed swaps plain members for ones with a local-drive
' flag.
Imports System.ComponentModel.DataAnnotations

Public Class Folders
    Class NewPermission
        <Required>
        Public Property UserOrGroup As String
        <Required>
        Public Property ViewOnly As Boolean
        <Required>
        Public Property FullControl As Boolean
    End Class

    ''' <summary>
    ''' Inherits all three Required fields, so a Permission validates like a NewPermission plus an
    ''' optional Pending flag.
    ''' </summary>
    Class Permission
        Inherits NewPermission
        Public Property Pending As Boolean
    End Class
End Class

Public Class Groups
    Public Class Member
        <Required>
        Public Property Name As String
    End Class
    Public Class MemberDetailed
        Public Property Name As String
        Public Property LocalDriveAccessEnabled As Boolean
    End Class
    Public Class Group
        <Required>
        Public Property Name As String
        Public Property Members As List(Of Member)
        Public Property AssignedApplications As List(Of GroupApplication)
    End Class
    Public Class GroupDetailed
        Public Property Name As String
        Public Property Members As List(Of MemberDetailed)
        Public Property AssignedApplications As List(Of GroupApplication)
    End Class
    ''' <summary>
    ''' Adds a Name and Version to the required id and enabled flag inherited from
    ''' GroupNewApplication.
    ''' </summary>
    Public Class GroupApplication
        Inherits GroupNewApplication

        Public Property Name As String
        Public Property Version As String
    End Class

    Public Class GroupNewApplication
        <Required>
        Public Property ClientApplicationId As Integer
        <Required>
        Public Property Enabled As Boolean
    End Class
End Class
