''' <summary>
''' Holds one telemetry record for a UserId: the client machine's hardware and operating system, the
''' client version and operating time, its location, and remote desktop gateway round-trip times.
''' Application and trace route rows hang off it as child collections.
''' </summary>
Public Class CWClientTelemetry

    ''' <summary>
    ''' Both collections start as empty HashSets rather than Nothing, so a new record reports a
    ''' count of zero and accepts Add calls at once without a null check.
    ''' </summary>
    Public Sub New()
        CWClientTelemetryApplications = New HashSet(Of CWClientTelemetryApplication)()
        CWClientTelemetryTraceRoutes = New HashSet(Of CWClientTelemetryTraceRoute)()
    End Sub

    Public Property CWClientTelemetryId As Integer
    Public Property UserId As Integer
    Public Property TelemetryDate As DateTime
    Public Property IPAddress As String
    Public Property OperatingSystemArchitecture As String
    Public Property OperatingSystem As String
    Public Property OperatingSystemVersion As String
    Public Property OperatingSystemBuild As String
    ''' <summary>
    ''' Nullable numbers stay Nothing when no value was captured, which keeps a missing reading
    ''' apart from a real zero.
    ''' </summary>
    Public Property TotalRAM As Integer?
    Public Property CPUClockSpeed As Integer?
    Public Property CPUManufacturer As String
    Public Property CPUCoreCount As Integer?
    Public Property CPUName As String
    Public Property Timezone As String
    Public Property CWClientVersion As String
    Public Property CWClientOperatingTime As Integer?
    Public Property Country As String
    Public Property Region As String
    Public Property City As String
    Public Property PostalCode As String
    Public Property Latitude As Decimal?
    Public Property Longitude As Decimal?
    Public Property ClientId As Integer?
    Public Property RDGatewayAddress As String
    Public Property RDGAvgRoundtripTime As Integer?
    Public Property RDGMaxRoundtripTime As Integer?
    Public Property RDGMinRoundtripTime As Integer?
    ''' <summary>
    ''' Overridable lets a derived class, such as a proxy, replace these collection properties.
    ''' </summary>
    Public Overridable Property CWClientTelemetryApplications As ICollection(Of CWClientTelemetryApplication)
    Public Overridable Property CWClientTelemetryTraceRoutes As ICollection(Of CWClientTelemetryTraceRoute)
End Class
