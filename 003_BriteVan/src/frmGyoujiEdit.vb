''' <summary>
''' Edits one row of the MasterGyouji table, either as a new record or as an existing one, depending
''' on KB when the form loads. Load fills the fields: FormInit shows a blank form with the number
''' from FormInitMaxID, and FormInitEdit loads the row matching ID. Enter moves focus through the
''' fields in a fixed chain. A single calendar control serves three date boxes, and CalenderFlg
''' routes the picked date to the box whose button opened it. The register buttons ask for
''' confirmation and call RegisterGyouji, which checks the dates and then inserts or updates through
''' an OleDbDataAdapter on the connection EOleDbconnection.
''' </summary>
Public Class frmGyoujiEdit


#Region "   変数定義 "
    Private Shared AddFlg As Boolean = False
    ''' <summary>
    ''' Shared, so the value outlives one form instance and carries into the next. Load resets it to
    ''' False, and btnRegister_Click sets it to True before closing. While it is True, both register
    ''' buttons skip the prompt and the save entirely.
    ''' </summary>
    Private Shared EditLineFlg As Boolean = False
    ''' <summary>
    ''' Tells which date box the calendar fills: 1, 2 or 3 for txtDate1 to txtDate3, and 0 when no
    ''' date button has been pressed.
    ''' </summary>
    Private Shared CalenderFlg As Long = 0
#End Region

