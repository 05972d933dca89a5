' Nested data classes describe repository scripts, activities and their schedules. Each family has
' a base class of shared fields, a create shape that requires CreatedBy, an update shape that
' requires UpdatedBy, and a read shape that adds ids and timestamps without validation attributes.
' An activity points to a script through ASAPRepositoryScriptId and can carry an ActivitySchedule.
' The Required attributes only take effect when a DataAnnotations validator checks an instance.
Imports System.ComponentModel.DataAnnotations

Public Class ASAP
#Region " Repository Scripts  "

#Region " New Repository Script Classes "
    Public Class BaseRepositoryScript
        <Required>
        Public Property Name As String
        Public Property Script As Byte()
        Public Property ScriptFileName As String
        Public Property Arguments As String
        Public Property ExecuteWith As String
        Public Property DocumentationURL As String
    End Class
    Public Class NewRepositoryScript
        Inherits BaseRepositoryScript

        <Required>
        Public Property CreatedBy As String
    End Class
#End Region

#Region " Updated Repository Script Classes "

    Public Class UpdatedRepositoryScript
        Inherits BaseRepositoryScript

        <Required>
        Public Property UpdatedBy As String
    End Class
#End Region

#Region " Repository Script Classes "

    ''' <summary>
    ''' CreatedDateTime is typed Date? and UpdatedDateTime is DateTime?, but in VB these are the
    ''' same System.DateTime type. The audit fields here carry no Required.
    ''' </summary>
    Public Class RepositoryScript
        Inherits BaseRepositoryScript

        Public Property ASAPScriptId As Integer

        Public Property CreatedDateTime As Date?

        Public Property UpdatedDateTime As DateTime?

        Public Property UpdatedBy As String

        Public Property CreatedBy As String
    End Class
    Public Class RepositoryScriptReadOnlyInfo
        Inherits RepositoryScript
        Public Property IsGlobalRepositoryScript As Boolean


    End Class
#End Region

#End Region


#Region " Activity Classes "

#Region " New Activity "
    Public Class BaseActivity

        ''' <summary>
        ''' Integer can't be Nothing, so Required passes even for 0. The same holds for the Boolean
        ''' Enabled below.
        ''' </summary>
        <Required>
        Public Property ASAPRepositoryScriptId As Integer

        <Required>
        Public Property EventSchedulingOption As String

        <Required>
        Public Property ServerExecutionOption As String

        Public Property SelectedClients As List(Of String)

        Public Property SelectedApplicationServices As List(Of String)

        <Required>
        Public Property [Enabled] As Boolean

        ''' <summary>
        ''' Optional, and Validator.TryValidateObject does not recurse into it by default. The
        ''' schedule's own Required Type is checked only if the schedule is validated separately.
        ''' </summary>
        Public Property ActivitySchedule As ActivitySchedule

        Public Property ApplicationId As Integer?

        Public Property Description As String

        <Required>
        Public Property Name As String

        Public Property TargetedServers As List(Of String)

        Public Property ApplicationIconPath As String

        Public Property Arguments As String

    End Class

    Public Class NewActivity
        Inherits BaseActivity

        <Required>
        Public Property CreatedBy As String

        <Required>
        Public Property DataCenter As String
    End Class

#End Region

#Region " Updated Activity "

    Public Class UpdatedActivity
        Inherits BaseActivity

        <Required>
        Public Property UpdatedBy As String
    End Class

#End Region

#Region " Activity "

    ''' <summary>
    ''' DataCenter is required only on NewActivity. Here it is an unvalidated read field.
    ''' </summary>
    Public Class Activity
        Inherits BaseActivity

        Public Property CreatedBy As String

        Public Property UpdatedBy As String

        Public Property CreatedDateTime As Date?

        Public Property UpdatedDateTime As Date?

        ''' <summary>
        ''' The ASAP assigned integer primary key
        ''' </summary>
        Public Property ASAPActivityId As Integer

        ''' <summary>
        ''' The data center string namee
        ''' </summary>
        Public Property DataCenter As String

        Public Property ApplicationName As String

        Public Property ScriptFileName As String


    End Class


#End Region


#End Region

#Region " Activity Schedule Class "

    ''' <summary>
    ''' Only Type is required. The date, time and recurrence fields are nullable, and nothing in
    ''' this class links them to Type.
    ''' </summary>
    Public Class ActivitySchedule
        <Required>
        Public Property Type As String

        Public Property [Date] As Date?

        Public Property Time As TimeSpan?

        Public Property RecurringType As String

        Public Property RecurringOccursAt As TimeSpan?

        ''' <summary>
        ''' Nullable, with no range attribute, so any Integer is accepted.
        ''' </summary>
        Public Property RecurringOccursOn As Integer?
    End Class
#End Region

End Class
