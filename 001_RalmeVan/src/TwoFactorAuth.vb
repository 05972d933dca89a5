' Creates a six-digit login code for the user found by UserId and saves it encrypted, with a new
' request id and the current UTC time. It then sends the plain code by email, by SMS, or both,
' depending on the user's flags. The request id goes back to the caller through the ByRef
' parameter. An empty return string means success and is logged. Any caught error returns a
' message instead and clears the saved fields.
Imports RalmeVan.Helpers
Imports RalmeVan.Data
Imports Dapper

Imports Twilio
Imports Twilio.Jwt
Imports System.Net
Imports System.IO

Public Class TwoFactorAuth
    'handles sending valid two factor codes once requested

    Public Shared Function SendTwoFactorCode(UserId As String, ByRef RequestId As String, Username As String) As String

        ' Stays empty on success; only the catch blocks fill it, and that later decides whether to
        ' roll back or log.
        Dim response As String = ""

        Using context As New RalmeVanDbContext
            Dim dbUser As Data.CustomAuthenticationUser = (From t In context.CustomAuthenticationUsers Where t.UserId = UserId).FirstOrDefault
            Try
                If dbUser Is Nothing Then
                    ' Returns before anything is saved, sent or logged.
                    Return "Username not valid."
                Else
                    'SendTwoFactor code

                    'generate the code
                    Dim codeAsInt = SecureRandomNext(100000, 999999)
                    Dim eh As New encryptionHelper

                    Dim thecode As String = codeAsInt.ToString

                    dbUser.TwoFactorCode = eh.EncryptData(thecode)
                    ' Stores the time the code was issued, not an expiry moment.
                    dbUser.TwoFactorCodeExpiration = DateTime.UtcNow
                    ' A Guid without dashes is 32 hex characters; the caller receives it through
                    ' ByRef.
                    RequestId = Guid.NewGuid.ToString.Replace("-", "")
                    dbUser.TwoFactorRequestId = RequestId

                    'SAVE THE CODE
                    context.SaveChanges()

                    ' The email and SMS branches are independent. If neither flag is set, the code
                    ' is still saved and success is returned with nothing sent.
                    If dbUser.TwoFactorUseEmail Then

                        'send email to user
                        Using message = New Mail.MailMessage(New Mail.MailAddress(Utilities.Email.GetEmailFromAddress(UserId)), New Mail.MailAddress(dbUser.TwoFactorEmail))
                        message.Subject = "login security code"
                        ' The body is HTML, so the </br> tags become line breaks.
                        message.Body = "Your requested VDS two factor authentication code is " & thecode & " </br>This code will expire in 15 minutes. </br> </br> If you did not request a login at this time, someone may be attempting unauthorized access, you should contact your virtual desktop administrator."
                        message.IsBodyHtml = True
                        Using smtp = New Mail.SmtpClient
                        smtp.Send(message)
                        End Using
                        End Using

                    End If

                    If dbUser.TwoFactorUseSMS Then
                        'send sms to user
                        ' Find your Account Sid and Token at twilio.com/console
                        TwilioClient.Init(System.Configuration.ConfigurationManager.AppSettings("TwilioAccountSID"), System.Configuration.ConfigurationManager.AppSettings("TwilioAuthKey"))

                        Dim toNumber As New Twilio.Types.PhoneNumber(dbUser.TwoFactorPhone)
                        Dim twilioNumber As New Twilio.Types.PhoneNumber("+15555550100")
                        Dim message As String = thecode & " is your VDS two factor authentication code."
                        Dim smsResponse = Twilio.Rest.Api.V2010.Account.MessageResource.Create(to:=toNumber, from:=twilioNumber, body:=message)
                    End If

                End If
            Catch ex As WebException
                Dim httpResponse = CType(ex.Response, HttpWebResponse)
                GlobalExceptionLogger.LogManual(ex)
                ' Reads the remote error body, if there is one, and logs it as a separate
                ' exception after the original.
                If ex.Response IsNot Nothing Then
                    Using sendReader As New StreamReader(ex.Response.GetResponseStream())
                    Dim sendError As String = sendReader.ReadToEnd()
                    GlobalExceptionLogger.LogManual(New Exception(sendError))
                    End Using
                End If
                httpResponse?.Close()
                response = "There was an error sending the two factor code, please try again. Error: " & ex.Message
            Catch ex As Exception
                response = "There was an error sending the two factor code, please try again. Error: " & ex.Message
                GlobalExceptionLogger.LogManual(ex)
            End Try

            ' On failure, clears the code, time and request id, then saves again to undo the
            ' earlier save.
            If Not String.IsNullOrWhiteSpace(response) Then
                'clear the reset code and expiration.
                dbUser.TwoFactorCode = Nothing
                dbUser.TwoFactorCodeExpiration = Nothing
                dbUser.TwoFactorRequestId = Nothing
                context.SaveChanges()
            Else
                ' Success is logged together with the request id.
                CustomAuthenticationLog.Write(dbUser.PartnerId, Username, CustomAuthenticationLog.Action.SentTwoFactorCode, RequestId, "", "")

            End If


            Return response
        End Using
    End Function

    Private Shared Function SecureRandomNext(minValue As Integer, maxValue As Integer) As Integer
        ' With 100000 and 999999, range is 899999. Since value Mod range falls in 0..899998,
        ' results run from 100000 to 999998, so maxValue is exclusive.
        Dim range As UInteger = CUInt(maxValue - minValue)
        ' UInteger.MaxValue Mod 899999 is 172067, so limit is 4294795228, an exact multiple of
        ' range. Redrawing values at or above it keeps every result equally likely.
        Dim limit As UInteger = UInteger.MaxValue - (UInteger.MaxValue Mod range)
        Dim bytes(3) As Byte
        Dim value As UInteger
        Using rng = System.Security.Cryptography.RandomNumberGenerator.Create()
            Do
                rng.GetBytes(bytes)
                value = BitConverter.ToUInt32(bytes, 0)
            Loop While value >= limit
        End Using
        ' The remainder is below range, so CInt cannot overflow.
        Return minValue + CInt(value Mod range)
    End Function

End Class
