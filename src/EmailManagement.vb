' Sends one HTML mail to one recipient over SMTP with SSL. The constructor stores the recipient,
' subject and body, and then emailSet builds both the message and the client from them, taking the
' host from the "SmtpHost" app setting. Because the message is built at construction, later
' changes to Subject, Body or ToMailAddress do not reach it. Only Port is read again, by sendMail,
' just before sending. Each method rethrows any exception to its caller.
Imports Microsoft.VisualBasic
Imports System.Net.Mail

Namespace Assignment4
Public Class EmailManagement

    Dim client As SmtpClient
    Dim mailMsg As MailMessage
    Dim m_subject As String
    Public Property Subject() As String
        Get
            Return m_subject
        End Get
        Set(ByVal Value As String)
            m_subject = Value
        End Set
    End Property
    Dim m_toMailAddress As String
    Public Property ToMailAddress() As String
        Get
            Return m_toMailAddress
        End Get
        Set(ByVal Value As String)
            m_toMailAddress = Value
        End Set
    End Property
    Dim m_body As String
    Public Property Body() As String
        Get
            Return m_body
        End Get
        Set(ByVal Value As String)
            m_body = Value
        End Set
    End Property
    Dim m_port As Integer
    Public Property Port() As Integer
        Get
            Return m_port
        End Get
        Set(ByVal Value As Integer)
            m_port = Value
        End Set
    End Property


    Public Sub New(ByVal toMailAddress As String, ByVal body As String, ByVal subject As String)
        Try
            m_toMailAddress = toMailAddress
            m_body = body
            ' Port starts at 587, and setting Port before sendMail changes it.
            m_port = 587
            m_subject = subject
            ' emailSet must run last, because it reads the fields set above.
            emailSet()
        Catch ex As Exception
            Throw
        End Try

    End Sub

    ''' <summary>
    ''' A send failure reaches the caller.
    ''' </summary>
    Public Sub sendMail()
        Try

            ' The port is applied at send time, so a Port change made after construction still
            ' takes effect.
            client.Port = m_port
            client.Send(mailMsg)

        Catch ex As Exception
            Throw
        End Try
    End Sub

    Private Sub emailSet()
        Try
            mailMsg = New MailMessage()
            mailMsg.From = New MailAddress("quizmailer@mail.example")

            ' An empty or malformed address throws here, so constructing the object fails.
            mailMsg.To.Add(m_toMailAddress)
            mailMsg.Subject = Subject
            mailMsg.IsBodyHtml = True
            mailMsg.BodyEncoding = System.Text.Encoding.UTF8

            mailMsg.Body = m_body
            mailMsg.Priority = MailPriority.Normal

            ' The host is read from configuration each time an instance is built.
            client = New SmtpClient(System.Configuration.ConfigurationManager.AppSettings("SmtpHost"))
            client.UseDefaultCredentials = False
            client.Credentials = New System.Net.NetworkCredential("quizmailer@mail.example", "<SMTP_PASSWORD>")
            client.EnableSsl = True

        Catch ex As Exception
            Throw
        End Try
    End Sub


End Class
End Namespace
