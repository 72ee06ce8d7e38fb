''' <summary>
''' Lets the user edit three startup settings: two text values saved under the Startup section of
''' BriteVan.ini in MainPath, and one value saved through RegistryCommand. On load, the boxes are
''' filled from InitialValues and the registry, and Enter moves focus through txtSeshu, txtMoji1,
''' txtMoji2 and then btnEdit. Saving happens either in btnEdit_Click or, after a Yes/No prompt, in
''' the Closing handler. EditLineFlg connects the two paths so that a close through btnEdit does not
''' ask to save again.
''' </summary>
Public Class frmMasterUser
    Private Shared ClassRegistryCommand As RegistryCommand
    ''' <summary>
    ''' Shared by every instance of this form; Load clears it for each opening.
    ''' </summary>
    Private Shared EditLineFlg As Boolean = False

    Private Sub txtSeshu_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtSeshu.KeyPress
        ' Setting Handled stops the text box from processing Enter any further, and only then does
        ' focus move on.
        If e.KeyChar = ChrW(Keys.Enter) Then
            e.Handled = True
            txtMoji1.Focus()
        End If
    End Sub

    Private Sub txtMoji1_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtMoji1.KeyPress
        If e.KeyChar = ChrW(Keys.Enter) Then
            e.Handled = True
            txtMoji2.Focus()
        End If
    End Sub

    Private Sub txtMoji2_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtMoji2.KeyPress
        If e.KeyChar = ChrW(Keys.Enter) Then
            e.Handled = True
            btnEdit.Focus()
        End If
    End Sub

    Private Sub FormInitINIFileDataSet()
        Me.txtMoji1.Text = ""
        Me.txtMoji2.Text = ""
        Me.txtSeshu.Text = ""

        ' The Moji boxes are seeded from InitialValues under the same key names that
        ' RegisterInitialValues writes, while txtSeshu is read from the registry.
        Me.txtMoji1.Text = InitialValues.Ini_InitialValues("Moji1").ToString
        Me.txtMoji2.Text = InitialValues.Ini_InitialValues("Moji2").ToString
        Me.txtSeshu.Text = RegistryCommand.RegKeyRead
    End Sub

    Private Sub RegisterInitialValues()
        Try
            ' Any exception is shown in a message box and swallowed, so both callers still go on
            ' to INIFileRead and the registry write.
            Dim initFileName As String = MainPath & "\BriteVan.ini"
            WritePrivateProfileString("Startup", "Moji1", Me.txtMoji1.Text, initFileName)
            WritePrivateProfileString("Startup", "Moji2", Me.txtMoji2.Text, initFileName)
        Catch ex As Exception
            MessageBox.Show(ex.Message, "INIファイル書出し", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
        End Try
    End Sub

    Private Sub frmMasterUser_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Because the flag is Shared, an earlier instance closed through btnEdit would otherwise
        ' leave it True and suppress the save prompt here.
        EditLineFlg = False
        FormInitINIFileDataSet()

        Call INIFileRead()

        PrintfromFormName = ""

        Me.txtSeshu.Focus()
    End Sub

    Private Sub btnEdit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnEdit.Click
        ' These are the same three steps, in the same order, as the Yes branch in the Closing
        ' handler.
        RegisterInitialValues()

        Call INIFileRead()

        RegistryCommand.RegisterRegistryKey(txtSeshu.Text)
        ' This must be set before Close, so that the Closing handler sees True and skips both the
        ' prompt and a second save.
        EditLineFlg = True
        Me.Close()
    End Sub

    Private Sub frmMasterUser_Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles MyBase.Closing

        ' Only closes that do not go through btnEdit reach this prompt, and answering No discards
        ' the edits.
        If EditLineFlg = False Then
            If MessageBox.Show("登録しますか？", "保存の確認", MessageBoxButtons.YesNo, MessageBoxIcon.Question) = Windows.Forms.DialogResult.Yes Then
                RegisterInitialValues()

                Call INIFileRead()

                RegistryCommand.RegisterRegistryKey(txtSeshu.Text)
            End If

        End If

    End Sub


End Class
