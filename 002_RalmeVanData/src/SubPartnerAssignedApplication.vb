''' <summary>
''' Join row that links one application to one sub-partner by their IDs.
''' </summary>
Public Class SubPartnerAssignedApplication

    Public Property SubPartnerAssignedApplicationID As Integer

    Public Property ApplicationID As Integer

    Public Property SubPartnerID As Integer

End Class
