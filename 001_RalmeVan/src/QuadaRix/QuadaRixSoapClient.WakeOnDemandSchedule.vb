' Adds wake-on-demand operations to the SOAP client, which derives from ClientBase over the
' QuadaRixSoap contract and implements that contract itself. Each convenience overload copies its
' loose arguments into a new request message's Body. It then calls the message-level method
' through the QuadaRixSoap interface. The message-level schedule methods hand the request straight
' to the WCF channel, which does the serialization and transport. The synchronous schedule check
' unwraps the Boolean result from the response body, while both asynchronous overloads return the
' whole response task.
Option Strict Off
Option Explicit On

Imports System
Imports System.ComponentModel
Imports System.ServiceModel
Imports System.Xml.Serialization
Imports System.Threading.Tasks

Namespace QuadaRix
    
    Partial Public Class QuadaRixSoapClient
        Inherits System.ServiceModel.ClientBase(Of RalmeVan.QuadaRix.QuadaRixSoap)
        Implements RalmeVan.QuadaRix.QuadaRixSoap
        
        ''' <summary>
        ''' Builds the wake request for a host pool and copies WaitForStart and RequestedBy into the
        ''' body unchanged; the returned task completes with the full response message.
        ''' </summary>
        Public Function WakeOnDemandWVDAsync(AuthToken As String, companyCode As String, hostPoolName As String, WaitForStart As Boolean, RequestedBy As String) As System.Threading.Tasks.Task(Of RalmeVan.QuadaRix.WakeOnDemandWVDResponse)
            Dim inValue As RalmeVan.QuadaRix.WakeOnDemandWVDRequest = New RalmeVan.QuadaRix.WakeOnDemandWVDRequest()
            inValue.Body = New RalmeVan.QuadaRix.WakeOnDemandWVDRequestBody()
            inValue.Body.AuthToken = AuthToken
            inValue.Body.companyCode = companyCode
            inValue.Body.hostPoolName = hostPoolName
            inValue.Body.WaitForStart = WaitForStart
            inValue.Body.RequestedBy = RequestedBy
            Return CType(Me,RalmeVan.QuadaRix.QuadaRixSoap).WakeOnDemandWVDAsync(inValue)
        End Function
        
        ''' <summary>
        ''' EditorBrowsable Advanced hides this message-level overload from default IntelliSense
        ''' listings, so callers see the parameter overload first; this is the contract method that
        ''' the other schedule overloads reach.
        ''' </summary>
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Function GetWakeOnDemandScheduleOnline(ByVal request As RalmeVan.QuadaRix.GetWakeOnDemandScheduleOnlineRequest) As RalmeVan.QuadaRix.GetWakeOnDemandScheduleOnlineResponse Implements RalmeVan.QuadaRix.QuadaRixSoap.GetWakeOnDemandScheduleOnline
            Return MyBase.Channel.GetWakeOnDemandScheduleOnline(request)
        End Function
        
        Public Function GetWakeOnDemandScheduleOnline(ByVal AuthToken As String, ByVal companyCode As String, ByVal resourcePoolName As String) As Boolean
            Dim inValue As GetWakeOnDemandScheduleOnlineRequest = New GetWakeOnDemandScheduleOnlineRequest()
            inValue.Body = New GetWakeOnDemandScheduleOnlineRequestBody()
            inValue.Body.AuthToken = AuthToken
            inValue.Body.companyCode = companyCode
            inValue.Body.resourcePoolName = resourcePoolName
            ' The cast makes the call go through the interface member, which passes the message to
            ' the channel. A response whose Body is Nothing makes the next line throw
            ' NullReferenceException.
            Dim retVal As GetWakeOnDemandScheduleOnlineResponse = CType(Me,QuadaRixSoap).GetWakeOnDemandScheduleOnline(inValue)
            Return retVal.Body.GetWakeOnDemandScheduleOnlineResult
        End Function
        
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Function GetWakeOnDemandScheduleOnlineAsync(ByVal request As RalmeVan.QuadaRix.GetWakeOnDemandScheduleOnlineRequest) As System.Threading.Tasks.Task(Of RalmeVan.QuadaRix.GetWakeOnDemandScheduleOnlineResponse) Implements RalmeVan.QuadaRix.QuadaRixSoap.GetWakeOnDemandScheduleOnlineAsync
            Return MyBase.Channel.GetWakeOnDemandScheduleOnlineAsync(request)
        End Function
        
        Public Function GetWakeOnDemandScheduleOnlineAsync(ByVal AuthToken As String, ByVal companyCode As String, ByVal resourcePoolName As String) As System.Threading.Tasks.Task(Of RalmeVan.QuadaRix.GetWakeOnDemandScheduleOnlineResponse)
            Dim inValue As GetWakeOnDemandScheduleOnlineRequest = New GetWakeOnDemandScheduleOnlineRequest()
            inValue.Body = New GetWakeOnDemandScheduleOnlineRequestBody()
            inValue.Body.AuthToken = AuthToken
            inValue.Body.companyCode = companyCode
            inValue.Body.resourcePoolName = resourcePoolName
            ' Unlike the synchronous overload, this one does not unwrap the result, so callers
            ' read Body.GetWakeOnDemandScheduleOnlineResult after awaiting the task.
            Return CType(Me,QuadaRixSoap).GetWakeOnDemandScheduleOnlineAsync(inValue)
        End Function
    End Class
    
End Namespace
