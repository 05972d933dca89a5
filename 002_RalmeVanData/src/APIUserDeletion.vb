''' <summary>
''' Records which username was deleted, by whom, when, and under which partner.
''' </summary>
Public Class APIUserDeletion
    Public Property APIUserDeletionId As Integer
    Public Property Username As String
    Public Property DeletedBy As String
    Public Property DeletedDate As DateTime
    Public Property PartnerId As Integer
End Class
