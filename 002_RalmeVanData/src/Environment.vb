''' <summary>A partner's environment (row of Environments), kept through Helpers.Environments.</summary>
Public Class Environment
    Public Property EnvironmentId As Integer
    Public Property PartnerId As Integer
    Public Property EnvironmentCode As String
    Public Property Description As String
    Public Property CreatedDate As DateTime
    Public Property ModifiedDate As DateTime
End Class
