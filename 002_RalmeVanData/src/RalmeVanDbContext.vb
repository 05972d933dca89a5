' Gives the program one Entity Framework entry point to its database. Constructing the context
' binds it to the connection string named RalmeVanDbContext in the application configuration, and
' Entity Framework loads the model described there rather than building one from these classes.
' Each DbSet property is the query and change-tracking root for one mapped entity type. All the
' sets share the context's single connection and change tracker, so entities read through
' different sets can be related and saved together in one SaveChanges call. ListClients bypasses
' the sets and runs a function import through the underlying ObjectContext, returning rows shaped
' as ListClients_Result.
Imports Microsoft.VisualBasic
Imports System
Imports System.Data.Entity
Imports System.Data.Entity.Core.Objects
Imports System.Data.Entity.Infrastructure
''' <summary>
''' Represents the Entity Framework DbContext instance to use for database interactions.
''' </summary>
Public Class RalmeVanDbContext
    Inherits DbContext
    ''' <summary>
    ''' The constructor takes no arguments, so callers and tools can create the context without
    ''' supplying connection details, and every instance uses the same configured entry.
    ''' </summary>
    Public Sub New()
        ' The "name=" form makes Entity Framework look the string up only in the configuration
        ' file. If no entry called RalmeVanDbContext exists, creating the context fails at once
        ' instead of falling back to a database chosen by naming convention.
        MyBase.New("name=RalmeVanDbContext")
    End Sub
    ''' <summary>
    ''' Entity Framework calls this only when it builds the model by Code First conventions. When
    ''' the connection string carries model metadata, the model is loaded from that metadata and
    ''' this method is never reached.
    ''' </summary>
    Protected Overrides Sub OnModelCreating(modelBuilder As DbModelBuilder)
        ' Throwing here turns a connection string without model metadata into an immediate error,
        ' rather than a model silently inferred from the entity classes that may not match the
        ' real tables.
        Throw New UnintentionalCodeFirstException()
    End Sub
    ''' <summary>
    ''' The sets are Overridable so a derived context can replace them, for example with in-memory
    ''' sets in tests. Property names mirror the table names as they stand, including the dradario_ and
    ''' cwbradeza_ prefixes.
    ''' </summary>
    Public Overridable Property CustomAuthenticationRoles() As DbSet(Of CustomAuthenticationRole)
    ''' <summary>
    ''' Each set has a public setter, so DbContext assigns a DbSet instance to it while the context
    ''' is being constructed. The sets are therefore not Nothing in normal use, even though no code
    ''' here assigns them.
    ''' </summary>
    Public Overridable Property CustomAuthenticationUsers() As DbSet(Of CustomAuthenticationUser)
    Public Overridable Property CustomAuthenticationUserRoles() As DbSet(Of CustomAuthenticationUserRole)
    Public Overridable Property CustomAuthenticationChildRoles() As DbSet(Of CustomAuthenticationChildRole)
    Public Overridable Property CustomAuthenticationUserChildRoles() As DbSet(Of CustomAuthenticationUserChildRole)
    Public Overridable Property APILogs() As DbSet(Of APILog)
    Public Overridable Property APIUsers() As DbSet(Of APIUser)
    Public Overridable Property dradario_Applications() As DbSet(Of dradario_Applications)
    Public Overridable Property dradario_ClientUsers() As DbSet(Of dradario_ClientUsers)
    Public Overridable Property dradario_ResellerClients() As DbSet(Of dradario_ResellerClients)
    Public Overridable Property dradario_DataCenters() As DbSet(Of dradario_DataCenters)
    Public Overridable Property cwbradeza_ResellerConfiguredDataCenter() As DbSet(Of cwbradeza_ResellerConfiguredDataCenter)
    Public Overridable Property CompanyCodes() As DbSet(Of CompanyCode)
    Public Overridable Property ClientTypes() As DbSet(Of ClientType)
    Public Overridable Property dradario_ClientApplicationVersions() As DbSet(Of dradario_ClientApplicationVersions)
    Public Overridable Property dradario_ClientUserApplications() As DbSet(Of dradario_ClientUserApplications)
    Public Overridable Property ActivityHistories() As DbSet(Of ActivityHistory)
    Public Overridable Property dradario_ServerRoles() As DbSet(Of dradario_ServerRoles)
    Public Overridable Property dradario_ClientApplicationLicenses() As DbSet(Of dradario_ClientApplicationLicenses)
    Public Overridable Property SubPartnerAssignedApplications() As DbSet(Of SubPartnerAssignedApplication)
    Public Overridable Property PendingClientGroupMembers() As DbSet(Of PendingClientGroupMember)
    Public Overridable Property PendingClientGroups() As DbSet(Of PendingClientGroup)
    Public Overridable Property PendingClientApplicationServiceMembers() As DbSet(Of PendingClientApplicationServiceMember)
    Public Overridable Property PendingClientApplicationServices() As DbSet(Of PendingClientApplicationService)
    Public Overridable Property ClientApplicationSecurityGroups() As DbSet(Of ClientApplicationSecurityGroup)
    Public Overridable Property ApplicationServiceProvisioningStatuses() As DbSet(Of ApplicationServiceProvisioningStatus)
    Public Overridable Property ClientProvisioningStatuses() As DbSet(Of ClientProvisioningStatus)
    Public Overridable Property ProvisioningStatusActions() As DbSet(Of ProvisioningStatusAction)
    ''' <summary>
    ''' The entity type name is used exactly as the model declares it. The property and type names
    ''' here must keep matching the mapped model, or the set cannot be resolved.
    ''' </summary>
    Public Overridable Property ApplicationServiceApplicationLicenses() As DbSet(Of ApplicationServiceApplicationLicens)
    Public Overridable Property ApplicationServiceGroups() As DbSet(Of ApplicationServiceGroup)
    Public Overridable Property ApplicationServices() As DbSet(Of ApplicationService)
    Public Overridable Property ApplicationServiceUsers() As DbSet(Of ApplicationServiceUser)
    Public Overridable Property DataCenterProvisionings() As DbSet(Of DataCenterProvisioning)
    Public Overridable Property DataCenterProvisioningsPlatformServers() As DbSet(Of DataCenterProvisioningsPlatformServer)
    Public Overridable Property DataCenterProvisioningsProductKeys() As DbSet(Of DataCenterProvisioningsProductKey)
    Public Overridable Property DataCenterProvisioningsTechAccounts() As DbSet(Of DataCenterProvisioningsTechAccount)
    Public Overridable Property DataCenterProvisioningsLogs() As DbSet(Of DataCenterProvisioningsLog)
    Public Overridable Property DataCenterProvisioningsLogsDetails() As DbSet(Of DataCenterProvisioningsLogsDetail)
    Public Overridable Property AccountLockoutAlerts() As DbSet(Of AccountLockoutAlert)
    Public Overridable Property Tokens() As DbSet(Of Token)
    Public Overridable Property EntityCounts() As DbSet(Of EntityCount)
    Public Overridable Property EntityCountsApplications() As DbSet(Of EntityCountsApplication)
    Public Overridable Property DataCenterSites() As DbSet(Of DataCenterSite)
    Public Overridable Property CWClientTelemetries() As DbSet(Of CWClientTelemetry)
    Public Overridable Property CWClientTelemetryApplications() As DbSet(Of CWClientTelemetryApplication)
    Public Overridable Property APIUserDeletions() As DbSet(Of APIUserDeletion)
    Public Overridable Property ASAPActivities() As DbSet(Of ASAPActivity)
    Public Overridable Property ASAPActivityApplicationServices() As DbSet(Of ASAPActivityApplicationService)
    Public Overridable Property ASAPActivityClients() As DbSet(Of ASAPActivityClient)
    Public Overridable Property ASAPEventSchedulingOptions() As DbSet(Of ASAPEventSchedulingOption)
    Public Overridable Property ASAPRepositoryScripts() As DbSet(Of ASAPRepositoryScript)
    Public Overridable Property ASAPServerExecutionOptions() As DbSet(Of ASAPServerExecutionOption)
    Public Overridable Property ASAPActivityTargetedServers() As DbSet(Of ASAPActivityTargetedServer)
    Public Overridable Property ProvisioningCollectionApplications() As DbSet(Of ProvisioningCollectionApplication)
    Public Overridable Property ProvisioningCollections() As DbSet(Of ProvisioningCollection)
    Public Overridable Property ProvisioningCollectionServers() As DbSet(Of ProvisioningCollectionServer)
    Public Overridable Property CustomAuthenticationLogs() As DbSet(Of CustomAuthenticationLog)
    Public Overridable Property APIUsersLogs() As DbSet(Of APIUsersLog)
    Public Overridable Property MetaDataDictionaries() As DbSet(Of MetaDataDictionary)
    Public Overridable Property AspNetUsers() As DbSet(Of AspNetUser)
    Public Overridable Property PendingClientUpdates() As DbSet(Of PendingClientUpdate)
    Public Overridable Property ApplicationServiceApplicationGroups() As DbSet(Of ApplicationServiceApplicationGroup)
    Public Overridable Property ApplicationServiceApplicationUsers() As DbSet(Of ApplicationServiceApplicationUser)
    Public Overridable Property ServiceBrokerAuthorizationKeys() As DbSet(Of ServiceBrokerAuthorizationKey)
    Public Overridable Property ApplicationServiceDataRequests() As DbSet(Of ApplicationServiceDataRequest)
    Public Overridable Property ApplicationServiceApplications() As DbSet(Of ApplicationServiceApplication)
    Public Overridable Property CWClientTelemetryTraceRoutes() As DbSet(Of CWClientTelemetryTraceRoute)
    Public Overridable Property Distributors() As DbSet(Of Distributor)
    Public Overridable Property PendingCWAzureEnterpriseClients() As DbSet(Of PendingCWAzureEnterpriseClient)
    Public Overridable Property CWAzureRMPartnerTenants() As DbSet(Of CWAzureRMPartnerTenant)
    Public Overridable Property Environments() As DbSet(Of Environment)
    Public Overridable Property Regions() As DbSet(Of Region)
    Public Overridable Property PAIs() As DbSet(Of PAI)
    Public Overridable Property PartnerProducts() As DbSet(Of PartnerProducts)
    Public Overridable Property ClientMetaDatas() As DbSet(Of ClientMetaData)
    Public Overridable Property DataCenterWorkloadSchedules() As DbSet(Of DataCenterWorkloadSchedule)
    Public Overridable Property SelfPasswordResetCodes() As DbSet(Of SelfPasswordResetCode)
    Public Overridable Property ApplicationVersions() As DbSet(Of ApplicationVersion)
    Public Overridable Property PAMRequestEvents() As DbSet(Of PAMRequestEvent)
    Public Overridable Property PAMRequests() As DbSet(Of PAMRequest)
    Public Overridable Property PAMActivationRequests() As DbSet(Of PAMActivationRequest)
    Public Overridable Property MarketplaceSubscriptionEvents() As DbSet(Of MarketplaceSubscriptionEvent)
    Public Overridable Property MarketplaceSubscriptions() As DbSet(Of MarketplaceSubscription)
    Public Overridable Property ZuoraSubscriptions() As DbSet(Of ZuoraSubscription)
    Public Overridable Property dradario_Reseller() As DbSet(Of dradario_Reseller)
    Public Overridable Property DatacentersAPIKEYs() As DbSet(Of DatacentersAPIKEY)
    Public Overridable Property dradario_Departments() As DbSet(Of dradario_Departments)
    Public Overridable Property dradario_ResellerOffers() As DbSet(Of dradario_ResellerOffers)
    Public Overridable Property dradario_ResellerStateTaxes() As DbSet(Of dradario_ResellerStateTaxes)
    Public Overridable Property dradario_ResellerCityTaxes() As DbSet(Of dradario_ResellerCityTaxes)
    ''' <summary>
    ''' The function is Overridable, like the sets, so a derived context can return prepared
    ''' results. An ObjectResult can be enumerated only once, so a caller that needs the rows more
    ''' than once should copy them, for example with ToList.
    ''' </summary>
    Public Overridable Function ListClients(partnerID As Integer?, clientCompanyCode As String, showDeleted As Boolean?) As ObjectResult(Of ListClients_Result)
        ' Each optional argument becomes either an ObjectParameter holding the value or one built
        ' from only its CLR type. The typed form lets Entity Framework send a database null with
        ' the correct parameter type. For example, ListClients(7, Nothing, Nothing) sends
        ' PartnerID = 7 and typed nulls for ClientCompanyCode and ShowDeleted; how those nulls are
        ' treated is decided by the database routine.
        Dim partnerIDParameter = If(partnerID.HasValue, New ObjectParameter("PartnerID", partnerID), New ObjectParameter("PartnerID", GetType(Integer)))
        ' String is a reference type, so absence is tested with IsNot Nothing rather than
        ' HasValue. An empty string is not Nothing, so it is sent as a real value, not as null.
        Dim clientCompanyCodeParameter = If(clientCompanyCode IsNot Nothing, New ObjectParameter("ClientCompanyCode", clientCompanyCode), New ObjectParameter("ClientCompanyCode", GetType(String)))
        ' The parameter names PartnerID, ClientCompanyCode and ShowDeleted must match those
        ' declared on the function import, because ObjectParameters are matched by name.
        Dim showDeletedParameter = If(showDeleted.HasValue, New ObjectParameter("ShowDeleted", showDeleted), New ObjectParameter("ShowDeleted", GetType(Boolean)))

        ' Casting to IObjectContextAdapter reaches the ObjectContext underneath the DbContext,
        ' which is where ExecuteFunction lives. "ListClients" must name a function import in the
        ' loaded model, and its results are materialized as ListClients_Result objects when the
        ' returned ObjectResult is enumerated.
        Return (CType(Me, IObjectContextAdapter)).ObjectContext.ExecuteFunction(Of ListClients_Result)("ListClients", partnerIDParameter, clientCompanyCodeParameter, showDeletedParameter)
    End Function
End Class
