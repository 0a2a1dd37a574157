Imports System.Collections.Generic
Imports System.Net.Mail

Public Class Email
    ''' <summary>
    ''' Sends one message to every address in Destinatarios through the given SMTP host and port;
    ''' Send needs at least one recipient, and the body is HTML when FormatoHtml is True.
    ''' </summary>
    Public Sub EnviaEmail(Texto As String, Assunto As String,
                          Destinatarios As List(Of MailAddress),
                          Remente As MailAddress, FormatoHtml As Boolean,
                          ServidorSMTP As String, PortaSMTP As Integer)
        Try
            Using msg As New MailMessage
                msg.Body = Texto
                msg.Subject = Assunto

                For r As Integer = 0 To Destinatarios.Count - 1
                    msg.To.Add(Destinatarios.Item(r))
                Next
                msg.IsBodyHtml = FormatoHtml

                msg.From = Remente
                msg.Headers.Add("Charset", "ISO-8859-1")
                msg.Headers.Add("Content-Type", "text/plain")
                msg.Headers.Add("ContentTransferEncoding", "Quoted-Printable")

                ' Disposing the client and the message after sending releases the connection and
                ' the message resources.
                Using mSmtp As SmtpClient = New SmtpClient(ServidorSMTP, PortaSMTP)
                    mSmtp.Send(msg)
                End Using
            End Using
        Catch ex As Exception
            ' A plain Throw keeps the original stack trace for the caller.
            Throw
        End Try
    End Sub

End Class
