''' <summary>
''' Pairs an integer identifier with an Action name and has no behavior.
''' </summary>
Public Class ProvisioningStatusAction
    Public Property ProvisioningStatusActionId As Integer
    Public Property Action As String


End Class
