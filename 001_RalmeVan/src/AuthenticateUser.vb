' These are shapes for login requests and backup records. Username and Password are Required, so
' Nothing, empty or whitespace values fail validation.
Imports System.ComponentModel.DataAnnotations

Public Class AuthenticateUser
    <Required>
    Public Property Username As String

    <Required>
    Public Property Password As String

    ''' <summary>
    ''' Added for backward compatibility.
    ''' </summary>
    Public Property UserIPAddress As String

    Public Property UserAgentString As String

End Class

Public Class Backups
Public Class ServerBackup
    ''' <summary>
    ''' The date is kept as a String, so no parsing or date validation happens here.
    ''' </summary>
    Public Property BackupCreateDateUTC As String

    Public Property SizeGB As Decimal

    Public Property Status As String


End Class

Public Class ServerBackupDisk
    Public Property Name As String

    Public Property SizeGB As Decimal

End Class


End Class
