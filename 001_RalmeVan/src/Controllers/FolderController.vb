' Serves two authenticated Web API endpoints: one lists a company's client folders and one lists a
' folder's permissions, both through a per-company SOAP client. Each action resolves the partner
' from the "Token" request header and answers 404 for company codes that partner may not use. It
' then gets the client and an auth token, calls the service, and copies the returned records into
' plain lists. Service failures become HttpResponseExceptions carrying the service's error text or
' a fixed message, and the client created inside each Try is passed to CloseClient in its Finally
' block.
Imports System.Net
Imports System.Net.Http
Imports System.Web.Http
Imports RalmeVan.QuadaRix
Imports RalmeVan.Validators

Namespace Controllers
	<WebApi.ActionFilters.AuthorizationRequired>
	<RoutePrefix("Folder")>
	Public Class FolderController
		Inherits ApiController

		<Route("{CompanyCode}")>
		Public Function GetFolder(<FromUri> CompanyCode As String, <FromUri> Optional FolderPath As String = "", <FromUri> Optional GetAllFolders As Boolean = False) As List(Of String)
			Dim ts As New authServices.TokenServices
			' Single requires exactly one Token header value, so a repeated header throws instead
			' of producing a 4xx response.
			Dim PartnerId As Integer = ts.GetPartnerId(Request.Headers.GetValues("Token").Single)

			If Not Validators.Client.isValidPartnerCompany(PartnerId, CompanyCode, False) Then
				Throw New HttpResponseException(Request.CreateErrorResponse(HttpStatusCode.NotFound, "The requested company code is not valid."))
			End If

			Dim cwx As QuadaRix.QuadaRixSoapClient = QuadaRixWS.CWManager(CompanyCode)
			Dim list As ClientFolderReturnValues

			Try
			Dim token As String = QuadaRixWS.GetAuthToken(CompanyCode)
			' Returning here still runs the Finally below. The caller gets a null body rather than
			' an error status.
			If String.IsNullOrWhiteSpace(token) Then Return Nothing

			If GetAllFolders Then
				list = cwx.ListAllClientFolders(token, CompanyCode, FolderPath)
			Else

				list = cwx.ListClientFolders(token, CompanyCode, FolderPath)
			End If

			cwx.Close()
			Finally
				QuadaRixWS.CloseClient(cwx)
			End Try

			' Only each entry's FolderPath is returned. On failure, a blank errordescription falls
			' back to a generic message sent as 500.
			If list.CommandSuccessful Then
				Dim folders As New List(Of String)
				For Each cf As QuadaRix.ClientFolder In list.ClientFolderList
					folders.Add(cf.FolderPath)
				Next

				Return folders
			Else
				Dim msg As String

				If String.IsNullOrWhiteSpace(list.errordescription) Then
					msg = "Error getting folder."
				Else
					msg = list.errordescription
				End If
				Throw New HttpResponseException(Request.CreateErrorResponse(HttpStatusCode.InternalServerError, msg))
			End If
		End Function

		<Route("Permissions/{CompanyCode}")>
		Public Function GetFolderPermissions(<FromUri> CompanyCode As String, <FromUri> FolderPath As String) As List(Of Folders.Permission)
			Dim ts As New authServices.TokenServices
			Dim PartnerId As Integer = ts.GetPartnerId(Request.Headers.GetValues("Token").Single)

			If Not Validators.Client.isValidPartnerCompany(PartnerId, CompanyCode, False) Then
				Throw New HttpResponseException(Request.CreateErrorResponse(HttpStatusCode.NotFound, "The requested company code is not valid."))
			End If

			Dim cwx As QuadaRix.QuadaRixSoapClient = Nothing
			Try
				cwx = QuadaRixWS.CWManager(CompanyCode)
				Dim results As ClientFolderPermissionsReturnValues = cwx.ListFolderPermissions(QuadaRixWS.GetAuthToken(CompanyCode), FolderPath, CompanyCode)

				cwx.Close()

				If (results.CommandSuccessful) Then
					Dim perms As New List(Of Folders.Permission)
					For Each a As QuadaRix.ClientFolderPermissions In results.ClientFolderPermissionsList
						Dim p As New Folders.Permission

						p.FullControl = a.FullControl
						p.Pending = a.Pending
						p.UserOrGroup = a.Name
						p.ViewOnly = a.ViewOnly

						perms.Add(p)
					Next

					Return perms
				Else
					' Only this exact service message maps to 404. Any other unsuccessful result
					' is reported as 400.
					If results.errordescription = "The requested client folder does not exist." Then
						Throw New HttpResponseException(Request.CreateErrorResponse(HttpStatusCode.NotFound, results.errordescription))
					End If


					Throw New HttpResponseException(Request.CreateErrorResponse(HttpStatusCode.BadRequest, results.errordescription))
				End If
			Catch ex As Exception When Not TypeOf ex Is HttpResponseException
				Throw New HttpResponseException(Request.CreateErrorResponse(HttpStatusCode.InternalServerError, "Error getting folder permissions."))
			Finally
				' cwx is still Nothing here if CWManager threw.
				QuadaRixWS.CloseClient(cwx)
			End Try
		End Function
	End Class
End Namespace
