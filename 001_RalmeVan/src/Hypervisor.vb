' Reads hypervisor catalog data for one datacenter from the QuadaRix SOAP service: templates,
' machine size types, and machine series with their sizes. It copies that data into the
' Hypervisors model types. Each fetch follows the same order: get a token from
' QuadaRixWS.GetAuthToken2, build a client with CWManager2, make a single list call, close the
' client, then map the results. isValidMachineSeriesSize builds on GetMachineSeries to check a
' requested series, size, storage type and ephemeral-disk or spot options. It returns an error
' message or an empty string.
Imports RalmeVan.QuadaRix
Imports System.Net.WebRequestMethods
Imports System.Web.Http.Filters

Public Class Hypervisor
    Public Shared Function GetTemplates(ByVal Datacenter As String) As System.Collections.Generic.List(Of Hypervisors.Template)
        Dim rtnTemplates As New List(Of Hypervisors.Template)
        Dim token As String = QuadaRixWS.GetAuthToken2(Datacenter)

        ' An empty token means the datacenter is offline or authentication failed, so callers get
        ' an empty list instead of an exception.
        If String.IsNullOrWhiteSpace(token) = True Then Return rtnTemplates

        Dim cwmws As QuadaRixSoapClient = QuadaRixWS.CWManager2(Datacenter)

        Dim templates() As HyperVisorTemplate
        Try
            templates = cwmws.ListHyperVisorTemplates(token)
        Catch
            ' On a failed call the channel is aborted rather than closed, and the original
            ' exception is rethrown unchanged.
            cwmws.Abort()
            Throw
        End Try
        ' Closed before mapping. If the list call throws, the client is aborted and the
        ' exception propagates.
        cwmws.Close()

        For Each t As HyperVisorTemplate In templates
            Dim rtnTemplate As New Hypervisors.Template
            rtnTemplate.CanHaveDataDrive = t.CanHaveDataDrive
            rtnTemplate.DataCenterSite = t.DataCenterSite
            If t.CanHaveDataDrive = True Then

                ' Data drive storage types are copied only for templates that support a data
                ' drive; otherwise the property keeps its constructed value.
                rtnTemplate.DataDriveStorageTypes = t.DataDriveStorageTypes.ToList()
            End If
            rtnTemplate.Name = t.Name
            rtnTemplate.OSType = t.OSType
            rtnTemplate.SizeGB = t.SizeGB
            rtnTemplate.StorageTypes = t.StorageTypes.ToList()
            rtnTemplate.TemplateType = t.TemplateType
            rtnTemplates.Add(rtnTemplate)
        Next
        Return rtnTemplates
    End Function

    Public Shared Function GetMachineSizeTypes(ByVal Datacenter As String) As System.Collections.Generic.List(Of Hypervisors.MachineSizeType)
        Dim rtnmachinesizes As New List(Of Hypervisors.MachineSizeType)
        Dim token As String = QuadaRixWS.GetAuthToken2(Datacenter)

        If String.IsNullOrWhiteSpace(token) = True Then Return rtnmachinesizes

        Dim cwmws As QuadaRixSoapClient = QuadaRixWS.CWManager2(Datacenter)

        Dim machinesizes() As HyperVisorVirtualMachineSizeType
        Try
            machinesizes = cwmws.ListHyperVisorVirtualMachineSizeTypes(token)
        Catch
            cwmws.Abort()
            Throw
        End Try
        cwmws.Close()
        ' Each SOAP size type becomes one MachineSizeType, with StorageTypes copied into a new
        ' list.
        For Each ms As HyperVisorVirtualMachineSizeType In machinesizes
            Dim rtnSize As New Hypervisors.MachineSizeType

            rtnSize.CachedDiskGB = ms.CachedDiskGB
            rtnSize.Cpu = ms.CPU
            rtnSize.DataCenterSite = ms.DataCenterSite
            rtnSize.EphemeralOSDiskSupported = ms.EphemeralOSDiskSupported
            rtnSize.Name = ms.Name
            rtnSize.Ram = ms.Ram
            rtnSize.StorageTypes = ms.StorageTypes.ToList()
            rtnSize.SpotInstanceSupported = ms.SpotInstanceSupported

            rtnmachinesizes.Add(rtnSize)
        Next
        Return rtnmachinesizes
    End Function

    Public Shared Function GetMachineSeries(ByVal Datacenter As String) As System.Collections.Generic.List(Of Hypervisors.MachineSeries)
        Dim rtnMachineSeries As New List(Of Hypervisors.MachineSeries)
        Dim token As String = QuadaRixWS.GetAuthToken2(Datacenter)

        If String.IsNullOrWhiteSpace(token) = True Then Return rtnMachineSeries

        Dim cwmws As QuadaRixSoapClient = QuadaRixWS.CWManager2(Datacenter)

        Dim HVMS() As HyperVisorVirtualMachineSeries
        Try
            HVMS = cwmws.ListHyperVisorVirtualMachineSeries(token)
        Catch
            cwmws.Abort()
            Throw
        End Try
        cwmws.Close()

        ' Each series carries its own nested list of sizes, mapped one by one. The series-level
        ' StorageTypes list is what isValidMachineSeriesSize checks storage types against.
        For Each s As HyperVisorVirtualMachineSeries In HVMS
            Dim rtnSeries As New Hypervisors.MachineSeries
            rtnSeries.Name = s.Name
            rtnSeries.Purpouse = s.Purpouse
            rtnSeries.StorageTypes = s.StorageTypes.ToList()


            Dim sizes As New List(Of Hypervisors.MachineSize)
            For Each ts As HyperVisorVirtualMachineSize In s.HyperVisorVirtualMachineSizes
                Dim rtnsize As New Hypervisors.MachineSize
                rtnsize.EphemeralOSDiskSupported = ts.EphemeralOSDiskSupported
                rtnsize.CPU = ts.CPU
                rtnsize.CachedDiskGB = ts.CachedDiskGB
                rtnsize.Name = ts.Name
                rtnsize.Ram = ts.Ram
                rtnsize.SpotInstanceSupported = ts.SpotInstanceSupported
                sizes.Add(rtnsize)
            Next

            rtnSeries.MachineSizes = sizes

            rtnMachineSeries.Add(rtnSeries)
        Next
        Return rtnMachineSeries
    End Function

    ''' <summary>
    ''' Returns an empty string when the combination is acceptable, otherwise the message of the
    ''' first failing check. It calls GetMachineSeries every time, so each validation costs a token
    ''' request and a list call. If that call yields no series, a named series fails as an invalid
    ''' MachineSeries and an unnamed one fails as an invalid MachineSize.
    ''' </summary>
    Public Shared Function isValidMachineSeriesSize(ByVal machineSeriesName As String, ByVal machineSizeName As String, ByVal storageType As String, ByVal DataCenter As String, ByVal EphemeralDisk As Boolean, ByVal TemplateSizeGB As Integer, ByVal SpotInstance As Boolean) As String
        Dim series = GetMachineSeries(DataCenter)
        If String.IsNullOrWhiteSpace(machineSeriesName) = False Then

            Dim ms = series.Find(Function(f) f.Name = machineSeriesName)
            If ms Is Nothing Then Return "The provided MachineSeries is not valid."

            Dim size = ms.MachineSizes.Find(Function(f) f.Name = machineSizeName)
            ' A blank size name skips this check. A valid series with no size therefore passes,
            ' unless ephemeral disk or spot instance is requested.
            If String.IsNullOrWhiteSpace(machineSizeName) = False Then
                If size Is Nothing Then Return "The provided MachineSize is not valid."
            End If
            If String.IsNullOrWhiteSpace(storageType) = False Then
                If ms.StorageTypes.Find(Function(f) f = storageType) Is Nothing Then Return "The provided StorageType is not valid."
            End If
            ' Ephemeral disk and spot options need a concrete size, so a missing size fails here
            ' before any of its properties are read.
            If size Is Nothing AndAlso (EphemeralDisk = True OrElse SpotInstance = True) Then Return "The provided MachineSize is not valid."
            If EphemeralDisk = True Then
                If size.EphemeralOSDiskSupported = False Then Return "Ephemeral disk is not supported for this machine size."
                ' Example: a size with CachedDiskGB 32 and a 64 GB template fails because 32 < 64.
                ' With 64 and 64 it passes.
                If size.CachedDiskGB < TemplateSizeGB Then Return "The requested machine size cache disk is not large enough to support ephemeral disk for the selected template."
            End If
            If SpotInstance = True Then
                If size.SpotInstanceSupported = False Then Return "Spot instance is not supported for this machine size."
            End If
        Else
            ' Without a series name, the first series that contains a size with that name wins.
            ' The storage type is checked against that series only; later series with the same
            ' size name are never considered.
            Dim found As Boolean = False
            Dim foundsize As Hypervisors.MachineSize = Nothing
            For Each ms As Hypervisors.MachineSeries In series
                foundsize = ms.MachineSizes.Find(Function(f) f.Name = machineSizeName)
                If foundsize IsNot Nothing Then
                    found = True
                    If String.IsNullOrWhiteSpace(storageType) = False Then
                        If ms.StorageTypes.Find(Function(f) f = storageType) Is Nothing Then Return "The provided StorageType is not valid."
                    End If
                    Exit For
                End If
            Next
            ' An unknown size name fails here, since no series was named to narrow the search.
            If found = False Then Return "The provided MachineSize is not valid."
            If EphemeralDisk = True Then
                If foundsize.EphemeralOSDiskSupported = False Then Return "Ephemeral disk is not supported for this machine size."
                If foundsize.CachedDiskGB < TemplateSizeGB Then Return "The requested machine size cache disk is not large enough to support ephemeral disk for the selected template."
            End If
            If SpotInstance = True Then
                If foundsize.SpotInstanceSupported = False Then Return "Spot instance is not supported for this machine size."
            End If
        End If


        Return ""
    End Function
End Class
