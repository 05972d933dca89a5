''' <summary>
''' Logs one event of a PAM request: its type, time and notes, who acted and from which IP, and a
''' username, linked by PAMRequestId.
''' </summary>
Public Class PAMRequestEvent

    Public Property PAMRequestEventId As Integer
    Public Property PAMRequestId As Integer
    Public Property EventTypeId As Integer
    Public Property EventDateTime As Date
    Public Property EventNotes As String
    Public Property EventBy As String
    Public Property EventByIP As String
    Public Property Username As String

    Public Overridable Property PAMRequest As PAMRequest

End Class
