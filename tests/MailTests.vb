Imports MailCalendar_G
Imports Xunit

''' <summary>
''' Each test empties and refills the mailboxes it uses. PopRecv opens a new POP3 session for every
''' command, so a change made to a mailbox between sessions is seen by the next one.
''' </summary>
Public Class MailTests

    <Fact>
    Public Sub ConnectionTestReportsTheCountOrTheFailure()
        ClearBox(OtherBox)
        PutMail(OtherBox, "a@example.com", "one", "1")
        PutMail(OtherBox, "b@example.com", "two", "2")
        ClearBox(GmailBox)
        PutMail(GmailBox, "c@example.com", "three", "3")
        Using form As Form1 = OpenForm(New List(Of String))
            UseOther(form, "1110", False)
            ' Port 1110 is used with SSL off and 1995 with SSL on; both must report the two mails
            ' in the other box, since the Gmail box is counted separately.
            Assert.Equal({"メール受信は成功しました。メールは2件あります。"}, Answering(AddressOf form.setsuzoku_Button.PerformClick))
            UseOther(form, "1995", True)
            Assert.Equal({"メール受信は成功しました。メールは2件あります。"}, Answering(AddressOf form.setsuzoku_Button.PerformClick))
            UseOther(form, "1110", False, "wrong")
            ' A wrong password must produce the failure text rather than an exception escaping
            ' from the click.
            Assert.Equal({"メール受信は失敗しました。設定が間違っているかも知れません。"}, Answering(AddressOf form.setsuzoku_Button.PerformClick))
            UseGmail(form)
            ' In Gmail mode the text says 接続 (connection) instead of 受信 (receipt), and the count
            ' comes from the Gmail box, which holds one mail.
            Assert.Equal({"メール接続は成功しました。メールは1件あります。"}, Answering(AddressOf form.setsuzoku_Button.PerformClick))
        End Using
    End Sub

    <Fact>
    Public Sub RunWithAnotherServerListsEveryMailInOrder()
        ClearBox(OtherBox)
        PutMail(OtherBox, "a@example.com", "first", "body one")
        ' The second mail is in iso-2022-jp with a 7bit body, to check that a subject and body
        ' that are not UTF-8 are decoded.
        PutMail(OtherBox, "b@example.com", "会議の予定", "本文です", "iso-2022-jp")
        PutMail(OtherBox, "c@example.com", "third", "body three")
        Dim statuses As New List(Of String)
        Using form As Form1 = OpenForm(statuses)
            UseOther(form, "1995", True)
            ' Deletion is off, so the mailbox is left as it was.
            form.server_CheckBox.Checked = False
            Assert.Empty(Answering(AddressOf form.Button1.PerformClick))
            ' The three list boxes line up by index, giving the subject, sender and body of the
            ' same mail in delivery order.
            Assert.Equal({"first", "会議の予定", "third"}, form.ListBox1.Items.Cast(Of String)())
            Assert.Equal({"a@example.com", "b@example.com", "c@example.com"}, form.ListBox2.Items.Cast(Of String)())
            ' Bodies are trimmed because PutMail appends a CRLF to each one.
            Assert.Equal({"body one", "本文です", "body three"}, form.ListBox3.Items.Cast(Of String)().Select(Function(b) b.TrimEnd()))
            Assert.Contains("3件のメールを受信完了", statuses)
        End Using
    End Sub

    <Fact>
    Public Sub AnEmptyPortOrAWrongPasswordIsReported()
        Using form As Form1 = OpenForm(New List(Of String))
            ' An empty port and a refused password both show the same settings message, and Start
            ' must be enabled again afterwards so that the user can retry.
            UseOther(form, "", False)
            Assert.Equal({"設定が間違っているかもしれません。"}, Answering(AddressOf form.Button1.PerformClick))
            Assert.True(form.Button1.Enabled)
            UseOther(form, "1110", False, "wrong")
            Assert.Equal({"設定が間違っているかもしれません。"}, Answering(AddressOf form.Button1.PerformClick))
            Assert.True(form.Button1.Enabled)
        End Using
    End Sub

    <Fact>
    Public Sub DeleteFromTheServerEmptiesTheMailbox()
        ClearBox(OtherBox)
        PutMail(OtherBox, "a@example.com", "one", "1")
        PutMail(OtherBox, "b@example.com", "two", "2")
        Dim statuses As New List(Of String)
        Using form As Form1 = OpenForm(statuses)
            UseOther(form, "1110", False)
            ' With deletion on, fetched mails are removed from the server; a later connection test
            ' that counts 0 confirms that both deletes went through.
            form.server_CheckBox.Checked = True
            UseCalendar(form, NewCalendar())
            Assert.Empty(Answering(AddressOf form.Button1.PerformClick))
            Assert.Contains("2件の削除完了", statuses)
            Assert.Equal({"メール受信は成功しました。メールは0件あります。"}, Answering(AddressOf form.setsuzoku_Button.PerformClick))
        End Using
    End Sub

    <Fact>
    Public Sub AFetchThatFailsMidwayDeletesNothing()
        ClearBox(OtherBox)
        PutMail(OtherBox, "a@example.com", "one", "1")
        PutMail(OtherBox, "b@example.com", "two", "2")
        Using form As Form1 = OpenForm(New List(Of String))
            UseOther(form, "1110", False)
            form.server_CheckBox.Checked = True
            UseCalendar(form, NewCalendar())
            ' Another client takes the first mail once it is fetched, so RETR 2 finds no mail.
            AddHandler form.jyushin_Label.TextChanged,
                Sub()
                    ' The status 1件目受信中 appears while the first mail is being fetched. The box is
                    ' emptied and refilled with one new mail, so the server now holds a single
                    ' message and the fetch of the second one fails.
                    If form.jyushin_Label.Text = "1件目受信中" Then
                        ClearBox(OtherBox)
                        PutMail(OtherBox, "b@example.com", "two", "2")
                    End If
                End Sub
            ' The fetch fails with the settings message, and the connection test still counts one
            ' mail, which shows that no delete was sent after the failure.
            Assert.Equal({"設定が間違っているかもしれません。"}, Answering(AddressOf form.Button1.PerformClick))
            Assert.Equal({"メール受信は成功しました。メールは1件あります。"}, Answering(AddressOf form.setsuzoku_Button.PerformClick))
        End Using
    End Sub

    <Fact>
    Public Sub AFailedDeleteIsReported()
        ClearBox(OtherBox)
        PutMail(OtherBox, "a@example.com", "one", "1")
        Using form As Form1 = OpenForm(New List(Of String))
            UseOther(form, "1110", False)
            form.server_CheckBox.Checked = True
            UseCalendar(form, NewCalendar())
            ' The mail goes from the server between the fetch and the delete.
            AddHandler form.jyushin_Label.TextChanged,
                Sub()
                    ' The box is cleared once the label reports the single mail as received, so
                    ' the delete that follows finds nothing to delete.
                    If form.jyushin_Label.Text = "1件のメールを受信完了" Then ClearBox(OtherBox)
                End Sub
            Assert.Empty(Answering(AddressOf form.Button1.PerformClick))
            ' No message box is expected: the failure is shown only in the status label, with
            ' Start enabled again and the repeat timer off.
            Assert.Equal("メール削除中にエラーが発生しました", form.jyushin_Label.Text)
            Assert.True(form.Button1.Enabled)
            Assert.False(form.Timer3.Enabled)
        End Using
    End Sub
End Class
