' Stand-in for NonMail.Net's POP client (NonMailNet.NonMailClass), which no registry serves.
' Written from Form1's calls alone: PopRecv speaks POP3 over TCP or TLS, one session per call,
' and PopData hands the parsing of a fetched mail on to MimeKit.
Imports System.IO
Imports System.Linq
Imports System.Net.Security
Imports System.Net.Sockets
Imports System.Text

Public Class NonMailClass

    ' Byte for byte, so that 8-bit mail survives until MimeKit decodes it.
    Private Shared ReadOnly Wire As Encoding = Encoding.GetEncoding("ISO-8859-1")

    ''' <summary>
    ''' One POP3 session: greeting, USER, PASS, the command, its reply, QUIT. Returns the reply's
    ''' status line, or for RETR the mail itself. A refused step or a lost connection throws.
    ''' reserved is not used; sslMode ("SSL" or "") only repeats what useSsl says.
    ''' </summary>
    Public Function PopRecv(ByVal server As String, ByVal port As Integer, ByVal user As String, ByVal password As String,
                            ByVal command As String, ByVal reserved As Boolean, ByVal useSsl As Boolean, ByVal sslMode As String) As String
        Using client As New TcpClient(server, port)
            client.ReceiveTimeout = 30000
            client.SendTimeout = 30000
            Dim stream As Stream = client.GetStream()
            If useSsl Then
                Dim tls As New SslStream(stream, False)
                tls.AuthenticateAsClient(server)
                stream = tls
            End If
            Using stream
                Dim reader As New StreamReader(stream, Wire)
                Expect(reader)
                Send(stream, "USER " & user)
                Expect(reader)
                Send(stream, "PASS " & password)
                Expect(reader)
                Send(stream, command)
                Dim reply As String = Expect(reader)
                If command.StartsWith("RETR ", StringComparison.OrdinalIgnoreCase) Then
                    reply = ReadMultiLine(reader)
                End If
                Send(stream, "QUIT")
                Expect(reader)
                Return reply
            End Using
        End Using
    End Function

    ''' <summary>
    ''' Splits a fetched mail into sender address, recipients, subject, plain-text body and
    ''' attachment names. pths stays empty: no attachment is saved.
    ''' </summary>
    Public Sub PopData(ByVal mail As String, ByRef fadr As String, ByRef tadr As String, ByRef subj As String,
                       ByRef body As String, ByRef fils As String, ByRef pths As String)
        Dim message As MimeKit.MimeMessage
        Using data As New MemoryStream(Wire.GetBytes(mail))
            message = MimeKit.MimeMessage.Load(data)
        End Using
        fadr = String.Join(",", message.From.Mailboxes.Select(Function(m) m.Address))
        tadr = String.Join(",", message.To.Mailboxes.Select(Function(m) m.Address))
        subj = If(message.Subject, "")
        body = If(message.TextBody, "")
        fils = String.Join(",", message.Attachments.Select(Function(a) If(a.ContentDisposition?.FileName, a.ContentType.Name)))
        pths = ""
    End Sub

    Private Shared Sub Send(ByVal stream As Stream, ByVal line As String)
        Dim bytes As Byte() = Wire.GetBytes(line & vbCrLf)
        stream.Write(bytes, 0, bytes.Length)
        stream.Flush()
    End Sub

    Private Shared Function Expect(ByVal reader As StreamReader) As String
        Dim line As String = reader.ReadLine()
        If line Is Nothing Then
            Throw New IOException("The POP server closed the connection.")
        End If
        If Not line.StartsWith("+OK") Then
            Throw New IOException("The POP server refused: " & line)
        End If
        Return line
    End Function

    ' The lines up to the lone ".", with the leading dot of dot-stuffed lines removed.
    Private Shared Function ReadMultiLine(ByVal reader As StreamReader) As String
        Dim text As New StringBuilder()
        Do
            Dim line As String = reader.ReadLine()
            If line Is Nothing Then
                Throw New IOException("The POP server closed the connection.")
            End If
            If line = "." Then
                Return text.ToString()
            End If
            If line.StartsWith(".") Then
                line = line.Substring(1)
            End If
            text.Append(line).Append(vbCrLf)
        Loop
    End Function

End Class
