' Drives Form1 as a user does, against the stand-in servers that stubs/mailserver/run starts.
Imports System.IO
Imports System.Reflection
Imports System.Text
Imports System.Windows.Forms
Imports System.Xml.Linq
Imports MailCalendar_G

<Assembly: Xunit.CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' Shared by every test class. Mailboxes persist between tests, so each test must fill the boxes it
''' reads and take its own calendar address; the assembly attribute runs tests one at a time, so no
''' two touch a mailbox or the settings at once.
''' </summary>
Module Harness
    ''' <summary>
    ''' These credentials must match the accounts the mail server is started with; a box is a
    ''' relative path under the state folder, so GmailBox names the nested folder gmail/mail.
    ''' </summary>
    Public Const GmailUser As String = "taro@gmail.com"
    Public Const GmailPass As String = "gmail-pass"
    Public Const OtherUser As String = "hanako"
    Public Const OtherPass As String = "other-pass"
    Public Const GmailBox As String = "gmail/mail"
    Public Const OtherBox As String = "other"

    Private ReadOnly Property State As String
        Get
            ' The state folder holds the server's mailboxes, each with tmp, new and cur folders.
            ' The property is read anew on every use, so every call throws while the variable is
            ' unset.
            Dim path As String = Environment.GetEnvironmentVariable("MAILSERVER_STATE")
            If String.IsNullOrEmpty(path) Then
                Throw New InvalidOperationException("Run the tests through stubs/mailserver/run (see README.md).")
            End If
            Return path
        End Get
    End Property

    ''' <summary>Empties a stand-in mailbox, seen and unseen mail alike.</summary>
    Public Sub ClearBox(ByVal box As String)
        ' Mail that a client has already seen sits in cur and unseen mail in new, so both folders
        ' must be emptied; Directory.GetFiles throws if a folder is missing.
        For Each folder In {"new", "cur"}
            For Each mail In Directory.GetFiles(Path.Combine(State, box, folder))
                File.Delete(mail)
            Next
        Next
    End Sub

    ''' <summary>Drops one mail into a stand-in mailbox, as a mail server delivers it.</summary>
    Public Sub PutMail(ByVal box As String, ByVal from As String, ByVal subject As String, ByVal body As String,
                       Optional ByVal charset As String = "utf-8")
        ' Static keeps the counter across calls, so two mails written within the same tick still
        ' get different names; FileMode.CreateNew would throw on a clash.
        Static count As Integer
        count += 1
        Dim enc As Encoding = Encoding.GetEncoding(charset)
        ' The subject becomes an RFC 2047 encoded word so that non-ASCII text survives an ASCII
        ' header: "one" in utf-8 becomes =?utf-8?B?b25l?=.
        Dim encodedSubject As String = "=?" & charset & "?B?" & Convert.ToBase64String(enc.GetBytes(subject)) & "?="
        Dim head As String = "From: " & from & vbCrLf & "To: me@example.com" & vbCrLf & "Subject: " & encodedSubject & vbCrLf &
                             "Date: " & DateTime.Now.ToString("r") & vbCrLf & "MIME-Version: 1.0" & vbCrLf &
                             "Content-Type: text/plain; charset=" & charset & vbCrLf &
                             "Content-Transfer-Encoding: " & If(charset = "iso-2022-jp", "7bit", "8bit") & vbCrLf & vbCrLf
        Dim name As String = DateTime.Now.Ticks & "." & count & ".test"
        Dim temp As String = Path.Combine(State, box, "tmp", name)
        Using file As New FileStream(temp, FileMode.CreateNew)
            ' The header is written as ASCII and only the body in the chosen charset, with a CRLF
            ' appended, which is why tests trim bodies before comparing them.
            Dim bytes As Byte() = Encoding.ASCII.GetBytes(head)
            file.Write(bytes, 0, bytes.Length)
            bytes = enc.GetBytes(body & vbCrLf)
            file.Write(bytes, 0, bytes.Length)
        End Using
        ' Writing in tmp and then moving the file into new follows the Maildir rule that a mail
        ' appears in new only when complete, so the server never reads a half-written file.
        File.Move(temp, Path.Combine(State, box, "new", name))
    End Sub

    ''' <summary>A shown Form1 whose status texts are all recorded in statuses.</summary>
    Public Function OpenForm(ByVal statuses As List(Of String)) As Form1
        Dim form As New Form1()
        ' Every change of the status label is appended, so tests can assert on messages that were
        ' shown only briefly; the handler lives as long as the form.
        AddHandler form.jyushin_Label.TextChanged, Sub() statuses.Add(form.jyushin_Label.Text)
        ' Showing the form and running one DoEvents let its Load handler run before a test touches
        ' the controls.
        form.Show()
        Application.DoEvents()
        Return form
    End Function

    ''' <summary>
    ''' RadioButton1 is the Gmail mode, in which the server fields are disabled, so only the user
    ''' and password are set.
    ''' </summary>
    Public Sub UseGmail(ByVal form As Form1, Optional ByVal password As String = GmailPass)
        form.RadioButton1.Checked = True
        form.gmu_TextBox.Text = GmailUser
        form.gmp_TextBox.Text = password
    End Sub

    ''' <summary>
    ''' RadioButton2 is the other-server mode; the port is passed as text so that a test can also
    ''' try an empty one.
    ''' </summary>
    Public Sub UseOther(ByVal form As Form1, ByVal port As String, ByVal ssl As Boolean, Optional ByVal password As String = OtherPass)
        form.RadioButton2.Checked = True
        form.gmu_TextBox.Text = OtherUser
        form.gmp_TextBox.Text = password
        form.server_TextBox.Text = "localhost"
        form.port_TextBox.Text = port
        form.ssl_CheckBox.Checked = ssl
    End Sub

    ''' <summary>
    ''' The calendar password only has to be non-empty for CalendarService to accept it, while an
    ''' empty address makes the sign-in fail.
    ''' </summary>
    Public Sub UseCalendar(ByVal form As Form1, ByVal address As String)
        form.gcm_TextBox.Text = address
        form.gcp_TextBox.Text = "calendar-pass"
    End Sub

    ''' <summary>
    ''' Runs action; every message box it opens is closed at once, and the texts are returned.
    ''' </summary>
    Public Function Answering(ByVal action As Action) As List(Of String)
        Dim texts As New List(Of String)
        ' A shown MessageBox gives no public way to read its text back, so the text is read from a
        ' private field of the WinForms message box form, looked up by name.
        Dim field As FieldInfo = GetType(Form).Assembly.GetType("System.Windows.Forms.MessageBox+MessageBoxForm").
            GetField("msgbox_text", BindingFlags.NonPublic Or BindingFlags.Instance)
        ' MessageBox.Show runs its own modal loop, and this timer ticks inside it every 100 ms, so
        ' each box is closed and action can return; a box stays open for up to one interval.
        Using closer As New Timer()
            closer.Interval = 100
            AddHandler closer.Tick,
                Sub()
                    ' The list is copied first because Close removes forms from OpenForms while it
                    ' is being walked.
                    For Each open As Form In Application.OpenForms.Cast(Of Form).ToList()
                        ' Message box forms are nested in MessageBox, so DeclaringType separates
                        ' them from the application's own forms, which stay open.
                        If open.GetType().DeclaringType Is GetType(MessageBox) Then
                            texts.Add(CStr(field.GetValue(open)))
                            open.Close()
                        End If
                    Next
                End Sub
            closer.Start()
            action()
        End Using
        ' An empty list means the action showed no message box; the texts come in the order the
        ' boxes were closed.
        Return texts
    End Function

    ''' <summary>Raises the calendar timer's ticks until it stops, instead of waiting 64 s each.</summary>
    Public Sub RunCalendar(ByVal form As Form1, ByVal timer As Timer, ByVal handler As String)
        ' The cap of 20 ticks makes a timer that never stops end the loop instead of hanging the
        ' test; a timer that is not yet enabled gets no tick at all.
        Dim ticks As Integer = 0
        While timer.Enabled AndAlso ticks < 20
            RaiseTick(form, handler)
            ticks += 1
        End While
    End Sub

    ''' <summary>Runs one of Form1's timer handlers, as its timer's tick does.</summary>
    Public Sub RaiseTick(ByVal form As Form1, ByVal handler As String)
        ' The handler is private, so it is found by name with NonPublic and gets Nothing as its
        ' sender; a misspelled name makes GetMethod return Nothing and Invoke throw.
        GetType(Form1).GetMethod(handler, BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(form, {Nothing, EventArgs.Empty})
    End Sub

    ''' <summary>The entries that the Google Calendar stand-in holds for a calendar address.</summary>
    Public Function CalendarEntries(ByVal account As String) As List(Of XElement)
        ' This must build the same path as CalendarService.FeedPath. With no file yet, nothing has
        ' been posted for the address, and an empty list is returned.
        Dim feed As String = Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.LocalApplicationData), "GData", account & ".atom")
        If Not File.Exists(feed) Then
            Return New List(Of XElement)
        End If
        Return XDocument.Load(feed).Root.Elements(XName.Get("entry", "http://www.w3.org/2005/Atom")).ToList()
    End Function

    Public Function Field(ByVal entry As XElement, ByVal name As String) As String
        ' Element returns Nothing when the child is missing, so a missing element throws
        ' NullReferenceException here rather than giving an empty string; the same holds for Gd
        ' and its attribute.
        Return entry.Element(XName.Get(name, "http://www.w3.org/2005/Atom")).Value
    End Function

    Public Function Gd(ByVal entry As XElement, ByVal name As String, ByVal attribute As String) As String
        Return entry.Element(XName.Get(name, "http://schemas.google.com/g/2005")).Attribute(attribute).Value
    End Function

    ''' <summary>A calendar address of its own for each test, so that its feed starts empty.</summary>
    Public Function NewCalendar() As String
        Return "cal-" & Guid.NewGuid().ToString("N").Substring(0, 8) & "@example.com"
    End Function
End Module
