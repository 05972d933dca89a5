' Checks an updated backup schedule and returns the first error message found, or an empty string
' when every rule passes. Frequency must be Daily or Weekly. Daily needs a positive daily
' retention, while Weekly forbids any daily retention and needs a weekday name. All other
' retention counts must be zero or more.
Namespace Validators
    Public Class BackupSchedule
        Public Shared Function ValidateBackupSchedule(BackupSchedule As BackupSchedules.UpdatedBackupSchedule) As String
            Dim validFrequency As New List(Of String)
            validFrequency.Add("Daily")
            validFrequency.Add("Weekly")

            Dim validDay As New List(Of String)
            validDay.Add("Monday")
            validDay.Add("Tuesday")
            validDay.Add("Wednesday")
            validDay.Add("Thursday")
            validDay.Add("Friday")
            validDay.Add("Saturday")
            validDay.Add("Sunday")

            ' List.Contains compares exactly, so "daily" or a null frequency is rejected here,
            ' before the later Frequency.Equals call could run on it.
            If validFrequency.Contains(BackupSchedule.Frequency) = False Then
                Return "An invalid frequency was specified."
            End If

            If BackupSchedule.Frequency = "Daily" Then
                If BackupSchedule.RetainDailyForDays <= 0 Then
                    Return "An invalid number was specified for retain daily for days."
                End If
            Else
                ' For Weekly this only rejects negatives. A positive value is caught later by the
                ' weekly rule, so -1 gives this message while 3 gives the weekly message.
                If BackupSchedule.RetainDailyForDays < 0 Then
                    Return "An invalid number was specified for retain daily for days."
                End If
            End If

            If BackupSchedule.RetainMonthlyForMonths < 0 Then
                Return "An invalid number was specified for retain monthly for months."
            End If
            If BackupSchedule.RetainWeeklyForWeeks < 0 Then
                Return "An invalid number was specified for retain weekly for weeks."
            End If
            If BackupSchedule.RetainYearlyForYears < 0 Then
                Return "An invalid number was specified for retain yearly for years."
            End If

            If BackupSchedule.Frequency.Equals("Weekly") Then
                If BackupSchedule.RetainDailyForDays > 0 Then
                    Return "Retain daily for days is not valid when using a weekly frequency."
                End If

                ' Day is checked only for Weekly, and the match is case sensitive. A Daily
                ' schedule's Day is ignored whatever it holds.
                If validDay.Contains(BackupSchedule.Day) = False Then
                    Return "An invalid day was specified."
                End If
            End If

            ' An empty string means no rule failed.
            Return ""
        End Function
    End Class
End Namespace
