''' <summary>
''' Holds one scheduled script activity for a partner, linking by integer id to a repository script,
''' a server execution option and an event scheduling option, with the matching navigation object
''' beside each id. Its three child collections start as empty HashSets, so items can be added to a
''' new instance without a null check; each child points back through its ASAPActivityId.
''' </summary>
Public Class ASAPActivity
    Public Property ASAPActivityId As Integer
    Public Property PartnerId As Integer
    Public Property ASAPRepositoryScriptId As Integer
    Public Property ASAPServerExecutionOptionId As Integer
    Public Property ASAPEventSchedulingOptionId As Integer
    Public Property Enabled As Boolean
    Public Property CreatedDateTime As Date
    ''' <summary>
    ''' Nullable, unlike CreatedDateTime, so it can hold no value, whereas a plain Date always holds
    ''' one.
    ''' </summary>
    Public Property UpdatedDateTime As Nullable(Of Date)
    Public Property CreatedBy As String
    Public Property UpdatedBy As String
    Public Property ScheduleType As String
    Public Property ScheduleDate As Nullable(Of Date)
    Public Property ScheduleTime As Nullable(Of TimeSpan)
    Public Property ScheduleRecurringType As String
    Public Property ScheduleRecurringOccursAt As Nullable(Of TimeSpan)
    Public Property DataCenter As String
    Public Property ApplicationId As Nullable(Of Integer)
    Public Property ScheduleRecurringOccursOn As Nullable(Of Integer)
    Public Property Description As String
    Public Property Name As String
    Public Property IconOrFolderPath As String
    Public Property Arguments As String
    ''' <summary>
    ''' These objects sit beside the id fields above, and nothing in this class keeps an object and
    ''' its id in step.
    ''' </summary>
    Public Overridable Property ASAPEventSchedulingOption As ASAPEventSchedulingOption
    Public Overridable Property ASAPRepositoryScript As ASAPRepositoryScript
    Public Overridable Property ASAPServerExecutionOption As ASAPServerExecutionOption
    ''' <summary>
    ''' The item class does not override Equals, so this HashSet compares items by reference: adding
    ''' one instance twice leaves Count at 1.
    ''' </summary>
    Public Overridable Property ASAPActivityApplicationServices As ICollection(Of ASAPActivityApplicationService) = New HashSet(Of ASAPActivityApplicationService)
    Public Overridable Property ASAPActivityClients As ICollection(Of ASAPActivityClient) = New HashSet(Of ASAPActivityClient)
    Public Overridable Property ASAPActivityTargetedServers As ICollection(Of ASAPActivityTargetedServer) = New HashSet(Of ASAPActivityTargetedServer)
End Class
