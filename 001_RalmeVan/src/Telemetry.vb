''' <summary>
''' Plain property containers describing a client machine's telemetry: user and address, operating
''' system, hardware, time zone, location, installed applications and network diagnostics. They hold
''' no behavior or validation. A CWClient owns a list of CWClientTelemetryApplication entries and
''' one NetworkDiagnostics, which in turn holds TraceRouteData hops. CWClientDetail adds company and
''' date fields on top of CWClient, and geoInfo carries location fields plus its own
''' NetworkDiagnostics.
''' </summary>
Public Class Telemetry
    Public Class CWClient
        Public Property Username As String
        Public Property IPAddress As String
        ''' <summary>
        ''' No initializer, so this is Nothing until assigned; callers must create the list before
        ''' adding entries.
        ''' </summary>
        Public Property CWClientTelemetryApplications As List(Of CWClientTelemetryApplication)
        Public Property OperatingSystemArchitecture As String
        Public Property OperatingSystem As String
        Public Property OperatingSystemVersion As String
        Public Property OperatingSystemBuild As String
        Public Property TotalRAM As Integer
        Public Property CPUClockSpeed As Integer
        Public Property CPUManufacturer As String
        Public Property CPUCoreCount As Integer
        Public Property CPUName As String
        Public Property Timezone As String
        Public Property CWClientVersion As String
        Public Property CWClientOperatingTime As Integer
        Public Property Country As String
        Public Property Region As String
        Public Property City As String
        Public Property PostalCode As String
        ''' <summary>
        ''' Latitude and Longitude are Decimal here but Double in geoInfo, so copying between the
        ''' two needs a conversion.
        ''' </summary>
        Public Property Latitude As Decimal
        Public Property Longitude As Decimal
        Public Property NetworkDiagnostics As NetworkDiagnostics
    End Class
    Public Class CWClientTelemetryApplication
        Public Property Name As String
        Public Property Version As String
        Public Property Vendor As String
    End Class
    Public Class geoInfo
        ''' <summary>
        ''' Lowercase underscored names differ from CWClient's; any code that maps fields by name
        ''' depends on these exact spellings.
        ''' </summary>
        Public Property ip As String
        Public Property country_code As String
        Public Property country_name As String
        Public Property region_code As String
        Public Property region_name As String
        Public Property city As String
        Public Property zip_code As String
        Public Property time_zone As String
        Public Property latitude As Double
        Public Property longitude As Double
        Public Property metro_code As Integer
        Public Property NetworkDiagnostics As NetworkDiagnostics
    End Class

    Public Class CWClientDetail
        Inherits CWClient
        Public Property CompanyName As String
        Public Property CompanyCode As String
        Public Property TelemetryDate As DateTime
    End Class

    Public Class NetworkDiagnostics
        Public Property RDGatewayAddress As String
        ''' <summary>
        ''' Round-trip times are strings, so they must be parsed before comparing or averaging.
        ''' </summary>
        Public Property AvgRoundtripTime As String
        Public Property MaxRoundtripTime As String
        Public Property MinRoundtripTime As String
        ''' <summary>
        ''' Nothing by default; holds one entry per hop, each with its own TTL and address.
        ''' </summary>
        Public Property TraceRoute As List(Of TraceRouteData)
    End Class

    Public Class TraceRouteData
        Public Property TTL As Integer
        Public Property Address As String
        Public Property RoundtripTime As String
    End Class
End Class
