''' <summary>
''' Holds one logged API event: its message, stack trace, request, level and time, API name and data
''' center.
''' </summary>
Public Class APILog
    Public Property APILogId As Integer
    Public Property Message As String
    Public Property StackTrace As String
    Public Property Request As String
    Public Property APILogDateTime As DateTime
    Public Property APILogLevel As String
    Public Property ApiName As String
    Public Property DataCenter As String
End Class
