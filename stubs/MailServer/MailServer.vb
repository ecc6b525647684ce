' Stand-in for the mail server that EmailManagement sends through (smtp.gmail.com, port 587, STARTTLS,
' login). It listens on 127.0.0.1, offers STARTTLS with the certificate it is given, accepts AUTH LOGIN,
' and writes each message it receives, headers and body, to a file of its own in the mail folder.
' Usage: MailServer.exe PORT MAILFOLDER CERTIFICATE.pfx
Imports System.IO
Imports System.Net
Imports System.Net.Security
Imports System.Net.Sockets

Module MailServer
    Private folder As String
    Private certificate As System.Security.Cryptography.X509Certificates.X509Certificate2

    Sub Main(ByVal args() As String)
        folder = args(1)
        Directory.CreateDirectory(folder)
        certificate = New System.Security.Cryptography.X509Certificates.X509Certificate2(args(2), "")
        Dim listener As New TcpListener(IPAddress.Loopback, Integer.Parse(args(0)))
        listener.Start()
        While True
            Dim client As TcpClient = listener.AcceptTcpClient()
            Threading.ThreadPool.QueueUserWorkItem(Sub() Serve(client))
        End While
    End Sub

    Private Sub Serve(ByVal client As TcpClient)
        Try
            Using client
                Dim stream As Stream = client.GetStream()
                Dim reader As New StreamReader(stream)
                Dim writer As New StreamWriter(stream) With {.AutoFlush = True, .NewLine = vbCrLf}
                Dim secure As Boolean = False
                writer.WriteLine("220 localhost ESMTP stand-in")
                Do
                    Dim line As String = reader.ReadLine()
                    If line Is Nothing Then Exit Do
                    Dim verb As String = line.Split(" "c)(0).ToUpperInvariant()
                    Select Case verb
                        Case "EHLO", "HELO"
                            If Not secure Then writer.WriteLine("250-STARTTLS")
                            writer.WriteLine("250-AUTH LOGIN")
                            writer.WriteLine("250 localhost")
                        Case "STARTTLS"
                            writer.WriteLine("220 Ready to start TLS")
                            Dim tls As New SslStream(stream)
                            tls.AuthenticateAsServer(certificate, False, System.Security.Authentication.SslProtocols.Tls Or System.Security.Authentication.SslProtocols.Tls11 Or System.Security.Authentication.SslProtocols.Tls12, False)
                            stream = tls
                            reader = New StreamReader(stream)
                            writer = New StreamWriter(stream) With {.AutoFlush = True, .NewLine = vbCrLf}
                            secure = True
                        ' Any user name and password are read and discarded, and the reply is
                        ' always success, unlike Gmail, which checks them and answers 535 when
                        ' they are wrong.
                        Case "AUTH"
                            writer.WriteLine("334 VXNlcm5hbWU6")
                            reader.ReadLine()
                            writer.WriteLine("334 UGFzc3dvcmQ6")
                            reader.ReadLine()
                            writer.WriteLine("235 Authenticated")
                        Case "DATA"
                            writer.WriteLine("354 End data with <CR><LF>.<CR><LF>")
                            Dim message As New Text.StringBuilder
                            Do
                                line = reader.ReadLine()
                                If line Is Nothing OrElse line = "." Then Exit Do
                                message.AppendLine(If(line.StartsWith(".."), line.Substring(1), line))
                            Loop
                            File.WriteAllText(Path.Combine(folder, Date.Now.ToString("yyyyMMddHHmmssfff") & "-" & Guid.NewGuid().ToString("N") & ".eml"), message.ToString())
                            writer.WriteLine("250 Queued")
                        Case "QUIT"
                            writer.WriteLine("221 Bye")
                            Exit Do
                        ' MAIL FROM, RCPT TO and any unknown command all get 250 here, with no
                        ' check of the addresses or of the command order a real server enforces.
                        Case Else
                            writer.WriteLine("250 OK")
                    End Select
                Loop
            End Using
        Catch ex As Exception
            Console.Error.WriteLine(ex)
        End Try
    End Sub
End Module
