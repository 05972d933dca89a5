Imports RalmeVan.Data

Namespace Helpers
    ''' <summary>The smallest version of Helpers.Client.GetClientType (issue 8 owns Client.vb) for the user routes.</summary>
    Partial Public Class Client
        Public Shared Function GetClientType(companyCode As String) As ClientTypes.ClientType
            Using db As New RalmeVanDbContext
                Dim clientType = db.CompanyCodes.AsNoTracking.Where(Function(t) t.CompanyCode1.Equals(companyCode, StringComparison.InvariantCultureIgnoreCase)).Single.ClientType
                Select Case clientType
                    Case ClientTypes.ClientType.CloudWorkspace, ClientTypes.ClientType.ApplicationServiceProvider, ClientTypes.ClientType.NoServices
                        Return clientType
                End Select
                Throw New Exception("Client type not found.")
            End Using
        End Function
    End Class
End Namespace