#Region "   関数処理 "
    ''回向行事名
    Private Sub txtEchoName_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtEchoName.KeyPress
        'Enterが押されたか調べる
        If e.KeyChar = vbCr Then
            '押されたキーをハンドルする
            e.Handled = True
            ' Setting Handled keeps the Enter key from reaching the single-line box. Focus then
            ' moves along a fixed chain: EchoName, Date1, Date2, Date3, Touba1 to Touba4,
            ' Koumoku1, Koumoku2, DisplayOrderNo and finally Bikou.
            Me.txtDate1.Focus()
        End If
    End Sub

    '実施日1
    Private Sub txtDate1_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtDate1.KeyPress
        'Enterが押されたか調べる
        If e.KeyChar = vbCr Then
            '押されたキーをハンドルする
            e.Handled = True
            Me.txtDate2.Focus()
        End If
    End Sub
    '実施日2
    Private Sub txtDate2_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtDate2.KeyPress
        'Enterが押されたか調べる
        If e.KeyChar = vbCr Then
            '押されたキーをハンドルする
            e.Handled = True
            Me.txtDate3.Focus()
        End If
    End Sub
    '実施日3
    Private Sub txtDate3_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtDate3.KeyPress
        'Enterが押されたか調べる
        If e.KeyChar = vbCr Then
            '押されたキーをハンドルする
            e.Handled = True
            ' The last date box hands focus on to the first of the four Touba name boxes.
            Me.txtTouba1.Focus()
        End If
    End Sub
    '塔婆名1
    Private Sub txtTouba1_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtTouba1.KeyPress
        'Enterが押されたか調べる
        If e.KeyChar = vbCr Then
            '押されたキーをハンドルする
            e.Handled = True
            Me.txtTouba2.Focus()
        End If
    End Sub
    '塔婆名2
    Private Sub txtTouba2_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtTouba2.KeyPress
        'Enterが押されたか調べる
        If e.KeyChar = vbCr Then
            '押されたキーをハンドルする
            e.Handled = True
            Me.txtTouba3.Focus()
        End If
    End Sub
    '塔婆名3
    Private Sub txtTouba3_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtTouba3.KeyPress
        'Enterが押されたか調べる
        If e.KeyChar = vbCr Then
            '押されたキーをハンドルする
            e.Handled = True
            Me.txtTouba4.Focus()
        End If
    End Sub
    '塔婆名4
    Private Sub txtTouba4_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtTouba4.KeyPress
        'Enterが押されたか調べる
        If e.KeyChar = vbCr Then
            '押されたキーをハンドルする
            e.Handled = True
            ' After the fourth Touba box, focus moves to the Koumoku fields.
            Me.txtKoumoku1.Focus()
        End If
    End Sub
    '項目名1
    Private Sub txtKoumoku1_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtKoumoku1.KeyPress
        'Enterが押されたか調べる
        If e.KeyChar = vbCr Then
            '押されたキーをハンドルする
            e.Handled = True
            Me.txtKoumoku2.Focus()
        End If
    End Sub
    '項目名２
    Private Sub txtKoumoku2_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtKoumoku2.KeyPress
        'Enterが押されたか調べる
        If e.KeyChar = vbCr Then
            '押されたキーをハンドルする
            e.Handled = True
            ' The second Koumoku box is followed by the display order box rather than the remarks
            ' box.
            Me.txtDisplayOrderNo.Focus()
        End If
    End Sub

    '表示順
    Private Sub txtDisplayOrderNo_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtDisplayOrderNo.KeyPress
        'Enterが押されたか調べる
        If e.KeyChar = vbCr Then
            '押されたキーをハンドルする
            e.Handled = True
            ' Bikou ends the chain. It has no KeyPress handler, so Enter there is left to the text
            ' box itself.
            Me.txtBikou.Focus()
        End If
    End Sub


    ''' <summary>
    ''' 画面初期化
    ''' </summary>
    ''' <remarks>新規入力用初期化処理</remarks>
    Private Sub FormInit()
        'フォーム初期化
        Me.lblID.Text = ""
        ' Every input box is emptied so that no value stays behind from an earlier record when
        ' this runs again from btnNextRegister_Click.
        Me.txtEchoName.Text = ""
        Me.txtTouba1.Text = ""
        Me.txtTouba2.Text = ""
        Me.txtTouba3.Text = ""
        Me.txtTouba4.Text = ""
        Me.txtBikou.Text = ""
        Me.txtDate1.Text = ""
        Me.txtDate2.Text = ""
        Me.txtDate3.Text = ""
        Me.txtKoumoku1.Text = ""
        Me.txtKoumoku2.Text = ""
        Me.txtDisplayOrderNo.Text = ""
        '最終ID+1を初期表示
        Me.lblID.Text = Me.FormInitMaxID
        ' The display order starts out equal to the ID, so a user who leaves it alone saves the
        ' same number in both columns.
        Me.txtDisplayOrderNo.Text = lblID.Text
        '回向行事名にフォーカス
        Me.txtEchoName.Focus()
    End Sub
    ''' <summary>
    ''' 画面表示初期化
    ''' </summary>
    ''' <remarks>編集用初期化</remarks>
    Private Sub FormInitEdit()
        'フォーム初期化
        Me.lblID.Text = ""
        ' The fields are cleared before the query runs, so a missing row or a failed query leaves
        ' the form blank instead of showing stale values.
        Me.txtEchoName.Text = ""
        Me.txtTouba1.Text = ""
        Me.txtTouba2.Text = ""
        Me.txtTouba3.Text = ""
        Me.txtTouba4.Text = ""
        Me.txtBikou.Text = ""
        Me.txtDate1.Text = ""
        Me.txtDate2.Text = ""
        Me.txtDate3.Text = ""
        Me.txtKoumoku1.Text = ""
        Me.txtKoumoku2.Text = ""
        Me.txtDisplayOrderNo.Text = ""
        Try
            'SQL文の設定
            Dim MyOleDbAdapter As New OleDb.OleDbDataAdapter( _
                "SELECT * FROM MasterGyouji WHERE ID = " & ID & "", EOleDbconnection)
            Dim MyDataSet As New DataSet()
            'データセット作成
            MyOleDbAdapter.Fill(MyDataSet, "MasterGyouji")
            ' When no row matches, every field stays empty and lblID stays blank as well.
            If Not MyDataSet.Tables("MasterGyouji").DefaultView.Count = 0 Then
                '画面に表示
                Me.lblID.Text = MyDataSet.Tables("MasterGyouji").DefaultView.Item(0).Item("ID").ToString
                Me.txtEchoName.Text = MyDataSet.Tables("MasterGyouji").DefaultView.Item(0).Item("EchoName").ToString
                Me.txtTouba1.Text = MyDataSet.Tables("MasterGyouji").DefaultView.Item(0).Item("ToubaName1").ToString
                Me.txtTouba2.Text = MyDataSet.Tables("MasterGyouji").DefaultView.Item(0).Item("ToubaName2").ToString
                Me.txtTouba3.Text = MyDataSet.Tables("MasterGyouji").DefaultView.Item(0).Item("ToubaName3").ToString
                Me.txtTouba4.Text = MyDataSet.Tables("MasterGyouji").DefaultView.Item(0).Item("ToubaName4").ToString
                Me.txtBikou.Text = MyDataSet.Tables("MasterGyouji").DefaultView.Item(0).Item("Bikou").ToString
                ' A null date column gives an empty string through ToString and leaves the box
                ' blank. Any other value is parsed with CDate and shown as a short date in the
                ' current culture, which drops the time part.
                If MyDataSet.Tables("MasterGyouji").DefaultView.Item(0).Item("JisshiDate1").ToString = "" Then
                    Me.txtDate1.Text = ""
                Else
                    Me.txtDate1.Text = CDate(MyDataSet.Tables("MasterGyouji").DefaultView.Item(0).Item("JisshiDate1").ToString).ToShortDateString
                End If
                If MyDataSet.Tables("MasterGyouji").DefaultView.Item(0).Item("JisshiDate2").ToString = "" Then
                    Me.txtDate2.Text = ""
                Else
                    Me.txtDate2.Text = CDate(MyDataSet.Tables("MasterGyouji").DefaultView.Item(0).Item("JisshiDate2").ToString).ToShortDateString
                End If
                If MyDataSet.Tables("MasterGyouji").DefaultView.Item(0).Item("JisshiDate3").ToString = "" Then
                    Me.txtDate3.Text = ""
                Else
                    Me.txtDate3.Text = CDate(MyDataSet.Tables("MasterGyouji").DefaultView.Item(0).Item("JisshiDate3").ToString).ToShortDateString
                End If
                Me.txtKoumoku1.Text = MyDataSet.Tables("MasterGyouji").DefaultView.Item(0).Item("Koumoku1").ToString
                Me.txtKoumoku2.Text = MyDataSet.Tables("MasterGyouji").DefaultView.Item(0).Item("Koumoku2").ToString
                Me.txtDisplayOrderNo.Text = MyDataSet.Tables("MasterGyouji").DefaultView.Item(0).Item("DisplayOrderNo").ToString

            End If
        Catch ex As Exception
            ' The message is shown, and any fields already filled before the error keep their
            ' values.
            MessageBox.Show(ex.Message)
        Finally
            ' This runs on success and on failure alike, so the shared connection ends up closed
            ' either way.
            EOleDbconnection.Close()
            '回向行事名にフォーカス
            Me.txtEchoName.Focus()
        End Try

    End Sub
    ''' <summary>
    ''' Asks CommandDataSet.FormInitRMaxID for the result of a Max(ID) query on MasterGyouji and
    ''' returns it as a string for FormInit to display.
    ''' </summary>
    Private Function FormInitMaxID() As String
        Try
            FormInitMaxID = CommandDataSet.FormInitRMaxID("SELECT Max(ID) AS TotalCount FROM MasterGyouji;", "MasterGyouji", "").ToString
        Catch ex As Exception

        End Try
    End Function


    ''' <summary>
    ''' Returns True only after the adapter's Update has run without error. A failed date check or
    ''' any exception leaves the default result False, which the button handlers use to keep the
    ''' form open.
    ''' </summary>
    Private Function RegisterGyouji() As Boolean
        '日付チェック
        If txtDate1.Text <> "" Then
            ' A box that is not empty must hold a parseable date, so the CDate calls further down
            ' cannot fail on it. An empty box skips this check and is stored as null.
            If Not IsDate(txtDate1.Text) Then
                MessageBox.Show(ERRORMSG.InitErrorMsg(1), "エラーチェック", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                ' Returning here saves nothing, and the result False keeps the callers from
                ' closing or clearing the form.
                Exit Function
            End If
        End If
        ' The second date follows the same rule and the same message as the first.
        If txtDate2.Text <> "" Then
            If Not IsDate(txtDate2.Text) Then
                MessageBox.Show(ERRORMSG.InitErrorMsg(1), "エラーチェック", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                Exit Function
            End If
        End If
        ' The third date is checked last. Once all three pass, the code goes on to the database
        ' work.
        If txtDate3.Text <> "" Then
            If Not IsDate(txtDate3.Text) Then
                MessageBox.Show(ERRORMSG.InitErrorMsg(1), "エラーチェック", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                Exit Function
            End If
        End If
        Dim SQL As String

        ' The whole table is read so that the DataSet gets the column schema. NewRow depends on
        ' that schema for its columns, and the update branch takes its row from this result.
        SQL = "SELECT * FROM MasterGyouji"
        Dim ds As New DataSet()
        Try
            Dim MyOleDbAdapter As New OleDb.OleDbDataAdapter(SQL, EOleDbconnection)
            ' KB decides the path: False builds an INSERT for a new row, and any other value
            ' builds an UPDATE.
            If KB = False Then
                '新規登録
                'insert文発行オブジェクトの作成
                MyOleDbAdapter.InsertCommand = New OleDb.OleDbCommand( _
                            "INSERT INTO MasterGyouji(ID, EchoName, JisshiDate1, JisshiDate2, JisshiDate3, ToubaName1, ToubaName2, ToubaName3, ToubaName4, Bikou, Koumoku1, Koumoku2, DisplayOrderNo) " & _
                            "VALUES (?, ?, ?, ?, ?, ?, ?, ?, ?, ?, ?, ?, ?);", EOleDbconnection)
                ' OleDb matches the ? placeholders by position, not by parameter name. Each
                ' parameter below must therefore be added in the same order as the column list,
                ' and each one pulls its value from the DataRow column named last in its Add call.
                MyOleDbAdapter.InsertCommand.CommandType = CommandType.Text
                'パラメータの作成
                MyOleDbAdapter.InsertCommand.Parameters.Add( _
                    "@ID", OleDb.OleDbType.Numeric, 38, "ID")
                MyOleDbAdapter.InsertCommand.Parameters.Add( _
                    "@EchoName", OleDb.OleDbType.VarChar, 50, "EchoName")
                MyOleDbAdapter.InsertCommand.Parameters.Add( _
                    "@JisshiDate1", OleDb.OleDbType.Date, 30, "JisshiDate1")
                MyOleDbAdapter.InsertCommand.Parameters.Add( _
                    "@JisshiDate2", OleDb.OleDbType.Date, 30, "JisshiDate2")
                MyOleDbAdapter.InsertCommand.Parameters.Add( _
                    "@JisshiDate3", OleDb.OleDbType.Date, 30, "JisshiDate3")
                MyOleDbAdapter.InsertCommand.Parameters.Add( _
                    "@ToubaName1", OleDb.OleDbType.VarChar, 50, "ToubaName1")
                MyOleDbAdapter.InsertCommand.Parameters.Add( _
                    "@ToubaName2", OleDb.OleDbType.VarChar, 50, "ToubaName2")
                MyOleDbAdapter.InsertCommand.Parameters.Add( _
                    "@ToubaName3", OleDb.OleDbType.VarChar, 50, "ToubaName3")
                MyOleDbAdapter.InsertCommand.Parameters.Add( _
                    "@ToubaName4", OleDb.OleDbType.VarChar, 50, "ToubaName4")
                MyOleDbAdapter.InsertCommand.Parameters.Add( _
                    "@Bikou", OleDb.OleDbType.VarChar, 255, "Bikou")
                MyOleDbAdapter.InsertCommand.Parameters.Add( _
                    "@Koumoku1", OleDb.OleDbType.VarChar, 50, "Koumoku1")
                MyOleDbAdapter.InsertCommand.Parameters.Add( _
                    "@Koumoku2", OleDb.OleDbType.VarChar, 50, "Koumoku2")
                MyOleDbAdapter.InsertCommand.Parameters.Add( _
                    "@DisplayOrderNo", OleDb.OleDbType.Numeric, 38, "DisplayOrderNo")
                ' The connection is opened here, so the following Fill leaves it open for Update.
                ' The Finally block is what closes it.
                EOleDbconnection.Open()
                'データセット作成
                MyOleDbAdapter.Fill(ds, "MasterGyouji")
                '行を追加
                Dim newRow As DataRow = ds.Tables("MasterGyouji").NewRow()
                ' The label's text is assigned as a string, and the DataRow converts it to the ID
                ' column's type. Text that cannot be converted throws, and the Catch block handles
                ' it.
                newRow.Item("ID") = Me.lblID.Text
                newRow.Item("EchoName") = Me.txtEchoName.Text

                ' An empty date box becomes DBNull, which the INSERT writes as NULL. The date load
                ' in FormInitEdit turns such a null back into an empty box.
                If txtDate1.Text = "" Then
                    newRow.Item("JisshiDate1") = System.DBNull.Value
                Else
                    newRow.Item("JisshiDate1") = CDate(Me.txtDate1.Text)
                End If
                If txtDate2.Text = "" Then
                    newRow.Item("JisshiDate2") = System.DBNull.Value
                Else
                    newRow.Item("JisshiDate2") = CDate(Me.txtDate2.Text)
                End If
                If txtDate3.Text = "" Then
                    newRow.Item("JisshiDate3") = System.DBNull.Value
                Else
                    newRow.Item("JisshiDate3") = CDate(Me.txtDate3.Text)
                End If
                newRow.Item("ToubaName1") = Me.txtTouba1.Text
                newRow.Item("ToubaName2") = Me.txtTouba2.Text
                newRow.Item("ToubaName3") = Me.txtTouba3.Text
                newRow.Item("ToubaName4") = Me.txtTouba4.Text
                newRow.Item("Bikou") = Me.txtBikou.Text
                newRow.Item("Koumoku1") = Me.txtKoumoku1.Text
                newRow.Item("Koumoku2") = Me.txtKoumoku2.Text
                ' An empty display order falls back to the ID. For example, with lblID "12" and an
                ' empty box, the column gets "12". Both IIf branches are plain strings, so
                ' evaluating both of them has no side effect.
                newRow.Item("DisplayOrderNo") = IIf(Me.txtDisplayOrderNo.Text = "", lblID.Text, Me.txtDisplayOrderNo.Text)
                ' Adding the row marks it as Added, so Update sends only this row through the
                ' InsertCommand. The rows read by Fill are unchanged and are not written.
                ds.Tables("MasterGyouji").Rows.Add(newRow)

            Else
                '更新時
                'update文発行オブジェクトの作成
                MyOleDbAdapter.UpdateCommand = New OleDb.OleDbCommand( _
                "UPDATE MasterGyouji SET EchoName=?, JisshiDate1=?, JisshiDate2=?, JisshiDate3=?, ToubaName1=?, ToubaName2=?, ToubaName3=?, ToubaName4=?, Bikou=?, Koumoku1=?, Koumoku2=?, DisplayOrderNo=? " & _
                "WHERE (ID = ?);", _
                EOleDbconnection)
                ' In the UPDATE the ID parameter comes last, because its ? sits in the WHERE
                ' clause after the twelve SET placeholders.
                MyOleDbAdapter.UpdateCommand.CommandType = CommandType.Text
                'パラメータの作成
                MyOleDbAdapter.UpdateCommand.Parameters.Add( _
                    "@EchoName", OleDb.OleDbType.VarChar, 50, "EchoName")
                MyOleDbAdapter.UpdateCommand.Parameters.Add( _
                    "@JisshiDate1", OleDb.OleDbType.Date, 30, "JisshiDate1")
                MyOleDbAdapter.UpdateCommand.Parameters.Add( _
                    "@JisshiDate2", OleDb.OleDbType.Date, 30, "JisshiDate2")
                MyOleDbAdapter.UpdateCommand.Parameters.Add( _
                    "@JisshiDate3", OleDb.OleDbType.Date, 30, "JisshiDate3")
                MyOleDbAdapter.UpdateCommand.Parameters.Add( _
                    "@ToubaName1", OleDb.OleDbType.VarChar, 50, "ToubaName1")
                MyOleDbAdapter.UpdateCommand.Parameters.Add( _
                    "@ToubaName2", OleDb.OleDbType.VarChar, 50, "ToubaName2")
                MyOleDbAdapter.UpdateCommand.Parameters.Add( _
                    "@ToubaName3", OleDb.OleDbType.VarChar, 50, "ToubaName3")
                MyOleDbAdapter.UpdateCommand.Parameters.Add( _
                    "@ToubaName4", OleDb.OleDbType.VarChar, 50, "ToubaName4")
                MyOleDbAdapter.UpdateCommand.Parameters.Add( _
                    "@Bikou", OleDb.OleDbType.VarChar, 255, "Bikou")
                MyOleDbAdapter.UpdateCommand.Parameters.Add( _
                    "@Koumoku1", OleDb.OleDbType.VarChar, 50, "Koumoku1")
                MyOleDbAdapter.UpdateCommand.Parameters.Add( _
                    "@Koumoku2", OleDb.OleDbType.VarChar, 50, "Koumoku2")
                MyOleDbAdapter.UpdateCommand.Parameters.Add( _
                    "@DisplayOrderNo", OleDb.OleDbType.Numeric, 38, "DisplayOrderNo")
                MyOleDbAdapter.UpdateCommand.Parameters.Add( _
                    "@ID", OleDb.OleDbType.Numeric, 38, "ID")

                ' As in the insert branch, the connection is opened before Fill so that it stays
                ' open for the Update call.
                EOleDbconnection.Open()
                'データセット作成
                MyOleDbAdapter.Fill(ds, "MasterGyouji")
                'レコードを取得して変更する
                Dim rs As DataRow = ds.Tables("MasterGyouji").Rows(0)
                rs.Item("EchoName") = Me.txtEchoName.Text
                If txtDate1.Text = "" Then
                    rs.Item("JisshiDate1") = System.DBNull.Value
                Else
                    rs.Item("JisshiDate1") = CDate(Me.txtDate1.Text)
                End If
                If txtDate2.Text = "" Then
                    rs.Item("JisshiDate2") = System.DBNull.Value
                Else
                    rs.Item("JisshiDate2") = CDate(Me.txtDate2.Text)
                End If
                If txtDate3.Text = "" Then
                    rs.Item("JisshiDate3") = System.DBNull.Value
                Else
                    rs.Item("JisshiDate3") = CDate(Me.txtDate3.Text)
                End If
                rs.Item("ToubaName1") = Me.txtTouba1.Text
                rs.Item("ToubaName2") = Me.txtTouba2.Text
                rs.Item("ToubaName3") = Me.txtTouba3.Text
                rs.Item("ToubaName4") = Me.txtTouba4.Text
                rs.Item("Bikou") = Me.txtBikou.Text
                rs.Item("Koumoku1") = Me.txtKoumoku1.Text
                rs.Item("Koumoku2") = Me.txtKoumoku2.Text
                ' As in the insert branch, an empty display order takes the ID.
                rs.Item("DisplayOrderNo") = IIf(Me.txtDisplayOrderNo.Text = "", lblID.Text, Me.txtDisplayOrderNo.Text)
                rs.Item("ID") = Me.lblID.Text
            End If
            'データセットよりデータベース更新
            MyOleDbAdapter.Update(ds, "MasterGyouji")
            ' The result becomes True only once Update has returned without throwing.
            RegisterGyouji = True
        Catch ex As Exception
            ' Any failure, including a conversion error, is shown here, and the result stays
            ' False.
            MessageBox.Show(ex.Message, "更新", MessageBoxButtons.OK, MessageBoxIcon.Warning)
        Finally
            ' The connection is closed on every path, including when Open itself failed.
            If EOleDbconnection IsNot Nothing Then
                EOleDbconnection.Close()
            End If
        End Try
    End Function

    '実施日１選択カレンダー表示
    Private Sub btnDate1_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnDate1.Click
        ' The single calendar is shared by all three date boxes. The flag set next tells the
        ' DateSelected handler which box to fill.
        Me.MonthCalendar1.Visible = True
        CalenderFlg = 1
    End Sub
    '実施日２選択カレンダー表示
    Private Sub btnDate2_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnDate2.Click
        Me.MonthCalendar1.Visible = True
        CalenderFlg = 2
    End Sub
    '実施日３選択カレンダー表示
    Private Sub btnDate3_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnDate3.Click
        Me.MonthCalendar1.Visible = True
        CalenderFlg = 3
    End Sub

    ''' <summary>
    ''' Writes the start of the selected range into the box chosen by CalenderFlg and then hides the
    ''' calendar. With a flag of 0, nothing is written and the calendar is only hidden.
    ''' </summary>
    Private Sub MonthCalendar1_DateSelected(ByVal sender As Object, ByVal e As System.Windows.Forms.DateRangeEventArgs) Handles MonthCalendar1.DateSelected
        Select Case CalenderFlg
            Case 1
                Me.txtDate1.Text = Me.MonthCalendar1.SelectionRange.Start.ToShortDateString
            Case 2
                Me.txtDate2.Text = Me.MonthCalendar1.SelectionRange.Start.ToShortDateString
            Case 3
                Me.txtDate3.Text = Me.MonthCalendar1.SelectionRange.Start.ToShortDateString
        End Select
        ' The calendar is hidden after every selection, so each date needs its button pressed
        ' again to show it.
        Me.MonthCalendar1.Visible = False
    End Sub

    'Form Load
    Private Sub frmGyoujiEdit_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        '行編集中フラグ初期化
        EditLineFlg = False
        ' KB is read only at load time. It decides between a blank form for a new row and loading
        ' the existing row.
        If KB = False Then
            'フォーム初期化
            Call FormInit()

            '新規
            AddFlg = True
        Else
            ' The edit path loads the fields from the row that matches ID.
            Call FormInitEdit()
            '編集
            AddFlg = False
        End If
        'カレンダー
        CalenderFlg = 0
        ' The calendar starts hidden, and with CalenderFlg at 0 no date box is the target yet.
        Me.MonthCalendar1.Visible = False
    End Sub


#End Region


#Region "   ボタン定義   "

    ''登録して終了
    Private Sub btnRegister_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnRegister.Click
        ' When EditLineFlg is already True, the prompt and the save are both skipped and the form
        ' simply closes.
        If EditLineFlg = False Then
            ' Answering No skips the save, but the form still closes below. A failed save keeps
            ' the form open with the input.
            If MessageBox.Show("登録しますか？", "保存の確認", MessageBoxButtons.YesNo, MessageBoxIcon.Question) = Windows.Forms.DialogResult.Yes Then
                If Not RegisterGyouji() Then Exit Sub
            End If
        End If

        '遷移元フォームをセット
        FormName = "frmShussekiEdit"
        ' Because the flag is Shared, it stays True until the next Load resets it.
        EditLineFlg = True
        CalenderFlg = 0
        Me.txtEchoName.Focus()
        ' Closing here follows either a successful save, a No answer, or a skipped prompt.
        Me.Close()
    End Sub
    ''登録して次を入力
    Private Sub btnNextRegister_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnNextRegister.Click
        If EditLineFlg = False Then
            ' Answering No skips the save but still clears the form for the next entry. A failed
            ' save keeps the input.
            If MessageBox.Show("登録しますか？", "保存の確認", MessageBoxButtons.YesNo, MessageBoxIcon.Question) = Windows.Forms.DialogResult.Yes Then
                If Not RegisterGyouji() Then Exit Sub
            End If
        End If
        ' The form is cleared for a new entry, also when it was opened to edit one. The new ID is
        ' read again from the table, so it reflects a row just inserted.
        Call FormInit()
        ' From now on a save made in this form inserts a new row instead of updating, even when
        ' the form was opened to edit one.
        KB = False

        ' Resets the calendar target, so a date picked after the form is cleared does not land in
        ' a box chosen before.
        CalenderFlg = 0
    End Sub

    ''登録しないで終了画面を閉じる
    Private Sub btnNotRegister_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnNotRegister.Click
        ' Closes without any save or prompt and leaves the shared flags as they are.
        Me.Close()
    End Sub
#End Region

End Class
