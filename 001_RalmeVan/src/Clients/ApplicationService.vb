' Data holder naming one application service for a client, together with its user and group lists.
Imports System.ComponentModel.DataAnnotations
Imports System.Net.Http
Imports RalmeVan.ApplicationServices

Namespace Clients
	Public Class ApplicationService
		''' <summary>
		''' DataAnnotations validation rejects a null or empty code.
		''' </summary>
		<Required> Public Property ApplicationServiceCode As String
		Public Property Users As List(Of NewClientAppServiceUser)
		Public Property Groups As List(Of NewClientAppServiceGroup)
	End Class
End Namespace
