Imports RalmeVan.Data

Namespace Helpers
Partial Public Class Client

    ' The smallest GetNewCompanyCode that CWAzureRMController needs; Helpers/Client.vb (issue 8)
    ' has the full one, to be reconciled at merge.

    ''' <summary>Reserves a new unique four-character company code (a CompanyCodes row) and returns it.</summary>
    Public Shared Function GetNewCompanyCode(DataCenter As String, CompanyName As String, PartnerCode As String) As String
        Using db As New RalmeVanDbContext
            Dim code As String
            Do
                code = Chr(AscW("a"c) + New Random().Next(26)) & Guid.NewGuid().ToString("N").Substring(0, 3)
            Loop While db.CompanyCodes.Any(Function(t) t.CompanyCode1 = code)
            db.CompanyCodes.Add(New CompanyCode With {.Active = True, .ClientType = 1, .DataCenter = DataCenter, .CreatedDate = DateTime.UtcNow,
                                .CompanyCode1 = code, .CompanyName = CompanyName, .ResellerCode = PartnerCode, .State = 100})
            db.SaveChanges()
            Return code
        End Using
    End Function

End Class
End Namespace
