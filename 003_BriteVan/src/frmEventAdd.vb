''' <summary>
''' Copies an existing event, the one whose ID is in lblCopyGyoujiID, into a new event with the name
''' and display order typed on the form. The register button checks the input, refuses a name that
''' MasterGyouji already holds, asks for confirmation and then calls RegisterEchoList. That routine
''' takes a new event ID first. It then copies each EchoBeliever row of the source event and that
''' believer's EchoList rows under the new IDs, and inserts the MasterGyouji row last. Each new row
''' ID comes from a Max(ID) lookup through CommandDataSet just before its insert, so the inserts
''' must run one after another.
''' </summary>
Public Class frmEventAdd

    Private Sub txtEchoName_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtEchoName.KeyPress
        ' Setting Handled keeps the text box from processing Enter itself, so Enter only moves
        ' focus to the display order box.
        If e.KeyChar = vbCr Then
            e.Handled = True
            txtDisplayOrderNo.Focus()
        End If
    End Sub

    Private Sub txtDisplayOrderNo_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtDisplayOrderNo.KeyPress
        ' Enter here moves focus on to the register button instead of going into the text.
        If e.KeyChar = vbCr Then
            e.Handled = True
            btnRegister.Focus()
        End If
    End Sub
    '新規入力の為、フォームの項目をクリア 2006/04/06
    Private Sub FormInit()
        txtEchoName.Text = ""
        txtDisplayOrderNo.Text = ""
        ' Focus starts on the event name because it is the one required field.
        txtEchoName.Focus()
    End Sub
    'フォーム初期化
    Private Function FormInitMaxID(ByVal SelectText As String, _
             ByVal TblName As String, _
             ByVal MdbName As String) As String

        Try
            Return CommandDataSet.FormInitRMaxID(SelectText, TblName, MdbName).ToString
        Catch err As Exception
            ' After the error dialog the function ends without a Return, so the caller gets
            ' Nothing.
            MessageBox.Show(err.Message, "DataSet", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Function

    '回向先リスト作成[EchoList]
    Private Function RegisterEchoList() As Boolean
        Dim mCnt As String
        Dim isError As Boolean = False
        Dim EchoListCnt As String = ""
        Dim BelieverCnt As String = ""
        Dim InsSelText As String
        Dim InsInsertText As String
        Dim strBelieverID As String = ""
        ' The bar is hidden at load and appears only while the copy runs.
        ProgressBar1.Visible = True

        ' mCnt becomes the GyoujiID of every copied row and the ID of the MasterGyouji row
        ' inserted at the end. It is read once, before any insert.
        mCnt = FormInitMaxID("SELECT Max(ID) AS TotalCount FROM MasterGyouji;", "MasterGyouji", "")
        Try
            '回向者
            EchoListCnt = ""

            ' Only the source event's believers are loaded, in ID order, which is the order they
            ' are copied.
            Dim olecmdBeliever As New OleDb.OleDbDataAdapter("SELECT * FROM EchoBeliever WHERE GyoujiID=" & lblCopyGyoujiID.Text _
                & " ORDER BY ID", EOleDbconnection)
            Dim dtstBeliever As New DataSet

            olecmdBeliever.Fill(dtstBeliever, "EchoBeliever")
            If dtstBeliever.Tables("EchoBeliever").DefaultView.Count <> 0 Then
                ' Value runs from 0 up to the row count minus 1. For example, 5 believers give
                ' values 0 to 4, and the bar is full on the last believer.
                ProgressBar1.Maximum = dtstBeliever.Tables("EchoBeliever").DefaultView.Count - 1
                For r As Integer = 0 To dtstBeliever.Tables("EchoBeliever").DefaultView.Count - 1
                    'ProgressBarを更新
                    ProgressBar1.Value = r
                    Try
                        ' This is read again for each believer, after the previous insert, so each
                        ' copy gets its own ID.
                        BelieverCnt = FormInitMaxID("SELECT Max(ID) AS TotalCount FROM EchoBeliever;", "EchoBeliever", "")
                        ' The source believer's row ID. The EchoList query below uses it to find that
                        ' believer's entries.
                        strBelieverID = dtstBeliever.Tables("EchoBeliever").DefaultView.Item(r)("ID").ToString
                        InsSelText = "SELECT * FROM EchoBeliever"
                        ' INSERT ... SELECT copies the single source row, replacing only ID with
                        ' BelieverCnt and GyoujiID with mCnt. Every other column is carried over
                        ' unchanged.
                        InsInsertText = "INSERT INTO EchoBeliever (ID, GyoujiID, HouseNo, Setainushi, SetainushiKana, Seshu, PostalCode, Address1, Address2, Telephone, SeiriNo, " & _
                                "Kubun1, Kubun2, MasterID, SectionCD, SectionName, Kingaku, Assortment, AcreCD, AcreName, AcreLine, AcreNo, SeshuKana, PostFG) " & _
                        "SELECT " & BelieverCnt & ", " & mCnt & ", EchoBeliever.HouseNo, EchoBeliever.Setainushi, EchoBeliever.SetainushiKana, EchoBeliever.Seshu, " & _
                        "EchoBeliever.PostalCode, EchoBeliever.Address1, EchoBeliever.Address2, EchoBeliever.Telephone, EchoBeliever.SeiriNo, EchoBeliever.Kubun1, " & _
                        "EchoBeliever.Kubun2, EchoBeliever.MasterID, EchoBeliever.SectionCD, EchoBeliever.SectionName, EchoBeliever.Kingaku, EchoBeliever.Assortment, " & _
                        "EchoBeliever.AcreCD, EchoBeliever.AcreName, EchoBeliever.AcreLine, EchoBeliever.AcreNo, EchoBeliever.SeshuKana, EchoBeliever.PostFG " & _
                        "FROM EchoBeliever WHERE (((EchoBeliever.ID)=" & strBelieverID & "));"
                        '回向者を登録
                        If CommandDataSet.RegisterSearchCreate(InsInsertText, InsSelText, "EchoBeliever", "") Then
                            ' A True result from RegisterSearchCreate ends the whole copy here.
                            ' The remaining believers, their EchoList rows and the MasterGyouji
                            ' row are then not inserted.
                            Return True
                        End If
                    Catch err As Exception
                        MessageBox.Show(err.Message, "EchoBeliever_新規登録", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                        ' Any failure also returns True, which the register button treats the same
                        ' way as an early stop.
                        isError = True
                        Return isError
                    End Try
                    Try
                        'すでに過去履歴がある場合、履歴を引き継く 2006/09/17
                        Dim olecmdEchoList As New OleDb.OleDbDataAdapter( _
                        "SELECT * FROM EchoList WHERE (((GyoujiID)=" & lblCopyGyoujiID.Text & ") AND ((BelieverID)=" & strBelieverID & ")) ORDER BY ID", EOleDbconnection)
                        Dim dtstEchoList As New DataSet
                        olecmdEchoList.Fill(dtstEchoList, "EchoList")

                        If dtstEchoList.Tables("EchoList").DefaultView.Count <> 0 Then
                            For p As Integer = 0 To dtstEchoList.Tables("EchoList").DefaultView.Count - 1
                                EchoListCnt = ""
                                Try
                                    ' A fresh EchoList ID is read for every row, after the
                                    ' previous row was inserted.
                                    EchoListCnt = FormInitMaxID("SELECT Max(ID) AS TotalCount FROM EchoList;", "EchoList", "")
                                    ' The copied row gets the new ID, GyoujiID mCnt and BelieverID
                                    ' BelieverCnt. This links it to the believer copy inserted
                                    ' just above, not to the source believer.
                                    InsSelText = "SELECT * FROM EchoList"
                                    'A写し新
                                    InsInsertText = "INSERT INTO EchoList (ID, GyoujiID, JisshiDate1, JisshiDate2, HouseNo, Setainushi, SetainushiKana, Seshu, Touba1, " & _
                                    "Touba2, Touba3, Touba4, EchoKB, Kaimyou, KaimyouKana, Hyoujijun, Bikou, PostalCode, Address1, Address2, Telephone, SeiriNo, Kubun1, Kubun2, " & _
                                    "GenzaiID, Number1, Number2, Number3, Kubun3, Kubun4, Kubun5, Bikou2, Bikou3, Ninzuu, ToubaKB, Kingaku, BelieverID, DeathDate, Zokugara, " & _
                                    "DeathAge, BelieverName, BelieverNameKana, Sex, JapanYear, Seireki, Tuki, Hi, SeshuKana, OldID) " & _
                                    "SELECT " & EchoListCnt & ", " & mCnt & ", EchoList.JisshiDate1, EchoList.JisshiDate2, EchoList.HouseNo, EchoList.Setainushi, " & _
                                    "EchoList.SetainushiKana, EchoList.Seshu, EchoList.Touba1, EchoList.Touba2, EchoList.Touba3, EchoList.Touba4, EchoList.EchoKB, " & _
                                    "EchoList.Kaimyou, EchoList.KaimyouKana, EchoList.Hyoujijun, EchoList.Bikou, EchoList.PostalCode, EchoList.Address1, EchoList.Address2, " & _
                                    "EchoList.Telephone, EchoList.SeiriNo, EchoList.Kubun1, EchoList.Kubun2, EchoList.GenzaiID, EchoList.Number1, EchoList.Number2, " & _
                                    "EchoList.Number3, EchoList.Kubun3, EchoList.Kubun4, EchoList.Kubun5, EchoList.Bikou2, EchoList.Bikou3, EchoList.Ninzuu, " & _
                                    "EchoList.ToubaKB, EchoList.Kingaku, " & BelieverCnt & ", EchoList.DeathDate, EchoList.Zokugara, EchoList.DeathAge, EchoList.BelieverName," & _
                                    " EchoList.BelieverNameKana, EchoList.Sex, EchoList.JapanYear, EchoList.Seireki, EchoList.Tuki, EchoList.Hi, EchoList.SeshuKana, EchoList.OldID " & _
                                    "FROM EchoList WHERE (((EchoList.ID)=" & dtstEchoList.Tables("EchoList").DefaultView.Item(p)("ID").ToString & "));"
                                    '特殊を登録
                                    If CommandDataSet.RegisterSearchCreate(InsInsertText, InsSelText, "EchoList", "") Then
                                        ' As with the believer insert, a True result stops the
                                        ' copy of all later rows.
                                        Return True
                                    End If
                                Catch err As Exception
                                    MessageBox.Show(err.Message, "EchoList_新規登録", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                                    isError = True
                                    Return isError
                                End Try
                            Next
                        End If
                    Catch err As Exception
                        ' This catch covers a failure while loading this believer's EchoList rows.
                        MessageBox.Show(err.Message, "EchoList_新規登録", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                        isError = True
                        Return isError
                    End Try
                Next
            End If
        Catch err As Exception
            ' This catch covers a failure while loading the source believer list or while driving
            ' the progress bar.
            MessageBox.Show(err.Message, "EchoBeliever_新規登録", MessageBoxButtons.OK, MessageBoxIcon.Warning)
            isError = True
            Return isError
        End Try
        ' The event row goes in after all its child rows. Single quotes in the name are doubled
        ' for the SQL literal, and the other text columns are stored as empty strings. A blank
        ' display order falls back to mCnt. Otherwise CLng converts the text, so "12.6" is stored
        ' as 13.
        Try
            '登録SelectText
            InsSelText = "SELECT * FROM MasterGyouji"
            'EchoListの行事を登録
            InsInsertText = "INSERT INTO MasterGyouji(ID, EchoName, ToubaName1, ToubaName2, ToubaName3, ToubaName4, Bikou, Koumoku1, Koumoku2, DisplayOrderNo) " & _
                       "VALUES (" & mCnt & ", '" & Replace(txtEchoName.Text, "'", "''") & "', '', '', '', '', '', '', '', " & If(txtDisplayOrderNo.Text = "", mCnt, CLng(txtDisplayOrderNo.Text).ToString) & ");"
            If CommandDataSet.RegisterSearchCreate(InsInsertText, InsSelText, "MasterGyouji", "") Then
                Return True
            End If
        Catch err As Exception
            MessageBox.Show(err.Message, "MasterGyouji_新規登録", MessageBoxButtons.OK, MessageBoxIcon.Warning)
            isError = True
        End Try
        ' The function reaches False only when no insert returned True and nothing threw.
        Return isError
    End Function

    Private Sub frmEventAdd_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' The bar stays hidden until RegisterEchoList shows it.
        ProgressBar1.Visible = False

        FormInit()
    End Sub
    Private Sub btnRegister_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnRegister.Click
        Dim TagValue As String

        ' An empty name stops the registration before any database access.
        If txtEchoName.Text = "" Then
            MessageBox.Show("行事名を入力して下さい。", "入力チェック", MessageBoxButtons.OK, MessageBoxIcon.Error)
            txtEchoName.Focus()
            Exit Sub
        End If

        ' A blank display order is allowed here and is replaced later by the new event ID. Text
        ' such as "1,000" passes IsNumeric and is stored as the number it reads as.
        If txtDisplayOrderNo.Text <> "" AndAlso Not IsNumeric(txtDisplayOrderNo.Text) Then
            MessageBox.Show("表示順は数値で入力して下さい。", "入力チェック", MessageBoxButtons.OK, MessageBoxIcon.Error)
            txtDisplayOrderNo.Focus()
            Exit Sub
        End If

        TagValue = ""
        ' The lookup returns the ID of a MasterGyouji row that already uses this name, with quotes
        ' doubled as in the insert. A non-empty result means the name is taken.
        TagValue = CommandDataSet.FormInitSelectData("SELECT ID FROM MasterGyouji WHERE EchoName='" & Replace(txtEchoName.Text, "'", "''") & "';", "MasterGyouji", "ID", "").ToString()

        If TagValue <> "" Then
            MessageBox.Show("同じ行事名が存在します。行事名を変更して下さい。", "入力チェック", MessageBoxButtons.OK, MessageBoxIcon.Error)
            txtEchoName.Focus()
            Exit Sub
        End If

        ' Chr(13) breaks the confirmation message into two lines. Choosing No leaves the form as
        ' it is and writes nothing.
        If MessageBox.Show(lblCopyGyoujiName.Text + "のデータをコピーして新しい行事を作成します。" + Chr(13) + "よろしいですか？(元のデータは残ります)", "新行事追加", MessageBoxButtons.YesNo, MessageBoxIcon.Question) = Windows.Forms.DialogResult.Yes Then
            Cursor = Cursors.WaitCursor
            '行事ID作成、EchoList更新に移行
            If RegisterEchoList() = False Then
                Cursor = Cursors.Default
                Me.Close()
            End If

            ' The cursor is reset on both paths, including after Close.
            Cursor = Cursors.Default
        End If

    End Sub
End Class
