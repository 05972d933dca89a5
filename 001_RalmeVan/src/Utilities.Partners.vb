Imports RalmeVan.Data
Imports RalmeVan.Models.Partners

Partial Public Class Utilities

    ''' <summary>
    ''' The partner with the given code; without a code, the sub-partners of the given partner;
    ''' with neither, every master partner. Deleted partners are left out.
    ''' </summary>
    Public Shared Function GetPartnerDetails(ByVal PartnerId As Integer, ByVal PartnerCode As String) As List(Of Partner)
        ' All queries, including the per-partner lookups in the loop, run on this one context, so
        ' every result is read into lists or counts before End Using disposes it.
        Using db As New RalmeVanDbContext
            ' The Deleted = 0 filter applies in all three branches below, so deleted partners
            ' never appear whichever selector is used.
            Dim resellers = db.dradario_Reseller.AsNoTracking().Where(Function(t) t.Deleted = 0)
            ' A code wins over PartnerId: when both are given, PartnerId is ignored, and a blank
            ' or whitespace code counts as no code.
            If Not String.IsNullOrWhiteSpace(PartnerCode) Then
                resellers = resellers.Where(Function(t) t.ResellerCode = PartnerCode)
            ElseIf PartnerId <> 0 Then
                ' Only rows whose MasterPartner equals PartnerId are returned, so the master
                ' partner itself is not in the list.
                resellers = resellers.Where(Function(t) t.MasterPartner = PartnerId)
            Else
                ' Null and 0 both mean "no master", matching the GetValueOrDefault test used for
                ' SubPartner below.
                resellers = resellers.Where(Function(t) t.MasterPartner Is Nothing Or t.MasterPartner = 0)
            End If

            Dim result As New List(Of Partner)
            ' ToList reads every partner row first, so the per-partner queries inside the loop run
            ' after this result set has been fully read; ordering by code gives a stable order.
            For Each reseller In resellers.OrderBy(Function(t) t.ResellerCode).ToList()
                Dim resellerId = reseller.ID
                ' A null MasterPartner becomes 0 here, so SubPartner is False and the master-code
                ' lookup is skipped for both null and 0.
                Dim masterId = reseller.MasterPartner.GetValueOrDefault()
                ' Each partner costs up to three more queries here (master code only for
                ' sub-partners, data centres, subscriptions); the master-code lookup has no
                ' Deleted filter and yields Nothing when no row has that ID, and
                ' DistributorPartner is True for any non-null DistributorId.
                Dim partner As New Partner With {
                    .PartnerCode = reseller.ResellerCode,
                    .CompanyName = reseller.CompanyName,
                    .Address1 = reseller.Address1,
                    .Address2 = reseller.Address2,
                    .City = reseller.City,
                    .State = reseller.State,
                    .Zip = reseller.Zip,
                    .Country = reseller.Country,
                    .Phone = reseller.Phone,
                    .WebSite = reseller.Website,
                    .ContactFirstName = reseller.ContactFirstName,
                    .ContactLastName = reseller.ContactLastName,
                    .ContactEmailAddress = reseller.ContactEmailAddress,
                    .MinimumClientCWUsers = reseller.NewCWMinimumUsers.GetValueOrDefault(),
                    .Logo = reseller.Logo,
                    .LogoMimeType = reseller.LogoMimeType,
                    .CWClientLogo = reseller.CWClientLogo,
                    .CWClientLogoMimeType = reseller.CWClientLogoMimeType,
                    .ShowDefaultAppList = reseller.ShowDefaultAppList.GetValueOrDefault() <> 0,
                    .SubPartner = masterId <> 0,
                    .MasterPartnerCode = If(masterId <> 0, db.dradario_Reseller.AsNoTracking().Where(Function(t) t.ID = masterId).Select(Function(t) t.ResellerCode).FirstOrDefault(), Nothing),
                    .BillingPaymentToken = reseller.BillingPaymentToken,
                    .BillingContactFirstName = reseller.BillingContactFirstName,
                    .BillingContactLastName = reseller.BillingContactLastName,
                    .BillingEmailAddresses = reseller.BillingEmailAddresses,
                    .BillingEmailAddressesCC = reseller.BillingEmailAddressesCC,
                    .ClientCreateDisabled = reseller.ClientCreateDisabled.GetValueOrDefault(),
                    .AzureADTenantId = reseller.AzureTenantId,
                    .DistributorPartner = reseller.DistributorId.HasValue,
                    .TOSLink = reseller.TOSLink,
                    .TOSAcceptedBy = reseller.TOSAcceptedBy,
                    .TOSAcceptedDateTime = If(reseller.TOSAcceptedDateTime.HasValue, reseller.TOSAcceptedDateTime.Value.ToString("yyyy-MM-ddTHH:mm:ss"), Nothing),
                    .TOSAcceptedByIPAddress = reseller.TOSAcceptedByIPAddress,
                    .CreatedDateTime = reseller.CreatedDateTime,
                    .ZuoraId = reseller.ZuoraId,
                    .AuthorizeNetCustomerProfileId = reseller.AuthorizeNetCustomerProfileId,
                    .AuthorizeNetCustomerPaymentProfileId = reseller.AuthorizeNetCustomerPaymentProfileId,
                    .Demo = reseller.DemoPartner <> 0,
                    .DataCenters = db.cwbradeza_ResellerConfiguredDataCenter.AsNoTracking().Where(Function(t) t.ResellerID = resellerId).Select(Function(t) t.DataCenterCode).ToList(),
                    .ZuoraSubscriptions = db.ZuoraSubscriptions.AsNoTracking().Where(Function(t) t.PartnerId = resellerId).Select(Function(t) t.SubscriptionId).ToList()
                }
                ' The inner join counts only users whose client row exists, and users and clients
                ' must both be undeleted; only clients held directly by this reseller are counted.
                partner.TotalActiveUsers = (From u In db.dradario_ClientUsers.AsNoTracking()
                                            Join c In db.dradario_ResellerClients.AsNoTracking() On u.ClientID Equals c.ID
                                            Where c.ResellerID = resellerId And u.Deleted = 0 And c.Deleted = 0).Count()
                result.Add(partner)
            Next
            ' When nothing matches, an empty list is returned, never Nothing.
            Return result
        End Using
    End Function

End Class
