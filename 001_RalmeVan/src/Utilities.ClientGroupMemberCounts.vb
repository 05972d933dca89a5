' Builds one member-count request per group whose client resolves to a company code, logging and
' dropping the rest, then sends all requests in a single SOAP call for the given data center.
' Returns the service's counts, or Nothing if that call throws.
Imports System.Web.Http
Imports System.Data.Entity
Imports System.Data.Entity.Infrastructure
Imports System.Data.SqlClient
Imports RalmeVan.Data
Imports Dapper
Imports System.Linq.Dynamic

Partial Public Class Utilities
#Region "Security Groups"
    Public Shared Function GetGroupsMemberCounts(dataCenter As String, Groups As IQueryable(Of ClientApplicationSecurityGroup)) As QuadaRix.SecurityGroupsMemberCount()
        Dim member_count_requests As New List(Of QuadaRix.SecurityGroupsMemberCount)
        ' With zero groups the list stays empty, but the service is still called with an empty
        ' array.
        If (Groups.Count <> 0) Then

            For Each group As ClientApplicationSecurityGroup In Groups
                Dim member_count_request As New QuadaRix.SecurityGroupsMemberCount
                member_count_request.CompanyCode = GetCompanyCode(group.ClientId)
                ' Groups with a blank company code are logged and left out, so the result can hold
                ' fewer entries than Groups.
                If (String.IsNullOrWhiteSpace(member_count_request.CompanyCode)) Then
                    GlobalExceptionLogger.LogManual(New Exception("invalid client id for application security group: " &
                                        group.Name & " clientid: " & group.ClientId &
                                        "  ClientApplicationSecurityGroupId:" &
                                        group.ClientApplicationSecurityGroupId))
                Else
                    member_count_request.Name = group.Name
                    member_count_requests.Add(member_count_request)
                End If

            Next
        End If
        Try
            ' The client and the auth token are both obtained for the same dataCenter.
            Dim mgr As QuadaRix.QuadaRixSoapClient = QuadaRixWS.CWManager2(dataCenter)
            Dim counts As QuadaRix.SecurityGroupsMemberCount() = mgr.GetSecurityGroupsMemberCount(QuadaRixWS.GetAuthToken2(dataCenter),
                                                                                                     member_count_requests.ToArray)
            mgr.Close()
            Return counts
        Catch ex As Exception


        End Try
        ' Reached only when the Try block throws, so callers get Nothing instead of the exception.
        Return Nothing
    End Function


#End Region


End Class
