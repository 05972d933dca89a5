Imports RalmeVan.Data

Namespace Helpers
    Partial Public Class Client

        ''' <summary>
        ''' The client with this company code (Nothing when there is none); deleted clients only
        ''' when includeDeleted is set.
        ''' </summary>
        Public Shared Function GetClient(CompanyCode As String, includeDeleted As Boolean) As Clients.Client
            Using db As New RalmeVanDbContext
                Dim c = (From tClient In db.dradario_ResellerClients.AsNoTracking
                         Join tPartner In db.dradario_Reseller.AsNoTracking On tClient.ResellerID Equals tPartner.ID
                         Where tClient.ClientCode = CompanyCode And (includeDeleted Or tClient.Deleted = 0)
                         Select tClient, tPartner).FirstOrDefault
                If c Is Nothing Then Return Nothing
                Return New Clients.Client With {.CompanyCode = c.tClient.ClientCode, .CompanyName = c.tClient.CompanyName,
                    .Address1 = c.tClient.Address1, .Address2 = c.tClient.Address2, .City = c.tClient.City, .State = c.tClient.State,
                    .Zip = c.tClient.Zip, .Country = c.tClient.Country, .Phone = c.tClient.Phone, .Website = c.tClient.Website,
                    .LoginIdentifier = c.tClient.ClientLoginIdentifier, .DataCenter = c.tClient.DataCenter, .CreatedBy = c.tClient.CreatedBy,
                    .CreatedDateTime = c.tClient.CreatedDateTime.GetValueOrDefault, .Deleted = c.tClient.Deleted.GetValueOrDefault = 1,
                    .PendingDelete = c.tClient.PendingDelete.GetValueOrDefault = 1, .PendingUpdate = c.tClient.PendingUpdate.GetValueOrDefault = 1,
                    .PrimaryAccountManager = c.tClient.PrimaryAccountManager, .PartnerInternalCustomerNumber = c.tClient.PartnerInternalCustomerNumber,
                    .PartnerCode = c.tPartner.ResellerCode, .PartnerName = c.tPartner.CompanyName}
            End Using
        End Function

    End Class
End Namespace
