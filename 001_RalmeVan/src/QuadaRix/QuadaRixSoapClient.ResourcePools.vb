' Client-side proxy operations for a SOAP service, built on WCF ClientBase, covering hypervisor
' templates and virtual machine series, profile share paths, resource pools, their default
' settings and scheduling. Most operations come as a group of up to four members: an interface
' member that takes a wrapped request message and hands it to MyBase.Channel unchanged, a
' synchronous overload taking flat arguments, and asynchronous versions of both. The flat
' overloads build a new request and body, copy each argument into the body field of the same name,
' and then call back into the interface member through a cast of Me, so every call ends at the
' same channel forwarding step. Synchronous overloads unwrap one result field from the response
' body, while the asynchronous ones return the Task of the whole response. None of these members
' catches exceptions or checks arguments before sending, so channel and service faults reach the
' caller directly.
Namespace QuadaRix
    
    Partial Public Class QuadaRixSoapClient
        Inherits System.ServiceModel.ClientBase(Of RalmeVan.QuadaRix.QuadaRixSoap)
        Implements RalmeVan.QuadaRix.QuadaRixSoap
        
        ''' <summary>
        ''' Implements the interface's series listing under the prefixed name, which keeps it apart
        ''' from the flat overload of the plain name below. It is Public by VB default, so it can
        ''' also be called directly by its long name. EditorBrowsableState.Advanced hides it from
        ''' IntelliSense unless advanced members are shown.
        ''' </summary>
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Function QuadaRix_QuadaRixSoap_ListHyperVisorVirtualMachineSeries(ByVal request As RalmeVan.QuadaRix.ListHyperVisorVirtualMachineSeriesRequest) As RalmeVan.QuadaRix.ListHyperVisorVirtualMachineSeriesResponse Implements RalmeVan.QuadaRix.QuadaRixSoap.ListHyperVisorVirtualMachineSeries
            ' Forwards the caller's request object to the channel without reading or changing it,
            ' so the caller must have filled in its Body.
            Return MyBase.Channel.ListHyperVisorVirtualMachineSeries(request)
        End Function
        
        ''' <summary>
        ''' Flat overload: the token is the only input, and the HyperVisorVirtualMachineSeries array
        ''' is taken from the response body and returned without checks, so an empty array or
        ''' Nothing from the service reaches the caller as is.
        ''' </summary>
        Function ListHyperVisorVirtualMachineSeries(ByVal AuthToken As String) As RalmeVan.QuadaRix.HyperVisorVirtualMachineSeries()
            ' A fresh request and body are built on each call, so no field value carries over from
            ' an earlier call.
            Dim inValue As RalmeVan.QuadaRix.ListHyperVisorVirtualMachineSeriesRequest = New RalmeVan.QuadaRix.ListHyperVisorVirtualMachineSeriesRequest()
            ' Body is assigned before any field is written, because the field assignments below go
            ' through inValue.Body.
            inValue.Body = New RalmeVan.QuadaRix.ListHyperVisorVirtualMachineSeriesRequestBody()
            inValue.Body.AuthToken = AuthToken
            ' The cast to the interface is needed here because the member that implements
            ' ListHyperVisorVirtualMachineSeries is named
            ' QuadaRix_QuadaRixSoap_ListHyperVisorVirtualMachineSeries, so the interface
            ' member is reached only through the cast.
            Dim retVal As RalmeVan.QuadaRix.ListHyperVisorVirtualMachineSeriesResponse = CType(Me,RalmeVan.QuadaRix.QuadaRixSoap).ListHyperVisorVirtualMachineSeries(inValue)
            ' If the response arrives with Body set to Nothing, this member access throws
            ' NullReferenceException instead of returning.
            Return retVal.Body.ListHyperVisorVirtualMachineSeriesResult
        End Function
        
        ''' <summary>
        ''' Async interface member; it returns the channel's task without awaiting it, so
        ''' completion, faults and cancellation of the call are all observed through that task.
        ''' </summary>
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Function QuadaRix_QuadaRixSoap_ListHyperVisorVirtualMachineSeriesAsync(ByVal request As RalmeVan.QuadaRix.ListHyperVisorVirtualMachineSeriesRequest) As System.Threading.Tasks.Task(Of RalmeVan.QuadaRix.ListHyperVisorVirtualMachineSeriesResponse) Implements RalmeVan.QuadaRix.QuadaRixSoap.ListHyperVisorVirtualMachineSeriesAsync
            Return MyBase.Channel.ListHyperVisorVirtualMachineSeriesAsync(request)
        End Function
        
        ''' <summary>
        ''' Unlike the synchronous overload, this returns Task(Of
        ''' ListHyperVisorVirtualMachineSeriesResponse) rather than the array; callers read
        ''' Body.ListHyperVisorVirtualMachineSeriesResult from the completed response themselves.
        ''' </summary>
        Function ListHyperVisorVirtualMachineSeriesAsync(ByVal AuthToken As String) As System.Threading.Tasks.Task(Of RalmeVan.QuadaRix.ListHyperVisorVirtualMachineSeriesResponse)
            Dim inValue As RalmeVan.QuadaRix.ListHyperVisorVirtualMachineSeriesRequest = New RalmeVan.QuadaRix.ListHyperVisorVirtualMachineSeriesRequest()
            inValue.Body = New RalmeVan.QuadaRix.ListHyperVisorVirtualMachineSeriesRequestBody()
            inValue.Body.AuthToken = AuthToken
            ' The cast reaches QuadaRix_QuadaRixSoap_ListHyperVisorVirtualMachineSeriesAsync, the
            ' member that implements the interface's async method, which hands the request to the
            ' channel.
            Return CType(Me,RalmeVan.QuadaRix.QuadaRixSoap).ListHyperVisorVirtualMachineSeriesAsync(inValue)
        End Function
        
        ''' <summary>
        ''' Here the implementing member shares its name with the flat overload below; VB tells them
        ''' apart by parameter list, one taking a DeleteHyperVisorTemplatesRequest, the other a
        ''' String and an ArrayOfString.
        ''' </summary>
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Function DeleteHyperVisorTemplates(ByVal request As RalmeVan.QuadaRix.DeleteHyperVisorTemplatesRequest) As RalmeVan.QuadaRix.DeleteHyperVisorTemplatesResponse Implements RalmeVan.QuadaRix.QuadaRixSoap.DeleteHyperVisorTemplates
            ' The request reaches the channel untouched; whatever the channel throws propagates to
            ' the caller.
            Return MyBase.Channel.DeleteHyperVisorTemplates(request)
        End Function
        
        ''' <summary>
        ''' Sends the token and the ArrayOfString of templates in one request and returns the
        ''' Boolean from the response body. The list is placed in the body as passed, so an empty
        ''' list or Nothing is not checked here.
        ''' </summary>
        Function DeleteHyperVisorTemplates(ByVal AuthToken As String, ByVal HypervisorTemplates As RalmeVan.QuadaRix.ArrayOfString) As Boolean
            Dim inValue As RalmeVan.QuadaRix.DeleteHyperVisorTemplatesRequest = New RalmeVan.QuadaRix.DeleteHyperVisorTemplatesRequest()
            inValue.Body = New RalmeVan.QuadaRix.DeleteHyperVisorTemplatesRequestBody()
            inValue.Body.AuthToken = AuthToken
            inValue.Body.HypervisorTemplates = HypervisorTemplates
            ' Even though a same-named overload exists, the interface cast selects the member that
            ' implements QuadaRixSoap.DeleteHyperVisorTemplates, which forwards to the channel.
            Dim retVal As RalmeVan.QuadaRix.DeleteHyperVisorTemplatesResponse = CType(Me,RalmeVan.QuadaRix.QuadaRixSoap).DeleteHyperVisorTemplates(inValue)
            Return retVal.Body.DeleteHyperVisorTemplatesResult
        End Function
        
        ''' <summary>
        ''' Async interface member for template deletion; the channel's task is returned directly.
        ''' </summary>
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Function DeleteHyperVisorTemplatesAsync(ByVal request As RalmeVan.QuadaRix.DeleteHyperVisorTemplatesRequest) As System.Threading.Tasks.Task(Of RalmeVan.QuadaRix.DeleteHyperVisorTemplatesResponse) Implements RalmeVan.QuadaRix.QuadaRixSoap.DeleteHyperVisorTemplatesAsync
            Return MyBase.Channel.DeleteHyperVisorTemplatesAsync(request)
        End Function
        
        ''' <summary>
        ''' Returns the response task; the Boolean is in Body.DeleteHyperVisorTemplatesResult once
        ''' the task has completed.
        ''' </summary>
        Function DeleteHyperVisorTemplatesAsync(ByVal AuthToken As String, ByVal HypervisorTemplates As RalmeVan.QuadaRix.ArrayOfString) As System.Threading.Tasks.Task(Of RalmeVan.QuadaRix.DeleteHyperVisorTemplatesResponse)
            Dim inValue As RalmeVan.QuadaRix.DeleteHyperVisorTemplatesRequest = New RalmeVan.QuadaRix.DeleteHyperVisorTemplatesRequest()
            inValue.Body = New RalmeVan.QuadaRix.DeleteHyperVisorTemplatesRequestBody()
            inValue.Body.AuthToken = AuthToken
            ' Both fields must be set on the async path exactly as on the synchronous one, or the
            ' two overloads would send different requests.
            inValue.Body.HypervisorTemplates = HypervisorTemplates
            Return CType(Me,RalmeVan.QuadaRix.QuadaRixSoap).DeleteHyperVisorTemplatesAsync(inValue)
        End Function
        
        ''' <summary>
        ''' Forwards the path validation request to the channel unchanged.
        ''' </summary>
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Function ValidateProfileSharePath(ByVal request As RalmeVan.QuadaRix.ValidateProfileSharePathRequest) As RalmeVan.QuadaRix.ValidateProfileSharePathResponse Implements RalmeVan.QuadaRix.QuadaRixSoap.ValidateProfileSharePath
            Return MyBase.Channel.ValidateProfileSharePath(request)
        End Function
        
        ''' <summary>
        ''' Only two body fields are set, the token and the path string; the path gets no local
        ''' checks, so an empty string or Nothing is passed to the service for it to judge, and its
        ''' Boolean reply is returned.
        ''' </summary>
        Function ValidateProfileSharePath(ByVal AuthToken As String, ByVal ProfileSharePath As String) As Boolean
            Dim inValue As RalmeVan.QuadaRix.ValidateProfileSharePathRequest = New RalmeVan.QuadaRix.ValidateProfileSharePathRequest()
            inValue.Body = New RalmeVan.QuadaRix.ValidateProfileSharePathRequestBody()
            inValue.Body.AuthToken = AuthToken
            inValue.Body.ProfileSharePath = ProfileSharePath
            Dim retVal As RalmeVan.QuadaRix.ValidateProfileSharePathResponse = CType(Me,RalmeVan.QuadaRix.QuadaRixSoap).ValidateProfileSharePath(inValue)
            Return retVal.Body.ValidateProfileSharePathResult
        End Function
        
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Function ValidateProfileSharePathAsync(ByVal request As RalmeVan.QuadaRix.ValidateProfileSharePathRequest) As System.Threading.Tasks.Task(Of RalmeVan.QuadaRix.ValidateProfileSharePathResponse) Implements RalmeVan.QuadaRix.QuadaRixSoap.ValidateProfileSharePathAsync
            Return MyBase.Channel.ValidateProfileSharePathAsync(request)
        End Function
        
        ''' <summary>
        ''' Async form; the Boolean sits in Body.ValidateProfileSharePathResult of the response once
        ''' the task completes.
        ''' </summary>
        Function ValidateProfileSharePathAsync(ByVal AuthToken As String, ByVal ProfileSharePath As String) As System.Threading.Tasks.Task(Of RalmeVan.QuadaRix.ValidateProfileSharePathResponse)
            Dim inValue As RalmeVan.QuadaRix.ValidateProfileSharePathRequest = New RalmeVan.QuadaRix.ValidateProfileSharePathRequest()
            inValue.Body = New RalmeVan.QuadaRix.ValidateProfileSharePathRequestBody()
            inValue.Body.AuthToken = AuthToken
            inValue.Body.ProfileSharePath = ProfileSharePath
            Return CType(Me,RalmeVan.QuadaRix.QuadaRixSoap).ValidateProfileSharePathAsync(inValue)
        End Function
        
        ''' <summary>
        ''' Forwards the path change request to the channel unchanged.
        ''' </summary>
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Function SetProfileSharePath(ByVal request As RalmeVan.QuadaRix.SetProfileSharePathRequest) As RalmeVan.QuadaRix.SetProfileSharePathResponse Implements RalmeVan.QuadaRix.QuadaRixSoap.SetProfileSharePath
            Return MyBase.Channel.SetProfileSharePath(request)
        End Function
        
        ''' <summary>
        ''' Fills four body fields, token, CompanyCode, ResourcePoolName and newProfileSharePath,
        ''' and returns the String reply as received. It does not call ValidateProfileSharePath
        ''' first, so a caller who wants validation must make that call separately and in that
        ''' order.
        ''' </summary>
        Function SetProfileSharePath(ByVal AuthToken As String, ByVal CompanyCode As String, ByVal ResourcePoolName As String, ByVal newProfileSharePath As String) As String
            Dim inValue As RalmeVan.QuadaRix.SetProfileSharePathRequest = New RalmeVan.QuadaRix.SetProfileSharePathRequest()
            inValue.Body = New RalmeVan.QuadaRix.SetProfileSharePathRequestBody()
            inValue.Body.AuthToken = AuthToken
            inValue.Body.CompanyCode = CompanyCode
            inValue.Body.ResourcePoolName = ResourcePoolName
            ' The body field is named newProfileSharePath with a lowercase first letter; renaming
            ' it on the body type alone would break both this line and its async twin.
            inValue.Body.newProfileSharePath = newProfileSharePath
            Dim retVal As RalmeVan.QuadaRix.SetProfileSharePathResponse = CType(Me,RalmeVan.QuadaRix.QuadaRixSoap).SetProfileSharePath(inValue)
            Return retVal.Body.SetProfileSharePathResult
        End Function
        
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Function SetProfileSharePathAsync(ByVal request As RalmeVan.QuadaRix.SetProfileSharePathRequest) As System.Threading.Tasks.Task(Of RalmeVan.QuadaRix.SetProfileSharePathResponse) Implements RalmeVan.QuadaRix.QuadaRixSoap.SetProfileSharePathAsync
            Return MyBase.Channel.SetProfileSharePathAsync(request)
        End Function
        
        ''' <summary>
        ''' Async form; returns the response task, with the String in
        ''' Body.SetProfileSharePathResult.
        ''' </summary>
        Function SetProfileSharePathAsync(ByVal AuthToken As String, ByVal CompanyCode As String, ByVal ResourcePoolName As String, ByVal newProfileSharePath As String) As System.Threading.Tasks.Task(Of RalmeVan.QuadaRix.SetProfileSharePathResponse)
            Dim inValue As RalmeVan.QuadaRix.SetProfileSharePathRequest = New RalmeVan.QuadaRix.SetProfileSharePathRequest()
            inValue.Body = New RalmeVan.QuadaRix.SetProfileSharePathRequestBody()
            inValue.Body.AuthToken = AuthToken
            inValue.Body.CompanyCode = CompanyCode
            inValue.Body.ResourcePoolName = ResourcePoolName
            inValue.Body.newProfileSharePath = newProfileSharePath
            Return CType(Me,RalmeVan.QuadaRix.QuadaRixSoap).SetProfileSharePathAsync(inValue)
        End Function
        
        ''' <summary>
        ''' Forwards the pool creation request to the channel unchanged.
        ''' </summary>
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Function PostWVDResourcePool(ByVal request As RalmeVan.QuadaRix.PostWVDResourcePoolRequest) As RalmeVan.QuadaRix.PostWVDResourcePoolResponse Implements RalmeVan.QuadaRix.QuadaRixSoap.PostWVDResourcePool
            Return MyBase.Channel.PostWVDResourcePool(request)
        End Function
        
        ''' <summary>
        ''' Thirteen positional arguments are copied one to one into body fields of the same names.
        ''' Several neighbours share a type: TemplateName, Series, Size and dataCenterSiteName are
        ''' all String, and isWVDv2 and SpotInstance are adjacent Booleans, so a swapped argument
        ''' still compiles; calling with named arguments keeps such swaps visible.
        ''' </summary>
        Function PostWVDResourcePool(ByVal AuthToken As String, ByVal CompanyCode As String, ByVal ResourcePoolName As String, ByVal TenantName As String, ByVal EphemeralDisk As Boolean, ByVal TemplateName As String, ByVal Series As String, ByVal Size As String, ByVal dataCenterSiteName As String, ByVal isWVDv2 As Boolean, ByVal SpotInstance As Boolean, ByVal maxSpotCostPercent As Integer, ByVal ProfileSharePath As String) As Boolean
            Dim inValue As RalmeVan.QuadaRix.PostWVDResourcePoolRequest = New RalmeVan.QuadaRix.PostWVDResourcePoolRequest()
            inValue.Body = New RalmeVan.QuadaRix.PostWVDResourcePoolRequestBody()
            inValue.Body.AuthToken = AuthToken
            inValue.Body.CompanyCode = CompanyCode
            inValue.Body.ResourcePoolName = ResourcePoolName
            inValue.Body.TenantName = TenantName
            ' EphemeralDisk is a Boolean set before the string fields; a caller passing arguments
            ' by position must keep this order.
            inValue.Body.EphemeralDisk = EphemeralDisk
            inValue.Body.TemplateName = TemplateName
            inValue.Body.Series = Series
            inValue.Body.Size = Size
            inValue.Body.dataCenterSiteName = dataCenterSiteName
            inValue.Body.isWVDv2 = isWVDv2
            inValue.Body.SpotInstance = SpotInstance
            ' maxSpotCostPercent is passed as given, with no range check here; for example 150 or
            ' -1 is sent unchanged, and so is any value when SpotInstance is False.
            inValue.Body.maxSpotCostPercent = maxSpotCostPercent
            ' ProfileSharePath travels in the same request as the other pool fields, independent
            ' of SetProfileSharePath, which sends its own request.
            inValue.Body.ProfileSharePath = ProfileSharePath
            Dim retVal As RalmeVan.QuadaRix.PostWVDResourcePoolResponse = CType(Me,RalmeVan.QuadaRix.QuadaRixSoap).PostWVDResourcePool(inValue)
            ' The Boolean returned is the service's answer; this method adds no interpretation of
            ' it.
            Return retVal.Body.PostWVDResourcePoolResult
        End Function
        
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Function PostWVDResourcePoolAsync(ByVal request As RalmeVan.QuadaRix.PostWVDResourcePoolRequest) As System.Threading.Tasks.Task(Of RalmeVan.QuadaRix.PostWVDResourcePoolResponse) Implements RalmeVan.QuadaRix.QuadaRixSoap.PostWVDResourcePoolAsync
            Return MyBase.Channel.PostWVDResourcePoolAsync(request)
        End Function
        
        ''' <summary>
        ''' Mirrors the synchronous overload field for field; when a body field is added, both
        ''' overloads need the same assignment or the two call paths will send different requests.
        ''' </summary>
        Function PostWVDResourcePoolAsync(ByVal AuthToken As String, ByVal CompanyCode As String, ByVal ResourcePoolName As String, ByVal TenantName As String, ByVal EphemeralDisk As Boolean, ByVal TemplateName As String, ByVal Series As String, ByVal Size As String, ByVal dataCenterSiteName As String, ByVal isWVDv2 As Boolean, ByVal SpotInstance As Boolean, ByVal maxSpotCostPercent As Integer, ByVal ProfileSharePath As String) As System.Threading.Tasks.Task(Of RalmeVan.QuadaRix.PostWVDResourcePoolResponse)
            Dim inValue As RalmeVan.QuadaRix.PostWVDResourcePoolRequest = New RalmeVan.QuadaRix.PostWVDResourcePoolRequest()
            inValue.Body = New RalmeVan.QuadaRix.PostWVDResourcePoolRequestBody()
            inValue.Body.AuthToken = AuthToken
            inValue.Body.CompanyCode = CompanyCode
            inValue.Body.ResourcePoolName = ResourcePoolName
            inValue.Body.TenantName = TenantName
            inValue.Body.EphemeralDisk = EphemeralDisk
            inValue.Body.TemplateName = TemplateName
            inValue.Body.Series = Series
            inValue.Body.Size = Size
            inValue.Body.dataCenterSiteName = dataCenterSiteName
            inValue.Body.isWVDv2 = isWVDv2
            inValue.Body.SpotInstance = SpotInstance
            inValue.Body.maxSpotCostPercent = maxSpotCostPercent
            inValue.Body.ProfileSharePath = ProfileSharePath
            ' Returns the task of the whole response; the Boolean is read from
            ' Body.PostWVDResourcePoolResult after completion.
            Return CType(Me,RalmeVan.QuadaRix.QuadaRixSoap).PostWVDResourcePoolAsync(inValue)
        End Function
        
        ''' <summary>
        ''' Forwards the pool deletion request to the channel unchanged.
        ''' </summary>
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Function DeleteResourcePool(ByVal request As RalmeVan.QuadaRix.DeleteResourcePoolRequest) As RalmeVan.QuadaRix.DeleteResourcePoolResponse Implements RalmeVan.QuadaRix.QuadaRixSoap.DeleteResourcePool
            Return MyBase.Channel.DeleteResourcePool(request)
        End Function
        
        ''' <summary>
        ''' Identifies the pool by CompanyCode and ResourcePoolName only; both strings are sent
        ''' unchecked, and the Boolean from the response body is returned.
        ''' </summary>
        Function DeleteResourcePool(ByVal AuthToken As String, ByVal CompanyCode As String, ByVal ResourcePoolName As String) As Boolean
            Dim inValue As RalmeVan.QuadaRix.DeleteResourcePoolRequest = New RalmeVan.QuadaRix.DeleteResourcePoolRequest()
            inValue.Body = New RalmeVan.QuadaRix.DeleteResourcePoolRequestBody()
            inValue.Body.AuthToken = AuthToken
            inValue.Body.CompanyCode = CompanyCode
            inValue.Body.ResourcePoolName = ResourcePoolName
            Dim retVal As RalmeVan.QuadaRix.DeleteResourcePoolResponse = CType(Me,RalmeVan.QuadaRix.QuadaRixSoap).DeleteResourcePool(inValue)
            Return retVal.Body.DeleteResourcePoolResult
        End Function
        
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Function DeleteResourcePoolAsync(ByVal request As RalmeVan.QuadaRix.DeleteResourcePoolRequest) As System.Threading.Tasks.Task(Of RalmeVan.QuadaRix.DeleteResourcePoolResponse) Implements RalmeVan.QuadaRix.QuadaRixSoap.DeleteResourcePoolAsync
            Return MyBase.Channel.DeleteResourcePoolAsync(request)
        End Function
        
        ''' <summary>
        ''' Async form; builds the same three fields and returns the response task without awaiting
        ''' it.
        ''' </summary>
        Function DeleteResourcePoolAsync(ByVal AuthToken As String, ByVal CompanyCode As String, ByVal ResourcePoolName As String) As System.Threading.Tasks.Task(Of RalmeVan.QuadaRix.DeleteResourcePoolResponse)
            Dim inValue As RalmeVan.QuadaRix.DeleteResourcePoolRequest = New RalmeVan.QuadaRix.DeleteResourcePoolRequest()
            inValue.Body = New RalmeVan.QuadaRix.DeleteResourcePoolRequestBody()
            inValue.Body.AuthToken = AuthToken
            inValue.Body.CompanyCode = CompanyCode
            inValue.Body.ResourcePoolName = ResourcePoolName
            Return CType(Me,RalmeVan.QuadaRix.QuadaRixSoap).DeleteResourcePoolAsync(inValue)
        End Function
        
        ''' <summary>
        ''' Forwards the server count request to the channel unchanged.
        ''' </summary>
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Function GetResourcePoolServerCount(ByVal request As RalmeVan.QuadaRix.GetResourcePoolServerCountRequest) As RalmeVan.QuadaRix.GetResourcePoolServerCountResponse Implements RalmeVan.QuadaRix.QuadaRixSoap.GetResourcePoolServerCount
            Return MyBase.Channel.GetResourcePoolServerCount(request)
        End Function
        
        ''' <summary>
        ''' Takes CompanyCodeOrAppServiceCode rather than CompanyCode and fills the body field of
        ''' that name, then returns the Integer count from the response body as received.
        ''' </summary>
        Function GetResourcePoolServerCount(ByVal AuthToken As String, ByVal CompanyCodeOrAppServiceCode As String, ByVal ResourcePoolName As String) As Integer
            Dim inValue As RalmeVan.QuadaRix.GetResourcePoolServerCountRequest = New RalmeVan.QuadaRix.GetResourcePoolServerCountRequest()
            inValue.Body = New RalmeVan.QuadaRix.GetResourcePoolServerCountRequestBody()
            inValue.Body.AuthToken = AuthToken
            inValue.Body.CompanyCodeOrAppServiceCode = CompanyCodeOrAppServiceCode
            inValue.Body.ResourcePoolName = ResourcePoolName
            Dim retVal As RalmeVan.QuadaRix.GetResourcePoolServerCountResponse = CType(Me,RalmeVan.QuadaRix.QuadaRixSoap).GetResourcePoolServerCount(inValue)
            Return retVal.Body.GetResourcePoolServerCountResult
        End Function
        
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Function GetResourcePoolServerCountAsync(ByVal request As RalmeVan.QuadaRix.GetResourcePoolServerCountRequest) As System.Threading.Tasks.Task(Of RalmeVan.QuadaRix.GetResourcePoolServerCountResponse) Implements RalmeVan.QuadaRix.QuadaRixSoap.GetResourcePoolServerCountAsync
            Return MyBase.Channel.GetResourcePoolServerCountAsync(request)
        End Function
        
        ''' <summary>
        ''' Async form; the Integer is in Body.GetResourcePoolServerCountResult of the completed
        ''' response.
        ''' </summary>
        Function GetResourcePoolServerCountAsync(ByVal AuthToken As String, ByVal CompanyCodeOrAppServiceCode As String, ByVal ResourcePoolName As String) As System.Threading.Tasks.Task(Of RalmeVan.QuadaRix.GetResourcePoolServerCountResponse)
            Dim inValue As RalmeVan.QuadaRix.GetResourcePoolServerCountRequest = New RalmeVan.QuadaRix.GetResourcePoolServerCountRequest()
            inValue.Body = New RalmeVan.QuadaRix.GetResourcePoolServerCountRequestBody()
            inValue.Body.AuthToken = AuthToken
            inValue.Body.CompanyCodeOrAppServiceCode = CompanyCodeOrAppServiceCode
            inValue.Body.ResourcePoolName = ResourcePoolName
            Return CType(Me,RalmeVan.QuadaRix.QuadaRixSoap).GetResourcePoolServerCountAsync(inValue)
        End Function
        
        ''' <summary>
        ''' Forwards the pool configuration request to the channel unchanged.
        ''' </summary>
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Function ConfigureResourcePool(ByVal request As RalmeVan.QuadaRix.ConfigureResourcePoolRequest) As RalmeVan.QuadaRix.ConfigureResourcePoolResponse Implements RalmeVan.QuadaRix.QuadaRixSoap.ConfigureResourcePool
            Return MyBase.Channel.ConfigureResourcePool(request)
        End Function
        
        ''' <summary>
        ''' Sends a whole ResourcePoolSettings object together with ForceUpdate and RequestedBy and
        ''' returns the service's String reply. ForceUpdate and RequestedBy are only carried in the
        ''' body; this code does not act on either.
        ''' </summary>
        Function ConfigureResourcePool(ByVal AuthToken As String, ByVal CompanyCodeOrAppServiceCode As String, ByVal ResourcePoolName As String, ByVal ResourcePoolSettings As RalmeVan.QuadaRix.ResourcePoolSettings, ByVal ForceUpdate As Boolean, ByVal RequestedBy As String) As String
            Dim inValue As RalmeVan.QuadaRix.ConfigureResourcePoolRequest = New RalmeVan.QuadaRix.ConfigureResourcePoolRequest()
            inValue.Body = New RalmeVan.QuadaRix.ConfigureResourcePoolRequestBody()
            inValue.Body.AuthToken = AuthToken
            inValue.Body.CompanyCodeOrAppServiceCode = CompanyCodeOrAppServiceCode
            inValue.Body.ResourcePoolName = ResourcePoolName
            ' The settings object is assigned to the body as passed; Nothing is not rejected here.
            inValue.Body.ResourcePoolSettings = ResourcePoolSettings
            inValue.Body.ForceUpdate = ForceUpdate
            inValue.Body.RequestedBy = RequestedBy
            Dim retVal As RalmeVan.QuadaRix.ConfigureResourcePoolResponse = CType(Me,RalmeVan.QuadaRix.QuadaRixSoap).ConfigureResourcePool(inValue)
            Return retVal.Body.ConfigureResourcePoolResult
        End Function
        
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Function ConfigureResourcePoolAsync(ByVal request As RalmeVan.QuadaRix.ConfigureResourcePoolRequest) As System.Threading.Tasks.Task(Of RalmeVan.QuadaRix.ConfigureResourcePoolResponse) Implements RalmeVan.QuadaRix.QuadaRixSoap.ConfigureResourcePoolAsync
            Return MyBase.Channel.ConfigureResourcePoolAsync(request)
        End Function
        
        ''' <summary>
        ''' Async form with the same six fields in the same order; the String result is in
        ''' Body.ConfigureResourcePoolResult.
        ''' </summary>
        Function ConfigureResourcePoolAsync(ByVal AuthToken As String, ByVal CompanyCodeOrAppServiceCode As String, ByVal ResourcePoolName As String, ByVal ResourcePoolSettings As RalmeVan.QuadaRix.ResourcePoolSettings, ByVal ForceUpdate As Boolean, ByVal RequestedBy As String) As System.Threading.Tasks.Task(Of RalmeVan.QuadaRix.ConfigureResourcePoolResponse)
            Dim inValue As RalmeVan.QuadaRix.ConfigureResourcePoolRequest = New RalmeVan.QuadaRix.ConfigureResourcePoolRequest()
            inValue.Body = New RalmeVan.QuadaRix.ConfigureResourcePoolRequestBody()
            inValue.Body.AuthToken = AuthToken
            inValue.Body.CompanyCodeOrAppServiceCode = CompanyCodeOrAppServiceCode
            inValue.Body.ResourcePoolName = ResourcePoolName
            inValue.Body.ResourcePoolSettings = ResourcePoolSettings
            inValue.Body.ForceUpdate = ForceUpdate
            inValue.Body.RequestedBy = RequestedBy
            Return CType(Me,RalmeVan.QuadaRix.QuadaRixSoap).ConfigureResourcePoolAsync(inValue)
        End Function
        
        ''' <summary>
        ''' Forwards the pool listing request to the channel unchanged.
        ''' </summary>
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Function GetResourcePools(ByVal request As RalmeVan.QuadaRix.GetResourcePoolsRequest) As RalmeVan.QuadaRix.GetResourcePoolsResponse Implements RalmeVan.QuadaRix.QuadaRixSoap.GetResourcePools
            Return MyBase.Channel.GetResourcePools(request)
        End Function
        
        ''' <summary>
        ''' Returns the ResourcePool array for the given code straight from the response body, so an
        ''' empty array or Nothing is passed on unchanged.
        ''' </summary>
        Function GetResourcePools(ByVal AuthToken As String, ByVal CompanyCodeOrAppServiceCode As String) As RalmeVan.QuadaRix.ResourcePool()
            Dim inValue As RalmeVan.QuadaRix.GetResourcePoolsRequest = New RalmeVan.QuadaRix.GetResourcePoolsRequest()
            inValue.Body = New RalmeVan.QuadaRix.GetResourcePoolsRequestBody()
            inValue.Body.AuthToken = AuthToken
            inValue.Body.CompanyCodeOrAppServiceCode = CompanyCodeOrAppServiceCode
            Dim retVal As RalmeVan.QuadaRix.GetResourcePoolsResponse = CType(Me,RalmeVan.QuadaRix.QuadaRixSoap).GetResourcePools(inValue)
            Return retVal.Body.GetResourcePoolsResult
        End Function
        
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Function GetResourcePoolsAsync(ByVal request As RalmeVan.QuadaRix.GetResourcePoolsRequest) As System.Threading.Tasks.Task(Of RalmeVan.QuadaRix.GetResourcePoolsResponse) Implements RalmeVan.QuadaRix.QuadaRixSoap.GetResourcePoolsAsync
            Return MyBase.Channel.GetResourcePoolsAsync(request)
        End Function
        
        ''' <summary>
        ''' Async form; the array is read from Body.GetResourcePoolsResult once the task completes.
        ''' </summary>
        Function GetResourcePoolsAsync(ByVal AuthToken As String, ByVal CompanyCodeOrAppServiceCode As String) As System.Threading.Tasks.Task(Of RalmeVan.QuadaRix.GetResourcePoolsResponse)
            Dim inValue As RalmeVan.QuadaRix.GetResourcePoolsRequest = New RalmeVan.QuadaRix.GetResourcePoolsRequest()
            inValue.Body = New RalmeVan.QuadaRix.GetResourcePoolsRequestBody()
            inValue.Body.AuthToken = AuthToken
            inValue.Body.CompanyCodeOrAppServiceCode = CompanyCodeOrAppServiceCode
            Return CType(Me,RalmeVan.QuadaRix.QuadaRixSoap).GetResourcePoolsAsync(inValue)
        End Function
        
        ''' <summary>
        ''' Forwards the single-pool request to the channel unchanged.
        ''' </summary>
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Function GetResourcePool(ByVal request As RalmeVan.QuadaRix.GetResourcePoolRequest) As RalmeVan.QuadaRix.GetResourcePoolResponse Implements RalmeVan.QuadaRix.QuadaRixSoap.GetResourcePool
            Return MyBase.Channel.GetResourcePool(request)
        End Function
        
        ''' <summary>
        ''' Looks up one pool by code and name and returns the ResourcePool object from the body,
        ''' with no check for Nothing before it is handed back.
        ''' </summary>
        Function GetResourcePool(ByVal AuthToken As String, ByVal CompanyCodeOrAppServiceCode As String, ByVal ResourcePoolName As String) As RalmeVan.QuadaRix.ResourcePool
            Dim inValue As RalmeVan.QuadaRix.GetResourcePoolRequest = New RalmeVan.QuadaRix.GetResourcePoolRequest()
            inValue.Body = New RalmeVan.QuadaRix.GetResourcePoolRequestBody()
            inValue.Body.AuthToken = AuthToken
            inValue.Body.CompanyCodeOrAppServiceCode = CompanyCodeOrAppServiceCode
            inValue.Body.ResourcePoolName = ResourcePoolName
            Dim retVal As RalmeVan.QuadaRix.GetResourcePoolResponse = CType(Me,RalmeVan.QuadaRix.QuadaRixSoap).GetResourcePool(inValue)
            Return retVal.Body.GetResourcePoolResult
        End Function
        
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Function GetResourcePoolAsync(ByVal request As RalmeVan.QuadaRix.GetResourcePoolRequest) As System.Threading.Tasks.Task(Of RalmeVan.QuadaRix.GetResourcePoolResponse) Implements RalmeVan.QuadaRix.QuadaRixSoap.GetResourcePoolAsync
            Return MyBase.Channel.GetResourcePoolAsync(request)
        End Function
        
        ''' <summary>
        ''' Async form; returns the response task, from which the caller reads
        ''' Body.GetResourcePoolResult.
        ''' </summary>
        Function GetResourcePoolAsync(ByVal AuthToken As String, ByVal CompanyCodeOrAppServiceCode As String, ByVal ResourcePoolName As String) As System.Threading.Tasks.Task(Of RalmeVan.QuadaRix.GetResourcePoolResponse)
            Dim inValue As RalmeVan.QuadaRix.GetResourcePoolRequest = New RalmeVan.QuadaRix.GetResourcePoolRequest()
            inValue.Body = New RalmeVan.QuadaRix.GetResourcePoolRequestBody()
            inValue.Body.AuthToken = AuthToken
            inValue.Body.CompanyCodeOrAppServiceCode = CompanyCodeOrAppServiceCode
            inValue.Body.ResourcePoolName = ResourcePoolName
            Return CType(Me,RalmeVan.QuadaRix.QuadaRixSoap).GetResourcePoolAsync(inValue)
        End Function
        
        ''' <summary>
        ''' Forwards the default settings request to the channel unchanged.
        ''' </summary>
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Function GetDefaultResourcePoolSettings(ByVal request As RalmeVan.QuadaRix.GetDefaultResourcePoolSettingsRequest) As RalmeVan.QuadaRix.GetDefaultResourcePoolSettingsResponse Implements RalmeVan.QuadaRix.QuadaRixSoap.GetDefaultResourcePoolSettings
            Return MyBase.Channel.GetDefaultResourcePoolSettings(request)
        End Function
        
        ''' <summary>
        ''' Takes a ResourcePoolTypes value instead of a pool name and returns a ResourcePool, not a
        ''' ResourcePoolSettings. The enum value goes into the body as given; .NET does not limit
        ''' enum variables to their named members, so an undefined numeric value is not stopped
        ''' here.
        ''' </summary>
        Function GetDefaultResourcePoolSettings(ByVal AuthToken As String, ByVal ResourcePoolType As RalmeVan.QuadaRix.ResourcePoolTypes) As RalmeVan.QuadaRix.ResourcePool
            Dim inValue As RalmeVan.QuadaRix.GetDefaultResourcePoolSettingsRequest = New RalmeVan.QuadaRix.GetDefaultResourcePoolSettingsRequest()
            inValue.Body = New RalmeVan.QuadaRix.GetDefaultResourcePoolSettingsRequestBody()
            inValue.Body.AuthToken = AuthToken
            inValue.Body.ResourcePoolType = ResourcePoolType
            Dim retVal As RalmeVan.QuadaRix.GetDefaultResourcePoolSettingsResponse = CType(Me,RalmeVan.QuadaRix.QuadaRixSoap).GetDefaultResourcePoolSettings(inValue)
            Return retVal.Body.GetDefaultResourcePoolSettingsResult
        End Function
        
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Function GetDefaultResourcePoolSettingsAsync(ByVal request As RalmeVan.QuadaRix.GetDefaultResourcePoolSettingsRequest) As System.Threading.Tasks.Task(Of RalmeVan.QuadaRix.GetDefaultResourcePoolSettingsResponse) Implements RalmeVan.QuadaRix.QuadaRixSoap.GetDefaultResourcePoolSettingsAsync
            Return MyBase.Channel.GetDefaultResourcePoolSettingsAsync(request)
        End Function
        
        ''' <summary>
        ''' Async form; the ResourcePool is in Body.GetDefaultResourcePoolSettingsResult of the
        ''' completed response.
        ''' </summary>
        Function GetDefaultResourcePoolSettingsAsync(ByVal AuthToken As String, ByVal ResourcePoolType As RalmeVan.QuadaRix.ResourcePoolTypes) As System.Threading.Tasks.Task(Of RalmeVan.QuadaRix.GetDefaultResourcePoolSettingsResponse)
            Dim inValue As RalmeVan.QuadaRix.GetDefaultResourcePoolSettingsRequest = New RalmeVan.QuadaRix.GetDefaultResourcePoolSettingsRequest()
            inValue.Body = New RalmeVan.QuadaRix.GetDefaultResourcePoolSettingsRequestBody()
            inValue.Body.AuthToken = AuthToken
            inValue.Body.ResourcePoolType = ResourcePoolType
            Return CType(Me,RalmeVan.QuadaRix.QuadaRixSoap).GetDefaultResourcePoolSettingsAsync(inValue)
        End Function
        
        ''' <summary>
        ''' Like the series listing, the implementing member carries the prefixed name and forwards
        ''' straight to the channel.
        ''' </summary>
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Function QuadaRix_QuadaRixSoap_GetAllDefaultResourcePoolSettings(ByVal request As RalmeVan.QuadaRix.GetAllDefaultResourcePoolSettingsRequest) As RalmeVan.QuadaRix.GetAllDefaultResourcePoolSettingsResponse Implements RalmeVan.QuadaRix.QuadaRixSoap.GetAllDefaultResourcePoolSettings
            Return MyBase.Channel.GetAllDefaultResourcePoolSettings(request)
        End Function
        
        ''' <summary>
        ''' This overload and the explicitly named
        ''' QuadaRix_QuadaRixSoap_GetAllDefaultResourcePoolSettings are separate members.
        ''' Requests reach the channel only through the interface cast below.
        ''' </summary>
        Function GetAllDefaultResourcePoolSettings(ByVal AuthToken As String) As RalmeVan.QuadaRix.ResourcePool()
            ' Only the token goes into the body; no ResourcePoolTypes filter is sent, unlike
            ' GetDefaultResourcePoolSettings, and the returned array is passed on without checks.
            Dim inValue As RalmeVan.QuadaRix.GetAllDefaultResourcePoolSettingsRequest = New RalmeVan.QuadaRix.GetAllDefaultResourcePoolSettingsRequest()
            inValue.Body = New RalmeVan.QuadaRix.GetAllDefaultResourcePoolSettingsRequestBody()
            inValue.Body.AuthToken = AuthToken
            Dim retVal As RalmeVan.QuadaRix.GetAllDefaultResourcePoolSettingsResponse = CType(Me,RalmeVan.QuadaRix.QuadaRixSoap).GetAllDefaultResourcePoolSettings(inValue)
            Return retVal.Body.GetAllDefaultResourcePoolSettingsResult
        End Function
        
        ''' <summary>
        ''' Async interface member under the prefixed name; the channel's task is returned as is.
        ''' </summary>
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Function QuadaRix_QuadaRixSoap_GetAllDefaultResourcePoolSettingsAsync(ByVal request As RalmeVan.QuadaRix.GetAllDefaultResourcePoolSettingsRequest) As System.Threading.Tasks.Task(Of RalmeVan.QuadaRix.GetAllDefaultResourcePoolSettingsResponse) Implements RalmeVan.QuadaRix.QuadaRixSoap.GetAllDefaultResourcePoolSettingsAsync
            Return MyBase.Channel.GetAllDefaultResourcePoolSettingsAsync(request)
        End Function
        
        ''' <summary>
        ''' Async flat form; the cast reaches
        ''' QuadaRix_QuadaRixSoap_GetAllDefaultResourcePoolSettingsAsync, and the array must be read
        ''' from the response body by the caller.
        ''' </summary>
        Function GetAllDefaultResourcePoolSettingsAsync(ByVal AuthToken As String) As System.Threading.Tasks.Task(Of RalmeVan.QuadaRix.GetAllDefaultResourcePoolSettingsResponse)
            Dim inValue As RalmeVan.QuadaRix.GetAllDefaultResourcePoolSettingsRequest = New RalmeVan.QuadaRix.GetAllDefaultResourcePoolSettingsRequest()
            inValue.Body = New RalmeVan.QuadaRix.GetAllDefaultResourcePoolSettingsRequestBody()
            inValue.Body.AuthToken = AuthToken
            Return CType(Me,RalmeVan.QuadaRix.QuadaRixSoap).GetAllDefaultResourcePoolSettingsAsync(inValue)
        End Function
        
        ''' <summary>
        ''' Forwards the default pool configuration request to the channel unchanged.
        ''' </summary>
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Function ConfigureDefaultResourcePool(ByVal request As RalmeVan.QuadaRix.ConfigureDefaultResourcePoolRequest) As RalmeVan.QuadaRix.ConfigureDefaultResourcePoolResponse Implements RalmeVan.QuadaRix.QuadaRixSoap.ConfigureDefaultResourcePool
            Return MyBase.Channel.ConfigureDefaultResourcePool(request)
        End Function
        
        ''' <summary>
        ''' Keyed by ResourcePoolType instead of company and pool name; otherwise it parallels
        ''' ConfigureResourcePool, but its body has no ForceUpdate field and no company code, and
        ''' the String reply is returned as received.
        ''' </summary>
        Function ConfigureDefaultResourcePool(ByVal AuthToken As String, ByVal ResourcePoolType As RalmeVan.QuadaRix.ResourcePoolTypes, ByVal ResourcePoolSettings As RalmeVan.QuadaRix.ResourcePoolSettings, ByVal RequestedBy As String) As String
            Dim inValue As RalmeVan.QuadaRix.ConfigureDefaultResourcePoolRequest = New RalmeVan.QuadaRix.ConfigureDefaultResourcePoolRequest()
            inValue.Body = New RalmeVan.QuadaRix.ConfigureDefaultResourcePoolRequestBody()
            inValue.Body.AuthToken = AuthToken
            inValue.Body.ResourcePoolType = ResourcePoolType
            inValue.Body.ResourcePoolSettings = ResourcePoolSettings
            inValue.Body.RequestedBy = RequestedBy
            Dim retVal As RalmeVan.QuadaRix.ConfigureDefaultResourcePoolResponse = CType(Me,RalmeVan.QuadaRix.QuadaRixSoap).ConfigureDefaultResourcePool(inValue)
            Return retVal.Body.ConfigureDefaultResourcePoolResult
        End Function
        
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Function ConfigureDefaultResourcePoolAsync(ByVal request As RalmeVan.QuadaRix.ConfigureDefaultResourcePoolRequest) As System.Threading.Tasks.Task(Of RalmeVan.QuadaRix.ConfigureDefaultResourcePoolResponse) Implements RalmeVan.QuadaRix.QuadaRixSoap.ConfigureDefaultResourcePoolAsync
            Return MyBase.Channel.ConfigureDefaultResourcePoolAsync(request)
        End Function
        
        ''' <summary>
        ''' Async form; sets the same four fields and returns the response task, whose String is in
        ''' Body.ConfigureDefaultResourcePoolResult.
        ''' </summary>
        Function ConfigureDefaultResourcePoolAsync(ByVal AuthToken As String, ByVal ResourcePoolType As RalmeVan.QuadaRix.ResourcePoolTypes, ByVal ResourcePoolSettings As RalmeVan.QuadaRix.ResourcePoolSettings, ByVal RequestedBy As String) As System.Threading.Tasks.Task(Of RalmeVan.QuadaRix.ConfigureDefaultResourcePoolResponse)
            Dim inValue As RalmeVan.QuadaRix.ConfigureDefaultResourcePoolRequest = New RalmeVan.QuadaRix.ConfigureDefaultResourcePoolRequest()
            inValue.Body = New RalmeVan.QuadaRix.ConfigureDefaultResourcePoolRequestBody()
            inValue.Body.AuthToken = AuthToken
            inValue.Body.ResourcePoolType = ResourcePoolType
            inValue.Body.ResourcePoolSettings = ResourcePoolSettings
            inValue.Body.RequestedBy = RequestedBy
            Return CType(Me,RalmeVan.QuadaRix.QuadaRixSoap).ConfigureDefaultResourcePoolAsync(inValue)
        End Function
        
        ''' <summary>
        ''' Forwards the scheduling request to the channel unchanged.
        ''' </summary>
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Function ConfigureResourceScheduling(ByVal request As RalmeVan.QuadaRix.ConfigureResourceSchedulingRequest) As RalmeVan.QuadaRix.ConfigureResourceSchedulingResponse Implements RalmeVan.QuadaRix.QuadaRixSoap.ConfigureResourceScheduling
            Return MyBase.Channel.ConfigureResourceScheduling(request)
        End Function
        
        ''' <summary>
        ''' Sends one Schedule with a CompanyCode and no ResourcePoolName, in contrast with
        ''' ConfigureResourcePoolScheduling below, which adds the pool name; returns the Boolean
        ''' from the body.
        ''' </summary>
        Function ConfigureResourceScheduling(ByVal AuthToken As String, ByVal CompanyCode As String, ByVal Schedule As RalmeVan.QuadaRix.Schedule) As Boolean
            Dim inValue As RalmeVan.QuadaRix.ConfigureResourceSchedulingRequest = New RalmeVan.QuadaRix.ConfigureResourceSchedulingRequest()
            inValue.Body = New RalmeVan.QuadaRix.ConfigureResourceSchedulingRequestBody()
            inValue.Body.AuthToken = AuthToken
            inValue.Body.CompanyCode = CompanyCode
            inValue.Body.Schedule = Schedule
            Dim retVal As RalmeVan.QuadaRix.ConfigureResourceSchedulingResponse = CType(Me,RalmeVan.QuadaRix.QuadaRixSoap).ConfigureResourceScheduling(inValue)
            Return retVal.Body.ConfigureResourceSchedulingResult
        End Function
        
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Function ConfigureResourceSchedulingAsync(ByVal request As RalmeVan.QuadaRix.ConfigureResourceSchedulingRequest) As System.Threading.Tasks.Task(Of RalmeVan.QuadaRix.ConfigureResourceSchedulingResponse) Implements RalmeVan.QuadaRix.QuadaRixSoap.ConfigureResourceSchedulingAsync
            Return MyBase.Channel.ConfigureResourceSchedulingAsync(request)
        End Function
        
        ''' <summary>
        ''' Async form; the Boolean is in Body.ConfigureResourceSchedulingResult once the task
        ''' completes.
        ''' </summary>
        Function ConfigureResourceSchedulingAsync(ByVal AuthToken As String, ByVal CompanyCode As String, ByVal Schedule As RalmeVan.QuadaRix.Schedule) As System.Threading.Tasks.Task(Of RalmeVan.QuadaRix.ConfigureResourceSchedulingResponse)
            Dim inValue As RalmeVan.QuadaRix.ConfigureResourceSchedulingRequest = New RalmeVan.QuadaRix.ConfigureResourceSchedulingRequest()
            inValue.Body = New RalmeVan.QuadaRix.ConfigureResourceSchedulingRequestBody()
            inValue.Body.AuthToken = AuthToken
            inValue.Body.CompanyCode = CompanyCode
            inValue.Body.Schedule = Schedule
            Return CType(Me,RalmeVan.QuadaRix.QuadaRixSoap).ConfigureResourceSchedulingAsync(inValue)
        End Function
        
        ''' <summary>
        ''' Forwards the per-pool scheduling request to the channel unchanged.
        ''' </summary>
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Function ConfigureResourcePoolScheduling(ByVal request As RalmeVan.QuadaRix.ConfigureResourcePoolSchedulingRequest) As RalmeVan.QuadaRix.ConfigureResourcePoolSchedulingResponse Implements RalmeVan.QuadaRix.QuadaRixSoap.ConfigureResourcePoolScheduling
            Return MyBase.Channel.ConfigureResourcePoolScheduling(request)
        End Function
        
        ''' <summary>
        ''' Same as ConfigureResourceScheduling plus ResourcePoolName; the Schedule object is
        ''' assigned as passed and the Boolean reply returned without interpretation.
        ''' </summary>
        Function ConfigureResourcePoolScheduling(ByVal AuthToken As String, ByVal CompanyCode As String, ByVal ResourcePoolName As String, ByVal Schedule As RalmeVan.QuadaRix.Schedule) As Boolean
            Dim inValue As RalmeVan.QuadaRix.ConfigureResourcePoolSchedulingRequest = New RalmeVan.QuadaRix.ConfigureResourcePoolSchedulingRequest()
            inValue.Body = New RalmeVan.QuadaRix.ConfigureResourcePoolSchedulingRequestBody()
            inValue.Body.AuthToken = AuthToken
            inValue.Body.CompanyCode = CompanyCode
            inValue.Body.ResourcePoolName = ResourcePoolName
            inValue.Body.Schedule = Schedule
            Dim retVal As RalmeVan.QuadaRix.ConfigureResourcePoolSchedulingResponse = CType(Me,RalmeVan.QuadaRix.QuadaRixSoap).ConfigureResourcePoolScheduling(inValue)
            Return retVal.Body.ConfigureResourcePoolSchedulingResult
        End Function
        
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Function ConfigureResourcePoolSchedulingAsync(ByVal request As RalmeVan.QuadaRix.ConfigureResourcePoolSchedulingRequest) As System.Threading.Tasks.Task(Of RalmeVan.QuadaRix.ConfigureResourcePoolSchedulingResponse) Implements RalmeVan.QuadaRix.QuadaRixSoap.ConfigureResourcePoolSchedulingAsync
            Return MyBase.Channel.ConfigureResourcePoolSchedulingAsync(request)
        End Function
        
        ''' <summary>
        ''' Async form with the same four fields; returns the response task for the caller to
        ''' unwrap.
        ''' </summary>
        Function ConfigureResourcePoolSchedulingAsync(ByVal AuthToken As String, ByVal CompanyCode As String, ByVal ResourcePoolName As String, ByVal Schedule As RalmeVan.QuadaRix.Schedule) As System.Threading.Tasks.Task(Of RalmeVan.QuadaRix.ConfigureResourcePoolSchedulingResponse)
            Dim inValue As RalmeVan.QuadaRix.ConfigureResourcePoolSchedulingRequest = New RalmeVan.QuadaRix.ConfigureResourcePoolSchedulingRequest()
            inValue.Body = New RalmeVan.QuadaRix.ConfigureResourcePoolSchedulingRequestBody()
            inValue.Body.AuthToken = AuthToken
            inValue.Body.CompanyCode = CompanyCode
            inValue.Body.ResourcePoolName = ResourcePoolName
            inValue.Body.Schedule = Schedule
            Return CType(Me,RalmeVan.QuadaRix.QuadaRixSoap).ConfigureResourcePoolSchedulingAsync(inValue)
        End Function
        
        ''' <summary>
        ''' Callers of this member build GetResourceSchedulingRequest and its body themselves and
        ''' read the result from the returned response's body; the member only forwards the request
        ''' to the channel.
        ''' </summary>
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Function GetResourceScheduling(ByVal request As RalmeVan.QuadaRix.GetResourceSchedulingRequest) As RalmeVan.QuadaRix.GetResourceSchedulingResponse Implements RalmeVan.QuadaRix.QuadaRixSoap.GetResourceScheduling
            ' A synchronous channel call, so the calling thread waits until the channel returns a
            ' response or throws.
            Return MyBase.Channel.GetResourceScheduling(request)
        End Function
        
    End Class
    
End Namespace
