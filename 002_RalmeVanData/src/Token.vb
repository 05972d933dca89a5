''' <summary>
''' Records a user's auth token with issue and expiry times, a partner code, an optional partner ID
''' and a provisioning code.
''' </summary>
Public Class Token

    Public Property TokenId As Integer

    Public Property UserId As String

    Public Property AuthToken As String

    Public Property IssuedOn As Date

    Public Property ExpiresOn As Date

    Public Property PartnerCode As String

    Public Property PartnerId As Integer?

    Public Property DataCenterProvisioningCode As String

End Class
