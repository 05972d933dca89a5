''' <summary>
''' Company record keyed by CompanyCodeId, with its code text held in CompanyCode1. Most fields are
''' Nullable, so flags, dates and ids may be absent instead of defaulting to False or zero.
''' ClientType here is a plain Nullable integer, not a ClientType object.
''' </summary>
Public Class CompanyCode
    Public Property CompanyCodeId As Integer
    Public Property CompanyCode1 As String
    Public Property CompanyName As String
    Public Property Active As Nullable(Of Boolean)
    Public Property ResellerCode As String
    Public Property CreatedDate As Nullable(Of DateTime)
    Public Property DeactiveDate As Nullable(Of DateTime)
    Public Property CompanyType As Nullable(Of Integer)
    Public Property DataCenter As String
    Public Property ClientType As Nullable(Of Integer)
    Public Property ExpressId As Nullable(Of Integer)
    Public Property ProvisioningCollectionId As Nullable(Of Integer)
    Public Property State As Nullable(Of Integer)
End Class
