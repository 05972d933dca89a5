' Checks whether a client user already exists for a company, either by login name or by first and
' last name. Each function opens its own database context and skips users whose Deleted flag is
' not zero. Comparisons are requested as case-insensitive, and each function returns True as soon
' as at least one row matches.
Imports System.Data.Entity
Imports System.Net.Http
Imports System.Web
Imports System.Xml.XPath

Imports RalmeVan.Data

Partial Public Class Utilities

    Public Shared Function UsernameExist(UserName As String, CompanyCode As String) As Boolean
        Using _dataContext As New RalmeVanDbContext
            ' A name without "@" is turned into a full login by appending the company's
            ' ClientLoginIdentifier. For example, "jsmith" with identifier "@x" becomes
            ' "jsmith@x". If no undeleted client has this code, the name is reported as not
            ' existing. Single throws if more than one undeleted client shares the code.
            If Not UserName.Contains("@") Then
                Dim resellerClientList = (From t In _dataContext.dradario_ResellerClients.AsNoTracking() Where t.ClientCode.Equals(CompanyCode, StringComparison.InvariantCultureIgnoreCase) = True AndAlso t.Deleted = 0 Select t.ClientLoginIdentifier)
                If resellerClientList.Count = 0 Then Return False
                UserName = UserName + resellerClientList.Single()
            End If
            Dim clientUserList = (From t In _dataContext.dradario_ClientUsers.AsNoTracking() Where t.UserName.Equals(UserName, StringComparison.InvariantCultureIgnoreCase) AndAlso t.Deleted = 0).ToList()
            If clientUserList.Count > 0 Then
                Return True
            Else
                Return False
            End If
        End Using
    End Function

    Public Shared Function UserFirstLastNameExist(FirstName As String, LastName As String, CompanyCode As String) As Boolean
        Using _dataContext As New RalmeVanDbContext
            ' The join keeps only users whose ClientID points to the client with this code. Only
            ' the user's Deleted flag is checked, not the client's.
            Dim clientUserList = (From t In _dataContext.dradario_ClientUsers Join t2 In _dataContext.dradario_ResellerClients On t.ClientID Equals t2.ID Where t.FirstName.Equals(FirstName, StringComparison.InvariantCultureIgnoreCase) AndAlso t.LastName.Equals(LastName, StringComparison.InvariantCultureIgnoreCase) AndAlso t2.ClientCode.Equals(CompanyCode, StringComparison.InvariantCultureIgnoreCase) AndAlso t.Deleted = 0)
            If clientUserList.Count > 0 Then
                Return True
            Else
                Return False
            End If
        End Using
    End Function

    Public Shared Function UserFirstLastNameExist(FirstName As String, LastName As String, CompanyCode As String, ExistingUserName As String) As Boolean
        Using _dataContext As New RalmeVanDbContext
            ' Leaves out the row named ExistingUserName, so a user being edited is not counted as
            ' a duplicate of itself.
            Dim clientUserList = (From t In _dataContext.dradario_ClientUsers Join t2 In _dataContext.dradario_ResellerClients On t.ClientID Equals t2.ID Where Not t.UserName.Equals(ExistingUserName, StringComparison.InvariantCultureIgnoreCase) AndAlso t.FirstName.Equals(FirstName, StringComparison.InvariantCultureIgnoreCase) AndAlso t.LastName.Equals(LastName, StringComparison.InvariantCultureIgnoreCase) AndAlso t2.ClientCode.Equals(CompanyCode, StringComparison.InvariantCultureIgnoreCase) AndAlso t.Deleted = 0)
            If clientUserList.Count > 0 Then
                Return True
            Else
                Return False
            End If
        End Using
    End Function

End Class
