''' <summary>
''' Stores a TTL, an address and a round-trip time as one entry, linked through CWClientTelemetryId
''' to the parent CWClientTelemetry.
''' </summary>
Public Class CWClientTelemetryTraceRoute
    Public Property CWClientTelemetryTraceRouteId() As Integer
    Public Property CWClientTelemetryId() As Integer
    Public Property TTL() As Integer
    Public Property Address() As String
    Public Property RoundTripTime() As Integer

    Public Overridable Property CWClientTelemetry() As CWClientTelemetry
End Class
