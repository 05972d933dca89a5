''' <summary>
''' Carries a record that links a client's user to an application, as auto-implemented properties
''' with no behaviour. ID and ClientApplicationID are non-nullable and read 0 until assigned, while
''' the other IDs and Integer? flags stay Nothing until set.
''' </summary>
Public Class dradario_ClientUserApplications

    Public Property ID As Integer
    Public Property ClientID As Integer?
    Public Property UserID As Integer?
    Public Property ApplicationID As Integer?
    Public Property IsOnDesktop As Integer?
    Public Property ClientApplicationID As Integer
    Public Property Updated As Integer?
    Public Property AddedOrRemoved As Integer?
    Public Property InstalledOnDedicatedUserServer As Integer?
    Public Property BradeZavisionFailed As Integer?
    Public Property ModifiedBy As String
    Public Property ModifiedDateTime As Date?
    Public Property AddedBy As String
    Public Property AddedDateTime As Date?
    Public Property RemovedBy As String
    Public Property RemovedDateTime As Date?


End Class
