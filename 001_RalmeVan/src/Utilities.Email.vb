' Resolves the sender address for mail sent on behalf of a user by walking from that user to their
' client or reseller record and taking the first non-blank custom address. A numeric ID is looked
' up as a client user and tried at client level, then reseller level. Any other text is looked up
' as an authentication user whose partner ID names the reseller. Any miss falls back to the fixed
' no-reply address.
Imports System
Imports System.Net.Mail
Imports System.Web
Imports RalmeVan.Data
Imports Microsoft.AspNet.Identity.EntityFramework
Imports RalmeVan.Extensions

Partial Public Class Utilities

    Partial Public Class Email

        Public Shared Function GetEmailFromAddress(userId As String) As String
            If String.IsNullOrWhiteSpace(userId) Then Return "no-reply@mailer.example"

            Dim intval As Integer = 0
            Dim userName As String = ""

            ' A value such as "42" takes the numeric path, while "jdoe" becomes the user name; "0"
            ' parses but leaves intval at 0, so neither branch below runs.
            If Not Integer.TryParse(userId, intval) Then
                userName = userId
            End If

            Using db As New RalmeVanDbContext
                Dim resellerID As Integer

                ' The Integer is converted to Boolean, so any non-zero ID counts as true.
                If intval Then
                    ' Single throws when several rows match; an unknown ID or a missing client
                    ' row returns the no-reply address.
                    If Not db.dradario_ClientUsers.Any(Function(t) t.ID = intval) Then Return "no-reply@mailer.example"
                    Dim clientID = (From t In db.dradario_ClientUsers Where t.ID = intval Select cuClientID = t.ClientID).Single

                    Dim client = (From t In db.dradario_ResellerClients Where t.ID = clientID Select t.CustomEmailFromAddress, ClientResellerID = t.ResellerID).SingleOrDefault
                    If client Is Nothing Then Return "no-reply@mailer.example"

                    resellerID = client.ClientResellerID

                    ' A client's own address overrides its reseller's.
                    If Not String.IsNullOrWhiteSpace(client.CustomEmailFromAddress) Then Return client.CustomEmailFromAddress
                    Dim resellerCustomEmail = (From t In db.dradario_Reseller Where t.ID = resellerID Select t.CustomEmailFromAddress).Single
                    If Not String.IsNullOrWhiteSpace(resellerCustomEmail) Then Return resellerCustomEmail
                End If

                If Not String.IsNullOrWhiteSpace(userName) Then
                    If Not db.CustomAuthenticationUsers.Any(Function(t) t.UserId = userName) Then Return "no-reply@mailer.example"
                    ' PartnerId is used directly as the reseller's ID.
                    Dim resellerId_ As Integer = (From t In db.CustomAuthenticationUsers Where t.UserId = userName Select t.PartnerId).Single
                    resellerID = resellerId_
                    Dim resellerCustomEmail = (From t In db.dradario_Reseller Where t.ID = resellerId_ Select t.CustomEmailFromAddress).Single
                    If Not String.IsNullOrWhiteSpace(resellerCustomEmail) Then Return resellerCustomEmail
                End If

                'at this point just return the default reseller custom email address
                Dim resellerEmailAddress As String = (From t In db.dradario_Reseller Where t.ID = resellerID Select t.CustomEmailFromAddress).SingleOrDefault
                ' This repeats the reseller lookup already tried above, so a blank reseller
                ' address still ends at the default; for input "0", resellerID is still 0 here.
                If Not String.IsNullOrWhiteSpace(resellerEmailAddress) Then Return resellerEmailAddress
            End Using

            Return "no-reply@mailer.example"
        End Function


    End Class
End Class
