''' <summary>
''' Records a PAM request: requester name, email, phone, IP and notes, its request time and duration
''' in days, and nullable data center, partner and client identifiers. The constructor sets the
''' event and activation request collections to empty HashSets, so neither starts as Nothing.
''' </summary>
Public Class PAMRequest

    Public Sub New()
        Me.PAMRequestEvents = New HashSet(Of PAMRequestEvent)()
        Me.PAMActivationRequests = New HashSet(Of PAMActivationRequest)()
    End Sub

    Public Property PAMRequestId As Integer
    Public Property RequestTypeId As Integer
    Public Property RequestedBy As String
    Public Property RequestorEmail As String
    Public Property RequestorPhone As String
    Public Property RequestorIP As String
    Public Property RequestorNotes As String
    Public Property DataCenterId As Nullable(Of Integer)
    Public Property PartnerId As Nullable(Of Integer)
    Public Property RequestDateTime As Date
    Public Property ClientId As Nullable(Of Integer)
    Public Property DurationDays As Integer

    Public Overridable Property PAMRequestEvents As ICollection(Of PAMRequestEvent)
    Public Overridable Property PAMActivationRequests As ICollection(Of PAMActivationRequest)
End Class
