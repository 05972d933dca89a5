''' <summary>
''' Joins one activity to one application service by id, with a back-reference to the owning
''' activity object.
''' </summary>
Public Class ASAPActivityApplicationService
    Public Property ASAPActivityApplicationServiceId As Integer
    Public Property ASAPActivityId As Integer
    Public Property ApplicationServiceId As Integer
    Public Overridable Property ASAPActivity As ASAPActivity
End Class
