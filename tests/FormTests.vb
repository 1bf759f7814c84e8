Imports System.Reflection
Imports System.Windows.Forms
Imports MailCalendar_G
Imports Xunit

''' <summary>
''' Each test opens its own Form1, but the settings changed here are the application's real user
''' settings, which every test in the run shares.
''' </summary>
Public Class FormTests

    <Fact>
    Public Sub StartOpensTheMainWindowWithTheSavedSettingsAndTheTrayIcon()
        ' The value is set before the form is created, so the test shows that gmu_TextBox takes
        ' its starting text from the mailu setting.
        MailCalendar_G.My.MySettings.Default.mailu = "saved@example.com"
        Dim app = MailCalendar_G.My.MyProject.Application
        Dim inside As BindingFlags = BindingFlags.NonPublic Or BindingFlags.Instance
        ' OnCreateMainForm and MainForm are protected members of the application base, so they are
        ' reached by reflection; the call sets MainForm to the default Form1 instance, as startup
        ' does.
        app.GetType().GetMethod("OnCreateMainForm", inside).Invoke(app, Nothing)
        Dim form As Form1 = Assert.IsType(Of Form1)(app.GetType().GetProperty("MainForm", inside).GetValue(app))
        Try
            form.Show()
            Application.DoEvents()
            ' The title uses a full-width Ｇ, unlike the product name MailCalendar G that the about
            ' box shows.
            Assert.Equal("MailCalendar Ｇ", form.Text)
            Assert.Equal("saved@example.com", form.gmu_TextBox.Text)
            Assert.NotNull(form.NotifyIcon1.Icon)
            Assert.NotNull(form.Icon)
            Assert.True(form.Button1.Enabled)
        Finally
            form.Dispose()
        End Try
    End Sub

    <Fact>
    Public Sub GmailDisablesTheServerFieldsAndOtherEnablesThem()
        Using form As Form1 = OpenForm(New List(Of String))
            ' Assert.All passes each control's name as the failure message, so a failure names the
            ' field that is wrong.
            Dim fields As Control() = {form.server_TextBox, form.port_TextBox, form.ssl_CheckBox, form.server_CheckBox}
            form.RadioButton2.Checked = True
            Assert.All(fields, Sub(c) Assert.True(c.Enabled, c.Name))
            form.RadioButton1.Checked = True
            Assert.All(fields, Sub(c) Assert.False(c.Enabled, c.Name))
        End Using
    End Sub

    <Fact>
    Public Sub VersionInfoShowsTheAboutBoxAndOkClosesIt()
        Dim shown As New List(Of String)
        Using form As Form1 = OpenForm(New List(Of String))
            ' The menu click does not return until the about box closes, so the box is read and
            ' closed from a timer that ticks inside its modal loop. Were the box not modal, the
            ' timer would be disposed before its first tick and shown would stay empty.
            Using closer As New Timer()
                closer.Interval = 200
                AddHandler closer.Tick,
                    Sub()
                        For Each about In Application.OpenForms.OfType(Of AboutBox1)().ToList()
                            shown.Add(about.LabelProductName.Text)
                            shown.Add(about.LabelVersion.Text)
                            about.OKButton.PerformClick()
                        Next
                    End Sub
                closer.Start()
                form.バージョン情報VToolStripMenuItem.PerformClick()
            End Using
            Assert.Equal({"MailCalendar G", "バージョン 1.0.0.0"}, shown)
            Assert.Empty(Application.OpenForms.OfType(Of AboutBox1)())
        End Using
    End Sub

    <Fact>
    Public Sub TypedSettingsAndTheMailChoiceComeBackAfterSaving()
        Dim settings = MailCalendar_G.My.MySettings.Default
        ' Gmail is saved as the choice first, so reading RadioButton2 back later proves that the
        ' form wrote the new choice to the settings.
        settings.gmail = True
        settings.omail = False
        settings.Save()
        ' A fresh user name for each run means that a value left by an earlier run cannot make the
        ' test pass.
        Dim user As String = "kept-" & Guid.NewGuid().ToString("N")
        Using form As Form1 = OpenForm(New List(Of String))
            form.RadioButton2.Checked = True
            form.gmu_TextBox.Text = user
            form.server_TextBox.Text = "kept.example.com"
            form.port_TextBox.Text = "1110"
            form.gcm_TextBox.Text = "kept-calendar@example.com"
            form.kensakumuji_TextBox.Text = "会議"
        End Using
        ' By this point the first form has been disposed. Save persists what it stored, and Reload
        ' discards anything held only in memory, so the second form reads back only persisted
        ' values.
        settings.Save()
        settings.Reload()

        Using form As Form1 = OpenForm(New List(Of String))
            Assert.True(form.RadioButton2.Checked)
            Assert.False(form.RadioButton1.Checked)
            Assert.Equal(user, form.gmu_TextBox.Text)
            Assert.Equal("kept.example.com", form.server_TextBox.Text)
            Assert.Equal("1110", form.port_TextBox.Text)
            Assert.Equal("kept-calendar@example.com", form.gcm_TextBox.Text)
            Assert.Equal("会議", form.kensakumuji_TextBox.Text)
        End Using
    End Sub
End Class
