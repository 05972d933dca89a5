Partial Public Class Utilities

    ' Same member as Utilities.12.vb (issue 8), which is not in the build yet; the activity history
    ' reports need it. Keep one copy when both are in.
    Public Shared Function GetApplicationServiceDataCenter(applicationServiceCode As String) As String
        Using dbContext As New Data.RalmeVanDbContext
            ' Single throws when no service matches the code or more than one does.
            Return (From t In dbContext.ApplicationServices.AsNoTracking
                    Where t.ApplicationServiceCode.Equals(applicationServiceCode, StringComparison.InvariantCultureIgnoreCase)
                    Select t.DataCenter).Single
        End Using
    End Function

End Class
