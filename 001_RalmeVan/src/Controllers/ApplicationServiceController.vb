Imports RalmeVan.ApplicationServices
Imports RalmeVan.Validators
Imports RalmeVan.Validators.ApplicationService
Imports RalmeVan.Validators.Client
Imports RalmeVan.Validators.Partner
Imports RalmeVan.ActivityHistories
Imports RalmeVan.Utilities
Imports RalmeVan.Data
Imports RalmeVan.WebApi.ActionFilters
Imports System.Net
Imports System.Net.Http
Imports System.Web.Http
Imports RalmeVan.authServices
Imports Swashbuckle.Swagger.Annotations
Imports System.Data.Entity.Validation
Imports System.Linq.Dynamic
Imports System.Web.UI.WebControls
Imports System.Data.Entity
Imports System.Web.UI

Namespace Controllers
	''' <summary>
	''' Endpoints to create, update and read application services and their applications, licences,
	''' monitoring, provisioning status, delayed deletion and data requests. Each action takes the
	''' partner from the Token header and checks ownership before acting.
	''' </summary>
	<RoutePrefix("ApplicationService")>
	<AuthorizationRequired>
	Public Class ApplicationServiceController
		Inherits ApiController

		''' <summary>
		''' Creates an application service on a shared, available provisioning collection. The
		''' collection's applications are added as template rows and the requested applications
		''' after them. Users and groups are set at service level, or per application when dynamic
		''' security is on. Returns the new service code.
		''' </summary>
		<Route("")>
		<ReadWriteAccess()>
		Public Function PostAppService(<FromBody()> AppService As newAppService) As Object

			Dim tokenServices As New TokenServices

			' Single requires exactly one Token header value.
			Dim partnerId = tokenServices.GetPartnerId(Request.Headers.GetValues("Token").Single)

			Dim partnerCode = tokenServices.GetPartnerCode(Request.Headers.GetValues("Token").Single)

			'Validate the required properties
			If String.IsNullOrWhiteSpace(AppService.DataCenter) Then
				Return Request.CreateResponse(HttpStatusCode.BadRequest, New HttpError("Data center is required."))
			End If

			' This data center type is rejected before any other field is checked.
			If Utilities.GetActiveDirectoryType(AppService.DataCenter) = QuadaRix.directoryServiceType.AADDS Then
				Return Request.CreateResponse(HttpStatusCode.BadRequest, New HttpError("Application Services are not supported when using Azure Active Directory services."))
			End If

			If String.IsNullOrWhiteSpace(AppService.CreatedBy) Then
				Return Request.CreateResponse(HttpStatusCode.BadRequest, New HttpError("CreatedBy is required."))
			End If

			If String.IsNullOrWhiteSpace(AppService.Name) Then
				Return Request.CreateResponse(HttpStatusCode.BadRequest, New HttpError("Name is required."))
			End If

			If AppService.ProvisioningCollectionId = Nothing Then
				Return Request.CreateResponse(HttpStatusCode.BadRequest, New HttpError("ProvisioningCollectionId is required."))
			End If

			' The data center must belong to the calling partner before any database lookup uses
			' it.
			If isValidPartnerDataCenter(partnerId, AppService.DataCenter) = False Then
				Return Request.CreateResponse(HttpStatusCode.BadRequest, New HttpError("The supplied data center is not valid."))
			End If

			Using db As New RalmeVanDbContext
				'Validate properties that reference existing objects 
				'Validate the ProvisioningCollectionId
				Dim tProvCollection = _
					(From t In db.ProvisioningCollections.AsNoTracking
					 Where t.ProvisioningCollectionId = AppService.ProvisioningCollectionId And t.DataCenter.Equals(AppService.DataCenter, StringComparison.InvariantCultureIgnoreCase))
				' The collection must match both the id and the data center, ignoring case for the
				' data center.
				If tProvCollection.Count = 0 Then
					Return Request.CreateResponse(HttpStatusCode.BadRequest, New HttpError("An invalid ProvisioningCollectionId was provided."))
				End If

				' Single here relies on the id matching at most one collection row.
				If tProvCollection.Single.Status.Equals("Available") = False Then
					Return Request.CreateResponse(HttpStatusCode.BadRequest, New HttpError("The ProvisioningCollectionId does not have a current status of Available."))
				End If

				'Check for Windows Server 2008 R2 Shared provisioning collections.. not to be used for app creation.
				If tProvCollection.Single.OperatingSystem.Equals("Windows Server 2008 R2", StringComparison.InvariantCultureIgnoreCase) Then
					Return Request.CreateResponse(HttpStatusCode.BadRequest, New HttpError("A Windows Server 2008 R2 provisioning collection cannot be used for an app service."))
				End If

				'Do not allow creation of app services to dedicated provisioning collections.
				If (tProvCollection.Single.ProvisioningCollectionTypeId = 1) = False Then
					Return Request.CreateResponse(HttpStatusCode.BadRequest, New HttpError("The selected Provisioning Collection must be of type Shared."))
				End If

				'Validate the company accounts and users
				Dim NewApplications As New List(Of ApplicationServiceApplication)

				'Before adding the applications, validate the template applications exist in the list.
				Dim Applications = Utilities.ProvisioningCollection.GetApplications(AppService.ProvisioningCollectionId)
				' A collection with no application list adds no template applications.
				If Applications IsNot Nothing Then
					For Each ProvisioningCollectionApplication In Applications

						Dim tProvCollectionApp As New ApplicationServiceApplication

						' Single throws if a template application id has no matching application
						' row.
						Dim tApplications = (From t In db.dradario_Applications.AsNoTracking Where t.id = ProvisioningCollectionApplication.ApplicationID).Single

						' Subscription-only applications are always subscribed, whatever the
						' template says.
						If tApplications.SubscriptionOnly = 1 Then

							tProvCollectionApp.Subscribed = True
						Else
							tProvCollectionApp.Subscribed = False
						End If

						tProvCollectionApp.ApplicationVersion = ProvisioningCollectionApplication.ApplicationVersion

						tProvCollectionApp.AssociatedApplicationServiceApplicationId = ProvisioningCollectionApplication.AssociatedApplicationID
						tProvCollectionApp.IconOrFolderPath = ProvisioningCollectionApplication.IconOrFolderPath
						' Template rows are marked installed already, unlike requested
						' applications, which start as Pending.
						tProvCollectionApp.InstalledBy = "Template"
						tProvCollectionApp.InstalledDateTime = DateTime.UtcNow
						tProvCollectionApp.InstallationStatus = "Installed"
						tProvCollectionApp.AddedBy = "Template"
						tProvCollectionApp.AddedDateTime = DateTime.UtcNow
						tProvCollectionApp.ApplicationID = ProvisioningCollectionApplication.ApplicationID
						tProvCollectionApp.UnInstalled = False

						NewApplications.Add(tProvCollectionApp)
					Next
				End If

				'Loop through and validate each application and add the security as we loop
				If AppService.Applications IsNot Nothing Then
					For Each application In AppService.Applications

						'Check to see if the application already exists based on the template overriding an application that was supplied by the user.
						If NewApplications.Find(Function(t) t.ApplicationID = application.ApplicationId) IsNot Nothing Then
							Continue For
						End If

						Dim tApplication As New ApplicationServiceApplication

						'Validate the application information
						Dim tApp = (From t In db.dradario_Applications.AsNoTracking Where t.id = application.ApplicationId).ToList
						If tApp.Count = 0 Then
							Return Request.CreateResponse(HttpStatusCode.BadRequest, New HttpError("ApplicationId " & application.ApplicationId.ToString & " is not a valid application."))
						End If

						'New predecessor requirement if set.
						If tApp.Single.AppMustBeAssociated = 1 Then
							If application.AssociatedApplicationServiceApplicationId = Nothing Then
								Return Request.CreateResponse(HttpStatusCode.BadRequest, New HttpError("AssociatedApplicationServiceApplicationId cannot be NULL for this application."))
							Else
								'Next validate that the select AssociatedApplicationServiceApplicationId is actually in the application list.
								Dim t = AppService.Applications.FindAll(Function(f) f.ApplicationId = application.AssociatedApplicationServiceApplicationId)
								If t.Count = 0 Then
									Return Request.CreateResponse(HttpStatusCode.BadRequest, New HttpError("The supplied value for AssociatedApplicationServiceApplicationId is not valid."))
								End If

							End If
						End If
						tApplication.AssociatedApplicationServiceApplicationId = application.AssociatedApplicationServiceApplicationId

						If tApp.Single.VersionInfoNotRequired = False Then
							If String.IsNullOrWhiteSpace(application.Version) Then
								Return Request.CreateResponse(HttpStatusCode.BadRequest, New HttpError("ApplicationVersion is required."))
							Else
								'New validation to ensure that "latest", "newest" or "current" is not used as a version name.  Only hardcoded numbers are allowed.  
								If application.Version.IndexOf("Latest", StringComparison.InvariantCultureIgnoreCase) > -1 Then
									Return Request.CreateResponse(HttpStatusCode.BadRequest, New HttpError("Latest is not a valid version."))
								End If
								If application.Version.IndexOf("Newest", StringComparison.InvariantCultureIgnoreCase) > -1 Then
									Return Request.CreateResponse(HttpStatusCode.BadRequest, New HttpError("Newest is not a valid version."))
								End If
								If application.Version.IndexOf("Current", StringComparison.InvariantCultureIgnoreCase) > -1 Then
									Return Request.CreateResponse(HttpStatusCode.BadRequest, New HttpError("Current is not a valid version."))
								End If
								tApplication.ApplicationVersion = application.Version
							End If
						Else
							'If the developer has marked VersionInfoNotRequired (for version), we can send any version (like "latest") to CWMX, we will just send them "latest". If not we will return an error. (Bug: 8833)
							tApplication.ApplicationVersion = "Latest"
							' The request object is changed as well as the new row, because the
							' later member and licence lookups find the requested application by
							' matching its Version against the stored ApplicationVersion, and
							' without this they would not match.
							application.Version = "Latest" 'Set the version online (since we are not sending any error in response.)
						End If

						'With the addition of the Client Update Service, the NoUserDesktopIcon should never be true (1) any more.
						If tApp.Single.NoUserDesktopIcon = 1 Then
							Return Request.CreateResponse(HttpStatusCode.BadRequest, New HttpError("Applications without desktop icons are not supported in an application service."))
						End If

						'New validation for licenses.
						If tApp.Single.LicenseRequired = 1 Then
							If application.Licenses IsNot Nothing Then
								If application.Licenses.Count > 0 Then
									For Each lineItem In application.Licenses
										'Ensure that the license contains a valid file.
										If lineItem.File Is Nothing Then
											Return Request.CreateResponse(HttpStatusCode.BadRequest, New HttpError("A license contains no data."))
										End If
										'Ensure that the file contains a file name.
										If String.IsNullOrWhiteSpace(lineItem.FileName) Then
											Return Request.CreateResponse(HttpStatusCode.BadRequest, New HttpError("License FileName is required."))
										End If
										'Ensure that the file contains a valid MimeType.
										If String.IsNullOrWhiteSpace(lineItem.MimeType) Then
											Return Request.CreateResponse(HttpStatusCode.BadRequest, New HttpError("License MimeType is required."))
										End If
									Next
								Else
									'If a license is required but none are provided with the list of applications, set the application status to pending license upload.
									tApplication.InstallationStatus = "Pending License Upload"
								End If
							End If
						End If

						If tApp.Single.SubscriptionOnly = 1 Then
							tApplication.Subscribed = True
						Else
							tApplication.Subscribed = application.Subscribed
						End If

						'Internet explorer is not supported in an application service.
						If tApp.Single.Application.IndexOf("internet explorer", StringComparison.InvariantCultureIgnoreCase) > -1 Then
							Return Request.CreateResponse(HttpStatusCode.BadRequest, New HttpError("Internet Explorer is not a supported application in an application service."))
						End If

						'Validate the users and groups for the specified application when dynamic security is enabled.
						If AppService.DynamicSecurity = True Then
							' Per-application members are checked here; the service-level lists
							' are checked after the loop instead.
							If application.Members IsNot Nothing Then
								Dim tUserValidation = isValidApplicationServiceUserList(partnerId, application.Members.AppServiceUsers, "", AppService.DataCenter)
								If Not String.IsNullOrWhiteSpace(tUserValidation) Then
									Return Request.CreateResponse(HttpStatusCode.BadRequest, New HttpError(tUserValidation))
								End If
								'Validate the groups
								Dim tGroupValidation = isValidApplicationServiceGroupList(partnerId, "", application.Members.AppServiceGroups, AppService.DataCenter)
								If Not String.IsNullOrWhiteSpace(tGroupValidation) Then
									Return Request.CreateResponse(HttpStatusCode.BadRequest, New HttpError(tGroupValidation))
								End If
							End If
						End If

						If String.IsNullOrWhiteSpace(tApplication.InstallationStatus) Then
							tApplication.InstallationStatus = "Pending"
						End If

						tApplication.AddedBy = AppService.CreatedBy
						tApplication.AddedDateTime = DateTime.UtcNow
						tApplication.ApplicationID = application.ApplicationId
						tApplication.UnInstalled = False
						' New applications start with no pending security change.
						tApplication.UpdateSecurity = False 'Modified (6)
						tApplication.EnableMonitoring = application.MonitoringEnabled
						NewApplications.Add(tApplication)

					Next
				End If

				'At this point a minimum of one new application must be added OR one collection application as appropriate be added to create an application service.
				If NewApplications.Count = 0 Then
					Return Request.CreateResponse(HttpStatusCode.BadRequest, New HttpError("A minimum of one application is required for an application service."))
				End If

				'If dynamic security is not enabled, validate the company and the users on the application service level.
				If AppService.DynamicSecurity = False Then
					Dim tUserValidation = isValidApplicationServiceUserList(partnerId, AppService.ApplicationServiceUsers, "", AppService.DataCenter)
					If Not String.IsNullOrWhiteSpace(tUserValidation) Then
						Return Request.CreateResponse(HttpStatusCode.BadRequest, New HttpError(tUserValidation))
					End If
					'Validate the groups
					Dim tGroupValidation = isValidApplicationServiceGroupList(partnerId, "", AppService.ApplicationServiceGroups, AppService.DataCenter)
					If Not String.IsNullOrWhiteSpace(tGroupValidation) Then
						Return Request.CreateResponse(HttpStatusCode.BadRequest, New HttpError(tGroupValidation))
					End If
				Else
					'If user list was provided or the applications are not provisioned but the users are added it is not valid.
					If AppService.ApplicationServiceUsers IsNot Nothing Then
						If AppService.ApplicationServiceUsers.Count > 0 Then
							Return Request.CreateResponse(HttpStatusCode.BadRequest, New HttpError("When using dynamic security, assign user permissions to the applications."))
						End If
					End If
					If AppService.ApplicationServiceGroups IsNot Nothing Then
						If AppService.ApplicationServiceGroups.Count > 0 Then
							Return Request.CreateResponse(HttpStatusCode.BadRequest, New HttpError("When using dynamic security, assign group permissions to the applications."))
						End If
					End If
				End If

				' An existing company code in state 1 for this data center and collection is
				' reused before asking the remote service for a new one.
				Dim tCompCode = (From t In db.CompanyCodes.AsNoTracking Where t.DataCenter.Equals(AppService.DataCenter, StringComparison.InvariantCultureIgnoreCase) And
										 t.ProvisioningCollectionId = AppService.ProvisioningCollectionId And t.State = Helpers.States.State.InCompanyCache).ToList
				Dim tAppService As New RalmeVan.Data.ApplicationService

				'Obtain the CWMX application service code.
				If tCompCode.Count = 0 Then
					'Obtain an application service code from CWMX

					Dim CWManager = QuadaRixWS.CWManager2(AppService.DataCenter)

					Dim authToken = QuadaRixWS.GetAuthToken2(AppService.DataCenter)

					Try
						' Codes are kept lower case so later case-insensitive lookups and the
						' stored value agree. Any exception from the remote call becomes a 400.
						tAppService.ApplicationServiceCode = CWManager.GetCompanyCode(authToken).ToLower
						CWManager.Close()
					Catch ex As Exception
						CWManager.Abort()
						Return Request.CreateResponse(HttpStatusCode.BadRequest, New HttpError("Unable to obtain new application service code."))
					End Try
				Else
					' The first reusable code is taken.
					tAppService.ApplicationServiceCode = tCompCode.First.CompanyCode1.ToLower
				End If

				'Validate the AppServiceCode
				If String.IsNullOrWhiteSpace(tAppService.ApplicationServiceCode) Then
					Return Request.CreateResponse(HttpStatusCode.BadRequest, New HttpError("Unable to obtain new application service code."))
				End If

				tAppService.Created = False
				tAppService.CreatedBy = AppService.CreatedBy
				tAppService.CreatedDateTime = DateTime.UtcNow
				' The data center is stored in lower case, while the lookups above compare it
				' ignoring case.
				tAppService.DataCenter = AppService.DataCenter.ToLower
				tAppService.Deleted = False
				tAppService.DisableLocalDriveAccess = AppService.DisableLocalDriveAccess
				tAppService.DisablePrintingAccess = AppService.DisablePrintingAccess
				tAppService.DynamicSecurity = AppService.DynamicSecurity
				tAppService.Name = AppService.Name
				tAppService.partnerId = partnerId
				tAppService.PendingDelete = False
				tAppService.PendingUpdate = False
				tAppService.requiresDataShare = AppService.RequiresDataShare
				tAppService.UserProfileDisk = AppService.UserProfileDisk

				'Add the application service
				db.ApplicationServices.Add(tAppService)

				'Create a CompanyCode record for the CWMX company.
				Dim tCompanyCode = (From t In db.CompanyCodes
									Where t.CompanyCode1.Equals(tAppService.ApplicationServiceCode, StringComparison.InvariantCultureIgnoreCase)).Single
				' Single requires exactly one CompanyCodes row whose code matches, whether the
				' code came from the pool query or from the remote service. Setting State to 100
				' here is what PutAppService later reports as pending creation.
				tCompanyCode.Active = True
				tCompanyCode.CompanyName = AppService.Name
				tCompanyCode.ResellerCode = partnerCode
				' State 100 is the pending-creation state rejected by PutAppService.
				tCompanyCode.ClientType = Helpers.ClientTypes.ClientType.ApplicationServiceProvider
				tCompanyCode.State = Helpers.States.State.PendingCreation
				tCompanyCode.ProvisioningCollectionId = AppService.ProvisioningCollectionId

				Try
					' This first save assigns ApplicationServiceId, which the provisioning
					' statuses, users, groups and applications below all depend on, so it must
					' come before them. Later steps save separately, so a failure further down
					' leaves this service and any earlier rows in place.
					db.SaveChanges()
				Catch e As DbEntityValidationException
					' Retrieve the error messages as a list of strings.
					Dim errorMessages = e.EntityValidationErrors _
								.SelectMany(Function(x) x.ValidationErrors) _
								.Select(Function(x) x.ErrorMessage)

					' Join the list to a single string.
					Dim fullErrorMessage = String.Join("; ", errorMessages)

					' Combine the original exception message with the new one.
					Dim exceptionMessage = String.Concat(e.Message, " The validation errors are: ", fullErrorMessage)

					' Throw a new DbEntityValidationException with the improved exception message.
					Throw New DbEntityValidationException(exceptionMessage, e.EntityValidationErrors)
				End Try

				'Insert Default Provisioning Status records
				Utilities.InsertDefaultProvisioningStatuses(tAppService.ApplicationServiceId)

				'Add the company level users and groups.
				If AppService.ApplicationServiceUsers IsNot Nothing Then
					' Each user is saved as it is added. User names are resolved through
					' GetUserId.
					For Each appUser In AppService.ApplicationServiceUsers
						Dim tAppUser As New RalmeVan.Data.ApplicationServiceUser
						tAppUser.ApplicationServiceId = tAppService.ApplicationServiceId
						tAppUser.CompanyCode = appUser.CompanyCode.ToLower
						tAppUser.UserId = Utilities.GetUserId(appUser.UserName)
						db.ApplicationServiceUsers.Add(tAppUser)
						'activate
						db.SaveChanges()
					Next
				End If
				If AppService.ApplicationServiceGroups IsNot Nothing Then
					For Each appGroup In AppService.ApplicationServiceGroups
						Dim tAppGroups As New RalmeVan.Data.ApplicationServiceGroup
						tAppGroups.ApplicationServiceId = tAppService.ApplicationServiceId
						tAppGroups.CompanyCode = appGroup.CompanyCode.ToLower
						tAppGroups.GroupName = appGroup.GroupName
						db.ApplicationServiceGroups.Add(tAppGroups)
						'activate
						db.SaveChanges()
					Next
				End If
				'Add the applications and the application users and groups when applicable.
				For Each tAdd In NewApplications
					' Each application is saved on its own so that its generated
					' ApplicationServiceApplicationId exists before its users, groups and licences
					' are added.
					tAdd.ApplicationServiceId = tAppService.ApplicationServiceId
					db.ApplicationServiceApplications.Add(tAdd)
					db.SaveChanges()
					If AppService.DynamicSecurity = True Then
						'Template applications are not configurable and should inherit the parent record permissions on the back end.
						If tAdd.AddedBy = "Template" Then
							Continue For
						End If
						'Get the individual application from the object that matches.
						Dim tSecurityApp = AppService.Applications.Find(Function(f) f.ApplicationId = tAdd.ApplicationID And f.Version.Equals(tAdd.ApplicationVersion))
						'Set the security for this template application.
						If tSecurityApp.Members IsNot Nothing Then
							'Add the user members if the list is not empty.
							If tSecurityApp.Members.AppServiceUsers IsNot Nothing Then
								For Each appUser In tSecurityApp.Members.AppServiceUsers
									Dim tAppUser As New RalmeVan.Data.ApplicationServiceApplicationUser
									tAppUser.ApplicationServiceApplicationId = tAdd.ApplicationServiceApplicationId
									tAppUser.ApplicationServiceId = tAppService.ApplicationServiceId
									tAppUser.CompanyCode = appUser.CompanyCode.ToLower
									tAppUser.UserId = Utilities.GetUserId(appUser.UserName)
									db.ApplicationServiceApplicationUsers.Add(tAppUser)
								Next
								'activate
								db.SaveChanges()
							End If

							'Add the group members to the application when applicable.
							If tSecurityApp.Members.AppServiceGroups IsNot Nothing Then
								For Each appGroup In tSecurityApp.Members.AppServiceGroups
									Dim tAppGroup As New RalmeVan.Data.ApplicationServiceApplicationGroup
									tAppGroup.ApplicationServiceApplicationId = tAdd.ApplicationServiceApplicationId
									tAppGroup.ApplicationServiceId = tAppService.ApplicationServiceId
									tAppGroup.CompanyCode = appGroup.CompanyCode.ToLower
									tAppGroup.GroupName = appGroup.GroupName
									db.ApplicationServiceApplicationGroups.Add(tAppGroup)
								Next
								'activate
								db.SaveChanges()
							End If
						End If
					End If

					'Add the licenses to the application when applicable
					Dim tApp As NewAppServiceApplication = Nothing
					If AppService.Applications IsNot Nothing Then
						tApp = AppService.Applications.Find(Function(f) f.ApplicationId = tAdd.ApplicationID And f.Version.Equals(tAdd.ApplicationVersion, StringComparison.InvariantCultureIgnoreCase))
					End If

					' Template rows usually have no matching requested application, so licences
					' are attached only where a requested application has the same id and version.
					If tApp IsNot Nothing Then
						If tApp.Licenses IsNot Nothing Then
							For Each license In tApp.Licenses
								Dim tLicense As New RalmeVan.Data.ApplicationServiceApplicationLicens
								tLicense.ApplicationServiceApplicationId = tAdd.ApplicationServiceApplicationId
								tLicense.FileName = license.FileName
								tLicense.License = license.File
								tLicense.MimeType = license.MimeType
								db.ApplicationServiceApplicationLicenses.Add(tLicense)
								db.SaveChanges()
							Next
						End If
					End If
				Next

				'Create the activity history for the new application service creation.
				Dim tNewAppActivity As New ActivityHistories.ActivityHistoryRecord
				tNewAppActivity.ActivityType = ActivityHistories.ActivityHistoryRecord.ActivityTypes.CreateApplicationService
				tNewAppActivity.PartnerID = partnerId
				tNewAppActivity.ApplicationServiceId = tAppService.ApplicationServiceId
				WriteActivityHistory(tNewAppActivity)

				'Prepare an entity count record to be filled in later with a timer process.
				CreateApplicationServiceEntityCountRecord(tAppService.ApplicationServiceId, tAppService.ApplicationServiceCode, tAppService.DataCenter)

				' Returns 201 with only the new service code as the body.
				Return Request.CreateResponse(HttpStatusCode.Created, tAppService.ApplicationServiceCode)
			End Using

		End Function

		''' <summary>
		''' Updates name, drive, printing, profile-disk and monitoring settings, then marks the
		''' service pending update. Services in any creating, updating, deleting or failed state are
		''' refused.
		''' </summary>
		<Route("{ApplicationServiceCode}")>
		<ReadWriteAccess()>
		Public Function PutAppService(<FromUri()> ApplicationServiceCode As String, <FromBody()> AppService As updatedAppService) As Object

			Dim tokenServices As New TokenServices

			Dim partnerId = tokenServices.GetPartnerId(Request.Headers.GetValues("Token").Single)

			Dim partnerCode = tokenServices.GetPartnerCode(Request.Headers.GetValues("Token").Single)

			'Validate the AppServiceCode
			If isValidPartnerApplicationService(partnerId, ApplicationServiceCode) = False Then
				Return Request.CreateResponse(HttpStatusCode.BadRequest, New HttpError("The requested application service code is not valid."))
			End If

			'Validate the required properties
			If String.IsNullOrWhiteSpace(AppService.UpdatedBy) Then
				Return Request.CreateResponse(HttpStatusCode.BadRequest, New HttpError("UpdatedBy is required."))
			End If

			If String.IsNullOrWhiteSpace(AppService.Name) Then
				Return Request.CreateResponse(HttpStatusCode.BadRequest, New HttpError("Name is required."))
			End If

			Using db As New RalmeVanDbContext

				'Verify that the application is in a state to be updated.
				Dim tAppService = (From t In db.ApplicationServices
								   Join tCompCode In db.CompanyCodes On t.ApplicationServiceCode.ToLower Equals tCompCode.CompanyCode1.ToLower()
								   Where t.ApplicationServiceCode.Equals(ApplicationServiceCode, StringComparison.InvariantCultureIgnoreCase)).Single

				'Do not allow this application service to be updated if it is in any of the following states.
				If tAppService.tCompCode.State = Helpers.States.State.PendingCreation Then
					Throw New HttpResponseException(Request.CreateErrorResponse(HttpStatusCode.BadRequest, "Application service is currently pending creation and cannot be updated."))
				End If

				If tAppService.tCompCode.State = Helpers.States.State.Creating Then
					Throw New HttpResponseException(Request.CreateErrorResponse(HttpStatusCode.BadRequest, "Application service is currently being created and cannot be updated."))
				End If

				If tAppService.tCompCode.State = Helpers.States.State.CreationFailed Then
					Throw New HttpResponseException(Request.CreateErrorResponse(HttpStatusCode.BadRequest, "Application service failed to create and cannot be updated."))
				End If

				If tAppService.tCompCode.State = Helpers.States.State.PendingUpdate Then
					Throw New HttpResponseException(Request.CreateErrorResponse(HttpStatusCode.BadRequest, "Application service is currently pending an update and cannot be updated."))
				End If

				If tAppService.tCompCode.State = Helpers.States.State.Updating Then
					Throw New HttpResponseException(Request.CreateErrorResponse(HttpStatusCode.BadRequest, "Application service is currently updating and cannot be updated."))
				End If

				If tAppService.tCompCode.State = Helpers.States.State.UpdateFailed Then
					Throw New HttpResponseException(Request.CreateErrorResponse(HttpStatusCode.BadRequest, "Application service failed to update and cannot be updated."))
				End If

				If tAppService.tCompCode.State = Helpers.States.State.PendingDelete Then
					Throw New HttpResponseException(Request.CreateErrorResponse(HttpStatusCode.BadRequest, "Application service is pending deletion and cannot be updated."))
				End If

				If tAppService.tCompCode.State = Helpers.States.State.Deleting Then
					Throw New HttpResponseException(Request.CreateErrorResponse(HttpStatusCode.BadRequest, "Application service is currently deleting and cannot be updated."))
				End If

				If tAppService.tCompCode.State = Helpers.States.State.DeleteFailed Then
					Throw New HttpResponseException(Request.CreateErrorResponse(HttpStatusCode.BadRequest, "Application service failed to delete and cannot be updated."))
				End If

				' Reaching here means the state is none of 100, 0, -1, 103, 105, 106, 104, 107 or
				' -2.
				tAppService.t.DisableLocalDriveAccess = AppService.DisableLocalDriveAccess
				' PendingUpdate and State 103 are set together; 103 makes any further PUT fail as
				' pending an update until the state moves on.
				tAppService.t.PendingUpdate = True
				tAppService.t.UserProfileDisk = AppService.UserProfileDisk
				tAppService.t.DisablePrintingAccess = AppService.DisablePrintingAccess
				tAppService.t.Name = AppService.Name

				'Prepare the company code status for the update.
				tAppService.tCompCode.State = Helpers.States.State.PendingUpdate

				tAppService.t.UpdatedBy = AppService.UpdatedBy
				tAppService.t.UpdatedDateTime = DateTime.UtcNow

				'Add the website state monitoring logic to the existing websites for the application service (Bug 10099)
				Dim AppServiceApplications = (From t In db.ApplicationServiceApplications Where t.ApplicationServiceId = tAppService.t.ApplicationServiceId And t.UnInstalled = False).ToList()

				For Each tAppSvcApp In AppServiceApplications
					' This overwrites the monitoring setting of every installed application in the
					' service, including values set per application when it was added.
					tAppSvcApp.EnableMonitoring = AppService.ApplicationMonitoringEnabled
				Next

				db.SaveChanges()

			End Using

			' Returns the request body as received, not the stored record.
			Return Request.CreateResponse(HttpStatusCode.OK, AppService)
		End Function

		<Route("Application/{ApplicationServiceApplicationId}")>
		<ReadWriteAccess()>
		Public Function GetAppServiceApplication(<FromUri()> ApplicationServiceApplicationId As Integer) As AppServiceApplication

			Dim tokenServices As New TokenServices

			Dim partnerId = tokenServices.GetPartnerId(Request.Headers.GetValues("Token").Single)

			' A null result is reported as not found, whether the id is unknown or belongs to
			' another partner.
			Dim appService = Helpers.ApplicationService.GetApplication(partnerId, ApplicationServiceApplicationId)

			If appService Is Nothing Then
				Throw New HttpResponseException(Request.CreateErrorResponse(HttpStatusCode.NotFound, "The requested ApplicationServiceApplicationId is not valid."))
			End If

			Return appService
		End Function

		''' <summary>
		''' Adds one application to an existing service, applying the same version, licence and
		''' member rules as creation, and returns the stored application.
		''' </summary>
		<Route("Application/{ApplicationServiceCode}")>
		<ReadWriteAccess()>
		Public Function PostAppServiceApplication(<FromUri()> ApplicationServiceCode As String, <FromBody()> application As NewAppServiceApplication) As AppServiceApplication

			Dim tokenServices As New TokenServices

			Dim partnerId = tokenServices.GetPartnerId(Request.Headers.GetValues("Token").Single)

			If isValidPartnerApplicationService(partnerId, ApplicationServiceCode) = False Then
				Throw New HttpResponseException(Request.CreateErrorResponse(HttpStatusCode.NotFound, "The requested application service code is not valid."))
			End If

			Using db As New RalmeVanDbContext
				'Validate the application information and add the 
				Dim AppService = (From t In db.ApplicationServices.AsNoTracking Where t.ApplicationServiceCode.Equals(ApplicationServiceCode, StringComparison.InvariantCultureIgnoreCase)).Single

				Dim tApplication As New ApplicationServiceApplication

				' The query is deferred, so Count and each Single below run it against the
				' database again; Single throws if the id matches more than one row.
				Dim tApp = (From t In db.dradario_Applications.AsNoTracking Where t.id = application.ApplicationId)

				If tApp.Count = 0 Then
					Throw New HttpResponseException(Request.CreateErrorResponse(HttpStatusCode.NotFound, "ApplicationId " & application.ApplicationId.ToString & " is not a valid application."))
				End If

				'Multiple application additions are not supported if specifically turned off.
				If tApp.Single.MultipleVersionsAllowed = False Then
					Dim tAppActive = (From t In db.ApplicationServiceApplications.AsNoTracking Where t.UnInstalled = False And t.ApplicationServiceId = AppService.ApplicationServiceId And t.ApplicationID = application.ApplicationId)
					If tAppActive.Count > 0 Then
						Throw New HttpResponseException(Request.CreateErrorResponse(HttpStatusCode.BadRequest, "This requested application already exist in the application list and is not supported for multiple additions."))
					End If
				End If

				'New predecessor requirement if set.
				If tApp.Single.AppMustBeAssociated = 1 Then
					If application.AssociatedApplicationServiceApplicationId = Nothing Then
						Throw New HttpResponseException(Request.CreateErrorResponse(HttpStatusCode.BadRequest, "AssociatedApplicationServiceApplicationId cannot be NULL for this application."))
					Else
						'Next validate that the select AssociatedApplicationServiceApplicationId is actually in the application list.
						Dim t = AppService.ApplicationServiceApplications.ToList.FindAll(Function(f) f.ApplicationServiceApplicationId = application.AssociatedApplicationServiceApplicationId)
						If t.Count = 0 Then
							Throw New HttpResponseException(Request.CreateErrorResponse(HttpStatusCode.BadRequest, "The supplied value for AssociatedApplicationServiceApplicationId is not valid."))
						End If

					End If
				End If
				tApplication.AssociatedApplicationServiceApplicationId = application.AssociatedApplicationServiceApplicationId

				If tApp.Single.VersionInfoNotRequired = False Then
					If String.IsNullOrWhiteSpace(application.Version) Then
						Throw New HttpResponseException(Request.CreateErrorResponse(HttpStatusCode.BadRequest, "ApplicationVersion Is required."))
					Else
						'New validation to ensure that "latest", "newest" or "current" is not used as a version name.  Only hardcoded numbers are allowed.  
						If application.Version.IndexOf("Latest", StringComparison.InvariantCultureIgnoreCase) > -1 Then
							Throw New HttpResponseException(Request.CreateErrorResponse(HttpStatusCode.BadRequest, "Latest is not a valid version."))
						End If
						If application.Version.IndexOf("Newest", StringComparison.InvariantCultureIgnoreCase) > -1 Then
							Throw New HttpResponseException(Request.CreateErrorResponse(HttpStatusCode.BadRequest, "Newest is not a valid version."))
						End If
						If application.Version.IndexOf("Current", StringComparison.InvariantCultureIgnoreCase) > -1 Then
							Throw New HttpResponseException(Request.CreateErrorResponse(HttpStatusCode.BadRequest, "Current is not a valid version."))
						End If
						tApplication.ApplicationVersion = application.Version
					End If
				Else
					' Unlike creation, the request's Version is left unchanged, since nothing
					' below looks the application up by version.
					tApplication.ApplicationVersion = "Latest" 'Not required in the template is sent to GoWorkspace natively as "latest"
				End If

				'With the addition of the Client Update Service, the NoUserDesktopIcon should never be true (1) any more.
				If tApp.Single.NoUserDesktopIcon = 1 Then
					Throw New HttpResponseException(Request.CreateErrorResponse(HttpStatusCode.BadRequest, "Applications without desktop icons are not supported in an application service."))
				End If

				'Validate the users and groups for the specified application when dynamic security is enabled.
				If AppService.DynamicSecurity.GetValueOrDefault(False) = True Then
					If application.Members IsNot Nothing Then
						If application.Members.AppServiceUsers IsNot Nothing Then
							Dim tUserValidation = isValidApplicationServiceUserList(partnerId, application.Members.AppServiceUsers, "", AppService.DataCenter)
							If Not String.IsNullOrWhiteSpace(tUserValidation) Then
								Throw New HttpResponseException(Request.CreateErrorResponse(HttpStatusCode.BadRequest, tUserValidation))
							End If
						End If

						If application.Members.AppServiceGroups IsNot Nothing Then
							'Validate the groups
							Dim tGroupValidation = isValidApplicationServiceGroupList(partnerId, "", application.Members.AppServiceGroups, AppService.DataCenter)
							If Not String.IsNullOrWhiteSpace(tGroupValidation) Then
								Throw New HttpResponseException(Request.CreateErrorResponse(HttpStatusCode.BadRequest, tGroupValidation))
							End If
						End If
					End If
				End If

				' The status is always blank at this point, so this sets Pending; the licence
				' check below may replace it with Pending License Upload.
				If String.IsNullOrWhiteSpace(tApplication.InstallationStatus) Then
					tApplication.InstallationStatus = "Pending"
				End If

				'New validation for licenses.
				If tApp.Single.LicenseRequired = 1 Then
					If application.Licenses IsNot Nothing Then
						If application.Licenses.Count > 0 Then
							For Each lineItem In application.Licenses
								'Ensure that the license contains a valid file.
								If lineItem.File Is Nothing Then
									Throw New HttpResponseException(Request.CreateErrorResponse(HttpStatusCode.BadRequest, "A license contains no data."))
								End If
								'Ensure that the file contains a file name.
								If String.IsNullOrWhiteSpace(lineItem.FileName) Then
									Throw New HttpResponseException(Request.CreateErrorResponse(HttpStatusCode.BadRequest, "License FileName Is required."))
								End If
								'Ensure that the file contains a valid MimeType.
								If String.IsNullOrWhiteSpace(lineItem.MimeType) Then
									Throw New HttpResponseException(Request.CreateErrorResponse(HttpStatusCode.BadRequest, "License MimeType Is required."))
								End If
							Next
						Else
							'If a license is required but none are provided with the list of applications, set the application status to pending license upload.
							tApplication.InstallationStatus = "Pending License Upload"
						End If
					End If
				End If

				If tApp.Single.SubscriptionOnly = 1 Then
					tApplication.Subscribed = True
				Else
					tApplication.Subscribed = application.Subscribed
				End If

				If String.IsNullOrWhiteSpace(tApplication.InstallationStatus) Then
					tApplication.InstallationStatus = "Pending"
				End If

				' Unlike creation, AddedBy is taken from the request as given.
				tApplication.AddedBy = application.AddedBy

				tApplication.AddedDateTime = DateTime.UtcNow
				tApplication.ApplicationID = application.ApplicationId
				tApplication.UnInstalled = False

				'Newly added applications are disabled from ever becoming disabled remote apps.
				tApplication.ApplicationServiceId = AppService.ApplicationServiceId
				tApplication.EnableDisableRemoteApp = False
				tApplication.UnInstalled = False

				'Added for 4.6
				tApplication.RemoteAppConfigurationUpdated = False

				tApplication.UpdateSecurity = False 'Modified (6)
				tApplication.EnableMonitoring = application.MonitoringEnabled

				'Add the application to the application service.
				db.ApplicationServiceApplications.Add(tApplication)

				' Saved before members so the generated ApplicationServiceApplicationId can be
				' used for them.
				db.SaveChanges()

				'Add the user and the group members to the application when applicable (if not a template application.
				If AppService.DynamicSecurity.GetValueOrDefault(False) = True Then
					'Get the individual application from the object that matches.
					If application.Members IsNot Nothing Then
						'Template applications do not have members and inherit the parent record which has an empty list 
						If application.Members.AppServiceUsers IsNot Nothing Then
							For Each appUser In application.Members.AppServiceUsers
								Dim tAppUser As New RalmeVan.Data.ApplicationServiceApplicationUser
								tAppUser.ApplicationServiceApplicationId = tApplication.ApplicationServiceApplicationId
								tAppUser.ApplicationServiceId = AppService.ApplicationServiceId
								tAppUser.CompanyCode = appUser.CompanyCode.ToLower
								tAppUser.UserId = Utilities.GetUserId(appUser.UserName)
								db.ApplicationServiceApplicationUsers.Add(tAppUser)
							Next
							db.SaveChanges()
						End If


						'Add the group members to the application when applicable.
						'Template applications do not have members and inherit the parent record which has an empty list 
						If application.Members.AppServiceGroups IsNot Nothing Then
							For Each appGroup In application.Members.AppServiceGroups
								Dim tAppGroup As New RalmeVan.Data.ApplicationServiceApplicationGroup
								tAppGroup.ApplicationServiceApplicationId = tApplication.ApplicationServiceApplicationId
								tAppGroup.ApplicationServiceId = AppService.ApplicationServiceId
								tAppGroup.CompanyCode = appGroup.CompanyCode.ToLower
								tAppGroup.GroupName = appGroup.GroupName
								db.ApplicationServiceApplicationGroups.Add(tAppGroup)
							Next
							'activate
							db.SaveChanges()
						End If
					End If
				End If
				' The result is read back through the helper so the response has the same shape as
				' the GET for one application.
				Return Helpers.ApplicationService.GetApplication(partnerId, tApplication.ApplicationServiceApplicationId)
			End Using
		End Function

		''' <summary>
		''' Adds one licence file to an existing application service application and returns it with
		''' its new id.
		''' </summary>
		<Route("ApplicationLicense/{ApplicationServiceApplicationId}")>
		<ReadWriteAccess()>
		Public Function PostAppServiceApplicationLicense(<FromUri()> ApplicationServiceApplicationId As Integer, <FromBody()> License As NewLicense) As License

			Dim tokenServices As New TokenServices
			Dim partnerId = tokenServices.GetPartnerId(Request.Headers.GetValues("Token").Single)

			Using db As New RalmeVanDbContext
				'Check to see if the application exist in the application service list.
				Dim tAppSvcApp = (From t In db.ApplicationServiceApplications.AsNoTracking Where t.ApplicationServiceApplicationId = ApplicationServiceApplicationId).FirstOrDefault

				If tAppSvcApp Is Nothing Then
					Throw New HttpResponseException(Request.CreateErrorResponse(HttpStatusCode.BadRequest, "ApplicationServiceApplicationId " & ApplicationServiceApplicationId.ToString & " is not a valid application."))
				End If

				'Validate that the partner has access to the application service.
				If isValidPartnerApplicationService(partnerId, tAppSvcApp.ApplicationService.ApplicationServiceCode) = False Then
					Throw New HttpResponseException(Request.CreateErrorResponse(HttpStatusCode.BadRequest, "The requested application service application is not valid."))
				End If

				'Validate the applicationlicens information 
				If License IsNot Nothing Then
					If License.File Is Nothing Then
						Throw New HttpResponseException(Request.CreateErrorResponse(HttpStatusCode.BadRequest, "A license contains no data."))
					End If
					'Ensure that the file contains a file name.
					If String.IsNullOrWhiteSpace(License.FileName) Then
						Throw New HttpResponseException(Request.CreateErrorResponse(HttpStatusCode.BadRequest, "License FileName Is required."))
					End If
					If String.IsNullOrWhiteSpace(License.MimeType) Then
						Throw New HttpResponseException(Request.CreateErrorResponse(HttpStatusCode.BadRequest, "License MimeType Is required."))
					End If
				Else
					Throw New HttpResponseException(Request.CreateErrorResponse(HttpStatusCode.BadRequest, "License Is required."))
				End If

				Dim tLicense As New RalmeVan.Data.ApplicationServiceApplicationLicens
				' The licence is stored without changing the application's installation status.
				tLicense.ApplicationServiceApplicationId = ApplicationServiceApplicationId
				tLicense.FileName = License.FileName
				tLicense.License = License.File
				tLicense.MimeType = License.MimeType
				db.ApplicationServiceApplicationLicenses.Add(tLicense)
				db.SaveChanges()

				'Return the information.
				Dim tDataLicenseInfo As New License
				tDataLicenseInfo.LicenseId = tLicense.ApplicationServiceApplicationLicenseId
				tDataLicenseInfo.File = tLicense.License
				tDataLicenseInfo.FileName = tLicense.FileName
				tDataLicenseInfo.MimeType = tLicense.MimeType

				Return tDataLicenseInfo

			End Using
		End Function

		''' <summary>
		''' Returns usage sessions for one application of a service between two dates, widened to
		''' whole days, with a unique user count.
		''' </summary>
		<Route("ApplicationMonitoring/{ApplicationServiceCode}/{ApplicationServiceApplicationId}")>
		<ReadWriteAccess()>
		Public Function GetApplicationMonitoring(<FromUri()> ApplicationServiceCode As String, ApplicationServiceApplicationId As Integer, <FromUri()> StartDateUTC As Date, <FromUri()> EndDateUTC As Date) As ApplicationMonitoring.ApplicationReportData
			Dim tokenServices As New TokenServices
			Dim partnerId = tokenServices.GetPartnerId(Request.Headers.GetValues("Token").Single)

			'Validate the applicationservicecode property belongs to the token partner id
			'Validate that the partner has access to the application service.
			If isValidPartnerApplicationService(partnerId, ApplicationServiceCode) = False Then
				Throw New HttpResponseException(Request.CreateErrorResponse(HttpStatusCode.NotFound, "The requested application service code is not valid."))
			End If

			'Validate that the application belongs to the application service.
			Using db As New RalmeVanDbContext
				Dim tAppInService = (From t In db.ApplicationServiceApplications.AsNoTracking
									 Join tAppService In db.ApplicationServices.AsNoTracking On t.ApplicationServiceId Equals tAppService.ApplicationServiceId
									 Where t.ApplicationServiceApplicationId = ApplicationServiceApplicationId And tAppService.ApplicationServiceCode.Equals(ApplicationServiceCode, StringComparison.InvariantCultureIgnoreCase)).Any
				If tAppInService = False Then
					Throw New HttpResponseException(Request.CreateErrorResponse(HttpStatusCode.NotFound, "The requested ApplicationServiceApplicationId is not valid."))
				End If
			End Using

			'Shorten the time window parameters to the correct values to return the whole day of the parameters.
			StartDateUTC = New DateTime(StartDateUTC.Year, StartDateUTC.Month, StartDateUTC.Day, 0, 0, 0)
			' The time parts are replaced so whole days are covered: a start of 14:30 becomes
			' 00:00:00 and an end of 08:00 becomes 23:59:59 on the same day.
			EndDateUTC = New DateTime(EndDateUTC.Year, EndDateUTC.Month, EndDateUTC.Day, 23, 59, 59)

			Dim CWManager = QuadaRixWS.CWManager(ApplicationServiceCode)

			Dim getResults = Function()
								 Try
									 Return CWManager.GETAppMonitoringReportData(QuadaRixWS.GetAuthToken(ApplicationServiceCode), ApplicationServiceCode, ApplicationServiceApplicationId, StartDateUTC, EndDateUTC)
								 Finally
									 CWManager.Close()
								 End Try
							 End Function

			Dim results = getResults()

			'Format the data for the consumer
			If results Is Nothing Then
				' A null result from the remote service gives a null response body rather than an
				' empty report.
				Return Nothing
			Else
				Dim tReport As New ApplicationMonitoring.ApplicationReportData
				tReport.ApplicationReportDataDetails = New List(Of ApplicationMonitoring.ApplicationReportDataDetails)

				For Each result In results
					Dim tDetail As New ApplicationMonitoring.ApplicationReportDataDetails
					tDetail.EndedDateUTC = result.EndedDateUTC
					' Whole hours, including those of whole days, and minutes are used, and
					' seconds are ignored: 93784 seconds is 1 day 2 h 3 min 4 s and is shown
					' as "26 hours 3mins".
					Dim tTimespan = TimeSpan.FromSeconds(result.RunningTime)
					tDetail.RunningTime = CLng(Math.Floor(tTimespan.TotalHours)) & " hours " & tTimespan.Minutes & "mins"
					tDetail.StartDateUTC = result.StartDateUTC
					tDetail.Username = result.Username
					tReport.ApplicationReportDataDetails.Add(tDetail)
				Next

				Using db As New RalmeVanDbContext
					'Get the application name and version number.
					Dim tApplicationInfo = (From t In db.ApplicationServiceApplications.AsNoTracking Join tApp In db.dradario_Applications.AsNoTracking _
											On t.ApplicationID Equals tApp.id _
											Where t.ApplicationServiceApplicationId = ApplicationServiceApplicationId _
											Select t.ApplicationVersion, tApp.Application).Single

					tReport.ApplicationName = tApplicationInfo.Application
					tReport.ApplicationVersion = tApplicationInfo.ApplicationVersion
				End Using

				' Unique users are counted by distinct username with the default, case-sensitive
				' string comparison.
				tReport.UniqueUserCount = tReport.ApplicationReportDataDetails.Select(Function(t) t.Username).Distinct.Count

				Return tReport
			End If

		End Function

		''' <summary>
		''' Returns one service, with sub-partners resolved to their master partner for the
		''' ownership check.
		''' </summary>
		<Route("{ApplicationServiceCode}")>
		Public Function GetAppService(ApplicationServiceCode As String) As AppService

			Dim tokenServices As New TokenServices
			Dim partnerId = tokenServices.GetPartnerId(Request.Headers.GetValues("Token").Single)

			' Zero means the caller is not a sub-partner; ownership is then checked against the
			' caller's own partner id.
			Dim subPartnerId = 0
			Dim isSubPartner = Helpers.Partner.isSubPartner(partnerId)

			If isSubPartner = True Then
				subPartnerId = partnerId
				' A sub-partner is checked against its master partner's services, and its own id
				' is passed on so the helper can narrow the result.
				partnerId = Helpers.Partner.getSubPartnerMasterPartnerId(subPartnerId)
			End If

			'Validate the applicationservicecode property belongs to the token partner id
			'Validate that the partner has access to the application service.
			If isValidPartnerApplicationService(partnerId, ApplicationServiceCode) = False Then
				Throw New HttpResponseException(Request.CreateErrorResponse(HttpStatusCode.NotFound, "The requested application service code is not valid."))
			End If

			Return Helpers.ApplicationService.GetApplicationService(ApplicationServiceCode, subPartnerId)

		End Function

		<Route("")>
		Public Function GetAppService(<FromUri()> ShowDeleted As Boolean) As List(Of AppService)

			Dim tokenServices As New TokenServices
			Dim partnerId = tokenServices.GetPartnerId(Request.Headers.GetValues("Token").Single)

			Dim tAppServices As New List(Of AppService)

			If IsDBNull(ShowDeleted) Then ShowDeleted = False


			Dim subPartnerId = 0
			Dim isSubPartner = Helpers.Partner.isSubPartner(partnerId)

			If isSubPartner = True Then
				subPartnerId = partnerId
				partnerId = Helpers.Partner.getSubPartnerMasterPartnerId(subPartnerId)
			End If

			Using db As New RalmeVanDbContext
				' With ShowDeleted true the Deleted test passes for every row; with false only
				' rows not deleted pass. Services owned by partners whose MasterPartner is this
				' partner are included.
				Dim tCodes = (From t In db.ApplicationServices.AsNoTracking
							  Join tPartner In db.dradario_Reseller.AsNoTracking On t.partnerId Equals tPartner.ID
							  Where (t.partnerId = partnerId Or tPartner.MasterPartner = partnerId) And (t.Deleted = False Or t.Deleted = ShowDeleted)
							  Order By t.Name
							  Select t.ApplicationServiceCode).ToList


				'Don't process an empty list.
				If tCodes.Count = 0 Then
					Return tAppServices
				End If

				For Each tCode In tCodes
					Dim tAppService = Helpers.ApplicationService.GetApplicationService(tCode, subPartnerId)

					' Codes the helper cannot resolve are left out of the list.
					If tAppService IsNot Nothing Then
						tAppServices.Add(tAppService)
					End If
				Next

				Return tAppServices
			End Using

		End Function



		<Route("ProvisioningStatus/{ApplicationServiceCode}")>
		Public Function GetProvisioningStatus(<FromUri()> ApplicationServiceCode As String) As List(Of RalmeVan.ApplicationServices.ApplicationServiceProvisioningStatus)

			Dim tokenServices As New TokenServices
			Dim partnerId = tokenServices.GetPartnerId(Request.Headers.GetValues("Token").Single)

			'Validate the applicationservicecode property belongs to the token partner id
			'Validate that the partner has access to the application service.
			If isValidPartnerApplicationService(partnerId, ApplicationServiceCode) = False Then
				Throw New HttpResponseException(Request.CreateErrorResponse(HttpStatusCode.NotFound, "The requested application service code is not valid."))
			End If

			Dim tReturn As New List(Of RalmeVan.ApplicationServices.ApplicationServiceProvisioningStatus)

			Using db As New RalmeVanDbContext
				' The statuses listed are the default records inserted when the service was
				' created, joined to their action names.
				Dim AppServiceId = Utilities.GetApplicationServiceId(ApplicationServiceCode)
				Dim tStatuses = (From t In db.ApplicationServiceProvisioningStatuses.AsNoTracking
								 Join t2 In db.ProvisioningStatusActions.AsNoTracking
								 On t.ProvisioningStatusActionId Equals t2.ProvisioningStatusActionId
								 Where t.ApplicationServiceId = AppServiceId)

				For Each tStatus In tStatuses
					Dim tStat As New RalmeVan.ApplicationServices.ApplicationServiceProvisioningStatus
					tStat.Action = tStatus.t2.Action
					tStat.Status = tStatus.t.Status
					tReturn.Add(tStat)
				Next
			End Using
			Return tReturn
		End Function

		''' <summary>
		''' Returns the remote service's delete delay in minutes, or -1 on any failure.
		''' </summary>
		<Route("DelayedDelete/{ApplicationServiceCode}")>
		Public Function GetDelayedDelete(<FromUri()> ApplicationServiceCode As String) As Integer

			Dim tokenServices As New TokenServices
			Dim partnerId = tokenServices.GetPartnerId(Request.Headers.GetValues("Token").Single)

			'Validate the applicationservicecode property belongs to the token partner id
			'Validate that the partner has access to the application service.
			If isValidPartnerApplicationService(partnerId, ApplicationServiceCode) = False Then
				Throw New HttpResponseException(Request.CreateErrorResponse(HttpStatusCode.NotFound, "The requested application service code is not valid."))
			End If

			Try

				Dim CWManager = QuadaRixWS.CWManager(ApplicationServiceCode)

				Try
					Dim result = CWManager.GetClientInfo(QuadaRixWS.GetAuthToken(ApplicationServiceCode), ApplicationServiceCode)

					Return result.DeleteDelayMinutes
				Finally
					CWManager.Close()
				End Try
			Catch ex As Exception
				' Any failure, including the connection or the token call, returns -1, so callers
				' cannot tell causes apart.
				Return -1
			End Try
		End Function

		''' <summary>
		''' Returns, for one company, the first pending data request of each service the company is
		''' a member of.
		''' </summary>
		<Route("DataRequest/Company/{CompanyCode}")>
		Public Function GETCompanyDataRequests(<FromUri()> CompanyCode As String) As List(Of DataRequest)

			'Initialize partner Id
			Dim tokenServices As New TokenServices
			Dim partnerId = tokenServices.GetPartnerId(Request.Headers.GetValues("Token").Single)

			'Validate the companycode property belongs to a company in the token partner id
			If isValidPartnerCompany(partnerId, CompanyCode, False) = False Then
				Throw New HttpResponseException(Request.CreateErrorResponse(HttpStatusCode.NotFound, "The requested company code is not valid."))
			End If

			Using db As New RalmeVanDbContext

				'First get a list of application services that this company might have access to.
				'1. Application Service IsDynamic.  If so, we cannot tell which company specifically is resource permissioned, all companies should be invited.
				Dim tApplicationServiceCodes As New List(Of String)

				'Get a list of valid application services for the partner.
				Dim tAppServices = GetAppService(False)
				For Each tAppService In tAppServices
					'If dynamic security is set, we cannot tell which companies have been resource permissioned.
					If tAppService.DynamicSecurity = False Then
						For Each tCompany In tAppService.ApplicationServiceCompanies
							If tCompany.CompanyCode.Equals(CompanyCode, StringComparison.InvariantCultureIgnoreCase) Then
								'Only add the data request once.
								If tApplicationServiceCodes.Contains(tAppService.ApplicationServiceCode) = False Then
									tApplicationServiceCodes.Add(tAppService.ApplicationServiceCode)
								End If
							End If
						Next
					Else
						For Each tCompany In tAppService.DynamicSecurityCompanyMembers
							If tCompany.CompanyCode.Equals(CompanyCode, StringComparison.InvariantCultureIgnoreCase) Then
								'Only add the data request once.
								If tApplicationServiceCodes.Contains(tAppService.ApplicationServiceCode) = False Then
									tApplicationServiceCodes.Add(tAppService.ApplicationServiceCode)
								End If
							End If
						Next
					End If
				Next

				'Loop through the list of app services and get the last data request if it exists.
				Dim tReturnDataRequests As New List(Of DataRequest)

				For Each tAppServiceCode In tApplicationServiceCodes

					' Only one unconsented request per service is returned; with no ordering,
					' which one is chosen when several exist is not fixed.
					Dim tAppServiceReq = (From t In db.ApplicationServiceDataRequests.AsNoTracking Join tAppService In db.ApplicationServices.AsNoTracking On t.ApplicationServiceId Equals tAppService.ApplicationServiceId Where tAppService.ApplicationServiceCode.Equals(tAppServiceCode, StringComparison.InvariantCultureIgnoreCase) And t.PartnerId = partnerId And t.Consented = False And t.RequestedCompanyCode.Equals(CompanyCode, StringComparison.InvariantCultureIgnoreCase)).FirstOrDefault

					If tAppServiceReq IsNot Nothing Then
						Dim tDataRequest As New DataRequest
						tDataRequest.ApplicationServiceCode = tAppServiceReq.tAppService.ApplicationServiceCode()
						tDataRequest.ApplicationServiceName = tAppServiceReq.tAppService.Name
						tDataRequest.DataRequestId = tAppServiceReq.t.ApplicationServiceDataRequestId
						tDataRequest.RequestedCompanyCode = tAppServiceReq.t.RequestedCompanyCode()
						tDataRequest.RequestedCompanyName = Helpers.Client.GetClientName(tAppServiceReq.t.RequestedCompanyCode)
						tDataRequest.RequestedDateTime = tAppServiceReq.t.RequestedDateTime
						tDataRequest.RequesterCompanyCode = tAppServiceReq.t.RequesterCompanyCode
						tDataRequest.RequesterCompanyName = Helpers.Client.GetClientName(tAppServiceReq.t.RequesterCompanyCode)
						tDataRequest.RequesterUsername = tAppServiceReq.t.RequesterUsername()
						tDataRequest.Status = "Pending Consent"
						tReturnDataRequests.Add(tDataRequest)
					End If
				Next

				Return tReturnDataRequests
			End Using
		End Function
		''' <summary>
		''' Returns all data requests of one service for the calling partner, with their consent
		''' status.
		''' </summary>
		<Route("DataRequest/{ApplicationServiceCode}")>
		Public Function GETDataRequests(<FromUri()> ApplicationServiceCode As String) As List(Of DataRequest)
			'Initialize partner Id
			Dim tokenServices As New TokenServices
			Dim partnerId = tokenServices.GetPartnerId(Request.Headers.GetValues("Token").Single)

			'Validate the applicationservicecode property belongs to the token partner id
			'Validate that the partner has access to the application service.
			If isValidPartnerApplicationService(partnerId, ApplicationServiceCode) = False Then
				Throw New HttpResponseException(Request.CreateErrorResponse(HttpStatusCode.NotFound, "The requested application service code is not valid."))
			End If

			Using db As New RalmeVanDbContext

				'Get the list of company data requests in date order
				Dim tAppServiceReqs = (From t In db.ApplicationServiceDataRequests.AsNoTracking
									   Join tAppService In db.ApplicationServices.AsNoTracking On t.ApplicationServiceId Equals tAppService.ApplicationServiceId
									   Where tAppService.ApplicationServiceCode.Equals(ApplicationServiceCode, StringComparison.InvariantCultureIgnoreCase) And t.PartnerId = partnerId).ToList

				If tAppServiceReqs.Count > 0 Then
					Dim tReturn As New List(Of DataRequest)
					For Each tAppServiceReq In tAppServiceReqs
						Dim tDataRequest As New DataRequest
						tDataRequest.ApplicationServiceCode = tAppServiceReq.tAppService.ApplicationServiceCode()
						tDataRequest.ApplicationServiceName = tAppServiceReq.tAppService.Name
						tDataRequest.DataRequestId = tAppServiceReq.t.ApplicationServiceDataRequestId
						tDataRequest.RequestedCompanyCode = tAppServiceReq.t.RequestedCompanyCode()
						tDataRequest.RequestedCompanyName = Helpers.Client.GetClientName(tAppServiceReq.t.RequestedCompanyCode)
						tDataRequest.RequestedDateTime = tAppServiceReq.t.RequestedDateTime
						tDataRequest.RequesterCompanyCode = tAppServiceReq.t.RequesterCompanyCode
						tDataRequest.RequesterCompanyName = Helpers.Client.GetClientName(tAppServiceReq.t.RequesterCompanyCode)
						tDataRequest.RequesterUsername = tAppServiceReq.t.RequesterUsername()
						' Consented maps to Consented, otherwise Pending Consent.
						Select Case tAppServiceReq.t.Consented
							Case Is = False
								tDataRequest.Status = "Pending Consent"
							Case Is = True
								tDataRequest.Status = "Consented"
						End Select
						tReturn.Add(tDataRequest)
					Next

					Return tReturn
				Else
					' An empty result returns null rather than an empty list.
					Return Nothing
				End If
			End Using
		End Function
	End Class
End Namespace
