Imports System.Windows.Forms
Imports MailCalendar_G
Imports Xunit

''' <summary>
''' Each test starts a run with Button1 and drives the repeat timer Timer3 and the posting timer
''' Timer1 by raising their handlers directly, so no test waits out a real minute.
''' </summary>
Public Class RunTests

    <Fact>
    Public Sub StopDuringARunEndsItAndEnablesStart()
        ClearBox(GmailBox)
        For Each subject In {"one", "two", "three"}
            PutMail(GmailBox, "a@example.com", subject, subject)
        Next
        Dim calendar As String = NewCalendar()
        Using form As Form1 = OpenForm(New List(Of String))
            UseGmail(form)
            form.mojiken_CheckBox.Checked = False
            UseCalendar(form, calendar)
            Using stopper As New Timer()
                stopper.Interval = 100
                AddHandler stopper.Tick,
                    Sub()
                        ' The stopper can only tick while the click is still running, so the test
                        ' relies on the run letting the message loop turn between mails; the
                        ' stopper halts itself first so that Button2 is clicked only once.
                        If form.ListBox1.Items.Count = 1 Then
                            stopper.Stop()
                            form.Button2.PerformClick()
                        End If
                    End Sub
                stopper.Start()
                Assert.Empty(Answering(AddressOf form.Button1.PerformClick))
            End Using
            Assert.Equal({"one"}, form.ListBox1.Items.Cast(Of String)())
            Assert.True(form.Button1.Enabled)
            ' After Stop no timer may be left running, and the feed stays empty because the stop
            ' came before any posting.
            Assert.False(form.Timer1.Enabled Or form.Timer2.Enabled Or form.Timer3.Enabled)
            Assert.Empty(CalendarEntries(calendar))
        End Using
    End Sub

    <Fact>
    Public Sub TheRunRepeatsAfterTheChosenNumberOfMinutes()
        ClearBox(GmailBox)
        Using form As Form1 = OpenForm(New List(Of String))
            UseGmail(form)
            form.mojiken_CheckBox.Checked = False
            ' Timer3 ticks every 60000 ms, or one minute, so with six minutes set the run repeats
            ' on the sixth tick.
            form.NumericUpDown1.Value = 6
            Assert.Empty(Answering(AddressOf form.Button1.PerformClick))
            Assert.Empty(form.ListBox1.Items)
            Assert.True(form.Timer3.Enabled)
            Assert.Equal(60000, form.Timer3.Interval)

            PutMail(GmailBox, "a@example.com", "arrived since", "new")
            ' Five ticks make five minutes, one short of six, so the newly arrived mail stays
            ' unfetched.
            For tick = 1 To 5
                RaiseTick(form, "Timer3_Tick")
            Next
            Assert.Empty(form.ListBox1.Items)
            ' The sixth tick starts the run; Answering closes any box it shows, and none is
            ' expected.
            Assert.Empty(Answering(Sub() RaiseTick(form, "Timer3_Tick")))
            Assert.Equal({"arrived since"}, form.ListBox1.Items.Cast(Of String)())

            ' A setting lowered below the minutes already counted runs at the next tick.
            UseCalendar(form, NewCalendar())
            ' The first repeat's mail is posted before anything else, because a repeat waits for
            ' pending posts.
            RunCalendar(form, form.Timer1, "Timer1_Tick")
            PutMail(GmailBox, "a@example.com", "later", "new")
            form.NumericUpDown1.Value = 10
            For tick = 1 To 7
                RaiseTick(form, "Timer3_Tick")
            Next
            ' Seven minutes have been counted against a setting of 10; lowering the setting to 5
            ' leaves the count above it, so the very next tick runs.
            form.NumericUpDown1.Value = 5
            Assert.Empty(Answering(Sub() RaiseTick(form, "Timer3_Tick")))
            Assert.Equal({"later"}, form.ListBox1.Items.Cast(Of String)())
        End Using
    End Sub

    <Fact>
    Public Sub TheRunRepeatsAfterARunThatDeletedTwoMails()
        ClearBox(OtherBox)
        PutMail(OtherBox, "a@example.com", "one", "1")
        PutMail(OtherBox, "b@example.com", "two", "2")
        Using form As Form1 = OpenForm(New List(Of String))
            UseOther(form, "1110", False)
            form.server_CheckBox.Checked = True
            form.mojiken_CheckBox.Checked = False
            UseCalendar(form, NewCalendar())
            Assert.Empty(Answering(AddressOf form.Button1.PerformClick))
            ' The deletes are done, but "two" is not posted yet: the repeat waits for it.
            For tick = 1 To CInt(form.NumericUpDown1.Value)
                ' A full interval of ticks passes, but two is still waiting to be posted, so no
                ' new run starts and the list keeps one and two.
                RaiseTick(form, "Timer3_Tick")
            Next
            Assert.Equal({"one", "two"}, form.ListBox1.Items.Cast(Of String)())
            RunCalendar(form, form.Timer1, "Timer1_Tick")

            ' Once posting has finished, a new mail and a full interval bring a repeat that lists
            ' only three, since the earlier two were deleted from the server.
            PutMail(OtherBox, "c@example.com", "three", "3")
            Assert.Empty(Answering(
                Sub()
                    For tick = 1 To CInt(form.NumericUpDown1.Value)
                        RaiseTick(form, "Timer3_Tick")
                    Next
                End Sub))
            Assert.Equal({"three"}, form.ListBox1.Items.Cast(Of String)())
        End Using
    End Sub

    <Fact>
    Public Sub TheTrayHidesTheWindowAndItsDoubleClickBringsItBack()
        ClearBox(GmailBox)
        Using form As Form1 = OpenForm(New List(Of String))
            UseGmail(form)
            ' With the tray option on, starting a run takes the window off the taskbar.
            form.task_CheckBox.Checked = True
            Assert.Empty(Answering(AddressOf form.Button1.PerformClick))
            ' Xvfb has no window manager to minimize to, so only the taskbar entry is read back.
            Assert.False(form.ShowInTaskbar)

            ' NotifyIcon gives no public way to raise a double-click, so its non-public
            ' OnMouseDoubleClick is invoked with a left-button, two-click event.
            GetType(NotifyIcon).GetMethod("OnMouseDoubleClick", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).
                Invoke(form.NotifyIcon1, {New MouseEventArgs(MouseButtons.Left, 2, 0, 0, 0)})
            Assert.True(form.ShowInTaskbar)

            ' An error path brings the window back too.
            UseGmail(form, "wrong")
            form.Button2.PerformClick()
            Assert.Equal({"設定が間違っているかもしれません。"}, Answering(AddressOf form.Button1.PerformClick))
            Assert.True(form.ShowInTaskbar)
        End Using
    End Sub
End Class
