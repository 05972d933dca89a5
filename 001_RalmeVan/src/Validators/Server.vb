' Checks that a named server exists, either among a company's or application service's servers or
' among a data center's platform servers. Each check returns an error message, or an empty string
' when the server is found.
Namespace Validators
    Public Class Server
        Public Shared Function IsValidServer(CompanyCodeOrApplicationServiceCode As String, ServerName As String) As String
            Dim allSevers As List(Of Servers.ServerBasic) = Helpers.Server.GetServerList(CompanyCodeOrApplicationServiceCode)
            ' Names are compared ignoring case, so "SRV01" matches "srv01".
            Dim foundServer = allSevers.Find(Function(ff) ff.ServerName.Equals(ServerName, StringComparison.CurrentCultureIgnoreCase))
            If foundServer Is Nothing Then Return "The requested server does not exist."
            Return ""
        End Function

        Public Shared Function IsValidPlatformServer(DataCenterCode As String, ServerName As String) As String
            Dim allSevers As List(Of Models.DataCenters.DCPlatformServer) = Helpers.Server.GetPlatformServers(DataCenterCode)
            ' Platform servers are matched on Name rather than ServerName, again ignoring case.
            Dim foundServer = allSevers.Find(Function(ff) ff.Name.Equals(ServerName, StringComparison.CurrentCultureIgnoreCase))
            If foundServer Is Nothing Then Return "The requested server does not exist."
            Return ""
        End Function
    End Class

End Namespace
