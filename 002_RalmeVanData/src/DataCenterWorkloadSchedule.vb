''' <summary>
''' Holds one data center's weekly workload schedule as plain properties with no logic of its own:
''' Enabled, AlwaysOn and AlwaysOff flags, plus a nullable start and stop TimeSpan for each of the
''' seven days, where Nothing leaves that bound unset. DataCenterId sits beside the Overridable
''' dradario_DataCenters reference to the owning record.
''' </summary>
Public Class DataCenterWorkloadSchedule

    Public Property DataCenterWorksloadScheduleId As Integer
    Public Property DataCenterId As Integer
    Public Property Enabled As Boolean
    Public Property AlwaysOn As Boolean
    Public Property AlwaysOff As Boolean
    Public Property SundayStartTime As TimeSpan?
    Public Property SundayStopTime As TimeSpan?
    Public Property MondayStartTime As TimeSpan?
    Public Property MondayStopTime As TimeSpan?
    Public Property TuesdayStartTime As TimeSpan?
    Public Property TuesdayStopTime As TimeSpan?
    Public Property WednesdayStartTime As TimeSpan?
    Public Property WednesdayStopTime As TimeSpan?
    Public Property ThursdayStartTime As TimeSpan?
    Public Property ThursdayStopTime As TimeSpan?
    Public Property FridayStartTime As TimeSpan?
    Public Property FridayStopTime As TimeSpan?
    Public Property SaturdayStartTime As TimeSpan?
    Public Property SaturdayStopTime As TimeSpan?

    Public Overridable Property dradario_DataCenters As dradario_DataCenters


End Class
