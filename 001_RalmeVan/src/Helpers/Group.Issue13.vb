Namespace Helpers
    ''' <summary>
    ''' The smallest GetGroups for the WVDv2 application-group checks (issue 13): the company's
    ''' security groups and their members from the management web service. Helpers/Group.vb holds
    ''' the whole one (Azure AD groups, assigned applications).
    ''' </summary>
    Partial Public Class Group
        Public Shared Async Function GetGroups(CompanyCode As String) As Task(Of List(Of Groups.Group))
            Dim token = QuadaRixWS.GetAuthToken(CompanyCode)
            If String.IsNullOrWhiteSpace(token) Then Return New List(Of Groups.Group)
            Dim client As QuadaRix.QuadaRixSoapClient = QuadaRixWS.CWManager(CompanyCode)
            Dim securityGroups = Await Task.Run(Function() client.ListSecurityGroups(token, CompanyCode))
            client.Close()
            Return If(securityGroups, {}).Select(Function(g) New Groups.Group With {.Name = g.Name, .AssignedApplications = New List(Of Groups.GroupApplication),
                .Members = If(g.Members, New QuadaRix.ArrayOfString).Select(Function(m) New Groups.Member With {.Name = m}).ToList()}).ToList()
        End Function
    End Class
End Namespace
