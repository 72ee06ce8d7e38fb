<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> Partial Class frmEventAdd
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

    Private components As System.ComponentModel.IContainer

    Friend WithEvents Label16 As System.Windows.Forms.Label
    Friend WithEvents txtEchoName As System.Windows.Forms.TextBox
    Friend WithEvents btnRegister As System.Windows.Forms.Button
    Friend WithEvents lblCopyGyoujiID As System.Windows.Forms.Label
    Friend WithEvents ProgressBar1 As System.Windows.Forms.ProgressBar
    Friend WithEvents lblCopyGyoujiName As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents txtDisplayOrderNo As System.Windows.Forms.TextBox

    'メモ: 以下のプロシージャは Windows フォーム デザイナで必要です。
    'Windows フォーム デザイナを使用して変更できます。  
    'コード エディタを使って変更しないでください。
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(frmEventAdd))
        Me.Label16 = New System.Windows.Forms.Label
        Me.txtEchoName = New System.Windows.Forms.TextBox
        Me.btnRegister = New System.Windows.Forms.Button
        Me.lblCopyGyoujiID = New System.Windows.Forms.Label
        Me.ProgressBar1 = New System.Windows.Forms.ProgressBar
        Me.lblCopyGyoujiName = New System.Windows.Forms.Label
        Me.Label1 = New System.Windows.Forms.Label
        Me.txtDisplayOrderNo = New System.Windows.Forms.TextBox
        Me.SuspendLayout()
        '
        'Label16
        '
        Me.Label16.BackColor = System.Drawing.Color.ForestGreen
        Me.Label16.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Label16.Font = New System.Drawing.Font("MS UI Gothic", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label16.ForeColor = System.Drawing.Color.White
        Me.Label16.Location = New System.Drawing.Point(8, 16)
        Me.Label16.Name = "Label16"
        Me.Label16.Size = New System.Drawing.Size(120, 25)
        Me.Label16.TabIndex = 316
        Me.Label16.Text = "回向行事名"
        Me.Label16.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'txtEchoName
        '
        Me.txtEchoName.Font = New System.Drawing.Font("MS UI Gothic", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.txtEchoName.ImeMode = System.Windows.Forms.ImeMode.On
        Me.txtEchoName.Location = New System.Drawing.Point(128, 16)
        Me.txtEchoName.Name = "txtEchoName"
        Me.txtEchoName.Size = New System.Drawing.Size(376, 23)
        Me.txtEchoName.TabIndex = 0
        Me.txtEchoName.Text = ""
        '
        'btnRegister
        '
        Me.btnRegister.Font = New System.Drawing.Font("MS UI Gothic", 12.0!)
        Me.btnRegister.Location = New System.Drawing.Point(344, 48)
        Me.btnRegister.Name = "btnRegister"
        Me.btnRegister.Size = New System.Drawing.Size(160, 40)
        Me.btnRegister.TabIndex = 1
        Me.btnRegister.Text = "実行"
        '
        'lblCopyGyoujiID
        '
        Me.lblCopyGyoujiID.Font = New System.Drawing.Font("MS UI Gothic", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lblCopyGyoujiID.Location = New System.Drawing.Point(128, 72)
        Me.lblCopyGyoujiID.Name = "lblCopyGyoujiID"
        Me.lblCopyGyoujiID.Size = New System.Drawing.Size(96, 24)
        Me.lblCopyGyoujiID.TabIndex = 318
        Me.lblCopyGyoujiID.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.lblCopyGyoujiID.Visible = False
        '
        'ProgressBar1
        '
        Me.ProgressBar1.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.ProgressBar1.Location = New System.Drawing.Point(0, 96)
        Me.ProgressBar1.Name = "ProgressBar1"
        Me.ProgressBar1.Size = New System.Drawing.Size(514, 23)
        Me.ProgressBar1.TabIndex = 319
        Me.ProgressBar1.Visible = False
        '
        'lblCopyGyoujiName
        '
        Me.lblCopyGyoujiName.Font = New System.Drawing.Font("MS UI Gothic", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lblCopyGyoujiName.Location = New System.Drawing.Point(232, 72)
        Me.lblCopyGyoujiName.Name = "lblCopyGyoujiName"
        Me.lblCopyGyoujiName.Size = New System.Drawing.Size(96, 24)
        Me.lblCopyGyoujiName.TabIndex = 320
        Me.lblCopyGyoujiName.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.lblCopyGyoujiName.Visible = False
        '
        'Label1
        '
        Me.Label1.BackColor = System.Drawing.Color.ForestGreen
        Me.Label1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Label1.Font = New System.Drawing.Font("MS UI Gothic", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label1.ForeColor = System.Drawing.Color.White
        Me.Label1.Location = New System.Drawing.Point(8, 40)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(120, 23)
        Me.Label1.TabIndex = 322
        Me.Label1.Text = "表示順"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'txtDisplayOrderNo
        '
        Me.txtDisplayOrderNo.Font = New System.Drawing.Font("MS UI Gothic", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.txtDisplayOrderNo.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.txtDisplayOrderNo.Location = New System.Drawing.Point(128, 40)
        Me.txtDisplayOrderNo.Name = "txtDisplayOrderNo"
        Me.txtDisplayOrderNo.Size = New System.Drawing.Size(64, 23)
        Me.txtDisplayOrderNo.TabIndex = 1
        Me.txtDisplayOrderNo.Text = ""
        Me.txtDisplayOrderNo.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'frmEventAdd
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 12)
        Me.ClientSize = New System.Drawing.Size(514, 119)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.txtDisplayOrderNo)
        Me.Controls.Add(Me.lblCopyGyoujiName)
        Me.Controls.Add(Me.ProgressBar1)
        Me.Controls.Add(Me.lblCopyGyoujiID)
        Me.Controls.Add(Me.btnRegister)
        Me.Controls.Add(Me.Label16)
        Me.Controls.Add(Me.txtEchoName)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmEventAdd"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "行事作成"
        Me.ResumeLayout(False)

    End Sub

End Class
