Imports RalmeVan.Data

Namespace Helpers
Partial Public Class Partner

    ' The smallest CreateMasterPartner that CWAzureRMController's sign-up needs; Helpers.Partner
    ' belongs to issue 10, to be reconciled at merge.

    Public Class CreateMasterPartnerResult
        Public Property Success As Boolean
        Public Property ErrorMessage As String
        Public Property PartnerCode As String
    End Class

    ''' <summary>Adds a master partner (reseller row) with a new code for the account and Azure tenant.</summary>
    Public Function CreateMasterPartner(Account As Models.Partners.NewMasterPartner, tenantId As String) As CreateMasterPartnerResult
        Using db As New RalmeVanDbContext
            Dim code As String
            Do
                code = Guid.NewGuid().ToString("N").Substring(0, 4)
            Loop While db.dradario_Reseller.Any(Function(t) t.ResellerCode = code)
            db.dradario_Reseller.Add(New dradario_Reseller With {.ResellerCode = code, .CompanyName = Account.CompanyName, .Address1 = Account.Address1,
                .Address2 = Account.Address2, .City = Account.City, .State = Account.State, .Zip = Account.Zip, .Country = Account.Country, .Phone = Account.Phone,
                .Website = Account.WebSite, .ContactFirstName = Account.ContactFirstName, .ContactLastName = Account.ContactLastName,
                .ContactEmailAddress = Account.ContactEmailAddress, .TechnicalContactEmail = Account.TechnicalContactEmailAddress, .AzureTenantId = tenantId,
                .MasterPartner = 1, .Deleted = 0, .CreatedBy = Account.TOSAcceptedBy, .CreatedDateTime = Date.UtcNow})
            db.SaveChanges()
            Return New CreateMasterPartnerResult With {.Success = True, .PartnerCode = code}
        End Using
    End Function

End Class
End Namespace
