''' <summary>
''' Names a scheduling option and collects the activities that use it, starting empty.
''' </summary>
Public Class ASAPEventSchedulingOption
    Public Property ASAPEventSchedulingOptionId As Integer
    Public Property Name As String
    Public Overridable Property ASAPActivities As ICollection(Of ASAPActivity) = New HashSet(Of ASAPActivity)
End Class
