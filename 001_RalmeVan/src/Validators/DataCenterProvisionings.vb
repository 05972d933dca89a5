Imports RalmeVan.Data

Namespace Validators

    Public Class DataCenterProvisionings

        ''' <summary>
        ''' Whether the template of this primary usage has passed validation for the data centre
        ''' since the given time (a "Validation" log entry whose detail is Succeeded).
        ''' </summary>
        Public Shared Function ValidateTemplate(ByVal DataCenterCode As String, ByVal PrimaryUsage As String, ByVal PartnerId As Integer, ByVal Since As Date) As Boolean
            Dim operation = "Validation " & PrimaryUsage
            Using db As New RalmeVanDbContext
                Return db.DataCenterProvisioningsLogs.Any(Function(t) t.DataCenterProvisioning.DataCenterCode = DataCenterCode And t.DataCenterProvisioning.PartnerId = PartnerId And
                    t.Operation = operation And t.DateTime >= Since And t.DataCenterProvisioningsLogsDetails.Any(Function(d) d.Detail = "Succeeded"))
            End Using
        End Function

    End Class
End Namespace
