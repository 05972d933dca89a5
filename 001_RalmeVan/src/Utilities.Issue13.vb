''' <summary>Utilities members that the WVDv2 files call and another area brings in whole (issue 13's copies).</summary>
Partial Public Class Utilities
    ''' <summary>The id of the application service with this code (Single: exactly one must match). Utilities.12.vb holds the same.</summary>
    Public Shared Function GetApplicationServiceId(applicationServiceCode As String) As Integer
        Using dbContext As New Data.RalmeVanDbContext
            Return dbContext.ApplicationServices.AsNoTracking.Where(Function(t) t.ApplicationServiceCode.Equals(applicationServiceCode, StringComparison.InvariantCultureIgnoreCase)).Select(Function(t) t.ApplicationServiceId).Single
        End Using
    End Function
End Class
