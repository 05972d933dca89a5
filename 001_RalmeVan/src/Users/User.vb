Imports System.ComponentModel.DataAnnotations
Namespace Users
''' <summary>
''' Shared fields for both user shapes; only FirstName and UserName are Required, so the rest may
''' stay empty.
''' </summary>
Public Class UserBase
    ''' <summary>
    ''' Required rejects Nothing, empty and whitespace-only strings, because AllowEmptyStrings
    ''' defaults to False.
    ''' </summary>
    <Required>
    Public Property FirstName As String
    Public Property LastName As String
    <Required>
    Public Property UserName As String
    Public Property Email As String
    Public Property Phone As String
    ''' <summary>
    ''' Nullable so an absent value stays Nothing rather than becoming False.
    ''' </summary>
    Public Property MFAEnabled As Boolean?
End Class

Public Class newUser
    Inherits UserBase
    <Required>
    Public Property CreatedBy As String
End Class

Public Class UpdatedUser
    Inherits UserBase
    <Required>
    Public Property UpdatedBy As String
    ''' <summary>
    ''' Nullable, so an omitted value stays Nothing and fails Required.
    ''' </summary>
    <Required>
    Public Property ExpirationDateTimeUTC As Date?
    <Required>
    Public Property ForcePasswordReset As Boolean
End Class
End Namespace
