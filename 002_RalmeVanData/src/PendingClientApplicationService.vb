''' <summary>
''' Ties an application service code to one client; the constructor sets its member collection to an
''' empty HashSet, so members can be added without first creating it.
''' </summary>
Public Class PendingClientApplicationService

    Public Sub New()
        Me.PendingClientApplicationServiceMembers = New HashSet(Of PendingClientApplicationServiceMember)()
    End Sub

    Public Property PendingClientApplicationServiceId As Integer
    Public Property ApplicationServiceCode As String
    Public Property ClientId As Integer

    Public Overridable Property PendingClientApplicationServiceMembers As ICollection(Of PendingClientApplicationServiceMember)
End Class
