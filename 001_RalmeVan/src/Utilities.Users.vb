Imports RalmeVan.Data
Imports RalmeVan.Users

Partial Public Class Utilities
    ''' <summary>The applications of every user of the company (deleted users left out), each with its UserId.</summary>
    Public Shared Function GetAllUserApplications(CompanyCode As String) As List(Of UserApplication)
        Dim ClientId As Integer = GetClientId(CompanyCode)
        ' The same variable, starting as Nothing, is passed to every GetUserApplications call
        ' below.
        Dim appGroupMembers As Dictionary(Of Integer, List(Of String)) = Nothing
        Dim result As New List(Of UserApplication)
        Using db As New RalmeVanDbContext
            ' Deleted users are skipped, and ToList reads all users before any per-user call runs.
            For Each u In db.dradario_ClientUsers.AsNoTracking.Where(Function(t) t.ClientID = ClientId And t.Deleted = 0).ToList
                For Each app In GetUserApplications(CompanyCode, u.ID, u.UserName, appGroupMembers)
                    ' The user's ID is stamped on each returned application so the merged list
                    ' shows whose it is.
                    app.UserId = u.ID
                    result.Add(app)
                Next
            Next
        End Using
        Return result
    End Function
End Class
