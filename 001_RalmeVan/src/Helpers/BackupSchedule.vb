' Supplies the fixed list of server type labels used for backup scheduling.
Namespace Helpers
Public Class BackupSchedule

    Public Shared Function GETServerTypes() As List(Of String)
        Dim types As New List(Of String)
        types.Add("Data")
        types.Add("Infrastructure")
        types.Add("VDI User")
        types.Add("TS")
        types.Add("TSData")
        types.Add("CWMGR1")
        Return types
    End Function

End Class
End Namespace
