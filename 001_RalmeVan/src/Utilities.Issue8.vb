Imports RalmeVan.Data

Partial Public Class Utilities

    ''' <summary>
    ''' Provisioning collection look-ups for application services (issue 8 piece).
    ''' </summary>
    Public Class ProvisioningCollection
        ''' <summary>
        ''' The collection's applications joined with their catalogue rows.
        ''' </summary>
        Public Shared Function GetApplications(ProvisioningCollectionId As Integer) As List(Of Applications.CollectionApplication)
            Using DB As New RalmeVanDbContext
                Return (From t In DB.ProvisioningCollectionApplications.AsNoTracking
                        Join ta In DB.dradario_Applications.AsNoTracking On t.ApplicationId Equals ta.id
                        Where t.ProvisioningCollectionId = ProvisioningCollectionId Select t, ta).ToList.Select(
                        Function(e) New Applications.CollectionApplication With {.ApplicationID = e.t.ApplicationId, .ApplicationVersion = e.t.ApplicationVersion,
                            .AssociatedApplicationID = e.t.AssociatedApplicationID, .IconOrFolderPath = e.t.IconOrFolderPath,
                            .NoUserDesktopIcon = (e.ta.NoUserDesktopIcon = True), .Subscription = (e.ta.Subscription = True)}).ToList
            End Using
        End Function
    End Class

    ''' <summary>
    ''' Service board request ids (issue 8 piece): master partner, code, client application, user and
    ''' request type joined with dots.
    ''' </summary>
    Public Class ServiceBoard
        Public Shared Function GenerateServiceBoardRequestID(PartnerId As Integer, CompanyCodeOrApplicationServiceCode As String, ClientApplicationId As Integer, UserId As Integer, ServiceBoardRequestType As ServiceBoardRequestTypes, Optional ProvisioningCollectionId As Integer = 0, Optional ServerName As String = "") As String
            Dim MasterPartner As Integer = Helpers.Partner.getSubPartnerMasterPartnerId(PartnerId)
            If MasterPartner = 0 Then MasterPartner = PartnerId
            If ProvisioningCollectionId <> 0 Then Return String.Format("{0}.{1}.0.{2}", MasterPartner, ProvisioningCollectionId, CInt(ServiceBoardRequestTypes.ProvisioningCollectionApplicationInstalls))
            If Not String.IsNullOrWhiteSpace(ServerName) Then Return String.Format("{0}.{1}.{2}.0.{3}", MasterPartner, CompanyCodeOrApplicationServiceCode, ServerName, CInt(ServiceBoardRequestTypes.ServerPendingActivation))
            Return String.Format("{0}.{1}.{2}.{3}.{4}", MasterPartner, CompanyCodeOrApplicationServiceCode, ClientApplicationId, UserId, CInt(ServiceBoardRequestType))
        End Function

        Public Enum ServiceBoardRequestTypes
            NotUsed = 0
            Pending = 1
            PendingUpdate = 2
            PendingUninstall = 3
            PowerUserApplicationInstall = 4
            UserDesktopIconAdd = 5
            UserDesktopIconRemove = 6
            PowerUserApplicationUnInstall = 7
            ApplicationServicePending = 8
            ApplicationServicePendingUpdate = 9
            ApplicationServicePendingUninstall = 10
            ProvisioningCollectionApplicationInstalls = 11
            ServerPendingActivation = 12
        End Enum
    End Class

End Class
