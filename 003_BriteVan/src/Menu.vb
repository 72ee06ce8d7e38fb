''' <summary>
''' 起動画面。回向行事を一覧から選び、その行事の各画面と全体の画面を開く。
''' </summary>
Public Class Menu

    ''' <summary>
    ''' The list is filled on load, and each dialog opened through ShowScreen fills it again when
    ''' the dialog closes.
    ''' </summary>
    Private Sub Menu_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Call GyoujiListRead()
    End Sub

    ''' <summary>
    ''' 行事マスタを表示順に読み込む。選択中の行事は読み込み後も選択したままにする。
    ''' </summary>
    Private Sub GyoujiListRead()
        Dim ds As New DataSet
        Try
            ' EOleDbconnection is not opened here, so Fill opens and closes it itself.
            Dim da As New OleDb.OleDbDataAdapter("SELECT * FROM MasterGyouji ORDER BY DisplayOrderNo, ID", EOleDbconnection)
            da.Fill(ds, "MasterGyouji")
        Catch ex As Exception
            MessageBox.Show(ex.Message, "行事一覧", MessageBoxButtons.OK, MessageBoxIcon.Warning)
            ' On failure an empty table is added so the binding below still finds a MasterGyouji
            ' table, and the list shows no rows.
            ds.Tables.Add("MasterGyouji")
        End Try
        ' The selected ID is saved before rebinding because changing DataSource can raise
        ' SelectedIndexChanged, and GyoujiSelect would then overwrite GyoujiID.
        Dim selectedID As String = If(lstGyouji.SelectedIndex < 0, "", GyoujiID)
        Me.lstGyouji.DisplayMember = "EchoName"
        Me.lstGyouji.DataSource = ds.Tables("MasterGyouji")
        ' Binding selects the first row by default; clearing it means a row is selected again only
        ' if its ID matches the saved one.
        Me.lstGyouji.SelectedIndex = -1
        ' The loop does not stop at a match, so if two rows share an ID the later one stays
        ' selected.
        For i As Integer = 0 To ds.Tables("MasterGyouji").Rows.Count - 1
            If ds.Tables("MasterGyouji").Rows(i)("ID").ToString = selectedID Then
                Me.lstGyouji.SelectedIndex = i
            End If
        Next
        ' Called directly because the index may not have changed, for example staying at -1, and
        ' then no event fires to refresh the shared variables.
        Call GyoujiSelect()
    End Sub

    Private Sub lstGyouji_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles lstGyouji.SelectedIndexChanged
        Call GyoujiSelect()
    End Sub

    ''' <summary>
    ''' 選択した行事を各画面が読む共通変数に設定する。行事が未選択の間は共通変数を空にし、行事の画面を開けない。
    ''' </summary>
    Private Sub GyoujiSelect()
        Dim row As DataRowView = TryCast(Me.lstGyouji.SelectedItem, DataRowView)
        ' Disabling the group keeps the per-event buttons from running while ID is 0.
        Me.grpGyouji.Enabled = row IsNot Nothing
        If row Is Nothing Then
            ID = 0
            GyoujiID = ""
            GyoujiName = ""
            Touba1 = ""
            Touba2 = ""
            Touba3 = ""
            Touba4 = ""
            KoumokuName1 = ""
            KoumokuName2 = ""
            JisshiDate1 = ""
            JisshiDate2 = ""
            JisshiDate3 = ""
            PrintfromTukiHi = ""
            Exit Sub
        End If
        ' CLng throws on a NULL ID; ID is the value PrintXmlWrite passes as the query parameter.
        ID = CLng(row("ID"))
        GyoujiID = row("ID").ToString
        GyoujiName = row("EchoName").ToString
        Touba1 = row("ToubaName1").ToString
        Touba2 = row("ToubaName2").ToString
        Touba3 = row("ToubaName3").ToString
        Touba4 = row("ToubaName4").ToString
        KoumokuName1 = row("Koumoku1").ToString
        KoumokuName2 = row("Koumoku2").ToString
        ' Dates become culture-dependent short-date text; NULL becomes an empty string.
        JisshiDate1 = If(IsDBNull(row("JisshiDate1")), "", CDate(row("JisshiDate1")).ToShortDateString)
        JisshiDate2 = If(IsDBNull(row("JisshiDate2")), "", CDate(row("JisshiDate2")).ToShortDateString)
        JisshiDate3 = If(IsDBNull(row("JisshiDate3")), "", CDate(row("JisshiDate3")).ToShortDateString)
        ReferenceText = ""
        PrintfromSubTitle = ""
        ' The short-date text is parsed back with CDate and shown as month and day without leading
        ' zeros, followed by 月 and 日.
        PrintfromTukiHi = If(JisshiDate1 = "", "", Format(CDate(JisshiDate1), "M月d日"))
    End Sub

    ''' <summary>
    ''' 画面を開き、閉じたら行事一覧を読み直す。
    ''' </summary>
    Private Sub ShowScreen(ByVal frm As Form)
        ' ShowDialog blocks until the dialog closes. A form shown this way is not disposed on
        ' closing, so Dispose is called here.
        frm.ShowDialog(Me)
        frm.Dispose()
        Call GyoujiListRead()
    End Sub

    ''' <summary>
    ''' 選択した行事の回向先(保存した並び順)と回向者をレポート用XMLに書き出す。
    ''' </summary>
    Private Function PrintXmlWrite() As Boolean
        ' Each query has one positional ? placeholder. OLE DB matches parameters by order, not by
        ' name. The ORDER BY clause is the SortSaveEcho text from BriteVan.ini, inserted verbatim.
        Dim sqlText As String() = {"SELECT EchoList.*, EchoBeliever.SectionName FROM EchoList LEFT JOIN EchoBeliever ON EchoList.BelieverID = EchoBeliever.ID WHERE EchoList.GyoujiID = ? ORDER BY " & Ini_InitialValues("SortSaveEcho").ToString, _
                                   "SELECT * FROM EchoBeliever WHERE GyoujiID = ? ORDER BY Hyoujijun, ID"}
        Dim tableName As String() = {"EchoList", "EchoBeliever"}
        Try
            For i As Integer = 0 To 1
                ' A new DataSet each pass means each XML file holds only its own table.
                Dim ds As New DataSet
                Dim da As New OleDb.OleDbDataAdapter(sqlText(i), EOleDbconnection)
                da.SelectCommand.Parameters.AddWithValue("GyoujiID", ID)
                da.Fill(ds, tableName(i))
                ' WriteSchema keeps column types in the file, so it stays readable even when no
                ' rows are returned.
                ds.WriteXml(ReportsXMLPath & "\Print" & tableName(i) & ".xml", XmlWriteMode.WriteSchema)
            Next
        Catch ex As Exception
            MessageBox.Show(ex.Message, "印刷データ作成", MessageBoxButtons.OK, MessageBoxIcon.Warning)
            ' Callers check this result and skip printing or output when it is False.
            Return False
        End Try
        Return True
    End Function

    Private Sub btnNew_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnNew.Click
        ' KB is False here and True in btnEdit_Click; both open the same form.
        KB = False
        ShowScreen(New frmGyoujiEdit)
    End Sub

    Private Sub btnEdit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnEdit.Click
        KB = True
        ShowScreen(New frmGyoujiEdit)
    End Sub

    Private Sub btnCopy_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCopy.Click
        Dim frm As New frmEventAdd
        ' The labels are filled before the form is shown, so they already hold the source event
        ' when it loads.
        frm.lblCopyGyoujiID.Text = GyoujiID
        frm.lblCopyGyoujiName.Text = GyoujiName
        ShowScreen(frm)
    End Sub

    Private Sub btnPastBook_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnPastBook.Click
        ShowScreen(New frmCreateEventFromPastBook)
    End Sub

    Private Sub btnCSV_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCSV.Click
        Dim frm As New frmCSV
        frm.lblFormID.Text = "1"
        ShowScreen(frm)
    End Sub

    Private Sub btnSort_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSort.Click
        SortFormName = "frmEchoList"
        ShowScreen(New frmSort)
    End Sub

    Private Sub btnPrint_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnPrint.Click
        Dim diag As New OpenFileDialog
        diag.InitialDirectory = ReportsPath
        diag.Filter = "印刷ファイル (*.rpt)|*.rpt"
        ' AndAlso means the XML is written only after a file is chosen, and the print screen opens
        ' only if writing succeeded.
        If diag.ShowDialog() = DialogResult.OK AndAlso PrintXmlWrite() Then
            PrintChuuinFileName = diag.FileName
            PrintfromFG = "Ichiran"
            ShowScreen(New frmPrintJalribex)
        End If
        diag.Dispose()
    End Sub

    Private Sub btnPrintFile_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnPrintFile.Click
        ShowScreen(New frmPrintFile)
    End Sub

    Private Sub btnMameHouseHold_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnMameHouseHold.Click
        ' Each MameManager output runs only after PrintXmlWrite has written fresh XML for the
        ' selected event.
        If PrintXmlWrite() Then MameManager.OutPutObject_HouseHold()
    End Sub

    Private Sub btnMameOwner_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnMameOwner.Click
        If PrintXmlWrite() Then MameManager.OutPutObject_Owner()
    End Sub

    Private Sub btnMameStrip_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnMameStrip.Click
        If PrintXmlWrite() Then MameManager.Strip_Output()
    End Sub

    Private Sub btnSave_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSave.Click
        ShowScreen(New frmSave)
    End Sub

    Private Sub btnFukugen_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnFukugen.Click
        ShowScreen(New frmFukugen)
    End Sub

    Private Sub btnMasterUser_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnMasterUser.Click
        ShowScreen(New frmMasterUser)
    End Sub

End Class
