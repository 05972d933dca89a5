''' <summary>
''' A partner's Cloud Workspace management web and gateway servers.
''' </summary>
Public Class dradario_ResellerOffers
    Public Property ID As Integer
    Public Property ResellerID As Integer?
    Public Property CWMWebServer As String
    Public Property GatewayServer As String
End Class
