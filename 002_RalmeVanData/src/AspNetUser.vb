' Holds one user account's identity, contact, password-hash, two-factor and lockout fields, plus
' the API users linked to it.
Imports System
Imports System.Collections.Generic

Partial Public Class AspNetUser
    Public Property Id As String
    Public Property Hometown As String
    Public Property Email As String
    Public Property EmailConfirmed As Boolean
    Public Property PasswordHash As String
    Public Property SecurityStamp As String
    Public Property PhoneNumber As String
    Public Property PhoneNumberConfirmed As Boolean
    Public Property TwoFactorEnabled As Boolean
    Public Property LockoutEndDateUtc As Nullable(Of Date)
    Public Property LockoutEnabled As Boolean
    Public Property AccessFailedCount As Integer
    Public Property UserName As String

    ''' <summary>
    ''' Starts as an empty HashSet, so a new account has no linked API users rather than Nothing.
    ''' </summary>
    Public Overridable Property APIUsers As ICollection(Of APIUser) = New HashSet(Of APIUser)

End Class
