''' <summary>
''' Holds report data for one application, meaning its name, version and unique-user count, plus a
''' list of detail rows, each with a start time, a running time and a username.
''' </summary>
Public Class ApplicationMonitoring

    Public Class ApplicationReportData
        Public Property ApplicationName As String
        Public Property ApplicationVersion As String
        Public Property UniqueUserCount As Integer

        Public Property ApplicationReportDataDetails As List(Of ApplicationReportDataDetails)
    End Class

    Public Class ApplicationReportDataDetails
        Public Property RunningTime As String
        Public Property StartDateUTC As Date
        ''' <summary>
        ''' Nullable, so a detail row may have no end date.
        ''' </summary>
        Public Property EndedDateUTC As Date?
        Public Property Username As String
    End Class

End Class
