' Flat record of one client's company, address, contact, hosting and status details, with no
' behavior of its own; every property is a plain settable value.
Namespace Clients
	Public Class ClientBasic
		Public Property ClientType As String
		Public Property CompanyName As String
		Public Property CompanyCode As String
		Public Property Address1 As String
		Public Property Address2 As String
		Public Property City As String
		Public Property State As String
		Public Property Zip As String
		Public Property Country As String
		Public Property LoginIdentifier As String
		Public Property Phone As String
		Public Property DataCenter As String
		''' <summary>
		''' Nullable, so it stays Nothing when no deletion time is set.
		''' </summary>
		Public Property DeletedDateTime As Date?
		Public Property PartnerCode As String
		Public Property PrimaryAccountManager As String
		Public Property Status As String
		Public Property StatusDetail As String
		''' <summary>
		''' Plain Integer, so it reads zero unless assigned.
		''' </summary>
		Public Property TotalUsers As Integer
		Public Property UpdatedDateTime As Date?
		''' <summary>
		''' Reads False unless assigned.
		''' </summary>
		Public Property Demo As Boolean
		Public Property Hypervisor As String
		Public Property DirectoryType As String
	End Class

End Namespace
