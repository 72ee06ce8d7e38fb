<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmCSV
    Inherits System.Windows.Forms.Form

    'フォームがコンポーネントの一覧をクリーンアップするために dispose をオーバーライドします。
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub
    Friend WithEvents CheckedListBox1 As System.Windows.Forms.CheckedListBox
    Friend WithEvents lblFormID As System.Windows.Forms.Label
    Friend WithEvents btnWriteCSV As System.Windows.Forms.Button
    Friend WithEvents Button4 As System.Windows.Forms.Button
    Friend WithEvents Button1 As System.Windows.Forms.Button
    Friend WithEvents Button3 As System.Windows.Forms.Button
    Friend WithEvents lbltitle As System.Windows.Forms.Label
    Friend WithEvents Button2 As System.Windows.Forms.Button

    'Windows フォーム デザイナで必要です。
    Private components As System.ComponentModel.IContainer

    'メモ: 以下のプロシージャは Windows フォーム デザイナで必要です。
    'Windows フォーム デザイナを使用して変更できます。  
    'コード エディタを使って変更しないでください。
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(frmCSV))
        Me.lbltitle = New System.Windows.Forms.Label()
        Me.btnWriteCSV = New System.Windows.Forms.Button()
        Me.CheckedListBox1 = New System.Windows.Forms.CheckedListBox()
        Me.lblFormID = New System.Windows.Forms.Label()
        Me.Button1 = New System.Windows.Forms.Button()
        Me.Button2 = New System.Windows.Forms.Button()
        Me.Button3 = New System.Windows.Forms.Button()
        Me.Button4 = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        '
        'lbltitle
        '
        Me.lbltitle.Location = New System.Drawing.Point(16, 16)
        Me.lbltitle.Name = "lbltitle"
        Me.lbltitle.Size = New System.Drawing.Size(264, 23)
        Me.lbltitle.TabIndex = 0
        Me.lbltitle.Text = "書き出す項目に印を付けてください。"
        '
        'btnWriteCSV
        '
        Me.btnWriteCSV.Location = New System.Drawing.Point(280, 256)
        Me.btnWriteCSV.Name = "btnWriteCSV"
        Me.btnWriteCSV.Size = New System.Drawing.Size(160, 32)
        Me.btnWriteCSV.TabIndex = 5
        Me.btnWriteCSV.Text = "CSV書き出し"
        '
        'CheckedListBox1
        '
        Me.CheckedListBox1.Location = New System.Drawing.Point(8, 72)
        Me.CheckedListBox1.Name = "CheckedListBox1"
        Me.CheckedListBox1.Size = New System.Drawing.Size(272, 580)
        Me.CheckedListBox1.TabIndex = 2
        '
        'lblFormID
        '
        Me.lblFormID.Location = New System.Drawing.Point(16, 40)
        Me.lblFormID.Name = "lblFormID"
        Me.lblFormID.Size = New System.Drawing.Size(72, 23)
        Me.lblFormID.TabIndex = 3
        Me.lblFormID.Text = "lblFormID"
        Me.lblFormID.Visible = False
        '
        'Button1
        '
        Me.Button1.Location = New System.Drawing.Point(8, 40)
        Me.Button1.Name = "Button1"
        Me.Button1.Size = New System.Drawing.Size(136, 32)
        Me.Button1.TabIndex = 0
        Me.Button1.Text = "すべて選択"
        '
        'Button2
        '
        Me.Button2.Location = New System.Drawing.Point(144, 40)
        Me.Button2.Name = "Button2"
        Me.Button2.Size = New System.Drawing.Size(136, 32)
        Me.Button2.TabIndex = 1
        Me.Button2.Text = "すべて解除"
        '
        'Button3
        '
        Me.Button3.Location = New System.Drawing.Point(280, 72)
        Me.Button3.Name = "Button3"
        Me.Button3.Size = New System.Drawing.Size(160, 32)
        Me.Button3.TabIndex = 3
        Me.Button3.Text = "上ヘ"
        '
        'Button4
        '
        Me.Button4.Location = New System.Drawing.Point(280, 104)
        Me.Button4.Name = "Button4"
        Me.Button4.Size = New System.Drawing.Size(160, 32)
        Me.Button4.TabIndex = 4
        Me.Button4.Text = "下ヘ"
        '
        'frmCSV
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(7, 16)
        Me.ClientSize = New System.Drawing.Size(448, 663)
        Me.Controls.Add(Me.Button4)
        Me.Controls.Add(Me.Button3)
        Me.Controls.Add(Me.Button2)
        Me.Controls.Add(Me.Button1)
        Me.Controls.Add(Me.lblFormID)
        Me.Controls.Add(Me.CheckedListBox1)
        Me.Controls.Add(Me.btnWriteCSV)
        Me.Controls.Add(Me.lbltitle)
        Me.Font = New System.Drawing.Font("MS UI Gothic", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmCSV"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "CSV書き出し"
        Me.ResumeLayout(False)

    End Sub

End Class
