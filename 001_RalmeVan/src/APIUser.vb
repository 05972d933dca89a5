' Groups the data shapes for API user accounts: an input model whose Required attributes mark the
' fields validation expects, a read model that adds partner name and lock state, and a result
' holding a password and API key.
Imports System.ComponentModel.DataAnnotations

Public Class APIUser

    Public Class newAPIUser
        <Required> Public Property Username As String
        <Required> Public Property [ReadOnly] As Boolean
        ''' <summary>
        ''' PartnerCode has no Required attribute, so validation accepts it left unset.
        ''' </summary>
        Public Property PartnerCode As String
        <Required> Public Property CreatedBy As String
    End Class

    Public Class APIUserInfo
        Public Property Username As String
        Public Property [ReadOnly] As Boolean
        Public Property PartnerCode As String
        Public Property PartnerName As String
        Public Property AccountLocked As Boolean
    End Class

    Public Class APIUserResult
        Public Property Password As String
        Public Property APIKey As String
    End Class
End Class
