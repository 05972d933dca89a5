''' <summary>
''' Ties a user id to an API key, with a read-only flag, optional partner and distributor ids,
''' creation and update audit fields, and the related AspNetUser.
''' </summary>
Public Class APIUser

    Public Property APIUsersID As Integer
    Public Property UserId As String
    Public Property APIKey As String
    Public Property PartnerID As Integer?
    Public Property [ReadOnly] As Boolean
    Public Property CreatedDate As DateTime?
    Public Property CreatedBy As String
    Public Property UpdatedDate As DateTime?
    Public Property UpdatedBy As String
    Public Property DistributorId As Integer?

    Public Overridable Property AspNetUser As AspNetUser
End Class
