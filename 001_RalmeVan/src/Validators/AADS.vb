' Decides whether another client may be created in a data center. It asks the QuadaRix service
' which directory type the data center uses, and for AADDS only counts its non-deleted reseller
' clients. It returns a limit message when one client already exists, otherwise an empty string.
Namespace Validators
Public Class AADS


    Public Shared Function ActiveDirectoryClientCountValidation(ByVal DataCenter As String) As String

        Dim quadaRixClient As RalmeVan.QuadaRix.QuadaRixSoapClient
        quadaRixClient = QuadaRixWS.CWManager2(DataCenter)

        Dim token = QuadaRixWS.GetAuthToken2(DataCenter)
        Dim activeDirectoryType = quadaRixClient.GetActiveDirectoryType(token)

        ' The service client is closed before the database query, since only the directory type is
        ' needed from it.
        quadaRixClient.Close()

        If activeDirectoryType = QuadaRix.directoryServiceType.AADDS Then

            Using db As New RalmeVan.Data.RalmeVanDbContext

                ' The data center match ignores case, and only rows with Deleted = 0 count, so one
                ' active client gives a count of 1 and blocks creation.
                Dim clientCount As Integer = db.dradario_ResellerClients.AsNoTracking _
                                                  .Where(Function(t) t.DataCenter.Equals(DataCenter, StringComparison.InvariantCultureIgnoreCase) And t.Deleted = 0) _
                                                  .Count()

                If clientCount > 0 Then
                    Return "Maximum clients created. Only one client can be created when using Azure Active Directory Services."
                End If
            End Using
        End If


        ' An empty string means the check passed.
        Return ""

    End Function

End Class
End Namespace
