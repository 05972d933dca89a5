''' <summary>
''' Stores one license file for an application entry as raw bytes, with its file name and MIME type
''' kept beside it.
''' </summary>
Public Class ApplicationServiceApplicationLicens
    Public Property ApplicationServiceApplicationLicenseId As Integer
    Public Property ApplicationServiceApplicationId As Integer
    Public Property License As Byte()
    Public Property FileName As String
    Public Property MimeType As String

    Public Overridable Property ApplicationServiceApplication As ApplicationServiceApplication
End Class
