Imports RalmeVan.Data

Namespace Helpers
    ''' <summary>
    ''' Look-ups on the DataCenterProvisionings table.
    ''' </summary>
    Public Class DataCenterProvisionings

        ''' <summary>
        ''' The data centre code of the provisioning row with this id; Nothing when there is none.
        ''' </summary>
        Public Shared Function GetDataCenterCode(ByVal DataCenterProvisioningId As Integer) As String
            Using db As New RalmeVanDbContext
                Return db.DataCenterProvisionings.AsNoTracking().Where(Function(t) t.DataCenterProvisioningId = DataCenterProvisioningId).Select(Function(t) t.DataCenterCode).FirstOrDefault()
            End Using
        End Function

    End Class
End Namespace
