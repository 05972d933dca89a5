' Stands in for the mail server that Web.config's system.net/mailSettings names (127.0.0.1:2525),
' where the New SmtpClient() sites send (TwoFactorAuth.vb, CustomAuthenticationUserController.ForgottenPassword.vb,
' ServiceBrokerController.vb, PAMController.vb). Mono's SmtpClient reads no delivery method or
' pickup directory from the config and always sends over SMTP, so this plain SMTP server writes each
' message as a pickup directory would: stubs/.mail/{UTC time}-{id}.eml, X-Sender and X-Receiver
' lines and then the message as sent. Any sender and recipient; no authentication, no TLS.
Imports System.IO
Imports System.Net
Imports System.Net.Sockets
Imports System.Text

Public Module SmtpMail

    Public Sub Start(port As Integer, folder As String)
        Directory.CreateDirectory(folder)
        Dim listener As New TcpListener(IPAddress.Loopback, port)
        listener.Start()
        Task.Run(Sub()
                     While True
                         Dim client = listener.AcceptTcpClient()
                         Task.Run(Sub() Serve(client, folder))
                     End While
                 End Sub)
    End Sub

    Private Sub Serve(client As TcpClient, folder As String)
        Using client
            Try
                Dim stream = client.GetStream()
                Dim reader As New StreamReader(stream, Encoding.UTF8)
                Dim writer As New StreamWriter(stream, New UTF8Encoding(False)) With {.NewLine = vbCrLf, .AutoFlush = True}
                Dim sender = ""
                Dim recipients As New List(Of String)
                writer.WriteLine("220 127.0.0.1 ESMTP stand-in")
                Do
                    Dim line = reader.ReadLine()
                    If line Is Nothing Then Exit Do
                    Select Case line.Split(" "c)(0).ToUpperInvariant()
                        Case "EHLO", "HELO"
                            writer.WriteLine("250 127.0.0.1")
                        Case "MAIL"
                            sender = Address(line)
                            recipients.Clear()
                            writer.WriteLine("250 OK")
                        Case "RCPT"
                            recipients.Add(Address(line))
                            writer.WriteLine("250 OK")
                        Case "DATA"
                            writer.WriteLine("354 End data with <CR><LF>.<CR><LF>")
                            Dim text As New StringBuilder($"X-Sender: {sender}{vbCrLf}")
                            For Each r In recipients
                                text.Append($"X-Receiver: {r}{vbCrLf}")
                            Next
                            Do
                                Dim data = reader.ReadLine()
                                If data Is Nothing OrElse data = "." Then Exit Do
                                text.Append(If(data.StartsWith("."), data.Substring(1), data)).Append(vbCrLf)
                            Loop
                            Dim name = Path.Combine(folder, $"{DateTime.UtcNow:yyyyMMddHHmmssfff}-{Guid.NewGuid():N}.eml")
                            File.WriteAllText(name, text.ToString())
                            Console.WriteLine($"{DateTime.UtcNow:s} SMTP {sender} -> {String.Join(", ", recipients)}: {name}")
                            writer.WriteLine("250 OK")
                        Case "RSET", "NOOP"
                            writer.WriteLine("250 OK")
                        Case "QUIT"
                            writer.WriteLine("221 Bye")
                            Exit Do
                        Case Else
                            writer.WriteLine("502 Command not implemented")
                    End Select
                Loop
            Catch ex As IOException
            End Try
        End Using
    End Sub

    ''' <summary>The address of "MAIL FROM:&lt;a@b&gt;" or "RCPT TO:&lt;a@b&gt;".</summary>
    Private Function Address(line As String) As String
        Dim first = line.IndexOf("<"c), last = line.IndexOf(">"c)
        Return If(first >= 0 AndAlso last > first, line.Substring(first + 1, last - first - 1), line.Substring(line.IndexOf(":"c) + 1).Trim())
    End Function

End Module
