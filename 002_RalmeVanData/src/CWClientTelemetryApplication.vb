''' <summary>
''' Records an application's name, version and vendor, linked through CWClientTelemetryId to its
''' parent CWClientTelemetry, whose reference is overridable.
''' </summary>
Public Class CWClientTelemetryApplication
    Public Property CWClientTelemetryApplicationId() As Integer
    Public Property CWClientTelemetryId() As Integer
    Public Property Name() As String
    Public Property Version() As String
    Public Property Vendor() As String

    Public Overridable Property CWClientTelemetry() As CWClientTelemetry
End Class
