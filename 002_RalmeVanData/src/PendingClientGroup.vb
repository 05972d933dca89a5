''' <summary>
''' Describes a pending group for a client by id and name. The constructor sets its member
''' collection to an empty HashSet, so a new group's collection is never Nothing.
''' </summary>
Public Class PendingClientGroup
#Region "Constructors"
    Public Sub New()
        PendingClientGroupMembers = New HashSet(Of PendingClientGroupMember)
    End Sub

#End Region
#Region "Properties"
    Public Property PendingClientGroupId As Integer
    Public Property ClientId As Integer
    Public Property Name As String

    Public Overridable Property PendingClientGroupMembers As ICollection(Of PendingClientGroupMember)


#End Region
End Class
