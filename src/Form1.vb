''' <summary>
''' Fetches mail over POP with NonMailNet and turns each message into a Google Calendar event
''' through the GData client. Each run is started by Button1 or by Timer3. start() clears the lists
''' and fetches into ListBox1/2/3, which hold subject, sender and body at matching positions. When
''' keyword filtering is on, chusyutsu() copies the matching rows into ListBox4/5/6. gcalender()
''' then starts Timer1 or Timer2, which post one event per tick, and for a non-Gmail server
''' mail_dele() may delete the fetched messages. The form-level flags idle and sstop coordinate
''' overlapping runs and Stop requests. Wait() pumps messages, so ticks and clicks can run in the
''' middle of any of these steps.
''' </summary>
Public Class Form1
    ''' <summary>
    ''' Busy-waits for WaitTime seconds, which may be fractional such as 0.5. Because DoEvents runs
    ''' inside the loop, timer ticks and button clicks are handled during every Wait call, and
    ''' callers check sstop after waiting to notice a Stop.
    ''' </summary>
    Private Sub Wait(ByVal WaitTime As Single)
        Dim StartTime As Single
        Dim NowTime As Single
        StartTime = Microsoft.VisualBasic.DateAndTime.Timer

        Do
            NowTime = Microsoft.VisualBasic.DateAndTime.Timer
            ' Timer counts seconds since midnight and starts again from 0 there.
            If NowTime < StartTime Then NowTime = NowTime + 86400
            'OSへ処理を要求
            My.Application.DoEvents()
        Loop While (NowTime - StartTime) < WaitTime
    End Sub

    ''' <summary>
    ''' Login name, password, host, port and SSL settings, copied from the text boxes just before
    ''' each connection; port stays a string and is passed to PopRecv as is.
    ''' </summary>
    Dim gmu As String = ""
    Dim gmp As String = ""
    Dim server As String = ""
    Dim port As String = ""
    Dim gcm As String = ""
    Dim gcp As String = ""
    Dim ssl As String = ""
    Dim useSsl As Boolean = False

    ''' <summary>
    ''' resp holds the last raw server reply. The fields after it are passed to PopData for each
    ''' message, after which subj, fadr and body are added to the lists.
    ''' </summary>
    Dim resp As String = ""
    Dim fadr As String = ""
    Dim tadr As String = ""
    Dim subj As String = ""
    Dim body As String = ""
    Dim fils As String = ""
    Dim pths As String = ""
    ''' <summary>
    ''' Set to 1 by Button2, by a failed omail() and by a failed calendar post; only Button1_Click
    ''' resets it to 0, so a Timer3 run started after a stop keeps stopping at its first check.
    ''' </summary>
    Dim sstop As Integer = 0

    ''' <summary>
    ''' idle is 1 when no run is going and 0 while one is in progress; start() does nothing at 0,
    ''' which is how a Timer3 tick during a run is skipped.
    ''' </summary>
    Private idle As Integer
    ''' <summary>
    ''' Message count from the STAT reply in omail(); mail_dele() sends this many deletes.
    ''' </summary>
    Private mailCount As Integer
    ''' <summary>
    ''' Position of the next list row to post in Timer1_Tick or Timer2_Tick.
    ''' </summary>
    Private m_count As Integer = 0
    ''' <summary>
    ''' Number of 60-second Timer3 ticks since the last scheduled start.
    ''' </summary>
    Private minuteCount As Integer = 0

    Private Sub Form1_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Marks the form as ready so the first start() call is not skipped.
        idle = 1

        ' The keyword box stays disabled until mojiken_CheckBox is checked.
        Me.kensakumuji_TextBox.Enabled = False

        ' RadioButton1 selects the fixed Gmail host, so the host, port and SSL controls are
        ' disabled while it is checked.
        If RadioButton1.Checked = True Then
            Me.Label6.Enabled = False
            Me.Label7.Enabled = False
            Me.server_TextBox.Enabled = False
            Me.port_TextBox.Enabled = False
            Me.ssl_CheckBox.Enabled = False
            Me.server_CheckBox.Enabled = False
        End If
    End Sub

    ''' <summary>
    ''' Fires on both check and uncheck. Since the two radio buttons toggle together, the enable or
    ''' disable state set here is overridden by RadioButton2's handler when that one becomes
    ''' checked.
    ''' </summary>
    Private Sub RadioButton1_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RadioButton1.CheckedChanged
        Me.Label6.Enabled = False
        Me.Label7.Enabled = False
        Me.server_TextBox.Enabled = False
        Me.port_TextBox.Enabled = False
        Me.ssl_CheckBox.Enabled = False
        Me.server_CheckBox.Enabled = False
    End Sub

    ''' <summary>
    ''' Enables the custom-server controls, including server_CheckBox, which turns on deletion after
    ''' the run.
    ''' </summary>
    Private Sub RadioButton2_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RadioButton2.CheckedChanged
        Me.Label6.Enabled = True
        Me.Label7.Enabled = True
        Me.server_TextBox.Enabled = True
        Me.port_TextBox.Enabled = True
        Me.ssl_CheckBox.Enabled = True
        Me.server_CheckBox.Enabled = True
    End Sub

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        If Me.task_CheckBox.Checked = True Then
            ' Hides the form from the taskbar while it runs; double-clicking NotifyIcon1 restores
            ' it.
            Me.WindowState = FormWindowState.Minimized
            Me.ShowInTaskbar = False
        End If

        ' Clears a Stop left over from an earlier run; without this, every check of sstop would
        ' end the new run at once.
        sstop = 0

        start()

    End Sub

    ''' <summary>
    ''' Runs one fetch-and-register pass and is shared by Button1 and Timer3. Within a pass the
    ''' fetch, then gcalender(), then mail_dele() run in that order, but the calendar posts happen
    ''' later in timer ticks.
    ''' </summary>
    Private Sub start()
        If idle = 0 Then
            Exit Sub
        End If

        ' Button1 stays disabled until an error handler or Button2 enables it again.
        Me.Button1.Enabled = False

        ' Enabling Timer3 here means repeated runs continue once any run has started, every 60 s
        ' tick counted against NumericUpDown1.
        Me.Timer3.Interval = 60000
        Me.Timer3.Enabled = True

        ' All six lists are emptied so that row positions in ListBox1/2/3 and ListBox4/5/6 refer
        ' only to this run's mail.
        Me.ListBox1.Items.Clear()
        Me.ListBox2.Items.Clear()
        Me.ListBox3.Items.Clear()
        Me.ListBox4.Items.Clear()
        Me.ListBox5.Items.Clear()
        Me.ListBox6.Items.Clear()


        ' In both branches idle is set to 0 before fetching, so a Timer3 tick that arrives during
        ' the Wait calls inside the fetch finds start() busy and returns.
        If Me.RadioButton1.Checked = True Then

            idle = 0

            gmail()
            gcalender()

        Else

            idle = 0

            omail()
            gcalender()


            If Me.server_CheckBox.Checked = True Then
                If sstop = 1 Then
                    Exit Sub
                End If

                ' Depends on mailCount set by omail() in this same run.
                mail_dele()
            End If

        End If
    End Sub

    ''' <summary>
    ''' Reads from the Gmail POP host on port 995 with SSL. Each loop pass requests message 1 in a
    ''' new PopRecv call, repeating STAT's count of times.
    ''' </summary>
    Private Sub gmail()

        gmu = gmu_TextBox.Text
        gmp = gmp_TextBox.Text

        Dim nm As NonMailNet.NonMailClass = New NonMailNet.NonMailClass
        Dim i As Integer
        Dim y As Integer
        Try

            resp = nm.PopRecv("pop.gmail.com", 995, gmu, gmp, "STAT", False, True, "SSL")
            ' The reply's second space-separated word is the count, so "+OK 3 4567" gives 3. The
            ' two spaces appended ensure index 1 exists, so a one-word reply yields "" and CInt
            ' throws, which lands in the Catch.
            y = CInt(Split(resp & "  ")(1))
            Wait(2)

            For i = 1 To y
                If sstop = 1 Then
                    Exit Sub
                End If

                Me.jyushin_Label.Text = ""

                resp = nm.PopRecv("pop.gmail.com", 995, gmu, gmp, "RETR 1", False, True, "SSL")
                nm.PopData(resp, fadr, tadr, subj, body, fils, pths)

                ListBox1.Items.Add(subj)
                ListBox2.Items.Add(fadr)
                ListBox3.Items.Add(body)


                Wait(1)
                Me.jyushin_Label.Text = i & "件目受信中"

                Wait(1)
                If sstop = 1 Then
                    Exit Sub
                End If

            Next

            Me.jyushin_Label.Text = y & "件のメールを受信完了"

        Catch ex As System.Exception
            ' The Catch restores the idle, visible state so the user can fix the settings and
            ' press Button1 again. It does not set sstop, so start() still calls gcalender() after
            ' it.
            idle = 1
            Me.Timer3.Enabled = False

            MsgBox("設定が間違っているかもしれません。", , "メール受信NG")

            Me.Button1.Enabled = True

            Me.WindowState = FormWindowState.Normal
            Me.ShowInTaskbar = True

            Exit Sub
        End Try

        ' Filtering runs only after the whole fetch has succeeded, and gcalender() picks Timer2
        ' over ListBox4 under the same checkbox.
        If Me.mojiken_CheckBox.Checked = True Then
            chusyutsu()
        End If


    End Sub

    Private Sub omail()

        gmu = gmu_TextBox.Text
        gmp = gmp_TextBox.Text
        server = server_TextBox.Text
        port = port_TextBox.Text

        ' ssl and useSsl are both passed to PopRecv; "SSL" with True or "" with False are the only
        ' pairs set here.
        If Me.ssl_CheckBox.Checked = True Then
            Me.ssl = "SSL"
            Me.useSsl = True
        Else
            Me.ssl = ""
            Me.useSsl = False
        End If

        Dim nm As NonMailNet.NonMailClass = New NonMailNet.NonMailClass
        Dim i As Integer
        Try

            resp = nm.PopRecv(server, port, gmu, gmp, "STAT", False, useSsl, ssl)
            mailCount = CInt(Split(resp & "  ")(1))
            Wait(2)

            ' Messages are fetched by number 1 through mailCount, as counted by STAT at the start
            ' of this call.
            For i = 1 To mailCount
                If sstop = 1 Then
                    Exit Sub
                End If
                Me.jyushin_Label.Text = ""

                resp = nm.PopRecv(server, port, gmu, gmp, "RETR " & i, False, useSsl, ssl)
                nm.PopData(resp, fadr, tadr, subj, body, fils, pths)

                ListBox1.Items.Add(subj)
                ListBox2.Items.Add(fadr)
                ListBox3.Items.Add(body)


                Wait(0.5)
                Me.jyushin_Label.Text = i & "件目受信中"

                Wait(0.5)
                If sstop = 1 Then
                    Exit Sub
                End If

            Next

            Me.jyushin_Label.Text = mailCount & "件のメールを受信完了"


        Catch ex As System.Exception
            ' Besides restoring the form, this path sets sstop, unlike gmail().
            idle = 1
            ' Ends the run in start(), so a failed fetch registers and deletes nothing.
            sstop = 1
            Me.Timer3.Enabled = False

            MsgBox("設定が間違っているかもしれません。", , "メール受信NG")
            Me.Button1.Enabled = True

            Me.WindowState = FormWindowState.Normal
            Me.ShowInTaskbar = True

            Exit Sub
        End Try

        If Me.mojiken_CheckBox.Checked = True Then
            chusyutsu()
        End If


    End Sub

    ''' <summary>
    ''' Tests the settings with a STAT request only, touching neither the lists nor idle; each
    ''' branch copies its own settings into the shared fields first.
    ''' </summary>
    Private Sub setsuzoku_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles setsuzoku_Button.Click

        If RadioButton1.Checked = True Then
            gmu = gmu_TextBox.Text
            gmp = gmp_TextBox.Text
            Dim nm As NonMailNet.NonMailClass = New NonMailNet.NonMailClass

            Try

                resp = nm.PopRecv("pop.gmail.com", 995, gmu, gmp, "STAT", False, True, "SSL")
                Dim y As Integer = CInt(Split(resp & "  ")(1))

                MessageBox.Show("メール接続は成功しました。メールは" & y & "件あります。")
            Catch ex As System.Exception
                MessageBox.Show("メール接続は失敗しました。設定が間違っているかも知れません。")
            End Try


        ElseIf RadioButton2.Checked = True Then

            gmu = gmu_TextBox.Text
            gmp = gmp_TextBox.Text
            server = server_TextBox.Text
            port = port_TextBox.Text

            If Me.ssl_CheckBox.Checked = True Then
                Me.ssl = "SSL"
                Me.useSsl = True
            Else
                Me.ssl = ""
                Me.useSsl = False
            End If

            Dim nm As NonMailNet.NonMailClass = New NonMailNet.NonMailClass

            Try

                resp = nm.PopRecv(server, port, gmu, gmp, "STAT", False, useSsl, ssl)
                Dim y As Integer = CInt(Split(resp & "  ")(1))

                MessageBox.Show("メール受信は成功しました。メールは" & y & "件あります。")
            Catch ex As System.Exception
                MessageBox.Show("メール受信は失敗しました。設定が間違っているかも知れません。")
            End Try

        End If


    End Sub

    ''' <summary>
    ''' The order matters: each moveItem copies a list's current selection, and the rendou step
    ''' after it moves that selection to the next list. Running a rendou before its moveItem would
    ''' leave nothing selected to copy.
    ''' </summary>
    Private Sub chusyutsu()

        If sstop = 1 Then
            Exit Sub
        End If

        ' Waits between the steps let the lists repaint and let a Stop click be seen.
        sentaku()
        Wait(2)
        moveItem(0)
        Wait(2)
        rendou()
        Wait(2)
        moveItem2(0)
        rendou2()
        Wait(2)
        moveItem3(0)

        If sstop = 1 Then
            Exit Sub
        End If
    End Sub

    ''' <summary>
    ''' Selects in ListBox1 every subject containing the keyword. String.Contains("") is True, so an
    ''' empty keyword selects every row.
    ''' </summary>
    Private Sub sentaku()
        Dim i As Integer
        Dim a As Integer = ListBox1.Items.Count '総数
        ' MultiExtended is needed for SetSelected to keep several rows selected at once.
        ListBox1.SelectionMode = SelectionMode.MultiExtended

        Dim s As String = kensakumuji_TextBox.Text

        ListBox1.BeginUpdate()

        ' The inner loop walks ListBox1 from the last row to the first; the outer loop repeats
        ' that full pass a+1 times.
        For i = 0 To a
            Dim n As Integer = ListBox1.Items.Count - 1
            Do While n >= 0
                'マッチしたら選択
                If ListBox1.Items.Item(n).ToString.Contains(s) Then
                    ListBox1.SetSelected(n, True)
                End If
                n -= 1
            Loop
        Next


        ListBox1.EndUpdate()

    End Sub

    ''' <summary>
    ''' Selects rows found by FindString, recursing from each hit to look for the next one. sPos of
    ''' -1 makes FindString begin at the first row.
    ''' </summary>
    Private Sub sLBSearch(ByVal LBox As ListBox _
, ByVal SearchStr As String _
, Optional ByVal Exact As Integer = 0 _
, Optional ByVal sPos As Integer = -1)
        'リストボックスを検索し先頭項目を選択する
        '';:. LBox:        リストボックス
        '';:. SearchStr:   検索文字列
        '';:. Exact:       0------前方一致
        '';:.              1------完全一致
        '';:. sPos:        検索開始となるアイテムNo.

        Dim startPos As Integer '検索開始位置
        Dim FoundPos As Integer = -1 '見つかった位置
        'ロジック
        startPos = sPos
        '検索
        If Exact = 1 Then  '完全一致
            ' FindString wraps to the top after the last row, so a hit at or before startPos means
            ' the search has come around, and the check below ends the recursion.
            FoundPos = ListBox1.FindString(SearchStr, startPos)
        Else
            FoundPos = ListBox1.FindString(SearchStr, startPos)
        End If
        '見つからない場合の処理
        If FoundPos <= startPos Or FoundPos = -1 Then Exit Sub
        '見つかった場合の処理
        With LBox
            .SelectionMode = SelectionMode.MultiExtended
            .SetSelected(FoundPos, True)
            If FoundPos < .Items.Count - 1 Then
                ' Recursion continues only while the hit is not the last row, so the depth is at
                ' most the number of matching rows.
                sLBSearch(LBox, SearchStr, Exact, FoundPos)
            End If
        End With
    End Sub

    ''' <summary>
    ''' Moves the selection from ListBox1 to the same rows of ListBox2. Each pass takes the lowest
    ''' selected index, selects it in ListBox2 and clears it in ListBox1, so with rows 2 and 5
    ''' selected the passes handle 2, then 5.
    ''' </summary>
    Private Sub rendou()

        Dim i As Integer
        Dim a As Integer = Me.ListBox1.SelectedIndices.Count - 1

        For i = 0 To a

            Dim b As Integer = Me.ListBox1.SelectedIndex

            Me.ListBox2.SetSelected(b, True)
            Me.ListBox1.SetSelected(b, False)

            If sstop = 1 Then
                Exit Sub
            End If

        Next

    End Sub

    ''' <summary>
    ''' Same transfer from ListBox2 to ListBox3, so moveItem3 finds the bodies at the rows that
    ''' matched in ListBox1.
    ''' </summary>
    Private Sub rendou2()

        Dim i As Integer
        Dim a As Integer = Me.ListBox2.SelectedIndices.Count - 1

        For i = 0 To a

            Dim b As Integer = Me.ListBox2.SelectedIndex

            Me.ListBox3.SetSelected(b, True)
            Me.ListBox2.SetSelected(b, False)

            If sstop = 1 Then
                Exit Sub
            End If

        Next

    End Sub

    ''' <summary>
    ''' Appends copies of the selected rows to the destination; the source keeps its rows and
    ''' selection. logTxt collects text that is not used afterward.
    ''' </summary>
    Private Sub moveItem(ByVal type As Integer)

        If sstop = 1 Then
            Exit Sub
        End If

        Dim lbSrc As ListBox
        Dim lbDest As ListBox
        Dim logTxt As String = ""

        If type = 0 Then
            'ListBox1からListBox4へ選択されたアイテムを移動
            lbSrc = Me.ListBox1
            lbDest = Me.ListBox4
            logTxt &= " 1 => 2 " & vbLf
        Else
            'ListBox2からListBox1へ選択されたアイテムを移動
            lbSrc = Me.ListBox2
            lbDest = Me.ListBox1
            logTxt &= " 1 <= 2 " & vbLf
        End If

        If lbSrc.SelectedItems.Count > 0 Then
            Dim arr(lbSrc.SelectedItems.Count - 1) As Object
            Dim obj As Object
            ' The selection is snapshotted into an array, so the loop works on a fixed set in
            ' ascending index order; that keeps ListBox4, ListBox5 and ListBox6 in the same row
            ' order.
            lbSrc.SelectedItems.CopyTo(arr, 0)

            For Each obj In arr
                lbDest.Items.Add(obj)
                logTxt &= "Move : " & obj.ToString & vbLf

                If sstop = 1 Then
                    Exit Sub
                End If

            Next obj
        Else
            logTxt &= "移動するアイテムを選択してください。" & vbLf
        End If


    End Sub

    ''' <summary>
    ''' Only type 0 is called; it copies ListBox2's selected senders to ListBox5.
    ''' </summary>
    Private Sub moveItem2(ByVal type As Integer)
        Dim lbSrc As ListBox
        Dim lbDest As ListBox

        If type = 0 Then
            'ListBox2からListBox5へ選択されたアイテムを移動
            lbSrc = Me.ListBox2
            lbDest = Me.ListBox5
        End If

        If lbSrc.SelectedItems.Count > 0 Then
            Dim arr(lbSrc.SelectedItems.Count - 1) As Object
            Dim obj As Object
            lbSrc.SelectedItems.CopyTo(arr, 0)

            For Each obj In arr
                lbDest.Items.Add(obj)

                If sstop = 1 Then
                    Exit Sub
                End If

            Next obj
        End If

    End Sub

    ''' <summary>
    ''' Only type 0 is called; it copies ListBox3's selected bodies to ListBox6.
    ''' </summary>
    Private Sub moveItem3(ByVal type As Integer)
        Dim lbSrc As ListBox
        Dim lbDest As ListBox

        If type = 0 Then
            'ListBox3からListBox6へ選択されたアイテムを移動
            lbSrc = Me.ListBox3
            lbDest = Me.ListBox6
        End If

        If lbSrc.SelectedItems.Count > 0 Then
            Dim arr(lbSrc.SelectedItems.Count - 1) As Object
            Dim obj As Object
            lbSrc.SelectedItems.CopyTo(arr, 0)

            For Each obj In arr
                lbDest.Items.Add(obj)

                If sstop = 1 Then
                    Exit Sub
                End If

            Next obj
        End If

    End Sub

    ''' <summary>
    ''' The checkbox caption switches between On and Off, and the keyword box is enabled only while
    ''' filtering is on.
    ''' </summary>
    Private Sub mojiken_CheckBox_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mojiken_CheckBox.CheckedChanged
        If Me.mojiken_CheckBox.Checked = True Then
            Me.mojiken_CheckBox.Text = "On"
            Me.kensakumuji_TextBox.Enabled = True
        Else
            Me.mojiken_CheckBox.Text = "Off"
            Me.kensakumuji_TextBox.Enabled = False
        End If
    End Sub

    ''' <summary>
    ''' Uses Timer2 over the filtered ListBox4/5/6 when filtering is on, else Timer1 over
    ''' ListBox1/2/3. With an empty list idle is set back to 1 here, since no tick will do it.
    ''' </summary>
    Private Sub gcalender()

        ' A run stopped by Button2 or by a failed fetch registers nothing.
        If sstop = 1 Then
            Exit Sub
        End If

        ' Each run posts from its first mail, also after a run that an error or Stop ended midway.
        m_count = 0

        Dim allCount As Integer
        Dim matchCount As Integer

        ' ListBox1 holds every fetched message; ListBox4 holds only the rows that chusyutsu()
        ' copied.
        allCount = Me.ListBox1.Items.Count      '総数
        matchCount = Me.ListBox4.Items.Count      '総数

        If Me.mojiken_CheckBox.Checked = True Then
            If matchCount = 0 Then
                Me.jyushin_Label.Text = "カレンダーに登録するメールはありませんでした。"
                idle = 1

                Wait(3)
                Me.jyushin_Label.Text = ""

                Exit Sub
            End If

            ' The 100 ms first interval makes the first post happen almost at once; each tick then
            ' raises the interval to 64 s.
            Me.Timer2.Interval = 100

            Me.Timer2.Enabled = True

            Me.jyushin_Label.Text = "1件目をカレンダーに登録中"

            If sstop = 1 Then
                Exit Sub
            End If
        Else
            ' Without a filter, every fetched message is posted.
            If allCount = 0 Then
                Me.jyushin_Label.Text = "カレンダーに登録するメールはありませんでした。"
                idle = 1

                Wait(3)
                Me.jyushin_Label.Text = ""

                Exit Sub
            End If

            Me.Timer1.Interval = 100

            Me.Timer1.Enabled = True

            Me.jyushin_Label.Text = "1件目をカレンダーに登録中"

        End If

    End Sub

    ''' <summary>
    ''' Posts one event per tick for item m_count: ListBox1 subject, ListBox3 body as content,
    ''' ListBox2 sender as location. m_count persists across ticks and returns to 0 after the last
    ''' item; gcalender() also sets it to 0 for each run.
    ''' </summary>
    Private Sub Timer1_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Timer1.Tick

        ' Any exception from list access, login or Insert ends the run in the Catch below, so the
        ' rows after a failure are not posted.
        Try

            Me.jyushin_Label.Text = m_count + 1 & "件目をカレンダーに登録中"

            Dim m_all As Integer
            m_all = Me.ListBox1.Items.Count

            ' Parsing works on a copy of the subject in TextBox1, which is cleared again after the
            ' post.
            TextBox1.Text = Me.ListBox1.Items.Item(m_count)

            ' A new service is created and signed in with the calendar account fields on every
            ' tick.
            Dim service As New Google.GData.Calendar.CalendarService("GoogleCalemdarUpdate")
            service.setUserCredentials(Me.gcm_TextBox.Text, Me.gcp_TextBox.Text)

            ' Finds a time anywhere in the subject: an optional date part, hh:mm with optional
            ' seconds, a half-width or full-width space, then the title. For "09:30 review", time
            ' is "09:30" and note is "review".
            Dim reg As System.Text.RegularExpressions.Regex = New System.Text.RegularExpressions.Regex( _
      "(?<time>(\d{4}/\d{2}/\d{2} )?\d{2}:\d{2}(:\d{2})?)[ 　](?<note>.*)", _
      System.Text.RegularExpressions.RegexOptions.Compiled)
            Dim dt As DateTime
            dt = Nothing
            Dim comment As String = ""

            Dim m As Object = reg.Match(TextBox1.Text)
            If m.Success Then
                comment = m.Groups("note").Value
                ' A time without a date parses to today at that time. If TryParse fails, dt is
                ' DateTime.MinValue.
                DateTime.TryParse(m.Groups("time").Value, dt)
                ' 適切に start time を設定してイベントを作成する
                Dim entry As New Google.GData.Calendar.EventEntry()
                entry.Title.Text = comment
                entry.Content.Content = ListBox3.Items.Item(m_count)

                Dim loc As New Google.GData.Extensions.Where()
                loc.ValueString = ListBox2.Items.Item(m_count)
                entry.Locations.Add(loc)

                ' Each event lasts one hour, so 09:30 gives 09:30 to 10:30.
                Dim [when] As New Google.GData.Extensions.When(dt, dt.AddHours(1))
                entry.Times.Add([when])
                Dim postUri As New System.Uri("https://www.google.com/calendar/feeds/default/private/full")
                service.Insert(postUri, entry)

            Else
                ' 登録時刻のエラー処理
                Dim entry As New Google.GData.Calendar.EventEntry()
                ' With no time in the subject, the whole subject becomes the title and the event
                ' spans the next hour from now.
                entry.Title.Text = ListBox1.Items.Item(m_count)
                entry.Content.Content = ListBox3.Items.Item(m_count)

                Dim loc As New Google.GData.Extensions.Where()
                loc.ValueString = ListBox2.Items.Item(m_count)
                entry.Locations.Add(loc)

                Dim [when] As New Google.GData.Extensions.When(DateTime.Now, DateTime.Now.AddHours(1))
                entry.Times.Add([when])
                Dim postUri As New System.Uri("https://www.google.com/calendar/feeds/default/private/full")
                service.Insert(postUri, entry)

            End If

            dt = Nothing
            comment = ""

            TextBox1.Text = ""


            ' m_count now equals the number of rows posted, and that is what the m_all comparison
            ' below tests.
            m_count = m_count + 1

            Me.jyushin_Label.Text = m_count + 1 & "件目をカレンダーに登録中"

            ' After the first post, ticks come about 64 s apart, so 5 rows take about 4 minutes 16
            ' s after the first.
            Timer1.Interval = 64000

            If m_count = m_all Then
                Timer1.Enabled = False

                Me.jyushin_Label.Text = m_count & "件をカレンダーに登録完了"

                Wait(3)

                Me.jyushin_Label.Text = ""

                m_all = 0
                m_count = 0

                ' The next Timer3 run may start. With deletion on, mail_dele() has ended by now, or
                ' for a single mail has already sent its delete.
                idle = 1

            End If

        Catch ex As System.Exception
            ' Stopping all three timers here ends the repeated runs as well; together with sstop =
            ' 1 this ends the run, and only Button1 starts a new one.
            Me.Timer1.Enabled = False
            Me.Timer2.Enabled = False
            Me.Timer3.Enabled = False

            Me.jyushin_Label.Text = "カレンダー登録中にエラーが発生しました"
            Me.Button1.Enabled = True

            Me.WindowState = FormWindowState.Normal
            Me.ShowInTaskbar = True

            idle = 1
            sstop = 1

        End Try

    End Sub

    ''' <summary>
    ''' Same posting sequence as Timer1_Tick, but it reads the filtered rows: ListBox4 for subject,
    ''' ListBox5 for location and ListBox6 for content.
    ''' </summary>
    Private Sub Timer2_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Timer2.Tick
        Try

            Me.jyushin_Label.Text = m_count + 1 & "件目をカレンダーに登録中"

            Dim m_all As Integer
            m_all = Me.ListBox4.Items.Count

            ' Row m_count of ListBox4, ListBox5 and ListBox6 belong to the same message only
            ' because moveItem, moveItem2 and moveItem3 each append in ascending index order.
            TextBox1.Text = Me.ListBox4.Items.Item(m_count)

            Dim service As New Google.GData.Calendar.CalendarService("GoogleCalemdarUpdate")
            service.setUserCredentials(Me.gcm_TextBox.Text, Me.gcp_TextBox.Text)

            Dim reg As System.Text.RegularExpressions.Regex = New System.Text.RegularExpressions.Regex( _
      "(?<time>(\d{4}/\d{2}/\d{2} )?\d{2}:\d{2}(:\d{2})?)[ 　](?<note>.*)", _
      System.Text.RegularExpressions.RegexOptions.Compiled)
            Dim dt As DateTime
            dt = Nothing
            Dim comment As String = ""

            Dim m As Object = reg.Match(TextBox1.Text)
            If m.Success Then
                comment = m.Groups("note").Value
                DateTime.TryParse(m.Groups("time").Value, dt)
                ' 適切に start time を設定してイベントを作成する
                Dim entry As New Google.GData.Calendar.EventEntry()
                entry.Title.Text = comment
                entry.Content.Content = ListBox6.Items.Item(m_count)

                Dim loc As New Google.GData.Extensions.Where()
                loc.ValueString = ListBox5.Items.Item(m_count)
                entry.Locations.Add(loc)

                Dim [when] As New Google.GData.Extensions.When(dt, dt.AddHours(1))
                entry.Times.Add([when])
                Dim postUri As New System.Uri("https://www.google.com/calendar/feeds/default/private/full")
                service.Insert(postUri, entry)

            Else
                ' 登録時刻のエラー処理
                Dim entry As New Google.GData.Calendar.EventEntry()
                entry.Title.Text = ListBox4.Items.Item(m_count)
                entry.Content.Content = ListBox6.Items.Item(m_count)

                Dim loc As New Google.GData.Extensions.Where()
                loc.ValueString = ListBox5.Items.Item(m_count)
                entry.Locations.Add(loc)

                Dim [when] As New Google.GData.Extensions.When(DateTime.Now, DateTime.Now.AddHours(1))
                entry.Times.Add([when])
                Dim postUri As New System.Uri("https://www.google.com/calendar/feeds/default/private/full")
                service.Insert(postUri, entry)

            End If

            dt = Nothing
            comment = ""

            TextBox1.Text = ""


            m_count = m_count + 1

            Me.jyushin_Label.Text = m_count + 1 & "件目をカレンダーに登録中"

            Timer2.Interval = 64000

            ' Ending here resets m_count and idle, so the next Timer3 run can start from the first
            ' row.
            If m_count = m_all Then
                Timer2.Enabled = False

                Me.jyushin_Label.Text = m_count & "件をカレンダーに登録完了"

                Wait(3)

                Me.jyushin_Label.Text = ""

                m_all = 0
                m_count = 0

                idle = 1

            End If

        Catch ex As System.Exception
            Me.Timer1.Enabled = False
            Me.Timer2.Enabled = False
            Me.Timer3.Enabled = False

            Me.jyushin_Label.Text = "カレンダー登録中にエラーが発生しました"
            Me.Button1.Enabled = True

            Me.WindowState = FormWindowState.Normal
            Me.ShowInTaskbar = True

            idle = 1
            sstop = 1

        End Try
    End Sub

    ''' <summary>
    ''' Sends "DELE 1" mailCount times, each through its own PopRecv call.
    ''' </summary>
    Private Sub mail_dele()
        ' Called right after gcalender() has started a calendar timer, so deletes and calendar
        ' ticks interleave through the DoEvents in Wait.
        Try

            ' idle is set to 0 again so that a Timer3 start() stays blocked while deletes are
            ' being sent.
            idle = 0


            gmu = gmu_TextBox.Text
            gmp = gmp_TextBox.Text
            server = server_TextBox.Text
            port = port_TextBox.Text

            If Me.ssl_CheckBox.Checked = True Then
                Me.ssl = "SSL"
                Me.useSsl = True
            Else
                Me.ssl = ""
                Me.useSsl = False
            End If

            Dim nm As NonMailNet.NonMailClass = New NonMailNet.NonMailClass
            Dim i As Integer
            For i = 1 To mailCount
                Me.jyushin_Label.Text = ""

                ' The command is sent with the settings just copied from the form; the reply is
                ' kept in resp but not examined.
                resp = nm.PopRecv(server, port, gmu, gmp, "DELE 1", False, useSsl, ssl)
                Wait(0.5)
                Me.jyushin_Label.Text = i & "件目削除中"

                Wait(2)

                ' A Stop skips the completion message and the idle reset; Button2 has already set
                ' idle to 1.
                If sstop = 1 Then
                    Exit Sub
                End If
            Next

            ' After the loop i is mailCount + 1, so i - 1 is the number of deletes sent.
            Me.jyushin_Label.Text = i - 1 & "件の削除完了"
            ' While a calendar timer still posts, its last tick sets idle to 1 instead.
            If Me.Timer1.Enabled = False And Me.Timer2.Enabled = False Then
                idle = 1
            End If

            Wait(3)

            Me.jyushin_Label.Text = ""
        Catch ex As System.Exception
            Me.Timer1.Enabled = False
            Me.Timer2.Enabled = False
            Me.Timer3.Enabled = False

            idle = 1
            Me.jyushin_Label.Text = "メール削除中にエラーが発生しました"
            Me.Button1.Enabled = True

            Me.WindowState = FormWindowState.Normal
            Me.ShowInTaskbar = True
        End Try
    End Sub


    ''' <summary>
    ''' Stops every activity: loops exit at their next sstop check, and the disabled timers halt
    ''' posting and the repeated runs.
    ''' </summary>
    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click

        Me.Button1.Enabled = True

        sstop = 1
        idle = 1
        Me.Timer1.Enabled = False
        Me.Timer2.Enabled = False
        Me.Timer3.Enabled = False

        Me.jyushin_Label.Text = ""
    End Sub

    Private Sub Timer3_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Timer3.Tick
        ' Counts 60 s ticks. With NumericUpDown1 at its minimum of 5, start() runs every 5
        ' minutes; if a run is still going, that call returns and counting starts over. A setting
        ' lowered below the count reached runs start() at the next tick.
        minuteCount = minuteCount + 1
        ' The form caption is cleared on every tick.
        Me.Text = ""

        If minuteCount >= Me.NumericUpDown1.Value Then

            minuteCount = 0

            start()

        End If
    End Sub

    ''' <summary>
    ''' Restores a window hidden by Button1_Click or left minimized.
    ''' </summary>
    Private Sub NotifyIcon1_MouseDoubleClick(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles NotifyIcon1.MouseDoubleClick
        Me.WindowState = FormWindowState.Normal
        Me.ShowInTaskbar = True
    End Sub

    Private Sub 操作方法SToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles 操作方法SToolStripMenuItem.Click
        ' Opens the help page through the shell, which normally uses the default browser.
        System.Diagnostics.Process.Start("http://www.app-help.example/help.html")
    End Sub

    Private Sub バージョン情報VToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles バージョン情報VToolStripMenuItem.Click
        ' The modal dialog is owned by this form, and it is disposed explicitly because a form
        ' closed after ShowDialog is not disposed automatically.
        Dim aboutBox As New AboutBox1()
        aboutBox.ShowDialog(Me)
        aboutBox.Dispose()
    End Sub
End Class
