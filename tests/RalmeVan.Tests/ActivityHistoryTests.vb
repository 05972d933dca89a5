Imports Newtonsoft.Json.Linq

''' <summary>
''' The ActivityHistory reports over the activity that seed.sql puts on 1-3 March 2024.
''' </summary>
Public Class ActivityHistoryTests

    ''' <summary>
    ''' Sends a GET for the report route with the given token over one fixed date range, asserts
    ''' 200, and returns each row's ActivityHistoryID in the order the API returned the rows.
    ''' </summary>
    Private Shared Function Ids(route As String, token As String) As Integer()
        Dim response = Api.Send("GET", "ActivityHistory/" & route & "?StartDateUTC=2024-03-01&EndDateUTC=2024-03-04", headers:=SignIn.WithToken(token))
        Assert.Equal(HttpStatusCode.OK, response.StatusCode)
        Return JArray.Parse(Api.Text(response)).Select(Function(a) CInt(a("ActivityHistoryID"))).ToArray()
    End Function

    <Theory>
    <InlineData("Server/Created", 1100, 1101)>
    <InlineData("Server/Activated", 1102)>
    <InlineData("Server/Deleted", 1103)>
    <InlineData("ResourceUpdates", 1104)>
    <InlineData("StorageUpdates", 1105)>
    <InlineData("ApplicationServices/Created", 1106)>
    <InlineData("ApplicationServices/Deleted", 1107)>
    <InlineData("ApplicationServices/AddedMembers", 1108)>
    <InlineData("ApplicationServices/RemovedMembers", 1109)>
    <InlineData("ApplicationServices/Application/AddedMembers", 1110)>
    <InlineData("ApplicationServices/Application/RemovedMembers", 1111)>
    <InlineData("SecurityGroups/AddedMembers", 1112)>
    <InlineData("SecurityGroups/RemovedMembers", 1113)>
    Public Sub ReportListsThePartnersActivityInTheRange(route As String, ParamArray expected As Integer())
        ' Assert.Equal on arrays compares element by element, so order counts as well as content.
        ' For example, Server/Created must return 1100 and then 1101, and a third row or a swapped
        ' order fails the row.
        Assert.Equal(expected, Ids(route, SignIn.Token()))
    End Sub

    <Fact>
    Public Sub SubPartnerSeesOnlyItsOwnActivityAndATokenIsNeeded()
        ' Signing in with PartnerCode "rvs" shrinks the same report from 1100 and 1101 to 1101
        ' alone. So 1100 is visible to the default sign-in but not to rvs.
        Assert.Equal({1101}, Ids("Server/Created", SignIn.Token(partnerCode:="rvs")))
        ' This request carries no Token header at all and must be refused with 401 rather than
        ' returning an empty list.
        Assert.Equal(HttpStatusCode.Unauthorized, Api.Send("GET", "ActivityHistory/Server/Created?StartDateUTC=2024-03-01&EndDateUTC=2024-03-04").StatusCode)
    End Sub

End Class
