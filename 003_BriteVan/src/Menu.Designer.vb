<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Menu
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
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents lstGyouji As System.Windows.Forms.ListBox
    Friend WithEvents grpGyouji As System.Windows.Forms.GroupBox
    Friend WithEvents grpSystem As System.Windows.Forms.GroupBox
    Friend WithEvents btnEdit As System.Windows.Forms.Button
    Friend WithEvents btnCopy As System.Windows.Forms.Button
    Friend WithEvents btnCSV As System.Windows.Forms.Button
    Friend WithEvents btnSort As System.Windows.Forms.Button
    Friend WithEvents btnPrint As System.Windows.Forms.Button
    Friend WithEvents btnMameHouseHold As System.Windows.Forms.Button
    Friend WithEvents btnMameOwner As System.Windows.Forms.Button
    Friend WithEvents btnMameStrip As System.Windows.Forms.Button
    Friend WithEvents btnNew As System.Windows.Forms.Button
    Friend WithEvents btnPastBook As System.Windows.Forms.Button
    Friend WithEvents btnPrintFile As System.Windows.Forms.Button
    Friend WithEvents btnSave As System.Windows.Forms.Button
    Friend WithEvents btnFukugen As System.Windows.Forms.Button
    Friend WithEvents btnMasterUser As System.Windows.Forms.Button

    'Windows フォーム デザイナで必要です。
    Private components As System.ComponentModel.IContainer

    'メモ: 以下のプロシージャは Windows フォーム デザイナで必要です。
    'Windows フォーム デザイナを使用して変更できます。  
    'コード エディタを使って変更しないでください。
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.lstGyouji = New System.Windows.Forms.ListBox()
        Me.grpGyouji = New System.Windows.Forms.GroupBox()
        Me.grpSystem = New System.Windows.Forms.GroupBox()
        Me.btnEdit = New System.Windows.Forms.Button()
        Me.btnCopy = New System.Windows.Forms.Button()
        Me.btnCSV = New System.Windows.Forms.Button()
        Me.btnSort = New System.Windows.Forms.Button()
        Me.btnPrint = New System.Windows.Forms.Button()
        Me.btnMameHouseHold = New System.Windows.Forms.Button()
        Me.btnMameOwner = New System.Windows.Forms.Button()
        Me.btnMameStrip = New System.Windows.Forms.Button()
        Me.btnNew = New System.Windows.Forms.Button()
        Me.btnPastBook = New System.Windows.Forms.Button()
        Me.btnPrintFile = New System.Windows.Forms.Button()
        Me.btnSave = New System.Windows.Forms.Button()
        Me.btnFukugen = New System.Windows.Forms.Button()
        Me.btnMasterUser = New System.Windows.Forms.Button()
        Me.grpGyouji.SuspendLayout()
        Me.grpSystem.SuspendLayout()
        Me.SuspendLayout()
        '
        'Label1
        '
        Me.Label1.Location = New System.Drawing.Point(16, 16)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(240, 23)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "回向行事を選択して下さい。"
        '
        'lstGyouji
        '
        Me.lstGyouji.ItemHeight = 16
        Me.lstGyouji.Location = New System.Drawing.Point(16, 40)
        Me.lstGyouji.Name = "lstGyouji"
        Me.lstGyouji.Size = New System.Drawing.Size(240, 356)
        Me.lstGyouji.TabIndex = 1
        '
        'grpGyouji
        '
        Me.grpGyouji.Controls.Add(Me.btnEdit)
        Me.grpGyouji.Controls.Add(Me.btnCopy)
        Me.grpGyouji.Controls.Add(Me.btnCSV)
        Me.grpGyouji.Controls.Add(Me.btnSort)
        Me.grpGyouji.Controls.Add(Me.btnPrint)
        Me.grpGyouji.Controls.Add(Me.btnMameHouseHold)
        Me.grpGyouji.Controls.Add(Me.btnMameOwner)
        Me.grpGyouji.Controls.Add(Me.btnMameStrip)
        Me.grpGyouji.Location = New System.Drawing.Point(272, 8)
        Me.grpGyouji.Name = "grpGyouji"
        Me.grpGyouji.Size = New System.Drawing.Size(280, 200)
        Me.grpGyouji.TabIndex = 2
        Me.grpGyouji.TabStop = False
        Me.grpGyouji.Text = "選択した行事"
        '
        'btnEdit
        '
        Me.btnEdit.Location = New System.Drawing.Point(8, 20)
        Me.btnEdit.Name = "btnEdit"
        Me.btnEdit.Size = New System.Drawing.Size(128, 40)
        Me.btnEdit.TabIndex = 0
        Me.btnEdit.Text = "行事編集"
        '
        'btnCopy
        '
        Me.btnCopy.Location = New System.Drawing.Point(144, 20)
        Me.btnCopy.Name = "btnCopy"
        Me.btnCopy.Size = New System.Drawing.Size(128, 40)
        Me.btnCopy.TabIndex = 1
        Me.btnCopy.Text = "行事コピー"
        '
        'btnCSV
        '
        Me.btnCSV.Location = New System.Drawing.Point(8, 64)
        Me.btnCSV.Name = "btnCSV"
        Me.btnCSV.Size = New System.Drawing.Size(128, 40)
        Me.btnCSV.TabIndex = 2
        Me.btnCSV.Text = "CSV書き出し"
        '
        'btnSort
        '
        Me.btnSort.Location = New System.Drawing.Point(144, 64)
        Me.btnSort.Name = "btnSort"
        Me.btnSort.Size = New System.Drawing.Size(128, 40)
        Me.btnSort.TabIndex = 3
        Me.btnSort.Text = "並び順設定"
        '
        'btnPrint
        '
        Me.btnPrint.Location = New System.Drawing.Point(8, 108)
        Me.btnPrint.Name = "btnPrint"
        Me.btnPrint.Size = New System.Drawing.Size(128, 40)
        Me.btnPrint.TabIndex = 4
        Me.btnPrint.Text = "印刷"
        '
        'btnMameHouseHold
        '
        Me.btnMameHouseHold.Location = New System.Drawing.Point(144, 108)
        Me.btnMameHouseHold.Name = "btnMameHouseHold"
        Me.btnMameHouseHold.Size = New System.Drawing.Size(128, 40)
        Me.btnMameHouseHold.TabIndex = 5
        Me.btnMameHouseHold.Text = "年賀状ソフト出力（世帯主）"
        '
        'btnMameOwner
        '
        Me.btnMameOwner.Location = New System.Drawing.Point(8, 152)
        Me.btnMameOwner.Name = "btnMameOwner"
        Me.btnMameOwner.Size = New System.Drawing.Size(128, 40)
        Me.btnMameOwner.TabIndex = 6
        Me.btnMameOwner.Text = "年賀状ソフト出力（施主）"
        '
        'btnMameStrip
        '
        Me.btnMameStrip.Location = New System.Drawing.Point(144, 152)
        Me.btnMameStrip.Name = "btnMameStrip"
        Me.btnMameStrip.Size = New System.Drawing.Size(128, 40)
        Me.btnMameStrip.TabIndex = 7
        Me.btnMameStrip.Text = "年賀状ソフト出力（短冊）"
        '
        'grpSystem
        '
        Me.grpSystem.Controls.Add(Me.btnNew)
        Me.grpSystem.Controls.Add(Me.btnPastBook)
        Me.grpSystem.Controls.Add(Me.btnPrintFile)
        Me.grpSystem.Controls.Add(Me.btnSave)
        Me.grpSystem.Controls.Add(Me.btnFukugen)
        Me.grpSystem.Controls.Add(Me.btnMasterUser)
        Me.grpSystem.Location = New System.Drawing.Point(272, 216)
        Me.grpSystem.Name = "grpSystem"
        Me.grpSystem.Size = New System.Drawing.Size(280, 156)
        Me.grpSystem.TabIndex = 3
        Me.grpSystem.TabStop = False
        Me.grpSystem.Text = "全体"
        '
        'btnNew
        '
        Me.btnNew.Location = New System.Drawing.Point(8, 20)
        Me.btnNew.Name = "btnNew"
        Me.btnNew.Size = New System.Drawing.Size(128, 40)
        Me.btnNew.TabIndex = 0
        Me.btnNew.Text = "新規行事登録"
        '
        'btnPastBook
        '
        Me.btnPastBook.Location = New System.Drawing.Point(144, 20)
        Me.btnPastBook.Name = "btnPastBook"
        Me.btnPastBook.Size = New System.Drawing.Size(128, 40)
        Me.btnPastBook.TabIndex = 1
        Me.btnPastBook.Text = "過去帳から行事作成"
        '
        'btnPrintFile
        '
        Me.btnPrintFile.Location = New System.Drawing.Point(8, 64)
        Me.btnPrintFile.Name = "btnPrintFile"
        Me.btnPrintFile.Size = New System.Drawing.Size(128, 40)
        Me.btnPrintFile.TabIndex = 2
        Me.btnPrintFile.Text = "rptファイル直接印刷"
        '
        'btnSave
        '
        Me.btnSave.Location = New System.Drawing.Point(144, 64)
        Me.btnSave.Name = "btnSave"
        Me.btnSave.Size = New System.Drawing.Size(128, 40)
        Me.btnSave.TabIndex = 3
        Me.btnSave.Text = "バックアップ"
        '
        'btnFukugen
        '
        Me.btnFukugen.Location = New System.Drawing.Point(8, 108)
        Me.btnFukugen.Name = "btnFukugen"
        Me.btnFukugen.Size = New System.Drawing.Size(128, 40)
        Me.btnFukugen.TabIndex = 4
        Me.btnFukugen.Text = "データの復元"
        '
        'btnMasterUser
        '
        Me.btnMasterUser.Location = New System.Drawing.Point(144, 108)
        Me.btnMasterUser.Name = "btnMasterUser"
        Me.btnMasterUser.Size = New System.Drawing.Size(128, 40)
        Me.btnMasterUser.TabIndex = 5
        Me.btnMasterUser.Text = "ユーザー設定"
        '
        'Menu
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 12)
        Me.ClientSize = New System.Drawing.Size(568, 412)
        Me.Controls.Add(Me.grpSystem)
        Me.Controls.Add(Me.grpGyouji)
        Me.Controls.Add(Me.lstGyouji)
        Me.Controls.Add(Me.Label1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.MaximizeBox = False
        Me.Name = "Menu"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "回向簿メニュー"
        Me.grpGyouji.ResumeLayout(False)
        Me.grpSystem.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

End Class
