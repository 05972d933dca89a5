''' <summary>
''' Ties one string member and a company code to a pending client application service, through both
''' its id and an Overridable reference.
''' </summary>
Public Class PendingClientApplicationServiceMember
#Region "Properties"
    Public Property PendingClientApplicationServiceMemberId As Integer
    Public Property PendingClientApplicationServiceId As Integer
    Public Property Member As String
    Public Property CompanyCode As String
    Public Overridable Property PendingClientApplicationService As PendingClientApplicationService
#End Region
End Class
