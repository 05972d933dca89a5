' A data record that holds file content whole as a Byte() beside its MimeType and filename.
' ClientApplicationID is its only nullable property.
Partial Public Class dradario_ClientApplicationLicenses
    Public Property id As Integer
    Public Property ClientID As String
    Public Property ApplicationID As Integer
    Public Property ApplicationLicenseFile As Byte()
    Public Property MimeType As String
    Public Property filename As String
    Public Property ClientApplicationID As Integer?


End Class
