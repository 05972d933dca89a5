Imports RalmeVan.Data

Namespace Helpers
    ''' <summary>
    ''' Look-ups and additions for data-centre provisioning: PAIs, environments, regions, products
    ''' and the calling partner's organization and clients.
    ''' </summary>
    Public Class Utils

        Public Class RegionInfo
            Public Property ShortCode As String
            Public Property Description As String
        End Class

        ''' <summary>The next free PAI code of the partner (codes start at 1000).</summary>
        Public Shared Function NewPAI(PartnerId As Integer) As String
            Using db As New RalmeVanDbContext
                Dim codes = db.PAIs.Where(Function(t) t.PartnerId = PartnerId).Select(Function(t) t.PAICode).ToList()
                Return (codes.Select(Function(c) CInt(Val(c))).DefaultIfEmpty(999).Max() + 1).ToString()
            End Using
        End Function

        ''' <summary>The PAI code of the partner's PAI of this client, environment and region; 0 when there is none.</summary>
        Public Shared Function GetPAI(ClientCode As String, EnvironmentCode As String, RegionCode As String, Description As String, PartnerId As Integer) As Integer
            Using db As New RalmeVanDbContext
                Return CInt(Val(db.PAIs.Where(Function(t) t.PartnerId = PartnerId And t.EnvironmentCode = EnvironmentCode And t.CloudProviderRegionCode = RegionCode).Select(Function(t) t.PAICode).FirstOrDefault()))
            End Using
        End Function

        ''' <summary>The PAI code of the data centre's environment and region, a new one when there is none.</summary>
        Public Shared Function DataCenterPAI(DataCenterCode As String, ClientCode As String, RegionCode As String, EnvironmentCode As String, PartnerId As Integer) As String
            Dim existing = GetPAI(ClientCode, EnvironmentCode, RegionCode, EnvironmentCode, PartnerId)
            Return If(existing = 0, NewPAI(PartnerId), existing.ToString())
        End Function

        Public Shared Sub AddPAI(p As PAI)
            Add(Function(db) db.PAIs.Add(p))
        End Sub

        Public Shared Function EnvironmentExists(EnvironmentCode As String, PartnerId As Integer) As Boolean
            Using db As New RalmeVanDbContext
                Return db.Environments.Any(Function(t) t.PartnerId = PartnerId And t.EnvironmentCode = EnvironmentCode)
            End Using
        End Function

        Public Shared Function RegionExists(RegionCode As String, PartnerId As Integer) As Boolean
            Using db As New RalmeVanDbContext
                Return db.Regions.Any(Function(t) t.PartnerId = PartnerId And t.CloudProviderRegionCode = RegionCode)
            End Using
        End Function

        ''' <summary>Adds one row through the context.</summary>
        Friend Shared Sub Add(addRow As Func(Of RalmeVanDbContext, Object))
            Using db As New RalmeVanDbContext
                addRow(db)
                db.SaveChanges()
            End Using
        End Sub

        ''' <summary>The Azure regions: the names the Azure/Location route lists with their short codes (e.g. eastus).</summary>
        Public Shared Function GetRegions() As List(Of RegionInfo)
            Dim names = New Controllers.DataCenterProvisioningController().GetAzureLocations(False).Concat(New Controllers.DataCenterProvisioningController().GetAzureLocations(True))
            Return names.Select(Function(n) New RegionInfo With {.ShortCode = n.Replace(" ", "").ToLowerInvariant(), .Description = n}).ToList()
        End Function

        ''' <summary>The products each PAI of a data centre gets.</summary>
        Public Shared Function GetProducts() As List(Of Product)
            Return New List(Of Product) From {Product.Infrastructure}
        End Function

        ''' <summary>Whether a VPN gateway has been deployed for the data centre's PAI.</summary>
        Public Shared Function VPNGatewayExists(DataCenterCode As String, PAICode As String, PartnerId As Integer) As Boolean
            Using db As New RalmeVanDbContext
                Dim operation = "Deploy VPNGateway " & PAICode
                Return db.DataCenterProvisioningsLogs.Any(Function(t) t.DataCenterProvisioning.DataCenterCode = DataCenterCode And t.Operation = operation)
            End Using
        End Function

        ''' <summary>The organization (partner code and company name) of the request's token.</summary>
        Public Shared Function GetOrganizationInfo(Headers As Net.Http.Headers.HttpRequestHeaders) As Models.cjDeploy.Organization
            Dim partnerId = New authServices.TokenServices().GetPartnerId(Headers.GetValues("Token").Single())
            Using db As New RalmeVanDbContext
                Return db.dradario_Reseller.AsNoTracking().Where(Function(t) t.ID = partnerId).Select(Function(t) New Models.cjDeploy.Organization With {.PartnerCode = t.ResellerCode, .CompanyName = t.CompanyName}).FirstOrDefault()
            End Using
        End Function

        ''' <summary>The company codes of the partner's active clients.</summary>
        Public Shared Function GetClientsAPI(PartnerId As Integer) As List(Of String)
            Dim partnerCode = Utilities.GetPartnerCode(PartnerId)
            Using db As New RalmeVanDbContext
                Return db.CompanyCodes.AsNoTracking().Where(Function(t) t.ResellerCode = partnerCode And t.Active).Select(Function(t) t.CompanyCode1).ToList()
            End Using
        End Function

        ''' <summary>One entry per client; clients have no subscription of their own yet.</summary>
        Public Shared Function GetClientSubscriptionInfo(ClientList As List(Of String), Headers As Net.Http.Headers.HttpRequestHeaders) As List(Of Models.cjDeploy.ClientInformation)
            Return ClientList.Select(Function(c) New Models.cjDeploy.ClientInformation With {.ClientCode = c}).ToList()
        End Function
    End Class

    Public Class Environments
        Public Shared Function AddEnvironment(e As Data.Environment) As Boolean
            Utils.Add(Function(db) db.Environments.Add(e))
            Return True
        End Function
    End Class

    Public Class Regions
        Public Shared Sub AddRegion(r As Region)
            Utils.Add(Function(db) db.Regions.Add(r))
        End Sub
    End Class

    Public Class PartnerProducts
        Public Shared Sub AddPartnerProduct(p As Data.PartnerProducts)
            Utils.Add(Function(db) db.PartnerProducts.Add(p))
        End Sub

        ''' <summary>The partner's root management PAI, once.</summary>
        Public Shared Sub AddRootManagementPAI(PartnerId As Integer)
            AddProductPAI(PartnerId, Product.RootManagement, "RootManagement")
        End Sub

        ''' <summary>The partner's workstation infrastructure PAI, once.</summary>
        Public Shared Sub AddWorkstationInfrastructurePAI(PartnerId As Integer)
            AddProductPAI(PartnerId, Product.WorkstationInfrastructure, "Workstation")
        End Sub

        Private Shared Sub AddProductPAI(PartnerId As Integer, ProductId As Product, EnvironmentCode As String)
            If Utils.GetPAI(EnvironmentCode, EnvironmentCode, "global", EnvironmentCode, PartnerId) <> 0 Then Return
            Utils.AddPAI(New PAI With {.PartnerId = PartnerId, .PAICode = Utils.NewPAI(PartnerId), .ClientCode = EnvironmentCode, .CloudProviderRegionCode = "global",
                         .EnvironmentCode = EnvironmentCode, .PartnerProductId = ProductId, .ProductId = ProductId, .Description = EnvironmentCode, .CreatedDate = Date.UtcNow})
        End Sub
    End Class
End Namespace
