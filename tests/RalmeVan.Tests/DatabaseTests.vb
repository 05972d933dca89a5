Imports System.Data.Entity
Imports RalmeVan.Data

Public Class DatabaseTests

    <Fact>
    Public Sub LogManualWritesOneApiLogRow()
        ' The Guid makes the message unique, so only the log row written by this call can match
        ' it, however many runs have gone before.
        Dim marker = "LogManual test " & Guid.NewGuid().ToString()
        GlobalExceptionLogger.LogManual(New Exception(marker, New Exception("inner cause")))
        Using db = Database.Context()
            ' Single fails the test if the call wrote no matching row or more than one.
            Dim row = db.APILogs.Where(Function(t) t.Message = marker).ToList().Single()
            Assert.Equal("Error", row.APILogLevel)
            ' The expected stack-trace text has the inner exception's message after an INNER
            ' EXCEPTION heading and two </br> breaks.
            Assert.Contains("INNER EXCEPTION</br></br>inner cause", row.StackTrace)
        End Using
    End Sub

    <Fact>
    Public Sub ClientWithItsUsersRoundTripsThroughTheModel()
        ' A 't' plus the first seven hex digits of a Guid gives an eight-character code such as
        ' t3f9a1c2 that is new on every run.
        Dim code = "t" & Guid.NewGuid().ToString("N").Substring(0, 7)
        Using db = Database.Context()
            Dim client As New dradario_ResellerClients With {.ClientCode = code, .ResellerID = 1}
            ' The group is attached through the client's navigation collection, so the first
            ' SaveChanges inserts client and group together and links the group to the client.
            client.ClientApplicationSecurityGroups.Add(New ClientApplicationSecurityGroup With {.Name = code & " group", .ClientApplicationId = 1})
            db.dradario_ResellerClients.Add(client)
            ' Saving here gives client.ID its stored value, which the user row below needs as its
            ' ClientID.
            db.SaveChanges()
            db.dradario_ClientUsers.Add(New dradario_ClientUsers With {.ClientID = client.ID, .UserName = code & ".user"})
            db.SaveChanges()
        End Using
        ' A second context starts with nothing tracked, so Include must load the groups from the
        ' database; this shows the relationship was stored and not only kept in memory.
        Using db = Database.Context()
            Dim client = db.dradario_ResellerClients.Include(Function(t) t.ClientApplicationSecurityGroups).Single(Function(t) t.ClientCode = code)
            Assert.Equal(code & " group", client.ClientApplicationSecurityGroups.Single().Name)
            Assert.Equal(code & ".user", db.dradario_ClientUsers.Single(Function(t) t.ClientID = client.ID).UserName)
            ' Users, groups and client all go in one SaveChanges, so the test leaves no rows
            ' behind.
            db.dradario_ClientUsers.RemoveRange(db.dradario_ClientUsers.Where(Function(t) t.ClientID = client.ID))
            db.ClientApplicationSecurityGroups.RemoveRange(client.ClientApplicationSecurityGroups.ToList())
            db.dradario_ResellerClients.Remove(client)
            db.SaveChanges()
        End Using
    End Sub

    <Fact>
    Public Sub ReportsContextReadsAndWritesItsTables()
        Using db = Database.Reports()
            Dim company As New Company With {.CompanyCode = "r" & Guid.NewGuid().ToString("N").Substring(0, 7)}
            db.Companies.Add(company)
            db.SaveChanges()
            ' CompanyId is read after the first SaveChanges, once the new company has its key.
            db.HistoricalData_Company.Add(New HistoricalData_Company With {.CompanyId = company.CompanyId, .DataCenterId = 1, .DataCollectedDateUtc = Date.UtcNow, .NumMFAEnabledUsers = 3})
            db.SaveChanges()
            ' The query runs against the database, but the row it finds is already tracked by this
            ' context, so the entity returned is the same object that was added.
            Assert.Equal(3, db.HistoricalData_Company.Single(Function(t) t.CompanyId = company.CompanyId).NumMFAEnabledUsers)
            ' History rows are removed together with the company they point to, in the same
            ' SaveChanges.
            db.HistoricalData_Company.RemoveRange(db.HistoricalData_Company.Where(Function(t) t.CompanyId = company.CompanyId))
            db.Companies.Remove(company)
            db.SaveChanges()
        End Using
    End Sub

End Class

''' <summary>
''' Drives a request all the way into a failure and checks both what the caller receives and the log
''' row written for it.
''' </summary>
Public Class ErrorLogTests

    <Fact>
    Public Sub UnhandledErrorAnswersPlainText500AndWritesAnApiLogRow()
        Dim token = SignIn.Token()
        ' An API user row whose sign-in account is gone makes GET /APIUser fail on it.
        Dim orphan As New Data.APIUser With {.UserId = Guid.NewGuid().ToString(), .APIKey = "orphan", .PartnerID = 1}
        ' The window starts a second early so that a log row stamped at the very start of the call
        ' still counts.
        Dim since = Date.UtcNow.AddSeconds(-1)
        Using db = Database.Context()
            db.APIUsers.Add(orphan)
            db.SaveChanges()
        End Using
        ' The orphan row is removed in Finally, so a failed assertion cannot leave behind a row
        ' that makes GET /APIUser fail for later tests.
        Try
            Dim response = Api.Send("GET", "APIUser", headers:=SignIn.WithToken(token))
            Assert.Equal(HttpStatusCode.InternalServerError, response.StatusCode)
            Assert.Equal("text/plain", response.Content.Headers.ContentType.MediaType)
            ' The body is a fixed message, with no exception details in it.
            Assert.Equal("There was an unknown error detected, please contact support.", Api.Text(response))
        Finally
            Using db = Database.Context()
                db.APIUsers.Remove(db.APIUsers.Single(Function(t) t.APIUsersID = orphan.APIUsersID))
                db.SaveChanges()
                ' Exactly one log row inside the window may mention GETAPIUser in its stack trace,
                ' so a single failure must be logged only once.
                Assert.Equal(1, db.APILogs.Count(Function(t) t.APILogDateTime >= since And t.StackTrace.Contains("GETAPIUser")))
            End Using
        End Try
    End Sub

End Class
