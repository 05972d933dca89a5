''' <summary>
''' Lookup pair of a client type id and its description text.
''' </summary>
Public Class ClientType
    Public Property ClientTypeId As Integer
    Public Property ClientTypeDescription As String
End Class
