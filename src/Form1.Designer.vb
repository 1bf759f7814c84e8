<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Form1
    Inherits System.Windows.Forms.Form

    'フォームがコンポーネントの一覧をクリーンアップするために dispose をオーバーライドします。
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Windows フォーム デザイナーで必要です。
    Private components As System.ComponentModel.IContainer

    'メモ: 以下のプロシージャは Windows フォーム デザイナーで必要です。
    'Windows フォーム デザイナーを使用して変更できます。  
    'コード エディターを使って変更しないでください。
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Form1))
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.gcp_TextBox = New System.Windows.Forms.TextBox()
        Me.gcm_TextBox = New System.Windows.Forms.TextBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.NumericUpDown1 = New System.Windows.Forms.NumericUpDown()
        Me.server_CheckBox = New System.Windows.Forms.CheckBox()
        Me.setsuzoku_Button = New System.Windows.Forms.Button()
        Me.ssl_CheckBox = New System.Windows.Forms.CheckBox()
        Me.port_TextBox = New System.Windows.Forms.TextBox()
        Me.server_TextBox = New System.Windows.Forms.TextBox()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.gmp_TextBox = New System.Windows.Forms.TextBox()
        Me.gmu_TextBox = New System.Windows.Forms.TextBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.RadioButton2 = New System.Windows.Forms.RadioButton()
        Me.RadioButton1 = New System.Windows.Forms.RadioButton()
        Me.ListBox1 = New System.Windows.Forms.ListBox()
        Me.ListBox2 = New System.Windows.Forms.ListBox()
        Me.Button1 = New System.Windows.Forms.Button()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.ListBox3 = New System.Windows.Forms.ListBox()
        Me.ListBox4 = New System.Windows.Forms.ListBox()
        Me.ListBox5 = New System.Windows.Forms.ListBox()
        Me.ListBox6 = New System.Windows.Forms.ListBox()
        Me.StatusStrip1 = New System.Windows.Forms.StatusStrip()
        Me.jyushin_Label = New System.Windows.Forms.ToolStripStatusLabel()
        Me.GroupBox3 = New System.Windows.Forms.GroupBox()
        Me.mojiken_CheckBox = New System.Windows.Forms.CheckBox()
        Me.kensakumuji_TextBox = New System.Windows.Forms.TextBox()
        Me.MenuStrip1 = New System.Windows.Forms.MenuStrip()
        Me.ヘルプHToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.操作方法SToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.バージョン情報VToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.Timer1 = New System.Windows.Forms.Timer(Me.components)
        Me.Timer2 = New System.Windows.Forms.Timer(Me.components)
        Me.Button2 = New System.Windows.Forms.Button()
        Me.Timer3 = New System.Windows.Forms.Timer(Me.components)
        Me.NotifyIcon1 = New System.Windows.Forms.NotifyIcon(Me.components)
        Me.task_CheckBox = New System.Windows.Forms.CheckBox()
        Me.Label11 = New System.Windows.Forms.Label()
        Me.TextBox1 = New System.Windows.Forms.TextBox()
        Me.GroupBox1.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        CType(Me.NumericUpDown1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.StatusStrip1.SuspendLayout()
        Me.GroupBox3.SuspendLayout()
        Me.MenuStrip1.SuspendLayout()
        Me.SuspendLayout()
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.Label10)
        Me.GroupBox1.Controls.Add(Me.Label9)
        Me.GroupBox1.Controls.Add(Me.NumericUpDown1)
        Me.GroupBox1.Controls.Add(Me.server_CheckBox)
        Me.GroupBox1.Controls.Add(Me.setsuzoku_Button)
        Me.GroupBox1.Controls.Add(Me.ssl_CheckBox)
        Me.GroupBox1.Controls.Add(Me.port_TextBox)
        Me.GroupBox1.Controls.Add(Me.server_TextBox)
        Me.GroupBox1.Controls.Add(Me.Label7)
        Me.GroupBox1.Controls.Add(Me.Label6)
        Me.GroupBox1.Controls.Add(Me.gmp_TextBox)
        Me.GroupBox1.Controls.Add(Me.gmu_TextBox)
        Me.GroupBox1.Controls.Add(Me.Label1)
        Me.GroupBox1.Controls.Add(Me.Label5)
        Me.GroupBox1.Controls.Add(Me.RadioButton2)
        Me.GroupBox1.Controls.Add(Me.RadioButton1)
        Me.GroupBox1.Location = New System.Drawing.Point(23, 82)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(290, 284)
        Me.GroupBox1.TabIndex = 0
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "メール設定"
        '
        'Label10
        '
        Me.Label10.AutoSize = True
        Me.Label10.Location = New System.Drawing.Point(143, 212)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(19, 13)
        Me.Label10.TabIndex = 15
        Me.Label10.Text = "分"
        '
        'Label9
        '
        Me.Label9.AutoSize = True
        Me.Label9.Location = New System.Drawing.Point(38, 212)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(61, 13)
        Me.Label9.TabIndex = 14
        Me.Label9.Text = "受信間隔："
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.Label4)
        Me.GroupBox2.Controls.Add(Me.gcp_TextBox)
        Me.GroupBox2.Controls.Add(Me.gcm_TextBox)
        Me.GroupBox2.Controls.Add(Me.Label3)
        Me.GroupBox2.Controls.Add(Me.Label2)
        Me.GroupBox2.Location = New System.Drawing.Point(23, 449)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(290, 137)
        Me.GroupBox2.TabIndex = 1
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "Googleカレンダー設定"
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label4.ForeColor = System.Drawing.Color.SteelBlue
        Me.Label4.Location = New System.Drawing.Point(219, 28)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(41, 13)
        Me.Label4.TabIndex = 5
        Me.Label4.Text = "Google"
        '
        'gcp_TextBox
        '
        Me.gcp_TextBox.DataBindings.Add(New System.Windows.Forms.Binding("Text", My.MySettings.Default, "gcpass", True, System.Windows.Forms.DataSourceUpdateMode.OnPropertyChanged))
        Me.gcp_TextBox.Location = New System.Drawing.Point(102, 86)
        Me.gcp_TextBox.Name = "gcp_TextBox"
        Me.gcp_TextBox.PasswordChar = Global.Microsoft.VisualBasic.ChrW(42)
        Me.gcp_TextBox.Size = New System.Drawing.Size(158, 20)
        Me.gcp_TextBox.TabIndex = 4
        Me.gcp_TextBox.Text = My.MySettings.Default.gcpass
        '
        'gcm_TextBox
        '
        Me.gcm_TextBox.DataBindings.Add(New System.Windows.Forms.Binding("Text", My.MySettings.Default, "gcmail", True, System.Windows.Forms.DataSourceUpdateMode.OnPropertyChanged))
        Me.gcm_TextBox.Location = New System.Drawing.Point(102, 51)
        Me.gcm_TextBox.Name = "gcm_TextBox"
        Me.gcm_TextBox.Size = New System.Drawing.Size(158, 20)
        Me.gcm_TextBox.TabIndex = 3
        Me.gcm_TextBox.Text = My.MySettings.Default.gcmail
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(40, 89)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(60, 13)
        Me.Label3.TabIndex = 2
        Me.Label3.Text = "パスワード："
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(23, 54)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(77, 13)
        Me.Label2.TabIndex = 1
        Me.Label2.Text = "メールアドレス："
        '
        'NumericUpDown1
        '
        Me.NumericUpDown1.Location = New System.Drawing.Point(102, 210)
        Me.NumericUpDown1.Minimum = New Decimal(New Integer() {5, 0, 0, 0})
        Me.NumericUpDown1.Name = "NumericUpDown1"
        Me.NumericUpDown1.Size = New System.Drawing.Size(39, 20)
        Me.NumericUpDown1.TabIndex = 13
        Me.NumericUpDown1.Value = New Decimal(New Integer() {5, 0, 0, 0})
        '
        'server_CheckBox
        '
        Me.server_CheckBox.AutoSize = True
        Me.server_CheckBox.Location = New System.Drawing.Point(163, 177)
        Me.server_CheckBox.Name = "server_CheckBox"
        Me.server_CheckBox.Size = New System.Drawing.Size(108, 17)
        Me.server_CheckBox.TabIndex = 12
        Me.server_CheckBox.Text = "サーバーから削除"
        Me.server_CheckBox.UseVisualStyleBackColor = True
        '
        'setsuzoku_Button
        '
        Me.setsuzoku_Button.Location = New System.Drawing.Point(185, 243)
        Me.setsuzoku_Button.Name = "setsuzoku_Button"
        Me.setsuzoku_Button.Size = New System.Drawing.Size(75, 23)
        Me.setsuzoku_Button.TabIndex = 11
        Me.setsuzoku_Button.Text = "接続チェック"
        Me.setsuzoku_Button.UseVisualStyleBackColor = True
        '
        'ssl_CheckBox
        '
        Me.ssl_CheckBox.AutoSize = True
        Me.ssl_CheckBox.Location = New System.Drawing.Point(163, 154)
        Me.ssl_CheckBox.Name = "ssl_CheckBox"
        Me.ssl_CheckBox.Size = New System.Drawing.Size(46, 17)
        Me.ssl_CheckBox.TabIndex = 9
        Me.ssl_CheckBox.Text = "SSL"
        Me.ssl_CheckBox.UseVisualStyleBackColor = True
        '
        'port_TextBox
        '
        Me.port_TextBox.DataBindings.Add(New System.Windows.Forms.Binding("Text", My.MySettings.Default, "port", True, System.Windows.Forms.DataSourceUpdateMode.OnPropertyChanged))
        Me.port_TextBox.Location = New System.Drawing.Point(102, 152)
        Me.port_TextBox.Name = "port_TextBox"
        Me.port_TextBox.Size = New System.Drawing.Size(55, 20)
        Me.port_TextBox.TabIndex = 8
        Me.port_TextBox.Text = My.MySettings.Default.port
        '
        'server_TextBox
        '
        Me.server_TextBox.DataBindings.Add(New System.Windows.Forms.Binding("Text", My.MySettings.Default, "server", True, System.Windows.Forms.DataSourceUpdateMode.OnPropertyChanged))
        Me.server_TextBox.Location = New System.Drawing.Point(101, 123)
        Me.server_TextBox.Name = "server_TextBox"
        Me.server_TextBox.Size = New System.Drawing.Size(158, 20)
        Me.server_TextBox.TabIndex = 7
        Me.server_TextBox.Text = My.MySettings.Default.server
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Location = New System.Drawing.Point(34, 155)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(65, 13)
        Me.Label7.TabIndex = 6
        Me.Label7.Text = "ポート番号："
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Location = New System.Drawing.Point(22, 126)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(77, 13)
        Me.Label6.TabIndex = 5
        Me.Label6.Text = "受信サーバー："
        '
        'gmp_TextBox
        '
        Me.gmp_TextBox.DataBindings.Add(New System.Windows.Forms.Binding("Text", My.MySettings.Default, "mailp", True, System.Windows.Forms.DataSourceUpdateMode.OnPropertyChanged))
        Me.gmp_TextBox.Location = New System.Drawing.Point(101, 83)
        Me.gmp_TextBox.Name = "gmp_TextBox"
        Me.gmp_TextBox.PasswordChar = Global.Microsoft.VisualBasic.ChrW(42)
        Me.gmp_TextBox.Size = New System.Drawing.Size(158, 20)
        Me.gmp_TextBox.TabIndex = 4
        Me.gmp_TextBox.Text = My.MySettings.Default.mailp
        '
        'gmu_TextBox
        '
        Me.gmu_TextBox.DataBindings.Add(New System.Windows.Forms.Binding("Text", My.MySettings.Default, "mailu", True, System.Windows.Forms.DataSourceUpdateMode.OnPropertyChanged))
        Me.gmu_TextBox.Location = New System.Drawing.Point(101, 48)
        Me.gmu_TextBox.Name = "gmu_TextBox"
        Me.gmu_TextBox.Size = New System.Drawing.Size(158, 20)
        Me.gmu_TextBox.TabIndex = 2
        Me.gmu_TextBox.Text = My.MySettings.Default.mailu
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(34, 51)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(65, 13)
        Me.Label1.TabIndex = 2
        Me.Label1.Text = "ユーザー名："
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(39, 86)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(60, 13)
        Me.Label5.TabIndex = 3
        Me.Label5.Text = "パスワード："
        '
        'RadioButton2
        '
        Me.RadioButton2.AutoSize = True
        Me.RadioButton2.DataBindings.Add(New System.Windows.Forms.Binding("Checked", My.MySettings.Default, "omail", True, System.Windows.Forms.DataSourceUpdateMode.OnPropertyChanged))
        Me.RadioButton2.Checked = My.MySettings.Default.omail
        Me.RadioButton2.Location = New System.Drawing.Point(203, 19)
        Me.RadioButton2.Name = "RadioButton2"
        Me.RadioButton2.Size = New System.Drawing.Size(56, 17)
        Me.RadioButton2.TabIndex = 1
        Me.RadioButton2.TabStop = True
        Me.RadioButton2.Text = "その他"
        Me.RadioButton2.UseVisualStyleBackColor = True
        '
        'RadioButton1
        '
        Me.RadioButton1.AutoSize = True
        Me.RadioButton1.DataBindings.Add(New System.Windows.Forms.Binding("Checked", My.MySettings.Default, "gmail", True, System.Windows.Forms.DataSourceUpdateMode.OnPropertyChanged))
        Me.RadioButton1.Checked = My.MySettings.Default.gmail
        Me.RadioButton1.Location = New System.Drawing.Point(135, 19)
        Me.RadioButton1.Name = "RadioButton1"
        Me.RadioButton1.Size = New System.Drawing.Size(51, 17)
        Me.RadioButton1.TabIndex = 0
        Me.RadioButton1.TabStop = True
        Me.RadioButton1.Text = "Gmail"
        Me.RadioButton1.UseVisualStyleBackColor = True
        '
        'ListBox1
        '
        Me.ListBox1.FormattingEnabled = True
        Me.ListBox1.Location = New System.Drawing.Point(113, 474)
        Me.ListBox1.Name = "ListBox1"
        Me.ListBox1.SelectionMode = System.Windows.Forms.SelectionMode.MultiSimple
        Me.ListBox1.Size = New System.Drawing.Size(14, 43)
        Me.ListBox1.TabIndex = 4
        '
        'ListBox2
        '
        Me.ListBox2.FormattingEnabled = True
        Me.ListBox2.Location = New System.Drawing.Point(133, 474)
        Me.ListBox2.Name = "ListBox2"
        Me.ListBox2.SelectionMode = System.Windows.Forms.SelectionMode.MultiSimple
        Me.ListBox2.Size = New System.Drawing.Size(14, 43)
        Me.ListBox2.TabIndex = 5
        '
        'Button1
        '
        Me.Button1.Location = New System.Drawing.Point(157, 608)
        Me.Button1.Name = "Button1"
        Me.Button1.Size = New System.Drawing.Size(75, 23)
        Me.Button1.TabIndex = 6
        Me.Button1.Text = "スタート"
        Me.Button1.UseVisualStyleBackColor = True
        '
        'Label8
        '
        Me.Label8.Image = CType(resources.GetObject("Label8.Image"), System.Drawing.Image)
        Me.Label8.Location = New System.Drawing.Point(70, 31)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(204, 37)
        Me.Label8.TabIndex = 2
        '
        'ListBox3
        '
        Me.ListBox3.FormattingEnabled = True
        Me.ListBox3.Location = New System.Drawing.Point(155, 474)
        Me.ListBox3.Name = "ListBox3"
        Me.ListBox3.SelectionMode = System.Windows.Forms.SelectionMode.MultiSimple
        Me.ListBox3.Size = New System.Drawing.Size(14, 43)
        Me.ListBox3.TabIndex = 7
        '
        'ListBox4
        '
        Me.ListBox4.FormattingEnabled = True
        Me.ListBox4.Location = New System.Drawing.Point(175, 474)
        Me.ListBox4.Name = "ListBox4"
        Me.ListBox4.Size = New System.Drawing.Size(18, 43)
        Me.ListBox4.TabIndex = 8
        '
        'ListBox5
        '
        Me.ListBox5.FormattingEnabled = True
        Me.ListBox5.Location = New System.Drawing.Point(199, 474)
        Me.ListBox5.Name = "ListBox5"
        Me.ListBox5.Size = New System.Drawing.Size(18, 43)
        Me.ListBox5.TabIndex = 9
        '
        'ListBox6
        '
        Me.ListBox6.FormattingEnabled = True
        Me.ListBox6.Location = New System.Drawing.Point(223, 474)
        Me.ListBox6.Name = "ListBox6"
        Me.ListBox6.Size = New System.Drawing.Size(18, 43)
        Me.ListBox6.TabIndex = 10
        '
        'StatusStrip1
        '
        Me.StatusStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.jyushin_Label})
        Me.StatusStrip1.Location = New System.Drawing.Point(0, 647)
        Me.StatusStrip1.Name = "StatusStrip1"
        Me.StatusStrip1.Size = New System.Drawing.Size(336, 22)
        Me.StatusStrip1.TabIndex = 11
        Me.StatusStrip1.Text = "StatusStrip1"
        '
        'jyushin_Label
        '
        Me.jyushin_Label.Name = "jyushin_Label"
        Me.jyushin_Label.Size = New System.Drawing.Size(0, 17)
        '
        'GroupBox3
        '
        Me.GroupBox3.Controls.Add(Me.mojiken_CheckBox)
        Me.GroupBox3.Controls.Add(Me.kensakumuji_TextBox)
        Me.GroupBox3.Location = New System.Drawing.Point(23, 381)
        Me.GroupBox3.Name = "GroupBox3"
        Me.GroupBox3.Size = New System.Drawing.Size(290, 49)
        Me.GroupBox3.TabIndex = 12
        Me.GroupBox3.TabStop = False
        Me.GroupBox3.Text = "検索文字列設定"
        '
        'mojiken_CheckBox
        '
        Me.mojiken_CheckBox.AutoSize = True
        Me.mojiken_CheckBox.Location = New System.Drawing.Point(60, 22)
        Me.mojiken_CheckBox.Name = "mojiken_CheckBox"
        Me.mojiken_CheckBox.Size = New System.Drawing.Size(40, 17)
        Me.mojiken_CheckBox.TabIndex = 1
        Me.mojiken_CheckBox.Text = "Off"
        Me.mojiken_CheckBox.UseVisualStyleBackColor = True
        '
        'kensakumuji_TextBox
        '
        Me.kensakumuji_TextBox.AcceptsReturn = True
        Me.kensakumuji_TextBox.DataBindings.Add(New System.Windows.Forms.Binding("Text", My.MySettings.Default, "kensaku_moji", True, System.Windows.Forms.DataSourceUpdateMode.OnPropertyChanged))
        Me.kensakumuji_TextBox.Location = New System.Drawing.Point(102, 19)
        Me.kensakumuji_TextBox.Name = "kensakumuji_TextBox"
        Me.kensakumuji_TextBox.Size = New System.Drawing.Size(157, 20)
        Me.kensakumuji_TextBox.TabIndex = 0
        Me.kensakumuji_TextBox.Text = My.MySettings.Default.kensaku_moji
        '
        'MenuStrip1
        '
        Me.MenuStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ヘルプHToolStripMenuItem})
        Me.MenuStrip1.Location = New System.Drawing.Point(0, 0)
        Me.MenuStrip1.Name = "MenuStrip1"
        Me.MenuStrip1.Size = New System.Drawing.Size(336, 26)
        Me.MenuStrip1.TabIndex = 13
        Me.MenuStrip1.Text = "MenuStrip1"
        '
        'ヘルプHToolStripMenuItem
        '
        Me.ヘルプHToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.操作方法SToolStripMenuItem, Me.バージョン情報VToolStripMenuItem})
        Me.ヘルプHToolStripMenuItem.Name = "ヘルプHToolStripMenuItem"
        Me.ヘルプHToolStripMenuItem.Size = New System.Drawing.Size(75, 22)
        Me.ヘルプHToolStripMenuItem.Text = "ヘルプ(&H)"
        '
        '操作方法SToolStripMenuItem
        '
        Me.操作方法SToolStripMenuItem.Name = "操作方法SToolStripMenuItem"
        Me.操作方法SToolStripMenuItem.Size = New System.Drawing.Size(178, 22)
        Me.操作方法SToolStripMenuItem.Text = "操作方法(&S)"
        '
        'バージョン情報VToolStripMenuItem
        '
        Me.バージョン情報VToolStripMenuItem.Name = "バージョン情報VToolStripMenuItem"
        Me.バージョン情報VToolStripMenuItem.Size = New System.Drawing.Size(178, 22)
        Me.バージョン情報VToolStripMenuItem.Text = "バージョン情報(&V)"
        '
        'Button2
        '
        Me.Button2.Location = New System.Drawing.Point(238, 608)
        Me.Button2.Name = "Button2"
        Me.Button2.Size = New System.Drawing.Size(75, 23)
        Me.Button2.TabIndex = 14
        Me.Button2.Text = "停止"
        Me.Button2.UseVisualStyleBackColor = True
        '
        'NotifyIcon1
        '
        Me.NotifyIcon1.Icon = CType(resources.GetObject("NotifyIcon1.Icon"), System.Drawing.Icon)
        Me.NotifyIcon1.Text = "MailCalendar G"
        Me.NotifyIcon1.Visible = True
        '
        'task_CheckBox
        '
        Me.task_CheckBox.AutoSize = True
        Me.task_CheckBox.Location = New System.Drawing.Point(23, 592)
        Me.task_CheckBox.Name = "task_CheckBox"
        Me.task_CheckBox.Size = New System.Drawing.Size(111, 17)
        Me.task_CheckBox.TabIndex = 15
        Me.task_CheckBox.Text = "タスクトレイへ格納"
        Me.task_CheckBox.UseVisualStyleBackColor = True
        '
        'Label11
        '
        Me.Label11.AutoSize = True
        Me.Label11.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label11.ForeColor = System.Drawing.Color.SteelBlue
        Me.Label11.Location = New System.Drawing.Point(250, 70)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(33, 13)
        Me.Label11.TabIndex = 16
        Me.Label11.Text = "IMAP"
        '
        'TextBox1
        '
        Me.TextBox1.Location = New System.Drawing.Point(251, 457)
        Me.TextBox1.Multiline = True
        Me.TextBox1.Name = "TextBox1"
        Me.TextBox1.Size = New System.Drawing.Size(31, 21)
        Me.TextBox1.TabIndex = 6
        '
        'Form1
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(336, 669)
        Me.Controls.Add(Me.GroupBox2)
        Me.Controls.Add(Me.Label11)
        Me.Controls.Add(Me.task_CheckBox)
        Me.Controls.Add(Me.Button2)
        Me.Controls.Add(Me.GroupBox3)
        Me.Controls.Add(Me.StatusStrip1)
        Me.Controls.Add(Me.MenuStrip1)
        Me.Controls.Add(Me.ListBox6)
        Me.Controls.Add(Me.ListBox5)
        Me.Controls.Add(Me.ListBox4)
        Me.Controls.Add(Me.ListBox3)
        Me.Controls.Add(Me.Button1)
        Me.Controls.Add(Me.ListBox2)
        Me.Controls.Add(Me.ListBox1)
        Me.Controls.Add(Me.Label8)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.TextBox1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MainMenuStrip = Me.MenuStrip1
        Me.Name = "Form1"
        Me.Text = "MailCalendar Ｇ"
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox2.PerformLayout()
        CType(Me.NumericUpDown1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.StatusStrip1.ResumeLayout(False)
        Me.StatusStrip1.PerformLayout()
        Me.GroupBox3.ResumeLayout(False)
        Me.GroupBox3.PerformLayout()
        Me.MenuStrip1.ResumeLayout(False)
        Me.MenuStrip1.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents gcm_TextBox As System.Windows.Forms.TextBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents gcp_TextBox As System.Windows.Forms.TextBox
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents RadioButton1 As System.Windows.Forms.RadioButton
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents RadioButton2 As System.Windows.Forms.RadioButton
    Friend WithEvents gmp_TextBox As System.Windows.Forms.TextBox
    Friend WithEvents gmu_TextBox As System.Windows.Forms.TextBox
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents port_TextBox As System.Windows.Forms.TextBox
    Friend WithEvents server_TextBox As System.Windows.Forms.TextBox
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents ListBox1 As System.Windows.Forms.ListBox
    Friend WithEvents ListBox2 As System.Windows.Forms.ListBox
    Friend WithEvents Button1 As System.Windows.Forms.Button
    Friend WithEvents ListBox3 As System.Windows.Forms.ListBox
    Friend WithEvents ssl_CheckBox As System.Windows.Forms.CheckBox
    Friend WithEvents setsuzoku_Button As System.Windows.Forms.Button
    Friend WithEvents ListBox4 As System.Windows.Forms.ListBox
    Friend WithEvents ListBox5 As System.Windows.Forms.ListBox
    Friend WithEvents ListBox6 As System.Windows.Forms.ListBox
    Friend WithEvents StatusStrip1 As System.Windows.Forms.StatusStrip
    Friend WithEvents jyushin_Label As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents GroupBox3 As System.Windows.Forms.GroupBox
    Friend WithEvents kensakumuji_TextBox As System.Windows.Forms.TextBox
    Friend WithEvents mojiken_CheckBox As System.Windows.Forms.CheckBox
    Friend WithEvents MenuStrip1 As System.Windows.Forms.MenuStrip
    Friend WithEvents ヘルプHToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents Timer1 As System.Windows.Forms.Timer
    Friend WithEvents Timer2 As System.Windows.Forms.Timer
    Friend WithEvents server_CheckBox As System.Windows.Forms.CheckBox
    Friend WithEvents Button2 As System.Windows.Forms.Button
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents NumericUpDown1 As System.Windows.Forms.NumericUpDown
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents Timer3 As System.Windows.Forms.Timer
    Friend WithEvents NotifyIcon1 As System.Windows.Forms.NotifyIcon
    Friend WithEvents task_CheckBox As System.Windows.Forms.CheckBox
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents 操作方法SToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents バージョン情報VToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents TextBox1 As System.Windows.Forms.TextBox

End Class
