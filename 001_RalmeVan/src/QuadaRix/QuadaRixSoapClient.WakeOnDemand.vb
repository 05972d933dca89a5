Namespace QuadaRix
    Partial Public Class QuadaRixSoapClient
        ''' <summary>
        ''' The WVDv2 wake-on-demand call of the service broker: the contract's operation
        ''' takes the host pool and who asks; the session host, site and users only name the request.
        ''' </summary>
        Public Function WakeOnDemandWVD(AuthToken As String, companyCode As String, sessionHostName As String, hostPoolName As String, siteName As String, assignedUser As String, username As String, requestedBy As String) As Boolean
            Return WakeOnDemandWVD(AuthToken, companyCode, hostPoolName, False, requestedBy)
        End Function
    End Class
End Namespace
