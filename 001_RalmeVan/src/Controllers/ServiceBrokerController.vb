' Serves a Web API controller under the ServiceBroker route prefix that answers a broker's
' requests for wake-on-demand status and wake-up, data center connection details, password-reset
' codes and user authentication. Every action first requires an AuthorizationKey header. The
' header is checked either against a fixed literal or against rows in
' ServiceBrokerAuthorizationKeys, and every rejection is thrown as an HttpResponseException
' carrying an error response. Company and user records come from a RalmeVanDbContext that each
' action opens in a Using block, while live status and wake requests go to a SOAP client that
' QuadaRixWS.CWManager2 builds for the company's data center, paired with a token from
' GetAuthToken2. The WVDv2 actions read host pools, application groups and session hosts through
' Helpers.WVDv2 with Azure tokens, and the WVD actions do the same through Helpers.WVD. No state
' is held in fields, so requests do not share anything through this class.
Imports System.Web.Http
Imports System.Web.Http.Cors
Imports System.Threading.Tasks
Imports RalmeVan.Data
Imports System.Data.Entity
Imports RalmeVan.Models
Imports System.Net.Mail
Imports System.Threading
Imports Microsoft.AspNet.Identity
Imports Microsoft.AspNet.Identity.EntityFramework

Namespace Controllers
	''' <summary>
	''' Allows any origin, any header and any method for every action in the controller.
	''' </summary>
	<EnableCors("*", "*", "*")>
	<RoutePrefix("ServiceBroker")>
	Public Class ServiceBrokerController
		Inherits ApiController

		''' <summary>
		''' Reports whether a company is online according to isCompanyOnline on the data center's
		''' SOAP client. Without a Username the check is company-wide. With a Username the check may
		''' be aimed at that user's dedicated server.
		''' </summary>
		<Route("WakeOnDemand")>
		Public Function GetWakeOnDemand(<FromUri()> CompanyCode As String, <FromUri()> Optional Username As String = "") As Boolean
			' A missing header is rejected with 401 before any other validation, so a request that
			' lacks both the key and the CompanyCode gets 401, not 400.
			If Not Request.Headers.Contains("AuthorizationKey") Then
				Throw New HttpResponseException(Request.CreateErrorResponse(Net.HttpStatusCode.Unauthorized, "AuthorizationKey header not provided."))
			Else
				' Single throws if the header carries more than one value, and that exception is
				' not turned into a 401.
				Dim AuthorizationKey As String = Request.Headers.GetValues("AuthorizationKey").Single

				' This action compares the key with a fixed literal instead of querying
				' ServiceBrokerAuthorizationKeys, so rows added to that table do not grant access
				' here.
				If AuthorizationKey <> "YOUR_SERVICE_BROKER_AUTHORIZATION_KEY" Then
					Throw New HttpResponseException(Request.CreateErrorResponse(Net.HttpStatusCode.Unauthorized, "AuthorizationKey header not valid."))
				ElseIf String.IsNullOrWhiteSpace(CompanyCode) Then
					Throw New HttpResponseException(Request.CreateErrorResponse(Net.HttpStatusCode.BadRequest, "CompanyCode is required."))
				Else
					Using db As New RalmeVanDbContext()
						' Soft-deleted clients (Deleted <> 0) are ignored. The result is
						' materialised with ToList so that it can be counted and then read with
						' Single.
						Dim ClientID = (From t In db.dradario_ResellerClients.AsNoTracking
										Where t.ClientCode.Equals(CompanyCode, StringComparison.InvariantCultureIgnoreCase) And t.Deleted = 0
										Select t).ToList

						If ClientID.Count = 0 Then
							Throw New HttpResponseException(Request.CreateErrorResponse(Net.HttpStatusCode.NotFound, "CompanyCode does not exist."))
						Else
							' Single throws if more than one non-deleted client shares the code.
							' That becomes an unhandled server error rather than the 404 above.
							Dim ResellerClientID As Integer = ClientID.Single.ID
							' The SOAP client and its token both target the data center recorded
							' on the client row, so a company is always queried on its own data
							' center.
							Dim CWML As QuadaRix.QuadaRixSoapClient = QuadaRixWS.CWManager2(ClientID.Single.DataCenter)
							Dim authToken As String = QuadaRixWS.GetAuthToken2(ClientID.Single.DataCenter)

							If String.IsNullOrWhiteSpace(Username) Then
								Dim DomainName = CompanyCode & "." & (From tDataCenter In db.dradario_DataCenters.AsNoTracking
																	  Join tclient In db.dradario_ResellerClients.AsNoTracking On tDataCenter.DataCenterCode.ToLower Equals tclient.DataCenter.ToLower
																	  Where tclient.ClientCode.Equals(CompanyCode, StringComparison.InvariantCultureIgnoreCase)
																	  Select tDataCenter.ServerConnectionDomain).Single

								' The company-wide check passes False and an empty server name,
								' meaning no particular dedicated server.
								Dim isOnline As Boolean = CWML.isCompanyOnline(authToken, CompanyCode, False, "")
								CWML.Close()

								Return isOnline
							Else
								' The user is looked up only inside the resolved client's ID, so
								' the same username under another company does not match. If
								' duplicates exist, FirstOrDefault takes the first row.
								Dim clientUser = (From t In db.dradario_ClientUsers
												  Where t.UserName.Equals(Username, StringComparison.InvariantCultureIgnoreCase) And t.ClientID = ResellerClientID And t.Deleted = 0
												  Select t.CWPowerUser, t.DedicatedServerName, t.ID).FirstOrDefault()

								If clientUser Is Nothing Then
									Throw New HttpResponseException(Request.CreateErrorResponse(Net.HttpStatusCode.NotFound, "User does not exist."))
								End If

								Dim ClientUserID As Integer = clientUser.ID
								Dim useDedicatedServer As Boolean = False
								Dim isOnline As Boolean

								' The dedicated server is chosen only when all of these hold:
								' CWPowerUser is 1, the user has no desktop app that is still
								' installed and not hosted on the dedicated user server, and
								' DedicatedServerName is not blank. For example, a power user with
								' one such shared-server desktop app still gets the company-wide
								' check.
								If clientUser.CWPowerUser = 1 Then
									Dim desktopApps = (From t In db.dradario_ClientUserApplications.AsNoTracking
													   Join tClientApps In db.dradario_ClientApplicationVersions.AsNoTracking On t.ClientApplicationID Equals tClientApps.id
													   Where t.UserID = ClientUserID And tClientApps.ApplicationUnInstalled = 0 And t.IsOnDesktop = 1 And t.InstalledOnDedicatedUserServer = 0).ToList

									If desktopApps.Count = 0 Then
										If Not String.IsNullOrWhiteSpace(clientUser.DedicatedServerName) Then useDedicatedServer = True
									End If
								End If

								' For users who do not qualify, useDedicatedServer stays False,
								' but DedicatedServerName is still passed through unchanged,
								' possibly empty.
								isOnline = CWML.isCompanyOnline(authToken, CompanyCode, useDedicatedServer, clientUser.DedicatedServerName)
								CWML.Close()

								Return isOnline
							End If
						End If
					End Using
				End If
			End If
		End Function

		''' <summary>
		''' Returns the domain and gateway addresses of a data center. The key is valid if it
		''' matches any row in ServiceBrokerAuthorizationKeys. Unlike the password and
		''' authentication actions, PartnerId is not checked here.
		''' </summary>
		<Cors.EnableCors("*", "*", "*")>
		<Route("DataCenter/{DataCenter}")>
		Public Function GetDataCenterConnectionInfo(<FromUri()> DataCenter As String) As ServiceBroker.DataCenterConnectionInfo
			If Not Request.Headers.Contains("AuthorizationKey") Then
				Throw New HttpResponseException(Request.CreateErrorResponse(Net.HttpStatusCode.Unauthorized, "AuthorizationKey header not provided."))
			Else
				Using db As New RalmeVanDbContext()
					Dim AuthorizationKey As String = Request.Headers.GetValues("AuthorizationKey").Single
					' The Equals inside this LINQ-to-Entities query is translated to SQL, so
					' whether the match is case-sensitive depends on the database collation.
					Dim AuthorizationKeyQuery = (From t In db.ServiceBrokerAuthorizationKeys.AsNoTracking
												 Where t.AuthorizationKey.Equals(AuthorizationKey)).ToList

					If AuthorizationKeyQuery.Count = 0 Then
						Throw New HttpResponseException(Request.CreateErrorResponse(Net.HttpStatusCode.Unauthorized, "AuthorizationKey header not valid."))
					Else
						Dim response As New ServiceBroker.DataCenterConnectionInfo
						Dim dc = (From t In db.dradario_DataCenters.AsNoTracking
								  Where t.DataCenterCode.Equals(DataCenter, StringComparison.InvariantCultureIgnoreCase)).ToList

						' An unknown data center is not an HTTP error. The caller gets a 200
						' response whose DataCenterNotFound flag is True and whose address fields
						' are unset.
						If dc.Count = 0 Then
							response.DataCenterNotFound = True
							Return response
						Else
							response.DataCenterNotFound = False
							' Single throws if two data center rows share the same code.
							response.Domain = dc.Single.Domain
							response.h5Gateway = dc.Single.h5PortalGatewayAddress
							response.SecureGatewayAddress = dc.Single.SecureGatewayAddress
							Return response
						End If
					End If
				End Using
			End If
		End Function

		''' <summary>
		''' Creates a six-digit reset code, sends it by email or SMS, replaces any earlier codes for
		''' the user, and stores the new code encrypted. Only keys whose PartnerId is 0 may call it.
		''' On completion it answers 200 with an empty body.
		''' </summary>
		<Route("SendForgottenPasswordCode/{Username}")>
		Public Function POSTSendForgottenPasswordCode(<FromUri()> Username As String, <FromUri()> SendAsEmail As Boolean, <FromUri()> SendAsSMS As Boolean)
			If Not Request.Headers.Contains("AuthorizationKey") Then
				Throw New HttpResponseException(Request.CreateErrorResponse(Net.HttpStatusCode.Unauthorized, "AuthorizationKey header not provided."))
			Else
				If String.IsNullOrWhiteSpace(Username) Then
					Throw New HttpResponseException(Request.CreateErrorResponse(Net.HttpStatusCode.BadRequest, "Username is required."))
				Else
					Using db As New RalmeVanDbContext()
						Dim AuthorizationKey As String = Request.Headers.GetValues("AuthorizationKey").Single
						Dim AuthorizationKeyQuery = (From t In db.ServiceBrokerAuthorizationKeys.AsNoTracking
													 Where t.AuthorizationKey.Equals(AuthorizationKey)).FirstOrDefault()

						If AuthorizationKeyQuery Is Nothing Then
							Throw New HttpResponseException(Request.CreateErrorResponse(Net.HttpStatusCode.Unauthorized, "AuthorizationKey header not valid."))
						ElseIf AuthorizationKeyQuery.PartnerId <> 0 Then
							Throw New HttpResponseException(Request.CreateErrorResponse(Net.HttpStatusCode.Unauthorized, "Authorization denied for this method."))
						Else
							' The Identity context and user manager are not in a Using block.
							' RegisterForDispose ties their disposal to the end of the request
							' instead.
							Dim appDb As New IdentityDbContext()
							Dim userManager = New UserManager(Of IdentityUser)(New UserStore(Of IdentityUser)(appDb))
							Request.RegisterForDispose(appDb)
							Request.RegisterForDispose(userManager)

							Dim appUser = userManager.FindByName(Username)
							Dim UserId As String = ""
							Dim PhoneNumber As String = ""
							Dim Email As String = ""

							' Identity accounts are tried first. dradario_ClientUsers is searched only
							' when no Identity user has this name.
							If Not appUser Is Nothing Then
								'--- app user...
								UserId = appUser.Id
								' For Identity accounts the username itself serves as the email
								' address that the code is sent to.
								Email = Username
								PhoneNumber = appUser.PhoneNumber
							Else
								'--- non-app user (unable to link to companycode unless it's an email address)...
								Dim legacyUser = (From tUser In db.dradario_ClientUsers.AsNoTracking
												  Where tUser.UserName.Equals(Username, StringComparison.InvariantCultureIgnoreCase) And tUser.Deleted = 0).ToList

								If legacyUser.Count > 0 Then
									' The integer ID of the legacy user becomes a string UserId.
									' Single throws when several non-deleted legacy users share
									' the name, because this lookup is not limited to one company.
									UserId = legacyUser.Single.ID
									Email = legacyUser.Single.Email
									PhoneNumber = legacyUser.Single.Phone
								End If
							End If

							' An empty UserId means neither store had the name, and the request
							' ends with 404.
							If String.IsNullOrWhiteSpace(UserId) Then
								Throw New HttpResponseException(Request.CreateErrorResponse(Net.HttpStatusCode.NotFound, "Username not found."))
							Else
								' VB arrays are declared by upper bound, so (3) gives four bytes,
								' exactly what ToUInt32 reads.
								Dim randomBytes(3) As Byte
								Using randomCodeGenerator As New Security.Cryptography.RNGCryptoServiceProvider()
									randomCodeGenerator.GetBytes(randomBytes)
								End Using
								' ToUInt32 yields 0 to 4294967295. Taking Mod 899999 gives 0 to
								' 899998, and adding 100000 gives 100000 to 999998, so the code is
								' always six digits. Example: 1000000 Mod 899999 = 100001, so the
								' code is 200001.
								Dim ForgottenPasswordCode = (100000 + CInt(BitConverter.ToUInt32(randomBytes, 0) Mod 899999UI)).ToString

								' Email wins when both flags are True. When both are False,
								' nothing is sent, yet the older codes are still removed and a new
								' code is still stored.
								If SendAsEmail Then
									'--- making sure there's an email address in the account...
									If String.IsNullOrWhiteSpace(Email) Then
										Throw New HttpResponseException(Request.CreateErrorResponse(Net.HttpStatusCode.BadRequest, "There is no email address configured for this user account."))
									Else
										'--- sending forgotten password code...
										Try
											' The sender address comes from
											' Utilities.Email.GetEmailFromAddress for this UserId.
											' The SmtpClient has no explicit host, so it takes its
											' settings from the application's mail configuration.
											Using mail As MailMessage = New MailMessage(New MailAddress(Utilities.Email.GetEmailFromAddress(UserId)), New MailAddress(Email))
											mail.Subject = "VDS Reset Password Code"
											mail.Body = ForgottenPasswordCode & " is your VDS password reset code."
											mail.IsBodyHtml = True

											Using smtp As New SmtpClient
											smtp.Send(mail)
											End Using
											End Using
										Catch ex As Exception
											' Any failure while building the addresses or sending
											' the message ends the request with 400. This happens
											' before the stored codes are touched, so earlier
											' codes remain in place.
											Throw New HttpResponseException(Request.CreateErrorResponse(Net.HttpStatusCode.BadRequest, "There was an error sending the password reset code."))
										End Try
									End If
								Else
									If SendAsSMS Then
										'--- making sure there's a phone number in the account profile...
										If String.IsNullOrWhiteSpace(PhoneNumber) Then
											Throw New HttpResponseException(Request.CreateErrorResponse(Net.HttpStatusCode.BadRequest, "There is no phone number configured for this user account."))
										Else
											Try
												' The Twilio credentials are read from the
												' TwilioAccountSID and TwilioAuthKey app settings,
												' and the client is initialised on every SMS
												' request.
												Twilio.TwilioClient.Init(System.Configuration.ConfigurationManager.AppSettings.Item("TwilioAccountSID"), System.Configuration.ConfigurationManager.AppSettings.Item("TwilioAuthKey"))

												' The returned message resource is not examined, so
												' only an exception from Create counts as a failed
												' send.
												Dim U As Twilio.Rest.Api.V2010.Account.MessageResource = Twilio.Rest.Api.V2010.Account.MessageResource.Create(New Twilio.Types.PhoneNumber(PhoneNumber), Nothing, New Twilio.Types.PhoneNumber("+15555550100"), Nothing, ForgottenPasswordCode & " is your VDS password reset code.", Nothing, Nothing, Nothing, Nothing, Nothing, Nothing, Nothing, Nothing, Nothing, Nothing, Nothing, Nothing, Nothing)
											Catch ex As Exception
												Throw New HttpResponseException(Request.CreateErrorResponse(Net.HttpStatusCode.BadRequest, "There was an error sending the password reset code."))
											End Try
										End If
									End If
								End If

								'--- the code has been sent, removing any older codes...
								Dim previousCodes = (From t In db.SelfPasswordResetCodes
													 Where t.UserId = UserId).ToList

								' Deleting every earlier code for this UserId leaves at most one
								' code per user once the new one is saved. The delete and the
								' insert are saved separately, so a failure in the second
								' SaveChanges leaves the user with no stored code.
								If previousCodes.Count > 0 Then
									db.SelfPasswordResetCodes.RemoveRange(previousCodes)
									db.SaveChanges()
								End If

								'--- storing the code in the database...
								Dim encryptionHelper As New Helpers.encryptionHelper()
								Dim NewPasswordResetCode As New SelfPasswordResetCode
								' Only the encrypted form reaches the database, and CodeIssued is
								' stamped in UTC.
								NewPasswordResetCode.Code = encryptionHelper.EncryptData(ForgottenPasswordCode)
								NewPasswordResetCode.CodeIssued = Date.UtcNow
								NewPasswordResetCode.UserId = UserId
								db.SelfPasswordResetCodes.Add(NewPasswordResetCode)
								db.SaveChanges()
							End If
						End If
					End Using
				End If
			End If

			' Every error path throws before this point, so reaching it means the lookup, the send
			' (if requested) and the storing of the code all succeeded.
			Return Request.CreateResponse(Net.HttpStatusCode.OK, "")
		End Function

		''' <summary>
		''' Checks a username and password and reports the account's flags. The user's data center
		''' and client code are resolved from the database. The password is then verified with the
		''' SOAP AuthenticateUser call, and GetUser supplies the lock and expiry state.
		''' </summary>
		<Route("User/Authenticate")>
		Public Function PUTAuthenticateUser(<FromBody()> AuthenticateUser As ServiceBroker.AuthenticateUser) As ServiceBroker.AuthenticateUserResponse
			If Not Request.Headers.Contains("AuthorizationKey") Then
				Throw New HttpResponseException(Request.CreateErrorResponse(Net.HttpStatusCode.Unauthorized, "AuthorizationKey header not provided."))
			Else
				Try
					Dim DataCenter As String
					Dim ClientCode As String

					Dim response As New ServiceBroker.AuthenticateUserResponse
					Using db As New RalmeVanDbContext
						Dim AuthorizationKey As String = Request.Headers.GetValues("AuthorizationKey").Single
						Dim AuthorizationKeyQuery = (From t In db.ServiceBrokerAuthorizationKeys.AsNoTracking
													 Where t.AuthorizationKey.Equals(AuthorizationKey)).FirstOrDefault()

						If AuthorizationKeyQuery Is Nothing Then
							Throw New HttpResponseException(Request.CreateErrorResponse(Net.HttpStatusCode.Unauthorized, "AuthorizationKey header not valid."))
						ElseIf AuthorizationKeyQuery.PartnerId <> 0 Then
							Throw New HttpResponseException(Request.CreateErrorResponse(Net.HttpStatusCode.Unauthorized, "Authorization denied for this method."))
						Else
							' Only non-deleted users of non-deleted clients match. If the username
							' exists under several clients, the first row decides which data
							' center and client code are used.
							Dim user = (From t In db.dradario_ClientUsers.AsNoTracking
										Join t2 In db.dradario_ResellerClients.AsNoTracking On t.ClientID Equals t2.ID
										Where t.Deleted = 0 And t2.Deleted = 0 And
												t.UserName.Equals(AuthenticateUser.Username, StringComparison.InvariantCultureIgnoreCase)
										Select UserDataCenter = t2.DataCenter, t.UserName, t.Email, t.Phone, UserClientCode = t2.ClientCode).FirstOrDefault()

							' An unknown username returns immediately with InvalidUsername set and
							' every other flag left as constructed. No SOAP call is made.
							If user Is Nothing Then
								response.InvalidUsername = True
								Return response
							Else
								DataCenter = user.UserDataCenter
								ClientCode = user.UserClientCode
								response.UserEmail = user.Email
								response.UserPhone = user.Phone
							End If
						End If
					End Using

					' DataCenter and ClientCode are always assigned here, because every other path
					' above either returns or throws.
					Dim CWML As QuadaRix.QuadaRixSoapClient = QuadaRixWS.CWManager2(DataCenter)

					Dim authtoken = ""
					Try
						authtoken = QuadaRixWS.GetAuthToken2(DataCenter)
					Catch ex As Exception
						Throw New HttpResponseException(Request.CreateErrorResponse(Net.HttpStatusCode.BadRequest, "There was an error obtaining the user account status."))
					End Try
					' A wrong password is recorded but does not stop the method. The lock and
					' expiry state are still fetched, so the caller sees all three flags together.
					If CWML.AuthenticateUser(authtoken, AuthenticateUser.Username, AuthenticateUser.Password) Then
						response.InvalidPassword = False
					Else
						response.InvalidPassword = True
					End If

					Dim userFields As New QuadaRix.ArrayOfString
					' GetUser receives an empty field list and is keyed by ClientCode and
					' username. The client is closed right after this last SOAP call.
					Dim loadedClientUser = CWML.GetUser(authtoken, ClientCode, AuthenticateUser.Username, userFields)
					CWML.Close()

					If loadedClientUser.CommandSuccessful = True Then
						response.UserAccountLocked = loadedClientUser.User.isUserAccountLocked

						' Only the exact string "Expired" sets UserPasswordExpired. Any other
						' value leaves the flag as constructed.
						If loadedClientUser.User.PasswordExpires = "Expired" Then
							'--- password expired...
							response.UserPasswordExpired = True
						End If
					Else
						Throw New HttpResponseException(Request.CreateErrorResponse(Net.HttpStatusCode.BadRequest, "There was an error obtaining the user account status."))
					End If

					Return response
				Catch ex As Exception
					' Every exception raised inside the Try ends up as this same 400 response.
					' That includes the 401 responses from the key checks and the 400 thrown while
					' getting the token.
					Throw New HttpResponseException(Request.CreateErrorResponse(Net.HttpStatusCode.BadRequest, "There was an error obtaining the user account status."))
				End Try
			End If
		End Function

#Region "WVDv2 Wake on Demand"
		''' <summary>
		''' Lists the WVDv2 host pools the user can reach, each with an isOnline flag. Access counts
		''' through direct membership of an application group or through membership of a group
		''' attached to one.
		''' </summary>
		<Route("WakeOnDemand/WVDv2")>
		Public Async Function GetWakeOnDemandWVDv2(<FromUri()> companyCode As String, <FromUri()> username As String) As Task(Of List(Of ServiceBroker.WVDv2WODInfo))
			If Not Request.Headers.Contains("AuthorizationKey") Then
				Throw New HttpResponseException(Request.CreateErrorResponse(Net.HttpStatusCode.Unauthorized, "AuthorizationKey header not provided."))
			Else
				Dim AuthorizationKey As String = Request.Headers.GetValues("AuthorizationKey").Single

				If AuthorizationKey <> "YOUR_SERVICE_BROKER_AUTHORIZATION_KEY" Then
					Throw New HttpResponseException(Request.CreateErrorResponse(Net.HttpStatusCode.Unauthorized, "AuthorizationKey header not valid."))
				ElseIf String.IsNullOrWhiteSpace(companyCode) Then
					Throw New HttpResponseException(Request.CreateErrorResponse(Net.HttpStatusCode.BadRequest, "CompanyCode is required."))
				Else
					' The company's data center is resolved through
					' Utilities.GetCompanyDataCenter. Single then throws if that code has no data
					' center row, or more than one.
					Dim dataCenter As String = Utilities.GetCompanyDataCenter(companyCode)
					Dim wvdEanbled As Boolean?

					'-- check if WVDv2 has been initialized for the company...
					Using db As New RalmeVanDbContext
						wvdEanbled = (From t In db.dradario_DataCenters.AsNoTracking
									  Where t.DataCenterCode.Equals(dataCenter, StringComparison.InvariantCultureIgnoreCase)
									  Select t.WVDEnabled).Single
						' WVDEnabled is nullable. For Nothing, Not yields Nothing, and If treats
						' that as False, so only an explicit False stops the request here.
						If Not wvdEanbled Then
							Throw New HttpResponseException(Request.CreateErrorResponse(Net.HttpStatusCode.BadRequest, "WVDv2 has not been initialized."))
						End If
					End Using

					Dim wvdh As New Helpers.WVDv2
					Dim azureHelper As New Helpers.AzureAuthenticate
					' Two tokens are needed: the management token for host pool and session host
					' queries, and the graph token, which getApplicationGroups also receives.
					Dim managementToken = azureHelper.getAccessToken(Helpers.AzureAuthenticate.AzureScope.Management, dataCenter)
					Dim graphToken = azureHelper.getAccessToken(Helpers.AzureAuthenticate.AzureScope.GraphWindows, dataCenter)

					'-- for each host pool, I need to check if the user has access to the application group...
					Dim allowedHostpools As New List(Of Models.WVDv2.hostpool)
					' Called with only the company code, getHostPools returns all of that
					' company's pools across sites. Each pool carries the site that later calls
					' need.
					Dim hostpools As List(Of Models.WVDv2.hostpool) = Await wvdh.getHostPools(managementToken, companyCode)

					For Each hostpool As Models.WVDv2.hostpool In hostpools
						'-- now need to get the applications attached to the host pool...
						Dim applicationGroups As List(Of Models.WVDv2.applicationGroup) = Await wvdh.getApplicationGroups(managementToken, graphToken, companyCode, hostpool.site, hostpool.name)

						For Each appGroup As Models.WVDv2.applicationGroup In applicationGroups
							'-- checking if the user has been added to the application group (directly)...
							If Not appGroup.members.Users.Find(Function(f) f.Equals(username, StringComparison.InvariantCultureIgnoreCase)) Is Nothing Then
								allowedHostpools.Add(hostpool)
								'--- if we found the user, no need to go any further...
								Exit For
							Else
								'--- checking now if the user has been added to any group attached to the application group...
								For Each Group In appGroup.members.Groups
									' Each attached group is expanded through
									' Utilities.GetGroupMembers for the company, and the username
									' is searched for among its members.
									Dim grpMembers As List(Of String) = Utilities.GetGroupMembers(companyCode, Group)

									If Not (grpMembers.Find(Function(f) f.Equals(username, StringComparison.InvariantCultureIgnoreCase))) Is Nothing Then
										allowedHostpools.Add(hostpool)
										' This Exit For leaves only the group loop. The
										' application-group loop keeps running, so a later
										' application group can add the same pool again.
										Exit For
									End If
								Next
							End If
						Next
					Next

					Dim response As New List(Of ServiceBroker.WVDv2WODInfo)
					For Each hp In allowedHostpools
						Dim hpWOD As New ServiceBroker.WVDv2WODInfo

						hpWOD.hostPool = hp
						' Session hosts are fetched separately for each allowed pool, using that
						' pool's own site and name.
						Dim rmSessionHosts As List(Of Models.WVDv2.rmSessionHost) = Await wvdh.getRMSessionHosts(managementToken, hp.site, hp.name)

						' A "Pooled" pool counts as online if any session host is Available. Any
						' other type is treated as personal, which favours the host assigned to
						' the user.
						If hp.properties.hostPoolType = "Pooled" Then
							'--- pooled...
							'-- checking if there's any computer that's on...
							If Not rmSessionHosts.Find(Function(f) f.properties.status.Equals("Available")) Is Nothing Then
								hpWOD.isOnline = True
							Else
								hpWOD.isOnline = False
							End If
						Else
							'--- personal...
							Dim rmSessionHost As Models.WVDv2.rmSessionHost = rmSessionHosts.Find(Function(f) f.properties.assignedUser.Equals(username, StringComparison.InvariantCultureIgnoreCase))
							If Not rmSessionHost Is Nothing Then
								If rmSessionHost.properties.status = "Available" Then
									hpWOD.isOnline = True
								Else
									hpWOD.isOnline = False
								End If
							Else
								' In VB, comparing with "" using = also matches Nothing. FindAll
								' returns an empty list rather than Nothing, so without unassigned
								' hosts the loop below does not run.
								Dim rmSessionHostsNu As List(Of Models.WVDv2.rmSessionHost) = rmSessionHosts.FindAll(Function(f) f.properties.assignedUser = "")

								If Not rmSessionHostsNu Is Nothing Then
									' The first Available host wins. For unassigned hosts
									' [Stopped, Available], the flag is set False and then True
									' before the loop exits. For [Available, Stopped], it is True
									' at once.
									For Each sessionHost In rmSessionHostsNu
										If sessionHost.properties.status = "Available" Then
											hpWOD.isOnline = True
											'--- if I find just one available, I can just exit...
											Exit For
										Else
											hpWOD.isOnline = False
										End If
									Next
								Else
									'--- there's no computer attached to the host pool...
									hpWOD.isOnline = False
								End If
							End If
						End If

						' Each entry in allowedHostpools is added once to the response, in the
						' same order and with any repeats.
						response.Add(hpWOD)
					Next

					Return response
				End If
			End If
		End Function

		''' <summary>
		''' Reports the online state of one WVDv2 host pool, named by site and host pool. It answers
		''' 404 if the site, the pool or the user's access is missing.
		''' </summary>
		<Route("WakeOnDemand/WVDv2/{HostPoolName}")>
		Public Async Function GetWakeOnDemandWVDv2(<FromUri()> companyCode As String, <FromUri()> username As String, <FromUri()> siteName As String, <FromUri()> hostPoolName As String) As Task(Of ServiceBroker.WVDv2WODInfo)
			If Not Request.Headers.Contains("AuthorizationKey") Then
				Throw New HttpResponseException(Request.CreateErrorResponse(Net.HttpStatusCode.Unauthorized, "AuthorizationKey header not provided."))
			Else
				Dim AuthorizationKey As String = Request.Headers.GetValues("AuthorizationKey").Single

				If AuthorizationKey <> "YOUR_SERVICE_BROKER_AUTHORIZATION_KEY" Then
					Throw New HttpResponseException(Request.CreateErrorResponse(Net.HttpStatusCode.Unauthorized, "AuthorizationKey header not valid."))
				ElseIf String.IsNullOrWhiteSpace(companyCode) Then
					Throw New HttpResponseException(Request.CreateErrorResponse(Net.HttpStatusCode.BadRequest, "CompanyCode is required."))
				Else
					Dim dataCenter As String = Utilities.GetCompanyDataCenter(companyCode)
					Dim wvdEanbled As Boolean?

					'-- check if WVDv2 has been initialized for the company...
					Using db As New RalmeVanDbContext
						wvdEanbled = (From t In db.dradario_DataCenters.AsNoTracking
									  Where t.DataCenterCode.Equals(dataCenter, StringComparison.InvariantCultureIgnoreCase)
									  Select t.WVDEnabled).Single
						If Not wvdEanbled Then
							Throw New HttpResponseException(Request.CreateErrorResponse(Net.HttpStatusCode.BadRequest, "WVDv2 has not been initialized."))
						End If
					End Using

					Dim wvdh As New Helpers.WVDv2
					' The site must be one of getWVDSupportedSites for the company, matched by
					' name ignoring case. This check runs before any Azure token is requested.
					Dim site As Models.WVDv2.site = wvdh.getWVDSupportedSites(companyCode).Find(Function(f) f.name.Equals(siteName, StringComparison.InvariantCultureIgnoreCase))

					If site Is Nothing Then
						'--- There's no site with that name attached to the specified company...
						Throw New HttpResponseException(Request.CreateErrorResponse(Net.HttpStatusCode.NotFound, "The requested site is not found."))
					End If

					Dim azureHelper As New Helpers.AzureAuthenticate
					Dim managementToken = azureHelper.getAccessToken(Helpers.AzureAuthenticate.AzureScope.Management, dataCenter)
					Dim graphToken = azureHelper.getAccessToken(Helpers.AzureAuthenticate.AzureScope.GraphWindows, dataCenter)

					'-- getting the requested host pool...
					Dim hostpools As List(Of Models.WVDv2.hostpool) = Await wvdh.getHostPools(managementToken, companyCode, site, hostPoolName)

					If hostpools Is Nothing Then
						'--- hostpool not found...
						Throw New HttpResponseException(Request.CreateErrorResponse(Net.HttpStatusCode.NotFound, "The requested host pool is not found."))
					End If

					'--- now need to create a list of users that have access to the host pool via AppGroup...
					Dim usrHostPool As Boolean = False
					' Membership is resolved the same way as in the list action: direct users
					' first, then members of attached groups.
					Dim applicationGroups As List(Of Models.WVDv2.applicationGroup) = Await wvdh.getApplicationGroups(managementToken, graphToken, companyCode, hostpools.First.site, hostpools.First.name)

					For Each appGroup In applicationGroups
						'-- checking if the user has been added to the application group (directly)...
						If Not appGroup.members.Users.Find(Function(f) f.Equals(username, StringComparison.InvariantCultureIgnoreCase)) Is Nothing Then
							usrHostPool = True
							' Exiting the application-group loop as soon as a direct match is
							' found skips the remaining application groups. It is enough to know
							' the user has access.
							Exit For
						Else
							'--- checking now if the user has been added to any group attached to the application group...
							For Each Group In appGroup.members.Groups
								Dim grpMembers As List(Of String) = Utilities.GetGroupMembers(companyCode, Group)

								If Not (grpMembers.Find(Function(f) f.Equals(username, StringComparison.InvariantCultureIgnoreCase))) Is Nothing Then
									usrHostPool = True
									' This leaves only the group loop, but usrHostPool stays True,
									' and access is all that is needed.
									Exit For
								End If
							Next
						End If
					Next

					If Not usrHostPool Then
						'--- user doesn't have access to hostpool...
						Throw New HttpResponseException(Request.CreateErrorResponse(Net.HttpStatusCode.NotFound, "The user " & username & " does Not have access to host pool " & hostPoolName))
					End If

					Dim hpWOD As New ServiceBroker.WVDv2WODInfo
					hpWOD.hostPool = hostpools.First
					' The online rules below match the list action: Pooled means any Available
					' host, and personal means the assigned host, or else any unassigned Available
					' host.
					Dim rmSessionHosts As List(Of Models.WVDv2.rmSessionHost) = Await wvdh.getRMSessionHosts(managementToken, hostpools.First.site, hostpools.First.name)

					If hostpools.First.properties.hostPoolType = "Pooled" Then
						'--- pooled...
						'-- checking if there's any computer that's on...
						If Not rmSessionHosts.Find(Function(f) f.properties.status.Equals("Available")) Is Nothing Then
							hpWOD.isOnline = True
						Else
							hpWOD.isOnline = False
						End If
					Else
						'--- personal...
						Dim rmSessionHost As Models.WVDv2.rmSessionHost = rmSessionHosts.Find(Function(f) f.properties.assignedUser.Equals(username, StringComparison.InvariantCultureIgnoreCase))
						If Not rmSessionHost Is Nothing Then
							If rmSessionHost.properties.status = "Available" Then
								hpWOD.isOnline = True
							Else
								hpWOD.isOnline = False
							End If
						Else
							Dim rmSessionHostsNu As List(Of Models.WVDv2.rmSessionHost) = rmSessionHosts.FindAll(Function(f) f.properties.assignedUser = "")

							If Not rmSessionHostsNu Is Nothing Then
								For Each sessionHost In rmSessionHostsNu
									If sessionHost.properties.status = "Available" Then
										hpWOD.isOnline = True
										'--- if I find just one available, I can just exit...
										Exit For
									Else
										hpWOD.isOnline = False
									End If
								Next
							Else
								'--- there's no computer attached to the host pool...
								hpWOD.isOnline = False
							End If
						End If
					End If

					Return hpWOD
				End If
			End If
		End Function

		''' <summary>
		''' Asks the SOAP service to wake a WVDv2 session host for the user. When waitForStart is
		''' True it polls for up to 180 seconds and reports whether a host became usable. Otherwise
		''' it answers False straight away.
		''' </summary>
		<Route("WakeOnDemand/WVDv2")>
		Public Async Function PUTWakeOnDemandWVDv2(<FromUri()> companyCode As String, <FromUri()> username As String, <FromUri()> waitForStart As Boolean, <FromUri()> siteName As String, <FromUri()> hostPoolName As String) As Task(Of Net.Http.HttpResponseMessage)
			If Not Request.Headers.Contains("AuthorizationKey") Then
				Throw New HttpResponseException(Request.CreateErrorResponse(Net.HttpStatusCode.Unauthorized, "AuthorizationKey header not provided."))
			Else
				Dim AuthorizationKey As String = Request.Headers.GetValues("AuthorizationKey").Single

				If AuthorizationKey <> "YOUR_SERVICE_BROKER_AUTHORIZATION_KEY" Then
					Throw New HttpResponseException(Request.CreateErrorResponse(Net.HttpStatusCode.Unauthorized, "AuthorizationKey header not valid."))
				ElseIf String.IsNullOrWhiteSpace(companyCode) Then
					Throw New HttpResponseException(Request.CreateErrorResponse(Net.HttpStatusCode.BadRequest, "CompanyCode is required."))
				Else
					Dim dataCenter As String = Utilities.GetCompanyDataCenter(companyCode)
					Dim wvdEanbled As Boolean?

					'-- check if WVDv2 has been initialized for the company...
					Using db As New RalmeVanDbContext
						wvdEanbled = (From t In db.dradario_DataCenters.AsNoTracking
									  Where t.DataCenterCode.Equals(dataCenter, StringComparison.InvariantCultureIgnoreCase)
									  Select t.WVDEnabled).Single
						If Not wvdEanbled Then
							Throw New HttpResponseException(Request.CreateErrorResponse(Net.HttpStatusCode.BadRequest, "WVDv2 has not been initialized."))
						End If
					End Using

					Dim wvdh As New Helpers.WVDv2
					Dim site As Models.WVDv2.site = wvdh.getWVDSupportedSites(companyCode).Find(Function(f) f.name.Equals(siteName, StringComparison.InvariantCultureIgnoreCase))

					If site Is Nothing Then
						Throw New HttpResponseException(Request.CreateErrorResponse(Net.HttpStatusCode.NotFound, "The requested site is not found."))
					End If

					Dim azureHelper As New Helpers.AzureAuthenticate
					Dim managementToken = azureHelper.getAccessToken(Helpers.AzureAuthenticate.AzureScope.Management, dataCenter)
					Dim graphToken = azureHelper.getAccessToken(Helpers.AzureAuthenticate.AzureScope.GraphWindows, dataCenter)

					'-- getting the requested host pool...
					Dim hostpool As List(Of Models.WVDv2.hostpool) = Await wvdh.getHostPools(managementToken, companyCode, site, hostPoolName)

					If hostpool Is Nothing Then
						'--- hostpool not found...
						Throw New HttpResponseException(Request.CreateErrorResponse(Net.HttpStatusCode.NotFound, "The requested host pool is not found ."))
					End If

					'--- beginning WOD...
					Dim CWML As QuadaRix.QuadaRixSoapClient = QuadaRixWS.CWManager2(dataCenter)

					' The SOAP token is fetched without its own Try, so a failure here is not
					' caught in this method.
					Dim authtoken = QuadaRixWS.GetAuthToken2(dataCenter)
					Dim isOnline As Boolean = False

					' The site comes from the first pool found, while the pool name is the one
					' from the request.
					Dim rmSessionHosts As List(Of Models.WVDv2.rmSessionHost) = Await wvdh.getRMSessionHosts(managementToken, hostpool.First.site, hostPoolName)

					'-- checking first if the user has a computer assigned to him/her (personal)...
					Dim rmSessionHost As Models.WVDv2.rmSessionHost = rmSessionHosts.Find(Function(f) String.Equals(f.properties.assignedUser, username, StringComparison.InvariantCultureIgnoreCase))

					If Not rmSessionHost Is Nothing Then
						'--- the user has a computer assigned to him/her...
						CWML.wakeOnDemandWVD(authtoken, companyCode, rmSessionHost.name, hostPoolName, siteName, rmSessionHost.properties.assignedUser, username, System.Environment.MachineName)
					Else
						'--- now checking if a computer is available in the hostpool for the user (pooled)...
						Dim availComputers = rmSessionHosts.FindAll(Function(f) f.properties.status = "Available" And f.properties.assignedUser = "")

						If availComputers.Count > 0 Then
							'--- there's a computer available in the host pool...
						Else
							' Without an assigned or available host, the wake call is made with
							' empty host name and assigned user.
							CWML.wakeOnDemandWVD(authtoken, companyCode, "", hostPoolName, siteName, "", username, System.Environment.MachineName)
						End If
					End If

					If waitForStart Then
						'--- waits for computer to power-on before returning...
						Const timeOutSeconds As Integer = 180
						Const checkIntervalSeconds As Integer = 20

						'--- calculating number of checks...
						Dim checks As Integer = (timeOutSeconds / checkIntervalSeconds) - 1

						For i = 0 To checks
							' Thread.Sleep holds the request thread during each interval; it does
							' not await a delay.
							Thread.Sleep(checkIntervalSeconds * 1000)
							Dim rmSessionHosts2 As List(Of Models.WVDv2.rmSessionHost) = Await wvdh.getRMSessionHosts(managementToken, hostpool.First.site, hostPoolName)

							'-- checking first if the user has a computer assigned to him/her (personal)...
							Dim rmSessionHost2 As Models.WVDv2.rmSessionHost = rmSessionHosts2.Find(Function(f) String.Equals(f.properties.assignedUser, username, StringComparison.InvariantCultureIgnoreCase))

							' Each poll applies the same choice as before the wake. An assigned
							' host must itself be Available. Otherwise any unassigned Available
							' host ends the wait with True.
							If Not rmSessionHost2 Is Nothing Then
								'--- the user has a computer assigned to him/her...
								If rmSessionHost2.properties.status = "Available" Then
									isOnline = True
									Exit For
								End If
							Else
								'--- now checking if a computer is available in the hostpool for the user (pooled)...
								Dim availComputers2 = rmSessionHosts2.FindAll(Function(f) f.properties.status = "Available" And f.properties.assignedUser = "")

								If availComputers2.Count > 0 Then
									'--- there's a computer available in the host pool...
									isOnline = True
									Exit For
								End If
							End If
						Next
					End If

					CWML.Close()

					' The body is the boolean isOnline, which is True only if a poll saw a usable
					' host.
					Return Request.CreateResponse(Net.HttpStatusCode.OK, isOnline)
				End If
			End If
		End Function
#End Region

#Region "WVD Wake on Demand"
		''' <summary>
		''' Lists the WVD host pools across the company's tenants where the user appears in an
		''' application group. Each pool reports a live-online flag and a scheduled-online flag from
		''' the SOAP service.
		''' </summary>
		<Route("WakeOnDemand/WVD")>
		Public Async Function GetWakeOnDemandWVD(<FromUri()> CompanyCode As String, <FromUri()> Username As String) As Task(Of ServiceBroker.WVDWODInfo)
			If Not Request.Headers.Contains("AuthorizationKey") Then
				Throw New HttpResponseException(Request.CreateErrorResponse(Net.HttpStatusCode.Unauthorized, "AuthorizationKey header not provided."))
			Else
				Dim AuthorizationKey As String = Request.Headers.GetValues("AuthorizationKey").Single

				If AuthorizationKey <> "YOUR_SERVICE_BROKER_AUTHORIZATION_KEY" Then
					Throw New HttpResponseException(Request.CreateErrorResponse(Net.HttpStatusCode.Unauthorized, "AuthorizationKey header not valid."))
				ElseIf String.IsNullOrWhiteSpace(CompanyCode) Then
					Throw New HttpResponseException(Request.CreateErrorResponse(Net.HttpStatusCode.BadRequest, "CompanyCode is required."))
				Else
					Using db As New RalmeVanDbContext()
						Dim ClientID = (From t In db.dradario_ResellerClients.AsNoTracking
										Where t.ClientCode.Equals(CompanyCode, StringComparison.InvariantCultureIgnoreCase) And t.Deleted = 0
										Select t.ID, t.DataCenter, t.WVDInitialized).FirstOrDefault()

						' The projection is an anonymous type, so Nothing from FirstOrDefault
						' means no non-deleted client has that code.
						If ClientID Is Nothing Then
							Throw New HttpResponseException(Request.CreateErrorResponse(Net.HttpStatusCode.NotFound, "CompanyCode does not exist."))
						Else
							'--- does this company have WVD initialized?...
							If Not ClientID.WVDInitialized.GetValueOrDefault(False) Then
								Throw New HttpResponseException(Request.CreateErrorResponse(Net.HttpStatusCode.BadRequest, "The company does not have WVD initialized."))
							Else
								Dim WVDWODInfo As New ServiceBroker.WVDWODInfo

								Try
									Dim wvdHelper As New Helpers.WVD
									' The access token is obtained per company, and tenants are
									' read only from the fixed "Default Tenant Group".
									Dim accessToken As String = wvdHelper.GetAccessToken(CompanyCode)
									Dim Tenants As List(Of Models.WVD.TenantInfo) = Await wvdHelper.GetTenants(accessToken, "Default Tenant Group")

									For Each Tenant In Tenants
										If Tenant.HostPools.Count > 0 Then
											For Each HostPool In Tenant.HostPools
												Dim UserLicensed As Boolean = False

												'--- getting users for the hostpool...
												Dim appGroupHP As Models.WVD.HostPoolUsers = Await wvdHelper.GetHostPoolUsers(accessToken, HostPool.TenantName, HostPool.HostPoolName)
												Dim Usr As Models.WVD.AppGroupUser

												'--- send each user in the appgroup if it's assigned to the user...
												For Each appGroup In appGroupHP.AppGroups
													' Users are matched by UserPrincipalName, ignoring
													' case. The first application group that contains
													' the user settles it.
													Usr = appGroup.Users.Find(Function(f) f.UserPrincipalName.Equals(Username, StringComparison.InvariantCultureIgnoreCase))

													If Not Usr Is Nothing Then
														UserLicensed = True
														Exit For
													End If
												Next

												If UserLicensed Then
													'--- populating hostpool info...
													If WVDWODInfo.WVDHostPools Is Nothing Then
														WVDWODInfo.WVDHostPools = New List(Of ServiceBroker.WVDHostPool)
													End If

													Dim hpInfo As New ServiceBroker.WVDHostPool
													hpInfo.Name = HostPool.HostPoolName
													hpInfo.FriendlyName = HostPool.FriendlyName
													hpInfo.TenantName = HostPool.TenantName
													hpInfo.isOnline = False
													hpInfo.isScheduledOnline = False

													'--- getting session hosts...
													Dim SessionHosts As List(Of Models.WVD.HostPoolSessionHost) = Await wvdHelper.GetHostPoolSessionHosts(accessToken, CompanyCode, HostPool.TenantName, "Default Tenant Group", HostPool.HostPoolName)
													' A pool is online only if some session host is both
													' Available and Online. The first such host ends the
													' scan.
													For Each SH In SessionHosts
														If SH.Status = "Available" Then
															If SH.Online Then
																'--- the session host is on-line...
																hpInfo.isOnline = True
																Exit For
															End If
														End If
													Next

													'--- now wee need to check it via scheduled wake on-demand...
													Dim CWML As QuadaRix.QuadaRixSoapClient = QuadaRixWS.CWManager2(ClientID.DataCenter)
													Dim authToken As String = QuadaRixWS.GetAuthToken2(ClientID.DataCenter)
													Dim isOnline As Boolean = CWML.GetWakeOnDemandScheduleOnline(authToken, CompanyCode, HostPool.HostPoolName)
													CWML.Close()
													hpInfo.isScheduledOnline = isOnline

													WVDWODInfo.WVDHostPools.Add(hpInfo)
												End If
											Next
										End If
									Next
								Catch ex As Exception
									' Any exception in the loop is logged and swallowed, and the
									' pools collected so far are returned with a 200 response.
									GlobalExceptionLogger.LogManual(ex)
								End Try

								Return WVDWODInfo
							End If
						End If
					End Using
				End If
			End If
		End Function

		''' <summary>
		''' Reports the live and scheduled online state of one WVD host pool for a user.
		''' </summary>
		<Route("WakeOnDemand/WVD/{TenantName}/{HostPoolName}")>
		Public Async Function GetWakeOnDemandWVD(<FromUri()> CompanyCode As String, <FromUri()> Username As String, <FromUri()> TenantName As String, <FromUri()> HostPoolName As String) As Task(Of ServiceBroker.WVDHostPool)
			If Not Request.Headers.Contains("AuthorizationKey") Then
				Throw New HttpResponseException(Request.CreateErrorResponse(Net.HttpStatusCode.Unauthorized, "AuthorizationKey header not provided."))
			Else
				Dim AuthorizationKey As String = Request.Headers.GetValues("AuthorizationKey").Single

				If AuthorizationKey <> "YOUR_SERVICE_BROKER_AUTHORIZATION_KEY" Then
					Throw New HttpResponseException(Request.CreateErrorResponse(Net.HttpStatusCode.Unauthorized, "AuthorizationKey header not valid."))
				ElseIf String.IsNullOrWhiteSpace(CompanyCode) Then
					Throw New HttpResponseException(Request.CreateErrorResponse(Net.HttpStatusCode.BadRequest, "CompanyCode is required."))
				Else
					Using db As New RalmeVanDbContext()
						Dim ClientID = (From t In db.dradario_ResellerClients.AsNoTracking
										Where t.ClientCode.Equals(CompanyCode, StringComparison.InvariantCultureIgnoreCase) And t.Deleted = 0
										Select t.ID, t.DataCenter, t.WVDInitialized).FirstOrDefault()

						If ClientID Is Nothing Then
							Throw New HttpResponseException(Request.CreateErrorResponse(Net.HttpStatusCode.NotFound, "CompanyCode does not exist."))
						Else
							'--- does this company have WVD initialized?...
							If Not ClientID.WVDInitialized.GetValueOrDefault(False) Then
								Throw New HttpResponseException(Request.CreateErrorResponse(Net.HttpStatusCode.BadRequest, "The company does not have WVD initialized."))
							Else
								Dim WVDHostPool As New ServiceBroker.WVDHostPool

								Try
									Dim wvdHelper As New Helpers.WVD
									Dim accessToken As String = wvdHelper.GetAccessToken(CompanyCode)
									Dim hp As Models.WVD.HostPool = Await wvdHelper.GetHostPool(accessToken, CompanyCode, TenantName, "Default Tenant Group", HostPoolName)

									' This 404, like the one for a user without access, is thrown
									' inside the Try. The Catch below logs it, and the caller gets
									' the WVDHostPool as filled so far.
									If hp Is Nothing Then
										Throw New HttpResponseException(Request.CreateErrorResponse(Net.HttpStatusCode.NotFound, "The requested host pool does not exist."))
									Else
										Dim UserLicensed As Boolean = False

										'--- getting users for the hostpool...
										Dim appGroupHP As Models.WVD.HostPoolUsers = Await wvdHelper.GetHostPoolUsers(accessToken, TenantName, HostPoolName)
										Dim Usr As Models.WVD.AppGroupUser

										'--- send each user in the appgroup if it's assigned to the user...
										For Each appGroup In appGroupHP.AppGroups
											Usr = appGroup.Users.Find(Function(f) f.UserPrincipalName.Equals(Username, StringComparison.InvariantCultureIgnoreCase))

											' There is no Exit For, but once UserLicensed is True
											' no later application group can reset it.
											If Not Usr Is Nothing Then UserLicensed = True
										Next

										If UserLicensed Then
											WVDHostPool.Name = HostPoolName
											WVDHostPool.FriendlyName = hp.FriendlyName
											WVDHostPool.TenantName = TenantName
											WVDHostPool.isOnline = False
											WVDHostPool.isScheduledOnline = False

											'--- getting session hosts...
											Dim SessionHosts As List(Of Models.WVD.HostPoolSessionHost) = Await wvdHelper.GetHostPoolSessionHosts(accessToken, CompanyCode, hp.TenantName, "Default Tenant Group", hp.HostPoolName)
											' Same rule as the list action: the first host that is
											' both Available and Online marks the pool online.
											For Each SH In SessionHosts
												If SH.Status = "Available" Then
													If SH.Online Then
														'--- the session host is on-line...
														WVDHostPool.isOnline = True
														Exit For
													End If
												End If
											Next

											'--- now wee need to check it via scheduled wake on-demand...
											Dim CWML As QuadaRix.QuadaRixSoapClient = QuadaRixWS.CWManager2(ClientID.DataCenter)
											Dim authToken As String = QuadaRixWS.GetAuthToken2(ClientID.DataCenter)
											Dim isOnline As Boolean = CWML.GetWakeOnDemandScheduleOnline(authToken, CompanyCode, hp.HostPoolName)
											CWML.Close()
											WVDHostPool.isScheduledOnline = isOnline
										Else
											Throw New HttpResponseException(Request.CreateErrorResponse(Net.HttpStatusCode.NotFound, "The user " & Username & " does Not have access to host pool " & HostPoolName))
										End If
									End If
								Catch ex As Exception
									' Errors are logged rather than returned, so a 200 response
									' with empty fields may hide a failure.
									GlobalExceptionLogger.LogManual(ex)
								End Try

								Return WVDHostPool
							End If
						End If
					End Using
				End If
			End If
		End Function

		''' <summary>
		''' Asks Helpers.WVD to wake a host pool for RequestedBy, then returns the pool's live and
		''' scheduled online state. WaitForStart is accepted but plays no part in this action.
		''' </summary>
		<Route("WakeOnDemand/WVD")>
		Public Async Function PUTWakeOnDemandWVD(<FromUri()> CompanyCode As String, <FromUri()> RequestedBy As String, <FromUri()> WaitForStart As Boolean, <FromUri()> TenantName As String, <FromUri()> HostPoolName As String) As Task(Of Net.Http.HttpResponseMessage)
			Try
				If Not Request.Headers.Contains("AuthorizationKey") Then
					Throw New HttpResponseException(Request.CreateErrorResponse(Net.HttpStatusCode.Unauthorized, "AuthorizationKey header not provided."))
				Else
					Dim AuthorizationKey As String = Request.Headers.GetValues("AuthorizationKey").Single

					If AuthorizationKey <> "YOUR_SERVICE_BROKER_AUTHORIZATION_KEY" Then
						Throw New HttpResponseException(Request.CreateErrorResponse(Net.HttpStatusCode.Unauthorized, "AuthorizationKey header not valid."))
					ElseIf String.IsNullOrWhiteSpace(CompanyCode) Then
						Throw New HttpResponseException(Request.CreateErrorResponse(Net.HttpStatusCode.BadRequest, "CompanyCode is required."))
					Else
						Dim ClientID As Integer
						Dim ClientCode As String
						Using db As New RalmeVanDbContext()
							' ClientCode is trimmed before the case-insensitive match.
							' SingleOrDefault throws if more than one non-deleted client matches.
							Dim resellerClient As dradario_ResellerClients = (From t In db.dradario_ResellerClients.AsNoTracking
								   Where Trim(t.ClientCode).Equals(CompanyCode, StringComparison.InvariantCultureIgnoreCase) And t.Deleted = 0).SingleOrDefault
							If resellerClient Is Nothing Then
								Throw New HttpResponseException(Request.CreateErrorResponse(Net.HttpStatusCode.NotFound, "CompanyCode does not exist."))
							Else
								'--- does this company have WVD initialized?...
								If Not resellerClient.WVDInitialized.GetValueOrDefault(False) Then
									Throw New HttpResponseException(Request.CreateErrorResponse(Net.HttpStatusCode.BadRequest, "The company does not have WVD initialized."))
								Else
									'--- beginning WOD...
									Try
										Dim wvdHelper As New Helpers.WVD
										Dim accessToken As String = wvdHelper.GetAccessToken(CompanyCode)
										Dim hp As Models.WVD.HostPool = Await wvdHelper.GetHostPool(accessToken, CompanyCode, TenantName, "Default Tenant Group", HostPoolName)

										If hp Is Nothing Then
											Throw New HttpResponseException(Request.CreateErrorResponse(Net.HttpStatusCode.NotFound, "The requested host pool does not exist."))
										Else
											Dim UserLicensed As Boolean = False

											'--- getting users for the hostpool...
											Dim appGroupHP As Models.WVD.HostPoolUsers = Await wvdHelper.GetHostPoolUsers(accessToken, hp.TenantName, hp.HostPoolName)
											Dim Usr As Models.WVD.AppGroupUser

											'--- send each user in the appgroup if it's assigned to the user...
											For Each appGroup In appGroupHP.AppGroups
												' Usr is overwritten for each application group, so
												' after the loop it holds the result from the last
												' group only. UserLicensed records a match in any
												' group.
												Usr = appGroup.Users.Find(Function(f) f.UserPrincipalName.Equals(RequestedBy, StringComparison.InvariantCultureIgnoreCase))
												If Not Usr Is Nothing Then UserLicensed = True
											Next

											If UserLicensed Then
												Dim isOnline As Boolean = False
												Dim wodInfo As New ServiceBroker.WVDHostPool
												wodInfo.Name = HostPoolName
												wodInfo.FriendlyName = hp.FriendlyName
												wodInfo.TenantName = TenantName

												' The wake request carries the user principal name
												' and this server's MachineName.
												wvdHelper.WakeOnDemand(accessToken, CompanyCode, TenantName, HostPoolName, Usr.UserPrincipalName, System.Environment.MachineName)

												'--- getting session hosts...
												Dim SessionHosts As List(Of Models.WVD.HostPoolSessionHost) = Await wvdHelper.GetHostPoolSessionHosts(accessToken, CompanyCode, hp.TenantName, "Default Tenant Group", hp.HostPoolName)
												' Session hosts are read right after the wake
												' request, so isOnline shows the state at that
												' moment, not after start-up.
												For Each SH In SessionHosts
													If SH.Status = "Available" Then
														If SH.Online Then
															'--- the session host is on-line...
															wodInfo.isOnline = True
															Exit For
														End If
													End If
												Next

												'--- now wee need to check it via scheduled wake on-demand...
												Dim CWML As QuadaRix.QuadaRixSoapClient = QuadaRixWS.CWManager2(resellerClient.DataCenter)
												Dim authToken As String = QuadaRixWS.GetAuthToken2(resellerClient.DataCenter)
												Dim isOnlineScheduled As Boolean = CWML.GetWakeOnDemandScheduleOnline(authToken, CompanyCode, hp.HostPoolName)
												CWML.Close()
												wodInfo.isScheduledOnline = isOnlineScheduled

												' Only this branch returns a response body: the
												' pool's names and its two online flags.
												Return Request.CreateResponse(Net.HttpStatusCode.OK, wodInfo)
											Else
												' This 404 is thrown inside the inner Try, so the
												' Catch below logs it and it never reaches the
												' caller.
												Throw New HttpResponseException(Request.CreateErrorResponse(Net.HttpStatusCode.NotFound, $"The user {RequestedBy} does Not have access to host pool {HostPoolName}"))
											End If
										End If
									Catch ex As Exception
										' Logged and swallowed. Nothing from the inner block is
										' passed to the outer handler.
										GlobalExceptionLogger.LogManual(ex)
									End Try
								End If
							End If
						End Using
					End If
				End If
			Catch ex As Exception
				' The 401, 400 and 404 responses thrown before the inner Try all end up as this
				' single 400 response.
				Throw New HttpResponseException(Request.CreateErrorResponse(Net.HttpStatusCode.BadRequest, "There was an error obtaining the user account status."))
			End Try
		End Function
#End Region
	End Class
End Namespace
