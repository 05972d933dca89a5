''' <summary>
''' Holds a user's name, profile image with its MIME type, and two-factor settings under one
''' PartnerId. UserId is a string, matching the role link rows. Most flags are nullable Booleans,
''' where Nothing is a third state apart from False. ActiveDirectoryUser is not nullable and
''' defaults to False.
''' </summary>
Public Class CustomAuthenticationUser
    Public Property CustomAuthenticationUserId As Integer
    Public Property UserId As String
    Public Property PartnerId As Integer
    Public Property Firstname As String
    Public Property Lastname As String
    Public Property ProfileImage As Byte()
    Public Property ProfileImageMimeType As String
    Public Property ActiveDirectoryUser As Boolean
    Public Property TwoFactorCode As String
    Public Property TwoFactorEnabled As Boolean?
    Public Property TwoFactorUseSMS As Boolean?
    Public Property TwoFactorUseEmail As Boolean?
    Public Property TwoFactorCodeExpiration As DateTime?
    Public Property TwoFactorRequestId As String
    Public Property TwoFactorPhone As String
    Public Property TwoFactorEmail As String
    Public Property TwoFactorUpdateRequired As Boolean?
    Public Property PrimaryAdmin As Boolean?
End Class
