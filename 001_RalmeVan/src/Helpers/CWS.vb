Namespace Helpers
    ''' <summary>
    ''' Cloud workspace users as the reports read them.
    ''' </summary>
    Public Class CWS

        ''' <summary>
        ''' The company's cloud workspace users by user name; deleted users only when ShowDeleted.
        ''' </summary>
        Public Shared Async Function getCWUsers(CompanyCode As String, ShowDeleted As Boolean) As Task(Of List(Of Users.CloudWorkspaceUser))
            Using db As New Data.RalmeVanDbContext
                Dim rows = Await System.Data.Entity.QueryableExtensions.ToListAsync(
                    From u In db.dradario_ClientUsers.AsNoTracking
                    Join c In db.dradario_ResellerClients.AsNoTracking On u.ClientID Equals c.ID
                    Where c.ClientCode = CompanyCode And (ShowDeleted Or u.Deleted = 0)
                    Order By u.UserName
                    Select u.ID, u.UserName, u.FirstName, u.LastName, u.Deleted, c.ClientCode, c.CompanyName)
                Return rows.Select(Function(r) New Users.CloudWorkspaceUser With {.UserId = r.ID, .UserName = r.UserName, .FirstName = r.FirstName,
                    .LastName = r.LastName, .Deleted = r.Deleted <> 0, .CompanyCode = r.ClientCode.ToLower, .CompanyName = r.CompanyName}).ToList
            End Using
        End Function

    End Class
End Namespace
