' Looks up partners (resellers), their companies and the data centers they use, through
' short-lived RalmeVanDbContext instances. Each function opens its own context, queries with
' AsNoTracking and disposes the context before returning. Company or application-service codes
' resolve to a data center, and partner ids and codes map to each other. A partner's configured
' data centers decide which API version it supports. Most lookups use Single, so they throw when
' no row or more than one row matches.
Imports System.Math
Imports System.Web.HttpContext
Imports System.IO
Imports RalmeVan.Data
Imports Twilio
Imports RalmeVan.Data.cwbradeza_CalendarLineItem
Imports System.Web
Imports System.Web.Http
Imports Dapper
Imports Newtonsoft.Json
Imports System.Data.Entity.Core.EntityClient
Imports System.Data.Entity.Core.Objects
Imports System.Data.Entity
Imports System.Linq.Dynamic
Imports System.Data.SqlClient
Imports RalmeVan.CustomAuthentication
Imports System.Security.Cryptography

Partial Public Class Utilities

    ''' <summary>
    ''' Reseller clients are searched first, and application services only when no client row
    ''' matches. A code that is found in neither table throws from the Single call on the fallback
    ''' query.
    ''' </summary>
    Public Shared Function GetCompanyOrApplicationServiceDataCenter(ByVal CompanyCodeOrApplicationServiceCode As String) As String
        Using db As New RalmeVanDbContext
            Dim dataCenterList = (From t In db.dradario_ResellerClients.AsNoTracking Where t.ClientCode.Equals(CompanyCodeOrApplicationServiceCode, StringComparison.InvariantCultureIgnoreCase) Select t.DataCenter).ToList
            'table dradario_ResellerClients does not have a field for indicating that It is a non-BradeZa application company code
            'therefore, we have to look at the DB table ApplicationServices or get from the cwobj file to determine if Is one
            If dataCenterList.Count <> 0 Then Return dataCenterList.Single
            dataCenterList = (From t In db.ApplicationServices.AsNoTracking Where t.ApplicationServiceCode.Equals(CompanyCodeOrApplicationServiceCode, StringComparison.InvariantCultureIgnoreCase) Select t.DataCenter).ToList
            Return dataCenterList.Single
        End Using
    End Function

    Shared Function DemoPartner(ByVal PartnerId As Integer) As Boolean
        Using db As New RalmeVanDbContext
            ' An unknown PartnerId throws from Single rather than returning False.
            Return CBool((From t In db.dradario_Reseller.AsNoTracking Where t.ID = PartnerId).Single.DemoPartner)
        End Using
    End Function

    Shared Function GetPartnerId(ByVal PartnerCode As String) As Integer
        Using db As New RalmeVanDbContext
            ' Throws when no reseller has this code, or when more than one does.
            Return (From t In db.dradario_Reseller.AsNoTracking Where t.ResellerCode.Equals(PartnerCode, StringComparison.InvariantCultureIgnoreCase) Select t.ID).Single
        End Using
    End Function

    Shared Function GetCompanyPartnerId(ByVal CompanyCode As String) As Integer
        Using db As New RalmeVanDbContext
            Dim PartnerId = (From t In db.dradario_ResellerClients.AsNoTracking Where t.ClientCode.Equals(CompanyCode, StringComparison.InvariantCultureIgnoreCase) Select t.ResellerID).FirstOrDefault
            ' FirstOrDefault yields Nothing for an unknown company, which is returned as 0.
            Return PartnerId.GetValueOrDefault
        End Using
    End Function

    Shared Function GetPartnerCode(ByVal PartnerId As Integer) As String
        Using db As New RalmeVanDbContext
            ' Throws when no reseller has this ID.
            Dim PartnerCode = (From t In db.dradario_Reseller.AsNoTracking Where t.ID = PartnerId Select t.ResellerCode).Single
            Return PartnerCode
        End Using
    End Function

    Shared Function GetPartnerAPISupportInfo(ByVal PartnerId As String) As APISupportInfo
        Using db As New RalmeVanDbContext
            Dim apiSupportInfo As New APISupportInfo
            ' The database orders the version strings as text, so the list is sorted again in
            ' memory by parsed Version. That puts "10.0" above "9.5", although it sorts lower as
            ' text. Null versions become Version 0.0 and sort last, and a malformed string makes
            ' New Version throw.
            Dim DeployedQuadaRixAPIVersions = (From t In db.cwbradeza_ResellerConfiguredDataCenter.AsNoTracking Join tDataCenter In db.dradario_DataCenters.AsNoTracking On t.DataCenterCode.ToLower Equals tDataCenter.DataCenterCode Where t.ResellerID = PartnerId Select DeployedQuadaRixAPIVersion = tDataCenter.DeployedQuadaRixAPIVersion Order By DeployedQuadaRixAPIVersion Descending).ToList.OrderByDescending(Function(v) If(v Is Nothing, New Version(), New Version(v))).ToList
            ' Only major and minor are kept, so the build and revision of the running assembly do
            ' not affect the comparison.
            Dim APIVersionApplication = New Version(My.Application.Info.Version.Major, My.Application.Info.Version.Minor)
            If DeployedQuadaRixAPIVersions.Count > 0 Then
                Dim supportedAPIVersionWithBuildAndRevision As New Version(DeployedQuadaRixAPIVersions.First)
                Dim supportedAPIVersion As New Version(supportedAPIVersionWithBuildAndRevision.Major, supportedAPIVersionWithBuildAndRevision.Minor)
                ' For example, if the application is 2.3 and the highest deployed version is 2.5,
                ' it is supported and 2.3 is reported. If the application is 2.6, it is not
                ' supported and 2.5 is reported.
                If APIVersionApplication.CompareTo(supportedAPIVersion) <= 0 Then
                    apiSupportInfo.CurrentAPIVersionIsAPISupported = True
                    apiSupportInfo.SupportedAPIVersion = APIVersionApplication.ToString
                Else
                    apiSupportInfo.CurrentAPIVersionIsAPISupported = False
                    apiSupportInfo.SupportedAPIVersion = supportedAPIVersion.ToString
                End If
            Else
                ' A partner with no configured data centers is treated as supporting the running
                ' version.
                apiSupportInfo.CurrentAPIVersionIsAPISupported = True
                apiSupportInfo.SupportedAPIVersion = APIVersionApplication.ToString
            End If
            Return apiSupportInfo
        End Using
    End Function

End Class
