' Serves read-only pricing-calculator data for Azure and GCE through Web API routes under
' "Pricing". The custom authorization and admin-role filters guard these routes. The location
' endpoints pick data-center locations by hypervisor type and the ShowInPricingCalculator flag,
' then map each one to a location model. The pricing endpoints turn a display name into that
' location's LocationFromPricing key. They then return the price rows for that key plus the rows
' that have no location, sorted by category. Each request opens and disposes its own
' ReportsContext and queries without change tracking.
Imports System.Web.Http
Imports System.Web.Http.Cors
Imports System.Data.Entity
Imports System.Linq.Dynamic
Imports System.IO.Compression
Imports System.Net.Http
Imports Descriptor = System.Reflection.MemberInfo
Imports System.Data
Imports System.Reflection
Imports RalmeVan.Data
Imports RalmeVan.WebApi.ActionFilters

Namespace Controllers

    ''' <summary>
    ''' These attributes sit on the class, so every action below must pass both filters.
    ''' </summary>
    <RoutePrefix("Pricing")>
    <AuthorizationRequiredCustomAuth>
    <AdminRoleAccess>
    Public Class PricingController
        Inherits ApiController


        <Route("Azure/Locations")>
        Public Function GetAzureLocations(<FromUri()> ShowInPricingCalculator As Boolean) As List(Of Models.Pricing.location)
            Using _context As New Data.ReportsContext
                ' The flag is compared for equality, so passing false returns only the locations
                ' hidden from the calculator, not all locations.
                Dim res = _context.DataCenterLocations.AsNoTracking.Where(Function(t) t.ShowInPricingCalculator = ShowInPricingCalculator And t.HypervisorType.Equals("Azure", StringComparison.InvariantCultureIgnoreCase)).ToList
                Dim Result As New List(Of Models.Pricing.location)
                For Each loc As Data.DataCenterLocation In res
                    Dim item As New Models.Pricing.location
                    item.properties = New Models.Pricing.locationProperties
                    item.name = loc.LocationDisplay
                    ' GetValueOrDefault(False) makes a null capability column read as unsupported
                    ' instead of failing.
                    item.properties.supportsAADDS = loc.SupportsAzureAD.GetValueOrDefault(False)
                    item.properties.supportsANF = loc.SupportsAzureNetAppFiles.GetValueOrDefault(False)
                    item.properties.supportsNVSeriesVM = loc.SupportsNVSize.GetValueOrDefault(False)
                    item.properties.supportsNVv4SeriesVM = loc.SupportsNVv4Size.GetValueOrDefault(False)
                    item.properties.SupportsAzureReservedInstances = loc.SupportsAzureReservedInstances.GetValueOrDefault(False)
                    Result.Add(item)
                Next
                Return Result
            End Using
        End Function

        <Route("Azure/{Location}")>
        Public Function GetAzurePricing(<FromUri()> Location As String) As List(Of Data.PricingData_Price)
            Using _context As New Data.ReportsContext
                ' The URL value must equal LocationDisplay exactly. If several rows share that
                ' name, FirstOrDefault takes just one of them.
                Dim res = _context.DataCenterLocations.AsNoTracking.Where(Function(t) t.LocationDisplay = Location).FirstOrDefault
                If Not res Is Nothing Then
                    ' Rows with a null Location act as region-independent prices. For a location
                    ' whose LocationFromPricing is "X", both the "X" rows and the null-location
                    ' rows come back.
                    Dim Result = _context.PricingData_Price.AsNoTracking.Where(Function(t) (t.Location.Equals(res.LocationFromPricing) Or t.Location Is Nothing) And t.HypervisorType.Equals("Azure", StringComparison.InvariantCultureIgnoreCase)).OrderBy(Function(t) t.Category).ToList
                    Return Result
                End If
                ' An unknown display name yields null rather than an empty list, so callers can
                ' tell a missing location from one with no prices.
                Return Nothing
            End Using
        End Function

        <Route("GCE/Locations")>
        Public Function GetGCPLocations(<FromUri()> ShowInPricingCalculator As Boolean) As List(Of Models.Pricing.location)
            Using _context As New Data.ReportsContext
                ' This query follows the Azure one but matches hypervisor type "GCE".
                Dim res = _context.DataCenterLocations.AsNoTracking.Where(Function(t) t.ShowInPricingCalculator = ShowInPricingCalculator And t.HypervisorType.Equals("GCE", StringComparison.InvariantCultureIgnoreCase)).ToList
                Dim Result As New List(Of Models.Pricing.location)
                For Each loc As Data.DataCenterLocation In res
                    Dim item As New Models.Pricing.location
                    item.properties = New Models.Pricing.locationProperties
                    item.name = loc.LocationDisplay
                    item.properties.supportsAADDS = loc.SupportsAzureAD.GetValueOrDefault(False)
                    item.properties.supportsANF = loc.SupportsAzureNetAppFiles.GetValueOrDefault(False)
                    item.properties.supportsNVSeriesVM = loc.SupportsNVSize.GetValueOrDefault(False)
                    item.properties.supportsNVv4SeriesVM = loc.SupportsNVv4Size.GetValueOrDefault(False)
                    ' SupportsAzureReservedInstances is not copied here, so it keeps the default
                    ' that locationProperties gives it.
                    Result.Add(item)
                Next
                Return Result
            End Using
        End Function

        <Route("GCE/{Location}")>
        Public Function GetGCPPricing(<FromUri()> Location As String) As List(Of Data.PricingData_Price)
            Using _context As New Data.ReportsContext
                Dim res = _context.DataCenterLocations.AsNoTracking.Where(Function(t) t.LocationDisplay = Location).FirstOrDefault
                If Not res Is Nothing Then
                    ' Same matching rule as the Azure pricing query: rows for the location's
                    ' pricing key plus null-location rows, limited to GCE.
                    Dim Result = _context.PricingData_Price.AsNoTracking.Where(Function(t) (t.Location.Equals(res.LocationFromPricing) Or t.Location Is Nothing) And t.HypervisorType.Equals("GCE", StringComparison.InvariantCultureIgnoreCase)).OrderBy(Function(t) t.Category).ToList
                    Return Result
                End If
                ' As for Azure, an unmatched display name returns null.
                Return Nothing
            End Using
        End Function


    End Class

End Namespace
