' Nested data-only classes pair a location name with a set of boolean capability flags; Pricing
' only groups them.
Imports System.Net.Http
Imports System.Web.Http

Namespace Models
Public Class Pricing

    Public Class location
        Public Property name As String
        ''' <summary>
        ''' Nothing until assigned; check before reading flags.
        ''' </summary>
        Public Property properties As locationProperties
    End Class

    Public Class locationProperties
        Public Property supportsANF As Boolean
        Public Property supportsAADDS As Boolean
        Public Property supportsNVSeriesVM As Boolean
        Public Property supportsNVv4SeriesVM As Boolean
        Public Property SupportsAzureReservedInstances As Boolean
    End Class

End Class
End Namespace
