Imports MailCalendar_G
Imports Xunit

''' <summary>
''' Each test fills its mailbox from empty and takes a fresh calendar address. Posting is driven by
''' raising the timer handlers through RunCalendar rather than by waiting for the timers.
''' </summary>
Public Class CalendarTests

    <Fact>
    Public Sub RunWithGmailRegistersEachMailOnce()
        ClearBox(GmailBox)
        ' Only this subject starts with a date and time; the other mail gives the case without a
        ' time.
        PutMail(GmailBox, "a@example.com", "2026/12/21 10:30 Meeting", "agenda")
        PutMail(GmailBox, "b@example.com", "No time here", "plain")
        Dim calendar As String = NewCalendar()
        Dim statuses As New List(Of String)
        Using form As Form1 = OpenForm(statuses)
            UseGmail(form)
            ' With the subject filter off, the run posts every mail and is driven by Timer1.
            form.mojiken_CheckBox.Checked = False
            UseCalendar(form, calendar)
            ' One second of slack is needed because the feed keeps times to whole seconds: a post
            ' at 10:00:00.9 reads back as 10:00:00, which is earlier than a before taken at
            ' 10:00:00.7.
            Dim before As DateTime = DateTime.Now.AddSeconds(-1)
            ' An empty list means that no message box appeared during the run.
            Assert.Empty(Answering(AddressOf form.Button1.PerformClick))
            Assert.Contains("2件のメールを受信完了", statuses)
            RunCalendar(form, form.Timer1, "Timer1_Tick")
            Assert.Contains("2件をカレンダーに登録完了", statuses)

            Dim entries = CalendarEntries(calendar)
            Assert.Equal(2, entries.Count)
            ' The subject 2026/12/21 10:30 Meeting gives the title Meeting, a start of
            ' 2026-12-21T10:30:00 and an end one hour later at 11:30:00; the sender goes into the
            ' where element.
            Assert.Equal({"Meeting", "agenda", "a@example.com", "2026-12-21T10:30:00", "2026-12-21T11:30:00"},
                         {Field(entries(0), "title"), Field(entries(0), "content").TrimEnd(), Gd(entries(0), "where", "valueString"),
                          Gd(entries(0), "when", "startTime"), Gd(entries(0), "when", "endTime")})
            Assert.Equal({"No time here", "plain", "b@example.com"},
                         {Field(entries(1), "title"), Field(entries(1), "content").TrimEnd(), Gd(entries(1), "where", "valueString")})
            ' A subject without a time is expected to start at the moment of posting, checked
            ' against the window from before to now, and to last one hour.
            Dim start As DateTime = DateTime.Parse(Gd(entries(1), "when", "startTime"))
            Assert.InRange(start, before, DateTime.Now)
            Assert.Equal(start.AddHours(1), DateTime.Parse(Gd(entries(1), "when", "endTime")))

            ' Gmail handed each mail out once, so a second run finds none.
            form.Button2.PerformClick()
            ' Button2 has stopped the finished run, so a second start must find nothing new in the
            ' Gmail box, and the feed keeps its two entries.
            Assert.Empty(Answering(AddressOf form.Button1.PerformClick))
            Assert.Contains("0件のメールを受信完了", statuses)
            Assert.Equal(2, CalendarEntries(calendar).Count)
        End Using
    End Sub

    <Fact>
    Public Sub FilterRegistersOnlyMatchingSubjectsOrSaysNoneMatched()
        ClearBox(OtherBox)
        PutMail(OtherBox, "a@example.com", "会議 A", "first")
        PutMail(OtherBox, "b@example.com", "雑談", "second")
        PutMail(OtherBox, "c@example.com", "09:00 会議 B", "third")
        Dim calendar As String = NewCalendar()
        Dim statuses As New List(Of String)
        Using form As Form1 = OpenForm(statuses)
            ' Deletion is off in the other-server mode, so the mails stay on the server and the
            ' second run below sees the same three.
            UseOther(form, "1110", False)
            form.server_CheckBox.Checked = False
            form.mojiken_CheckBox.Checked = True
            ' With the filter on, only subjects containing 会議 are listed in ListBox4, in arrival
            ' order, and posting is driven by Timer2 instead of Timer1.
            form.kensakumuji_TextBox.Text = "会議"
            UseCalendar(form, calendar)
            Assert.Empty(Answering(AddressOf form.Button1.PerformClick))
            Assert.Equal({"会議 A", "09:00 会議 B"}, form.ListBox4.Items.Cast(Of String)())
            RunCalendar(form, form.Timer2, "Timer2_Tick")
            Dim entries = CalendarEntries(calendar)
            ' The leading 09:00 is taken off the third subject's title, just as the date and time
            ' are in the Gmail test.
            Assert.Equal({"会議 A", "会議 B"}, entries.Select(Function(e) Field(e, "title")))
            Assert.Equal({"first", "third"}, entries.Select(Function(e) Field(e, "content").TrimEnd()))
            Assert.Equal({"a@example.com", "c@example.com"}, entries.Select(Function(e) Gd(e, "where", "valueString")))

            ' No subject contains this word, so the run must end by saying there is nothing to
            ' post, leave Timer2 off and add no entry.
            form.kensakumuji_TextBox.Text = "該当なし"
            form.Button2.PerformClick()
            Assert.Empty(Answering(AddressOf form.Button1.PerformClick))
            Assert.Empty(form.ListBox4.Items)
            Assert.Contains("カレンダーに登録するメールはありませんでした。", statuses)
            Assert.False(form.Timer2.Enabled)
            Assert.Equal(2, CalendarEntries(calendar).Count)
        End Using
    End Sub

    <Fact>
    Public Sub AFailedCalendarSignInStopsTheTimers()
        ClearBox(OtherBox)
        PutMail(OtherBox, "a@example.com", "one", "1")
        PutMail(OtherBox, "b@example.com", "two", "2")
        Dim calendar As String = NewCalendar()
        Dim statuses As New List(Of String)
        Using form As Form1 = OpenForm(statuses)
            UseOther(form, "1110", False)
            form.server_CheckBox.Checked = False
            form.mojiken_CheckBox.Checked = False
            UseCalendar(form, calendar)
            Assert.Empty(Answering(AddressOf form.Button1.PerformClick))
            ' One tick with a valid address posts the first mail, so the feed holds one entry
            ' before the sign-in is broken.
            RaiseTick(form, "Timer1_Tick")
            ' An empty calendar address makes CalendarService.Insert throw
            ' UnauthorizedAccessException on the next post.
            UseCalendar(form, "")
            RunCalendar(form, form.Timer1, "Timer1_Tick")
            ' The error must stop both the posting timer and the repeat timer Timer3, and must
            ' leave Start enabled again.
            Assert.Equal("カレンダー登録中にエラーが発生しました", form.jyushin_Label.Text)
            Assert.False(form.Timer1.Enabled Or form.Timer3.Enabled)
            Assert.True(form.Button1.Enabled)

            ' The next run posts every mail again, from the first.
            UseCalendar(form, calendar)
            Assert.Empty(Answering(AddressOf form.Button1.PerformClick))
            RunCalendar(form, form.Timer1, "Timer1_Tick")
            ' one was posted before the failure and again by the new run, which starts over from
            ' the first mail instead of resuming, giving one, one, two.
            Assert.Equal({"one", "one", "two"}, CalendarEntries(calendar).Select(Function(e) Field(e, "title")))
        End Using
    End Sub
End Class
