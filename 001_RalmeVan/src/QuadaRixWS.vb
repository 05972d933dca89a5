' Creates QuadaRix SOAP clients and authentication tokens for a datacenter. The service address
' comes from the datacenter table in RalmeVanDbContext. CWManager and GetAuthToken work from a
' company code, which Utilities.GetCompanyDataCenter maps to its datacenter. CWManager2 and
' GetAuthToken2 take a datacenter code directly. The token methods return an empty string when the
' datacenter is offline or any error occurs, and Hypervisor treats that as no data.
Imports System.ServiceModel

Public Class QuadaRixWS

    ''' <summary>
    ''' Configuration errors are swallowed. A failure while resolving the address happens before the
    ''' client is constructed, so in that case the caller gets Nothing.
    ''' </summary>
    Public Shared Function CWManager(ByVal companyCode As String) As RalmeVan.QuadaRix.QuadaRixSoapClient
        Dim WS As RalmeVan.QuadaRix.QuadaRixSoapClient = Nothing

        Try
            Dim myBinding As New ServiceModel.BasicHttpBinding
            myBinding.Security = New BasicHttpSecurity
            ' Transport mode runs the channel over HTTPS, so the stored address must be an https
            ' URI.
            myBinding.Security.Mode = BasicHttpSecurityMode.Transport
            myBinding.OpenTimeout = New TimeSpan(0, 0, 30)
            myBinding.ReceiveTimeout = New TimeSpan(0, 15, 30)
            myBinding.SendTimeout = New TimeSpan(0, 15, 30)
            myBinding.OpenTimeout = New TimeSpan(0, 15, 30)
            ' Allows responses of up to 1,024,000,000 bytes and calls lasting up to 15 minutes 30
            ' seconds.
            myBinding.MaxReceivedMessageSize = 1024000000

            Dim WSUri As String = GetCWManagerAPIConnectionAddress(Utilities.GetCompanyDataCenter(companyCode))

            WS = New RalmeVan.QuadaRix.QuadaRixSoapClient

            WS.Endpoint.Binding = myBinding
            WS.Endpoint.Address = New EndpointAddress(WSUri)
        Catch ex As Exception
        End Try

        Return WS
    End Function

    Public Shared Function GetAuthToken(ByVal companyCode As String) As String
        Try
            If Helpers.DataCenter.isDataCenterOnline(Utilities.GetCompanyDataCenter(companyCode)) = False Then
                Return ""
            End If

            Dim QuadaRixWebService = CWManager(companyCode)
            Try
                Dim CWToken As String = QuadaRixWebService.CWAuthenticateUser("RalmeVan", "YOUR_CW_MANAGER_PASSWORD", "YOUR_CW_MANAGER_API_KEY")
                Return CWToken
            Finally
                ' The client serves a single call, so it is aborted once the token has been read,
                ' whether or not authentication succeeded.
                If QuadaRixWebService IsNot Nothing Then QuadaRixWebService.Abort()
            End Try
        Catch ex As Exception
            Return ""
        End Try
    End Function


    ''' <summary>
    ''' Unlike CWManager, this constructs the client first. A failure while resolving the address is
    ''' swallowed, and a client is still returned with the binding set but without the looked-up
    ''' address.
    ''' </summary>
    Public Shared Function CWManager2(ByVal DataCenter As String) As RalmeVan.QuadaRix.QuadaRixSoapClient
        Dim WS As RalmeVan.QuadaRix.QuadaRixSoapClient = New RalmeVan.QuadaRix.QuadaRixSoapClient

        Try
            Dim myBinding As New ServiceModel.BasicHttpBinding
            myBinding.Security = New BasicHttpSecurity
            myBinding.Security.Mode = BasicHttpSecurityMode.Transport
            myBinding.ReceiveTimeout = New TimeSpan(0, 15, 30)
            myBinding.SendTimeout = New TimeSpan(0, 15, 30)
            myBinding.OpenTimeout = New TimeSpan(0, 15, 30)
            myBinding.MaxReceivedMessageSize = 1024000000

            WS.Endpoint.Binding = myBinding

            Dim WSUri As String = GetCWManagerAPIConnectionAddress(DataCenter)
            WS.Endpoint.Address = New EndpointAddress(WSUri)
        Catch ex As Exception
        End Try


        Return WS
    End Function

    Public Shared Function GetAuthToken2(ByVal DataCenter As String) As String
        Try
            If Helpers.DataCenter.isDataCenterOnline(DataCenter) = False Then
                Return ""
            End If

            Dim QuadaRixWebService = CWManager2(DataCenter)
            Try
                Return QuadaRixWebService.CWAuthenticateUser("RalmeVan", "YOUR_CW_MANAGER_PASSWORD", "YOUR_CW_MANAGER_API_KEY")
            Finally
                QuadaRixWebService.Abort()
            End Try
        Catch ex As Exception
            Return ""
        End Try
    End Function

    Public Shared Function GetCWManagerAPIConnectionAddress(ByVal DataCenter As String) As String
        Using dbc As New Data.RalmeVanDbContext

        Dim addresses As List(Of String)

        ' Matches the datacenter code case-insensitively and projects only the service address,
        ' without tracking entities.
        addresses = dbc.dradario_DataCenters.AsNoTracking.Where(Function(t) t.DataCenterCode.Equals(DataCenter, StringComparison.CurrentCultureIgnoreCase)).Select(Function(t) t.QuadaRixWebServiceAddress).ToList

        ' Zero matches throw here, and Single also throws when more than one row matches, so each
        ' code must map to exactly one address.
        If addresses.Count() = 0 Then Throw New Exception("CW Manager API Address is not defined for vDC " & DataCenter)

        Return addresses.Single
        End Using

    End Function

    ''' <summary>
    ''' Aborts a faulted client and closes an open one; a missing or closed client is left alone.
    ''' </summary>
    Public Shared Sub CloseClient(client As RalmeVan.QuadaRix.QuadaRixSoapClient)
        If client Is Nothing Then Return
        ' Close on a faulted channel throws, so a faulted client is aborted instead.
        If client.State = CommunicationState.Faulted Then
            client.Abort()
        ElseIf client.State <> CommunicationState.Closed Then
            client.Close()
        End If
    End Sub
End Class
