' Serves a Web API endpoint that returns storage-change activity records for a time window,
' limited to the caller's partner and the partners whose master partner it is. The partner id
' comes from the request's Token header. The records are joined with reseller and client rows in
' one query, loaded, then copied into export objects.
Imports System.Data.Entity
Imports System.Net.Http
Imports System.Web.Http
Imports RalmeVan.Data

Namespace Controllers
Partial Public Class ActivityHistoryController
	Inherits System.Web.Http.ApiController

	<Route("StorageUpdates")>
	Function GetStorageUpdates(<FromUri()> StartDateUTC As Date, <FromUri()> EndDateUTC As Date) As List(Of ActivityHistoryRecord.ahStorageUpdate)

		Dim masterPartnerID As Integer?
		' The request fails unless the Token header carries exactly one value, so a missing token
		' stops the call before any query runs.
		Dim oTokenServices As New RalmeVan.authServices.TokenServices()

		'get the partner id from the token in the header of the request
		masterPartnerID = oTokenServices.GetPartnerId(System.Linq.Enumerable.Single(Request.Headers.GetValues("Token")))

		Using dbContext As New RalmeVanDbContext()

			Dim dbQueryActivityHistory As System.Data.Entity.Infrastructure.DbQuery(Of RalmeVan.Data.ActivityHistory) = dbContext.ActivityHistories.AsNoTracking()
			Dim dbQueryReseller As System.Data.Entity.Infrastructure.DbQuery(Of RalmeVan.Data.dradario_Reseller) = dbContext.dradario_Reseller.AsNoTracking()
			' Both date bounds are inclusive, and the activity type match ignores case. The inner
			' joins drop activity rows whose partner or client has no matching row.
			Dim query = From t In dbQueryActivityHistory Join tReseller In dbQueryReseller On t.PartnerID Equals tReseller.ID
			Join tClient In dbContext.dradario_ResellerClients.AsNoTracking() On t.ClientID Equals tClient.ID
			Where (t.ActivityHistoryDateTimeUTC >= StartDateUTC And t.ActivityHistoryDateTimeUTC <= EndDateUTC And (tReseller.MasterPartner = masterPartnerID Or tReseller.ID = masterPartnerID)) And t.ActivityType.Equals("StorageChange", StringComparison.InvariantCultureIgnoreCase)
			Order By t.ActivityHistoryID

			' ToList runs the query here, so the mapping below works on loaded rows rather than
			' the database.
			Dim listUpdates = query.ToList()

			'now format the records for export and pass back
			Dim listReturn As New List(Of ActivityHistoryRecord.ahStorageUpdate)
			For Each oRecord In listUpdates

				Dim ahStorageUpdate As New ActivityHistoryRecord.ahStorageUpdate()
				ahStorageUpdate.ActivityHistoryID = oRecord.t.ActivityHistoryID
				' Rows with a null timestamp fail the date filter, so Value is present here.
				ahStorageUpdate.ActivityHistoryDateTimeUTC = oRecord.t.ActivityHistoryDateTimeUTC.Value
				ahStorageUpdate.CompanyCode = oRecord.tClient.ClientCode.ToLower()
				ahStorageUpdate.ServerName = oRecord.t.ServerName
				ahStorageUpdate.Source = oRecord.t.Source
				ahStorageUpdate.DriveLetter = oRecord.t.DriveLetter
				' Missing space figures become 0, so a null and a real zero look the same to the
				' caller.
				ahStorageUpdate.DriveSpaceAvailableGB = oRecord.t.DriveSpaceAvailableGB.GetValueOrDefault(0)
				ahStorageUpdate.DriveSpaceTotalGB = oRecord.t.DriveSpaceTotalGB.GetValueOrDefault(0)
				ahStorageUpdate.PreviousDriveSpaceAvailableGB = oRecord.t.PreviousDriveSpaceAvailableGB.GetValueOrDefault(0)
				ahStorageUpdate.PreviousDriveSpaceTotalGB = oRecord.t.PreviousDriveSpaceTotalGB.GetValueOrDefault(0)
				ahStorageUpdate.DataCenter = oRecord.tClient.DataCenter.ToLower()

				listReturn.Add(ahStorageUpdate)

			Next

			' Results keep ActivityHistoryID order, and the list is empty when nothing matches.
			Return listReturn

		End Using

	End Function


End Class
End Namespace
