<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmGyoujiEdit
    Inherits System.Windows.Forms.Form

    'フォームがコンポーネントの一覧をクリーンアップするために dispose をオーバーライドします。
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Windows フォーム デザイナで必要です。
    Private components As System.ComponentModel.IContainer

    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents btnNextRegister As System.Windows.Forms.Button
    Friend WithEvents btnNotRegister As System.Windows.Forms.Button
    Friend WithEvents btnRegister As System.Windows.Forms.Button
    Friend WithEvents txtEchoName As System.Windows.Forms.TextBox
    Friend WithEvents txtTouba1 As System.Windows.Forms.TextBox
    Friend WithEvents txtTouba2 As System.Windows.Forms.TextBox
    Friend WithEvents txtTouba3 As System.Windows.Forms.TextBox
    Friend WithEvents txtTouba4 As System.Windows.Forms.TextBox
    Friend WithEvents lblID As System.Windows.Forms.Label
    Friend WithEvents txtBikou As System.Windows.Forms.TextBox
    Friend WithEvents GroupBox3 As System.Windows.Forms.GroupBox
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents txtKoumoku2 As System.Windows.Forms.TextBox
    Friend WithEvents txtKoumoku1 As System.Windows.Forms.TextBox
    Friend WithEvents MonthCalendar1 As System.Windows.Forms.MonthCalendar
    Friend WithEvents btnDate3 As System.Windows.Forms.Button
    Friend WithEvents txtDate3 As System.Windows.Forms.TextBox
    Friend WithEvents btnDate2 As System.Windows.Forms.Button
    Friend WithEvents txtDate2 As System.Windows.Forms.TextBox
    Friend WithEvents btnDate1 As System.Windows.Forms.Button
    Friend WithEvents txtDate1 As System.Windows.Forms.TextBox
    Friend WithEvents Label15 As System.Windows.Forms.Label
    Friend WithEvents Label16 As System.Windows.Forms.Label
    Friend WithEvents Label17 As System.Windows.Forms.Label
    Friend WithEvents Label18 As System.Windows.Forms.Label
    Friend WithEvents Label19 As System.Windows.Forms.Label
    Friend WithEvents Label20 As System.Windows.Forms.Label
    Friend WithEvents Label21 As System.Windows.Forms.Label
    Friend WithEvents Label22 As System.Windows.Forms.Label
    Friend WithEvents Label23 As System.Windows.Forms.Label
    Friend WithEvents Label24 As System.Windows.Forms.Label
    Friend WithEvents Label25 As System.Windows.Forms.Label
    Friend WithEvents Label26 As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents txtDisplayOrderNo As System.Windows.Forms.TextBox
    'メモ: 以下のプロシージャは Windows フォーム デザイナで必要です。
    'Windows フォーム デザイナを使用して変更できます。  
    'コード エディタを使って変更しないでください。
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim frmGyoujiEdit_InitResources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(frmGyoujiEdit))
        Me.txtEchoName = New System.Windows.Forms.TextBox()
        Me.txtTouba1 = New System.Windows.Forms.TextBox()
        Me.txtTouba2 = New System.Windows.Forms.TextBox()
        Me.txtTouba3 = New System.Windows.Forms.TextBox()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.Label23 = New System.Windows.Forms.Label()
        Me.Label22 = New System.Windows.Forms.Label()
        Me.Label21 = New System.Windows.Forms.Label()
        Me.Label20 = New System.Windows.Forms.Label()
        Me.txtTouba4 = New System.Windows.Forms.TextBox()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.Label19 = New System.Windows.Forms.Label()
        Me.Label18 = New System.Windows.Forms.Label()
        Me.btnDate3 = New System.Windows.Forms.Button()
        Me.txtDate3 = New System.Windows.Forms.TextBox()
        Me.btnDate2 = New System.Windows.Forms.Button()
        Me.txtDate2 = New System.Windows.Forms.TextBox()
        Me.btnDate1 = New System.Windows.Forms.Button()
        Me.Label17 = New System.Windows.Forms.Label()
        Me.txtDate1 = New System.Windows.Forms.TextBox()
        Me.btnNextRegister = New System.Windows.Forms.Button()
        Me.btnNotRegister = New System.Windows.Forms.Button()
        Me.btnRegister = New System.Windows.Forms.Button()
        Me.lblID = New System.Windows.Forms.Label()
        Me.txtBikou = New System.Windows.Forms.TextBox()
        Me.GroupBox3 = New System.Windows.Forms.GroupBox()
        Me.Label25 = New System.Windows.Forms.Label()
        Me.Label24 = New System.Windows.Forms.Label()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.txtKoumoku2 = New System.Windows.Forms.TextBox()
        Me.txtKoumoku1 = New System.Windows.Forms.TextBox()
        Me.MonthCalendar1 = New System.Windows.Forms.MonthCalendar()
        Me.Label15 = New System.Windows.Forms.Label()
        Me.Label16 = New System.Windows.Forms.Label()
        Me.Label26 = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.txtDisplayOrderNo = New System.Windows.Forms.TextBox()
        Me.GroupBox1.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        Me.GroupBox3.SuspendLayout()
        Me.SuspendLayout()
        '
        'txtEchoName
        '
        Me.txtEchoName.Font = New System.Drawing.Font("MS UI Gothic", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.txtEchoName.ImeMode = System.Windows.Forms.ImeMode.Hiragana
        Me.txtEchoName.Location = New System.Drawing.Point(136, 32)
        Me.txtEchoName.Name = "txtEchoName"
        Me.txtEchoName.Size = New System.Drawing.Size(376, 23)
        Me.txtEchoName.TabIndex = 0
        Me.txtEchoName.Text = ""
        '
        'txtTouba1
        '
        Me.txtTouba1.Font = New System.Drawing.Font("MS UI Gothic", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.txtTouba1.ImeMode = System.Windows.Forms.ImeMode.Hiragana
        Me.txtTouba1.Location = New System.Drawing.Point(128, 24)
        Me.txtTouba1.Name = "txtTouba1"
        Me.txtTouba1.Size = New System.Drawing.Size(176, 23)
        Me.txtTouba1.TabIndex = 1
        Me.txtTouba1.Text = ""
        '
        'txtTouba2
        '
        Me.txtTouba2.Font = New System.Drawing.Font("MS UI Gothic", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.txtTouba2.ImeMode = System.Windows.Forms.ImeMode.Hiragana
        Me.txtTouba2.Location = New System.Drawing.Point(128, 48)
        Me.txtTouba2.Name = "txtTouba2"
        Me.txtTouba2.Size = New System.Drawing.Size(176, 23)
        Me.txtTouba2.TabIndex = 2
        Me.txtTouba2.Text = ""
        '
        'txtTouba3
        '
        Me.txtTouba3.Font = New System.Drawing.Font("MS UI Gothic", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.txtTouba3.ImeMode = System.Windows.Forms.ImeMode.Hiragana
        Me.txtTouba3.Location = New System.Drawing.Point(128, 72)
        Me.txtTouba3.Name = "txtTouba3"
        Me.txtTouba3.Size = New System.Drawing.Size(176, 23)
        Me.txtTouba3.TabIndex = 3
        Me.txtTouba3.Text = ""
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.Label23)
        Me.GroupBox1.Controls.Add(Me.Label22)
        Me.GroupBox1.Controls.Add(Me.Label21)
        Me.GroupBox1.Controls.Add(Me.Label20)
        Me.GroupBox1.Controls.Add(Me.txtTouba4)
        Me.GroupBox1.Controls.Add(Me.txtTouba2)
        Me.GroupBox1.Controls.Add(Me.txtTouba3)
        Me.GroupBox1.Controls.Add(Me.txtTouba1)
        Me.GroupBox1.Location = New System.Drawing.Point(320, 64)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(312, 128)
        Me.GroupBox1.TabIndex = 2
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "塔婆名設定"
        '
        'Label23
        '
        Me.Label23.BackColor = System.Drawing.Color.ForestGreen
        Me.Label23.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Label23.Font = New System.Drawing.Font("MS UI Gothic", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label23.ForeColor = System.Drawing.Color.White
        Me.Label23.Location = New System.Drawing.Point(8, 96)
        Me.Label23.Name = "Label23"
        Me.Label23.Size = New System.Drawing.Size(120, 23)
        Me.Label23.TabIndex = 316
        Me.Label23.Text = "塔婆名4"
        Me.Label23.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label22
        '
        Me.Label22.BackColor = System.Drawing.Color.ForestGreen
        Me.Label22.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Label22.Font = New System.Drawing.Font("MS UI Gothic", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label22.ForeColor = System.Drawing.Color.White
        Me.Label22.Location = New System.Drawing.Point(8, 72)
        Me.Label22.Name = "Label22"
        Me.Label22.Size = New System.Drawing.Size(120, 25)
        Me.Label22.TabIndex = 315
        Me.Label22.Text = "塔婆名3"
        Me.Label22.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label21
        '
        Me.Label21.BackColor = System.Drawing.Color.ForestGreen
        Me.Label21.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Label21.Font = New System.Drawing.Font("MS UI Gothic", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label21.ForeColor = System.Drawing.Color.White
        Me.Label21.Location = New System.Drawing.Point(8, 48)
        Me.Label21.Name = "Label21"
        Me.Label21.Size = New System.Drawing.Size(120, 25)
        Me.Label21.TabIndex = 314
        Me.Label21.Text = "塔婆名2"
        Me.Label21.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label20
        '
        Me.Label20.BackColor = System.Drawing.Color.ForestGreen
        Me.Label20.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Label20.Font = New System.Drawing.Font("MS UI Gothic", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label20.ForeColor = System.Drawing.Color.White
        Me.Label20.Location = New System.Drawing.Point(8, 24)
        Me.Label20.Name = "Label20"
        Me.Label20.Size = New System.Drawing.Size(120, 25)
        Me.Label20.TabIndex = 313
        Me.Label20.Text = "塔婆名1"
        Me.Label20.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'txtTouba4
        '
        Me.txtTouba4.Font = New System.Drawing.Font("MS UI Gothic", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.txtTouba4.ImeMode = System.Windows.Forms.ImeMode.Hiragana
        Me.txtTouba4.Location = New System.Drawing.Point(128, 96)
        Me.txtTouba4.Name = "txtTouba4"
        Me.txtTouba4.Size = New System.Drawing.Size(176, 23)
        Me.txtTouba4.TabIndex = 4
        Me.txtTouba4.Text = ""
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.Label19)
        Me.GroupBox2.Controls.Add(Me.Label18)
        Me.GroupBox2.Controls.Add(Me.btnDate3)
        Me.GroupBox2.Controls.Add(Me.txtDate3)
        Me.GroupBox2.Controls.Add(Me.btnDate2)
        Me.GroupBox2.Controls.Add(Me.txtDate2)
        Me.GroupBox2.Controls.Add(Me.btnDate1)
        Me.GroupBox2.Controls.Add(Me.Label17)
        Me.GroupBox2.Controls.Add(Me.txtDate1)
        Me.GroupBox2.Font = New System.Drawing.Font("MS UI Gothic", 12.0!)
        Me.GroupBox2.Location = New System.Drawing.Point(8, 64)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(304, 128)
        Me.GroupBox2.TabIndex = 1
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "実施日設定"
        '
        'Label19
        '
        Me.Label19.BackColor = System.Drawing.Color.ForestGreen
        Me.Label19.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Label19.Font = New System.Drawing.Font("MS UI Gothic", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label19.ForeColor = System.Drawing.Color.White
        Me.Label19.Location = New System.Drawing.Point(8, 72)
        Me.Label19.Name = "Label19"
        Me.Label19.Size = New System.Drawing.Size(120, 23)
        Me.Label19.TabIndex = 317
        Me.Label19.Text = "実施日3"
        Me.Label19.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label18
        '
        Me.Label18.BackColor = System.Drawing.Color.ForestGreen
        Me.Label18.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Label18.Font = New System.Drawing.Font("MS UI Gothic", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label18.ForeColor = System.Drawing.Color.White
        Me.Label18.Location = New System.Drawing.Point(8, 48)
        Me.Label18.Name = "Label18"
        Me.Label18.Size = New System.Drawing.Size(120, 25)
        Me.Label18.TabIndex = 316
        Me.Label18.Text = "実施日2"
        Me.Label18.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'btnDate3
        '
        Me.btnDate3.Image = CType(frmGyoujiEdit_InitResources.GetObject("btnDate3.Image"), System.Drawing.Image)
        Me.btnDate3.Location = New System.Drawing.Point(264, 72)
        Me.btnDate3.Name = "btnDate3"
        Me.btnDate3.Size = New System.Drawing.Size(32, 23)
        Me.btnDate3.TabIndex = 6
        '
        'txtDate3
        '
        Me.txtDate3.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.txtDate3.Location = New System.Drawing.Point(128, 72)
        Me.txtDate3.Name = "txtDate3"
        Me.txtDate3.Size = New System.Drawing.Size(136, 23)
        Me.txtDate3.TabIndex = 5
        Me.txtDate3.Text = ""
        '
        'btnDate2
        '
        Me.btnDate2.Image = CType(frmGyoujiEdit_InitResources.GetObject("btnDate2.Image"), System.Drawing.Image)
        Me.btnDate2.Location = New System.Drawing.Point(264, 48)
        Me.btnDate2.Name = "btnDate2"
        Me.btnDate2.Size = New System.Drawing.Size(32, 23)
        Me.btnDate2.TabIndex = 4
        '
        'txtDate2
        '
        Me.txtDate2.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.txtDate2.Location = New System.Drawing.Point(128, 48)
        Me.txtDate2.Name = "txtDate2"
        Me.txtDate2.Size = New System.Drawing.Size(136, 23)
        Me.txtDate2.TabIndex = 3
        Me.txtDate2.Text = ""
        '
        'btnDate1
        '
        Me.btnDate1.Image = CType(frmGyoujiEdit_InitResources.GetObject("btnDate1.Image"), System.Drawing.Image)
        Me.btnDate1.Location = New System.Drawing.Point(264, 24)
        Me.btnDate1.Name = "btnDate1"
        Me.btnDate1.Size = New System.Drawing.Size(32, 23)
        Me.btnDate1.TabIndex = 2
        '
        'Label17
        '
        Me.Label17.BackColor = System.Drawing.Color.ForestGreen
        Me.Label17.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Label17.Font = New System.Drawing.Font("MS UI Gothic", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label17.ForeColor = System.Drawing.Color.White
        Me.Label17.Location = New System.Drawing.Point(8, 24)
        Me.Label17.Name = "Label17"
        Me.Label17.Size = New System.Drawing.Size(120, 25)
        Me.Label17.TabIndex = 315
        Me.Label17.Text = "実施日1"
        Me.Label17.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'txtDate1
        '
        Me.txtDate1.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.txtDate1.Location = New System.Drawing.Point(128, 24)
        Me.txtDate1.Name = "txtDate1"
        Me.txtDate1.Size = New System.Drawing.Size(136, 23)
        Me.txtDate1.TabIndex = 1
        Me.txtDate1.Text = ""
        '
        'btnNextRegister
        '
        Me.btnNextRegister.Font = New System.Drawing.Font("MS UI Gothic", 12.0!)
        Me.btnNextRegister.Location = New System.Drawing.Point(248, 384)
        Me.btnNextRegister.Name = "btnNextRegister"
        Me.btnNextRegister.Size = New System.Drawing.Size(160, 40)
        Me.btnNextRegister.TabIndex = 7
        Me.btnNextRegister.Text = "登録して次を入力"
        '
        'btnNotRegister
        '
        Me.btnNotRegister.Font = New System.Drawing.Font("MS UI Gothic", 12.0!)
        Me.btnNotRegister.Location = New System.Drawing.Point(424, 384)
        Me.btnNotRegister.Name = "btnNotRegister"
        Me.btnNotRegister.Size = New System.Drawing.Size(160, 40)
        Me.btnNotRegister.TabIndex = 8
        Me.btnNotRegister.Text = "登録しないで終了"
        '
        'btnRegister
        '
        Me.btnRegister.Font = New System.Drawing.Font("MS UI Gothic", 12.0!)
        Me.btnRegister.Location = New System.Drawing.Point(72, 384)
        Me.btnRegister.Name = "btnRegister"
        Me.btnRegister.Size = New System.Drawing.Size(160, 40)
        Me.btnRegister.TabIndex = 6
        Me.btnRegister.Text = "登録して終了"
        '
        'lblID
        '
        Me.lblID.Font = New System.Drawing.Font("MS UI Gothic", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lblID.Location = New System.Drawing.Point(136, 8)
        Me.lblID.Name = "lblID"
        Me.lblID.Size = New System.Drawing.Size(96, 24)
        Me.lblID.TabIndex = 34
        Me.lblID.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'txtBikou
        '
        Me.txtBikou.Font = New System.Drawing.Font("MS UI Gothic", 12.0!)
        Me.txtBikou.ImeMode = System.Windows.Forms.ImeMode.Hiragana
        Me.txtBikou.Location = New System.Drawing.Point(136, 304)
        Me.txtBikou.Multiline = True
        Me.txtBikou.Name = "txtBikou"
        Me.txtBikou.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.txtBikou.Size = New System.Drawing.Size(488, 64)
        Me.txtBikou.TabIndex = 5
        Me.txtBikou.Text = ""
        '
        'GroupBox3
        '
        Me.GroupBox3.Controls.Add(Me.Label25)
        Me.GroupBox3.Controls.Add(Me.Label24)
        Me.GroupBox3.Controls.Add(Me.Label10)
        Me.GroupBox3.Controls.Add(Me.Label4)
        Me.GroupBox3.Controls.Add(Me.txtKoumoku2)
        Me.GroupBox3.Controls.Add(Me.txtKoumoku1)
        Me.GroupBox3.Location = New System.Drawing.Point(8, 200)
        Me.GroupBox3.Name = "GroupBox3"
        Me.GroupBox3.Size = New System.Drawing.Size(464, 72)
        Me.GroupBox3.TabIndex = 3
        Me.GroupBox3.TabStop = False
        Me.GroupBox3.Text = "項目名設定"
        '
        'Label25
        '
        Me.Label25.BackColor = System.Drawing.Color.ForestGreen
        Me.Label25.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Label25.Font = New System.Drawing.Font("MS UI Gothic", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label25.ForeColor = System.Drawing.Color.White
        Me.Label25.Location = New System.Drawing.Point(8, 40)
        Me.Label25.Name = "Label25"
        Me.Label25.Size = New System.Drawing.Size(120, 23)
        Me.Label25.TabIndex = 314
        Me.Label25.Text = "施主設定項目2"
        Me.Label25.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label24
        '
        Me.Label24.BackColor = System.Drawing.Color.ForestGreen
        Me.Label24.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Label24.Font = New System.Drawing.Font("MS UI Gothic", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label24.ForeColor = System.Drawing.Color.White
        Me.Label24.Location = New System.Drawing.Point(8, 16)
        Me.Label24.Name = "Label24"
        Me.Label24.Size = New System.Drawing.Size(120, 25)
        Me.Label24.TabIndex = 313
        Me.Label24.Text = "施主設定項目1"
        Me.Label24.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label10
        '
        Me.Label10.Font = New System.Drawing.Font("MS UI Gothic", 10.0!)
        Me.Label10.ForeColor = System.Drawing.Color.Red
        Me.Label10.Location = New System.Drawing.Point(264, 40)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(104, 24)
        Me.Label10.TabIndex = 173
        Me.Label10.Text = "←例：「記念品」"
        Me.Label10.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label4
        '
        Me.Label4.Font = New System.Drawing.Font("MS UI Gothic", 10.0!)
        Me.Label4.ForeColor = System.Drawing.Color.Red
        Me.Label4.Location = New System.Drawing.Point(264, 16)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(128, 24)
        Me.Label4.TabIndex = 171
        Me.Label4.Text = "←例：「御斉（おとき）」"
        Me.Label4.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'txtKoumoku2
        '
        Me.txtKoumoku2.Font = New System.Drawing.Font("MS UI Gothic", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.txtKoumoku2.ImeMode = System.Windows.Forms.ImeMode.Hiragana
        Me.txtKoumoku2.Location = New System.Drawing.Point(128, 40)
        Me.txtKoumoku2.Name = "txtKoumoku2"
        Me.txtKoumoku2.Size = New System.Drawing.Size(128, 23)
        Me.txtKoumoku2.TabIndex = 2
        Me.txtKoumoku2.Text = ""
        '
        'txtKoumoku1
        '
        Me.txtKoumoku1.Font = New System.Drawing.Font("MS UI Gothic", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.txtKoumoku1.ImeMode = System.Windows.Forms.ImeMode.Hiragana
        Me.txtKoumoku1.Location = New System.Drawing.Point(128, 16)
        Me.txtKoumoku1.Name = "txtKoumoku1"
        Me.txtKoumoku1.Size = New System.Drawing.Size(128, 23)
        Me.txtKoumoku1.TabIndex = 1
        Me.txtKoumoku1.Text = ""
        '
        'MonthCalendar1
        '
        Me.MonthCalendar1.Location = New System.Drawing.Point(312, 72)
        Me.MonthCalendar1.Name = "MonthCalendar1"
        Me.MonthCalendar1.TabIndex = 20
        '
        'Label15
        '
        Me.Label15.BackColor = System.Drawing.Color.ForestGreen
        Me.Label15.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Label15.Font = New System.Drawing.Font("MS UI Gothic", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label15.ForeColor = System.Drawing.Color.White
        Me.Label15.Location = New System.Drawing.Point(16, 8)
        Me.Label15.Name = "Label15"
        Me.Label15.Size = New System.Drawing.Size(120, 25)
        Me.Label15.TabIndex = 313
        Me.Label15.Text = "通番"
        Me.Label15.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label16
        '
        Me.Label16.BackColor = System.Drawing.Color.ForestGreen
        Me.Label16.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Label16.Font = New System.Drawing.Font("MS UI Gothic", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label16.ForeColor = System.Drawing.Color.White
        Me.Label16.Location = New System.Drawing.Point(16, 32)
        Me.Label16.Name = "Label16"
        Me.Label16.Size = New System.Drawing.Size(120, 23)
        Me.Label16.TabIndex = 314
        Me.Label16.Text = "回向行事名"
        Me.Label16.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label26
        '
        Me.Label26.BackColor = System.Drawing.Color.ForestGreen
        Me.Label26.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Label26.Font = New System.Drawing.Font("MS UI Gothic", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label26.ForeColor = System.Drawing.Color.White
        Me.Label26.Location = New System.Drawing.Point(16, 304)
        Me.Label26.Name = "Label26"
        Me.Label26.Size = New System.Drawing.Size(120, 64)
        Me.Label26.TabIndex = 315
        Me.Label26.Text = "行事備考"
        Me.Label26.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label1
        '
        Me.Label1.BackColor = System.Drawing.Color.ForestGreen
        Me.Label1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Label1.Font = New System.Drawing.Font("MS UI Gothic", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label1.ForeColor = System.Drawing.Color.White
        Me.Label1.Location = New System.Drawing.Point(16, 280)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(120, 25)
        Me.Label1.TabIndex = 317
        Me.Label1.Text = "表示順"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'txtDisplayOrderNo
        '
        Me.txtDisplayOrderNo.Font = New System.Drawing.Font("MS UI Gothic", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.txtDisplayOrderNo.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.txtDisplayOrderNo.Location = New System.Drawing.Point(136, 280)
        Me.txtDisplayOrderNo.Name = "txtDisplayOrderNo"
        Me.txtDisplayOrderNo.Size = New System.Drawing.Size(64, 23)
        Me.txtDisplayOrderNo.TabIndex = 4
        Me.txtDisplayOrderNo.Text = ""
        Me.txtDisplayOrderNo.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'frmGyoujiEdit
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 12)
        Me.ClientSize = New System.Drawing.Size(640, 437)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.txtDisplayOrderNo)
        Me.Controls.Add(Me.Label26)
        Me.Controls.Add(Me.Label16)
        Me.Controls.Add(Me.Label15)
        Me.Controls.Add(Me.MonthCalendar1)
        Me.Controls.Add(Me.GroupBox3)
        Me.Controls.Add(Me.txtBikou)
        Me.Controls.Add(Me.lblID)
        Me.Controls.Add(Me.GroupBox2)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.txtEchoName)
        Me.Controls.Add(Me.btnRegister)
        Me.Controls.Add(Me.btnNotRegister)
        Me.Controls.Add(Me.btnNextRegister)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Icon = CType(frmGyoujiEdit_InitResources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmGyoujiEdit"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "回向行事編集"
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox3.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

End Class
