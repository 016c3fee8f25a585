' Stand-in for the EASendMail SMTP component (not served by any registry here): only the members
' that SuperGraphics.NET calls (DataConversion.vb Test_Email_Connection, Send_Events_ToSupport).
' The sending is handed on to System.Net.Mail.SmtpClient, so mail really goes to the server named.
' The licence code given to SmtpMail is kept as given: this stand-in has no licence logic.
Imports System.Collections.Generic

Namespace EASendMail

    Public Enum SmtpConnectType
        ConnectSSLAuto = 1
        ConnectSTARTTLS = 2
    End Enum

    Public Enum DeliveryNotificationOptions
        None = 0
    End Enum

    Public Class MailAddress
        Public Name As String
        Public Address As String
        Public Sub New(ByVal name As String, ByVal address As String)
            Me.Name = name
            Me.Address = address
        End Sub
    End Class

    Public Class AddressCollection
        Public Addresses As New List(Of String)
        Public Sub New(ByVal addresses As String)
            For Each a As String In addresses.Split(","c, ";"c)
                If a.Trim <> "" Then Me.Addresses.Add(a.Trim)
            Next
        End Sub
    End Class

    Public Class HeaderItem
        Public HeaderKey As String
        Public HeaderValue As String
        Public Sub New(ByVal key As String, ByVal value As String)
            HeaderKey = key
            HeaderValue = value
        End Sub
    End Class

    Public Class SmtpMail
        Public Subject As String
        Public TextBody As String
        Public From As MailAddress
        Public [To] As AddressCollection
        Public Cc As AddressCollection
        Public DeliveryNotification As DeliveryNotificationOptions
        Public Headers As New List(Of HeaderItem)
        Public Attachments As New List(Of String)
        Private ReadOnly licenseCode As String

        Public Sub New(ByVal licenseCode As String)
            Me.licenseCode = licenseCode
        End Sub

        Public Sub Reset()
            Subject = "" : TextBody = "" : From = Nothing : [To] = Nothing : Cc = Nothing
            Headers.Clear()
            Attachments.Clear()
        End Sub

        Public Sub AddAttachment(ByVal fileName As String)
            Attachments.Add(fileName)
        End Sub
    End Class

    Public Class SmtpServer
        Public Server As String
        Public HeloDomain As String = Environment.MachineName
        Public User As String = ""
        Public Password As String = ""
        Public Port As Integer = 25
        Public ConnectType As SmtpConnectType
        Public Sub New(ByVal server As String)
            Me.Server = server
        End Sub
    End Class

    Public Class SmtpServerException
        Inherits Exception
        Public ReadOnly ErrorMessage As String
        Public Sub New(ByVal message As String)
            MyBase.New(message)
            ErrorMessage = message
        End Sub
    End Class

    Public Class SmtpTerminatedException
        Inherits Exception
    End Class

    Public Class SmtpClient
        ''' <summary>
        ''' SendMail never reads LogFileName, so no log file is written here, whereas EASendMail
        ''' writes the SMTP conversation to the file named.
        ''' </summary>
        Public LogFileName As String

        ''' <summary>An empty server name means the SMTP server of this machine.</summary>
        Public Sub SendMail(ByVal server As SmtpServer, ByVal mail As SmtpMail)
            Using msg As New System.Net.Mail.MailMessage()
                msg.From = New System.Net.Mail.MailAddress(mail.From.Address, mail.From.Name)
                For Each a As String In mail.To.Addresses
                    msg.To.Add(a)
                Next
                If mail.Cc IsNot Nothing Then
                    For Each a As String In mail.Cc.Addresses
                        msg.CC.Add(a)
                    Next
                End If
                msg.Subject = mail.Subject
                msg.Body = mail.TextBody
                For Each h As HeaderItem In mail.Headers
                    msg.Headers.Add(h.HeaderKey, h.HeaderValue)
                Next
                For Each f As String In mail.Attachments
                    msg.Attachments.Add(New System.Net.Mail.Attachment(f))
                Next
                Dim smtp As New System.Net.Mail.SmtpClient(If(server.Server = "", "127.0.0.1", server.Server), server.Port)
                ' System.Net.Mail's EnableSsl upgrades a plain connection with STARTTLS, so
                ' ConnectSSLAuto and ConnectSTARTTLS act alike here and no connection starts in
                ' SSL from its first byte.
                smtp.EnableSsl = server.ConnectType <> 0
                If server.User <> "" Then smtp.Credentials = New System.Net.NetworkCredential(server.User, server.Password)
                Try
                    smtp.Send(msg)
                Catch ex As System.Net.Mail.SmtpException
                    ' A network failure (refused, unreachable) reaches the caller as the SocketException it is.
                    If TypeOf ex.InnerException Is System.Net.Sockets.SocketException Then Throw ex.InnerException
                    Throw New SmtpServerException(ex.Message)
                End Try
            End Using
        End Sub
    End Class

End Namespace
