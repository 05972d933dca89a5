''' <summary>
''' Holds one string member of a pending client group, with the group's id and an Overridable
''' reference back to it.
''' </summary>
Public Class PendingClientGroupMember
#Region "Properties"
    Public Property PendingClientGroupMemberID As Integer
    Public Property PendingClientGroupId As Integer
    Public Property Member As String


    Public Overridable Property PendingClientGroup As PendingClientGroup
#End Region
End Class
