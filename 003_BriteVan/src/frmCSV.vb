''' <summary>
''' Lets the user pick, reorder and export as a Shift-JIS CSV file the memorial event rows for one
''' event, read from an OLE DB (Jet) database. The text of lblFormID picks the mode, and only mode
''' "1" does any work. On load, FormInit builds the list of checkable columns and, in ConStr, the
''' SELECT query whose column aliases are the same texts as the list items. On export, each value is
''' looked up by the text of its list item, so the CSV takes the list's order and only its checked
''' items, whatever the query's own column order. The four buttons check all items, uncheck all, or
''' move the selected item up or down.
''' </summary>
Public Class frmCSV
    ''' <summary>
    ''' Holds the SELECT command text built by EchoBelieverInit, which EchoBelieverWriteCSV passes
    ''' to the data adapter; it stays unset in modes other than "1".
    ''' </summary>
    Public ConStr As String 'コネクション文字列
    Public SelectCom As String
    ''' <summary>
    ''' FormInit must run first, because it fills CheckedListBox1, which DisplayCheckedProperty then
    ''' reads.
    ''' </summary>
    Private Sub frmCSV_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Call FormInit()
        '書き出す項目をセット
        Call DisplayCheckedProperty()
    End Sub

    ''' <summary>
    ''' Checks that every configured column name is non-empty before building the list and query;
    ''' each of these names becomes both a list item and an SQL column alias, so an empty one would
    ''' leave a bare AS in the query.
    ''' </summary>
    Private Sub FormInit()
        ' The dialog's OK/Cancel result is not examined; either choice leads to the form closing.
        If InitialValues.IniJalribex_InitialValues("CultName").ToString = "" Or InitialValues.Ini_InitialValues("Moji1").ToString = "" Or KoumokuName1.ToString = "" Or KoumokuName2.ToString = "" Or InitialValues.Ini_InitialValues("Moji2").ToString = "" Or InitialValues.IniJalribex_InitialValues("MeinichiName").ToString = "" Or InitialValues.IniJalribex_InitialValues("KyounenName").ToString = "" Or FreeNameSeshu = "" Or Touba1 = "" Or Touba2 = "" Or Touba3 = "" Or Touba4 = "" Then
            MessageBox.Show("CSV書き出しの場合は回向行事編集で全ての項目名に " & vbCrLf & "名前を付ける必要があります。（空白設定は不可）" & vbCrLf & "例：世帯主情報の項目名、備考項目名など" & vbCrLf & vbCrLf & "回向行事編集画面にてご確認下さい。", "ユーザー設定を確認して下さい。", MessageBoxButtons.OKCancel, MessageBoxIcon.Warning)
            Me.Close()
        End If
        ' lblFormID is read during Load, so it must hold the mode before the form is shown; only
        ' "1" fills the list and query.
        Select Case Me.lblFormID.Text
            Case "1"
                Call EchoBelieverInit()
            Case "2"

            Case "3"

        End Select

    End Sub

    ''' <summary>
    ''' Adds the exportable columns, all checked, in their default CSV order, then builds the
    ''' matching query; each item text must match one alias in ConStr exactly, because the writer
    ''' finds values by item text.
    ''' </summary>
    Private Sub EchoBelieverInit()
        Me.CheckedListBox1.Items.Add("通番", True)
        Me.CheckedListBox1.Items.Add("申込日", True)
        Me.CheckedListBox1.Items.Add("実施日", True)
        Me.CheckedListBox1.Items.Add("家番号", True)
        Me.CheckedListBox1.Items.Add("世帯主名", True)
        Me.CheckedListBox1.Items.Add("世帯主名カナ", True)
        ' Several items take their text from configured names, and the query at the end of this
        ' method uses the same expressions as aliases, which keeps the item and the column name
        ' equal.
        Me.CheckedListBox1.Items.Add(FreeNameSeshu, True)
        Me.CheckedListBox1.Items.Add(FreeNameSeshu & "カナ", True)
        Me.CheckedListBox1.Items.Add(InitialValues.IniJalribex_InitialValues("CultName"), True)
        Me.CheckedListBox1.Items.Add(InitialValues.IniJalribex_InitialValues("CultName") & "カナ", True)
        Me.CheckedListBox1.Items.Add("回向あり", True)
        Me.CheckedListBox1.Items.Add("塔婆あり", True)
        Me.CheckedListBox1.Items.Add(Touba1, True)
        Me.CheckedListBox1.Items.Add(Touba2, True)
        Me.CheckedListBox1.Items.Add(Touba3, True)
        Me.CheckedListBox1.Items.Add(Touba4, True)
        Me.CheckedListBox1.Items.Add("郵便番号", True)
        Me.CheckedListBox1.Items.Add("住所上段", True)
        Me.CheckedListBox1.Items.Add("住所下段", True)
        Me.CheckedListBox1.Items.Add("電話番号", True)
        Me.CheckedListBox1.Items.Add(InitialValues.Ini_InitialValues("Moji1"), True)
        Me.CheckedListBox1.Items.Add("コード", True)
        Me.CheckedListBox1.Items.Add(InitialValues.Ini_InitialValues("Moji2"), True)
        Me.CheckedListBox1.Items.Add(KoumokuName1.ToString, True)
        Me.CheckedListBox1.Items.Add(KoumokuName2.ToString, True)
        Me.CheckedListBox1.Items.Add("出席人数", True)
        Me.CheckedListBox1.Items.Add("入金額計", True)
        Me.CheckedListBox1.Items.Add(InitialValues.IniJalribex_InitialValues("MeinichiName"), True)
        Me.CheckedListBox1.Items.Add("和暦", True)
        Me.CheckedListBox1.Items.Add("西暦", True)
        Me.CheckedListBox1.Items.Add("月", True)
        Me.CheckedListBox1.Items.Add("日", True)
        Me.CheckedListBox1.Items.Add("俗名", True)
        Me.CheckedListBox1.Items.Add("俗名カナ", True)
        Me.CheckedListBox1.Items.Add("続柄", True)
        Me.CheckedListBox1.Items.Add("性別", True)
        Me.CheckedListBox1.Items.Add(InitialValues.IniJalribex_InitialValues("KyounenName").ToString, True)
        Me.CheckedListBox1.Items.Add("種別", True)
        Me.CheckedListBox1.Items.Add("墓地コード", True)
        Me.CheckedListBox1.Items.Add("墓地名", True)
        Me.CheckedListBox1.Items.Add("列", True)
        Me.CheckedListBox1.Items.Add("番号", True)
        Me.CheckedListBox1.Items.Add("案内発行区分", True)
        Me.CheckedListBox1.Items.Add("備考1", True)
        Me.CheckedListBox1.Items.Add("備考2", True)
        Me.CheckedListBox1.Items.Add("表示順", True)
        Me.CheckedListBox1.Items.Add("時間帯", True)
        Me.CheckedListBox1.Items.Add("受付番号", True)

        ' The LEFT JOIN keeps each EchoList row even when it has no EchoBeliever match; the
        ' believer columns of such a row come back as DBNull and export as empty or default
        ' values.
        ConStr = "SELECT EchoList.ID AS 通番, EchoList.JisshiDate1 AS 申込日, EchoList.JisshiDate2 AS 実施日, EchoBeliever.HouseNo AS 家番号, EchoBeliever.Setainushi AS 世帯主名, EchoBeliever.SetainushiKana AS 世帯主名カナ, EchoBeliever.Seshu AS " & FreeNameSeshu & ", EchoBeliever.SeshuKana AS " & FreeNameSeshu & "カナ, EchoList.Kaimyou AS " & InitialValues.IniJalribex_InitialValues("CultName") & ", EchoList.KaimyouKana AS " & InitialValues.IniJalribex_InitialValues("CultName") & "カナ, EchoList.EchoKB AS 回向あり, EchoList.ToubaKB AS 塔婆あり, EchoList.Touba1 AS " & Touba1 & ", EchoList.Touba2 AS " & Touba2 & ", EchoList.Touba3 AS " & Touba3 & ", EchoList.Touba4 AS " & Touba4 & ", EchoBeliever.PostalCode AS 郵便番号, EchoBeliever.Address1 AS 住所上段, EchoBeliever.Address2 AS 住所下段, EchoBeliever.Telephone AS 電話番号, EchoBeliever.SeiriNo AS " & InitialValues.Ini_InitialValues("Moji1") & ", EchoBeliever.SectionCD AS コード, EchoBeliever.SectionName AS " & InitialValues.Ini_InitialValues("Moji2") & ", EchoBeliever.Kubun1 AS " & KoumokuName1.ToString & ", EchoBeliever.Kubun2 AS " & KoumokuName2.ToString & ", EchoList.Ninzuu AS 出席人数, EchoBeliever.Kingaku AS 入金額計, EchoList.DeathDate AS " & InitialValues.IniJalribex_InitialValues("MeinichiName") & ", EchoList.JapanYear AS 和暦, EchoList.Seireki AS 西暦, EchoList.Tuki AS 月, EchoList.Hi AS 日, EchoList.BelieverName AS 俗名, EchoList.BelieverNameKana AS 俗名カナ, EchoList.Zokugara AS 続柄, EchoList.Sex AS 性別, EchoList.DeathAge AS " & InitialValues.IniJalribex_InitialValues("KyounenName").ToString & ", EchoBeliever.Assortment AS 種別, EchoBeliever.AcreCD AS 墓地コード, EchoBeliever.AcreName AS 墓地名, EchoBeliever.AcreLine AS 列, EchoBeliever.AcreNo AS 番号, EchoBeliever.PostFG AS 案内発行区分, EchoList.Bikou AS 備考1, EchoList.Bikou2 AS 備考2, EchoList.Hyoujijun AS 表示順, EchoBeliever.TimeZone AS 時間帯, EchoBeliever.SlipNo AS 受付番号 FROM EchoList LEFT JOIN EchoBeliever ON EchoList.BelieverID = EchoBeliever.ID"
        ' In VB, comparing a String to Nothing with = is also true for an empty string, so an
        ' empty filter gives only the event condition.
        If ReferenceText = Nothing Then
            ConStr = ConStr & " WHERE EchoList.GyoujiID=" & GyoujiID
        Else
            ' ReferenceText is appended as raw SQL after And, so it must already be a valid
            ' condition over these tables.
            ConStr = ConStr & " WHERE EchoList.GyoujiID=" & GyoujiID & " And " & ReferenceText
        End If

    End Sub


    ''' <summary>
    ''' Dispatches on the same mode label as FormInit; modes "2" and "3" do nothing.
    ''' </summary>
    Private Sub btnWriteCSV_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnWriteCSV.Click
        Select Case Me.lblFormID.Text
            Case "1" '回向方行事
                Call EchoBelieverWriteCSV()
            Case "2"
            Case "3"

        End Select

    End Sub

    ''' <summary>
    ''' Asks for a target file, fills a DataSet from ConStr, then writes a header line and one line
    ''' per row, each covering only the checked items, in list order.
    ''' </summary>
    Private Sub EchoBelieverWriteCSV()
        Try
            Dim numi As Integer
            Dim outText As String
            'ダイアログボックスを生成する
            Dim dialog As New SaveFileDialog()
            'デフォルトのファイル名を設定する
            dialog.FileName = "新しいファイル.CSV"
            'デフォルトのディレクトリを設定する
            dialog.InitialDirectory = "C:\"
            'フイルタを設定する
            dialog.Filter = "CSVファイル(*.csv)|*.csv"
            'ダイアログボックスのタイトル
            dialog.Title = "保存先のファイルを選択してください"
            '初期表示するディレクトリを設定する
            dialog.RestoreDirectory = True
            '同名のファイルが存在する場合は警告する
            dialog.OverwritePrompt = True
            'ファイル名が入力されていない場合は警告する
            dialog.CheckPathExists = True

            'ダイアログボックスを表示する
            If dialog.ShowDialog() = DialogResult.OK Then
                'OKボタンがクリックされたとき
                Cursor.Current = Cursors.WaitCursor
                ' Kept so the finished file can be opened at the end.
                Dim saveFileName As String = dialog.FileName

                ' The data source is the database file path from the CSVFileName setting, not the
                ' CSV being written.
                Dim Conn As New OleDb.OleDbConnection
                Dim numField As Integer
                Dim numOpen As Integer '印の付いた項目の一致数
                Dim header As String
                Dim mydataSet As New DataSet("EchoList")
                Dim mydataColumn As DataColumn
                Conn.ConnectionString = "Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & InitialValues.Ini_InitialValues("CSVFileName").ToString & ";Persist Security Info=False"
                Dim mydataAdapter As New OleDb.OleDbDataAdapter(ConStr, Conn)
                ' Fill opens and closes the connection by itself; if the query fails, control
                ' jumps to the outer Catch before the output file is created.
                mydataAdapter.Fill(mydataSet, "EchoList")
                Dim mydataTable As DataTable
                mydataTable = mydataSet.Tables("EchoList")
                numField = mydataTable.Columns.Count - 1

                ' Append is False, so an existing file is overwritten; code page 932 is Shift-JIS.
                Dim sw As New System.IO.StreamWriter _
                                   (saveFileName, _
                                    False, _
                                    System.Text.Encoding.GetEncoding(932))

                Try
                    ' For each list position, the inner loop asks whether that position is among
                    ' the checked indices, so header names come out in list order, not in check
                    ' order.
                    For numi = 0 To CheckedListBox1.Items.Count - 1
                        For Each numOpen In Me.CheckedListBox1.CheckedIndices '印の付いた項目の一致数
                            If numOpen = numi Then
                                ' Each name is wrapped as quote, space, name, space, quote,
                                ' followed by a comma; for example, with items 0 and 2 checked the
                                ' line is " 通番 "," 実施日 ", with a comma after the last field too.
                                sw.Write("" & Chr(34) _
                                & " " & Me.CheckedListBox1.Items(numi).ToString & " " _
                                 & Chr(34) & "")
                                sw.Write(",")
                            End If
                        Next
                    Next

                    ' Ends the header line with CRLF.
                    sw.Write(vbCrLf)

                Catch exF As Exception
                    sw.Close()
                    Cursor.Current = Cursors.Default
                    MessageBox.Show(exF.Message, "ヘッダ書き出し", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                End Try


                '----データ部分の処理---
                Dim rownum As Integer
                Dim msg As String
                Dim hyouji As Integer
                Dim j As Integer
                Dim meinichiTitle As String
                Dim kyounenTitle As String
                numOpen = 0
                '行数　各行毎

                rownum = mydataSet.Tables("EchoList").DefaultView.Count

                Try
                    ' With zero rows, only the header line is written.
                    If mydataSet.Tables("EchoList").DefaultView.Count <> 0 Then
                        meinichiTitle = InitialValues.IniJalribex_InitialValues("MeinichiName").ToString
                        kyounenTitle = InitialValues.IniJalribex_InitialValues("KyounenName").ToString

                        ' One output line per row of the default view; the nested loops below
                        ' repeat the header's list-order walk, so each value lines up under its
                        ' heading.
                        For hyouji = 0 To mydataSet.Tables("EchoList").DefaultView.Count - 1  '臨時行数を加算した行数
                            For j = 0 To Me.CheckedListBox1.Items.Count - 1  '列数
                                For Each numOpen In Me.CheckedListBox1.CheckedIndices '印の付いた項目の一致数
                                    If numOpen = j Then

                                        '--------- 申込日セルをデータ表示 -------------- 
                                        If Me.CheckedListBox1.Items(numOpen).ToString = "申込日" OrElse Me.CheckedListBox1.Items(numOpen).ToString = "実施日" OrElse Me.CheckedListBox1.Items(numOpen).ToString = meinichiTitle Then
                                            ' The value is looked up by the item's text used as a
                                            ' column name; a DBNull value gives an empty string
                                            ' here.
                                            msg = mydataSet.Tables("EchoList").DefaultView(hyouji).Item(Me.CheckedListBox1.Items(numOpen).ToString).ToString
                                            If msg = "" Then
                                                ' An empty date gives a quoted field of two spaces.
                                                sw.Write("" & Chr(34) & "  " & Chr(34) & "")
                                            Else
                                                ' Non-empty dates are reparsed from their text and
                                                ' written in the current culture's short date
                                                ' format, which drops any time part.
                                                sw.Write("" & Chr(34) & " " _
                                           & Date.Parse(CStr(mydataSet.Tables("EchoList").DefaultView(hyouji).Item(Me.CheckedListBox1.Items(numOpen).ToString))).ToShortDateString & " " _
                                            & Chr(34) & "")
                                            End If

                                        ElseIf Me.CheckedListBox1.Items(numOpen).ToString = "入金額計" OrElse Me.CheckedListBox1.Items(numOpen).ToString = "受付番号" Then
                                            ' The amount and slip number columns share this rule:
                                            ' an empty value is written as " 0 " so the field is
                                            ' never blank.
                                            msg = mydataSet.Tables("EchoList").DefaultView(hyouji).Item(Me.CheckedListBox1.Items(numOpen).ToString).ToString     'KINGAKUセルをデータ表示
                                            If msg = "" Then
                                                sw.Write("" & Chr(34) & " 0 " & Chr(34) & "")
                                            Else
                                                ' Non-empty values are written as stored, with no
                                                ' trimming or quote doubling.
                                                sw.Write("" & Chr(34) & " " _
                                                        & mydataSet.Tables("EchoList").DefaultView(hyouji).Item(Me.CheckedListBox1.Items(numOpen).ToString) & " " _
                                                            & Chr(34) & "")
                                            End If
                                        ElseIf Me.CheckedListBox1.Items(numOpen).ToString = kyounenTitle Then
                                            ' The configured age column maps coded values: empty
                                            ' gives " 不明 ", "-1" gives " 当歳 ", "-2" and "-3" give
                                            ' a field of two spaces, and any other value is
                                            ' written as stored; for example, "-1" becomes " 当歳 ".
                                            msg = mydataSet.Tables("EchoList").DefaultView(hyouji).Item(Me.CheckedListBox1.Items(numOpen).ToString).ToString
                                            If msg = "" Then
                                                sw.Write("" & Chr(34) & " 不明 " & Chr(34) & "")
                                            Else
                                                If msg = "-1" Then
                                                    sw.Write("" & Chr(34) & " 当歳 " & Chr(34) & "")
                                                Else
                                                    If msg = "-2" Then
                                                        sw.Write("" & Chr(34) & "  " & Chr(34) & "")
                                                    Else
                                                        If msg = "-3" Then
                                                            sw.Write("" & Chr(34) & "  " & Chr(34) & "")
                                                        Else
                                                            sw.Write("" & Chr(34) & " " _
                                                & mydataSet.Tables("EchoList").DefaultView(hyouji).Item(Me.CheckedListBox1.Items(numOpen).ToString).ToString & " " _
                                                 & Chr(34) & "")
                                                        End If
                                                    End If
                                                End If
                                            End If
                                        Else
                                            ' Other columns are trimmed before the single-space
                                            ' padding, so stored leading or trailing spaces never
                                            ' reach the file. A double quote in the text is doubled.
                                            sw.Write("" & Chr(34) & " " & Replace(Trim(mydataSet.Tables("EchoList").DefaultView(hyouji).Item(Me.CheckedListBox1.Items(numOpen).ToString).ToString), Chr(34), Chr(34) & Chr(34)) & " " _
                                                        & Chr(34) & "")
                                        End If
                                        ' As in the header, a comma follows every field, the last
                                        ' one included.
                                        sw.Write(",")
                                    End If
                                Next
                            Next
                            ' Ends the current row's line with CRLF.
                            sw.Write(vbCrLf)
                        Next '行数
                    End If 'mydataAdapterの数
                Catch exc As Exception
                    ' On failure the writer is closed, so the rows written so far stay in the
                    ' file; Exit Sub skips the completion prompt.
                    sw.Close()
                    Cursor.Current = Cursors.Default
                    MessageBox.Show(exc.Message, "データベース接続", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                    Exit Sub
                End Try

                ' Closing flushes the buffered text to disk; the file is complete only after this.
                sw.Close()

                Conn = Nothing
                mydataAdapter = Nothing
                mydataSet = Nothing
                mydataTable = Nothing
                mydataColumn = Nothing
                Cursor.Current = Cursors.Default
                ' Yes opens the file with the program the system associates with .csv.
                Dim msgresult As DialogResult = MessageBox.Show("終了しました。CSVファイルを開きますか？", "CSVファイルの書き出し", MessageBoxButtons.YesNo, MessageBoxIcon.Information)
                If msgresult = DialogResult.Yes Then
                    Process.Start(saveFileName)
                End If

            End If
        Catch exE As Exception
            ' Catches failures from the dialog, the database fill and creating the file, and
            ' restores the cursor before reporting.
            Cursor.Current = Cursors.Default
            MessageBox.Show(exE.Message, "CSV書き出しエラー", MessageBoxButtons.OK, MessageBoxIcon.Warning)
        End Try
    End Sub


    ''' <summary>
    ''' Checks every item, so the next export writes all columns.
    ''' </summary>
    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        Dim i As Integer

        For i = 0 To Me.CheckedListBox1.Items.Count - 1
            '指定されたアイテムの値を設定する 
            Me.CheckedListBox1.SetItemChecked(i, True)
        Next
    End Sub

    ''' <summary>
    ''' Unchecks every item; an export then writes an empty header line and an empty line per row.
    ''' </summary>
    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click
        Dim i As Integer

        For i = 0 To Me.CheckedListBox1.Items.Count - 1
            '指定されたアイテムの値を設定する 
            Me.CheckedListBox1.SetItemChecked(i, False)
        Next
    End Sub

    ''' <summary>
    ''' Looks for the selected index among the checked indices and records the result in a local
    ''' flag; nothing else reads that flag.
    ''' </summary>
    Private Sub DisplayCheckedProperty()
        Dim itemChecked As Boolean

        Dim checked As CheckedListBox = CheckedListBox1

        ' アイテムが選択されていない場合は何もしない 
        If checked.SelectedItems.Count = 0 Then
            ' Right after load nothing is selected yet, so this return is the usual path when
            ' called from Load.
            Return
        End If

        ' アイテムのチェック状態を取得する 
        For Each Num As Integer In checked.CheckedIndices
            ' Stops at the first match, since an index appears at most once among the checked
            ' indices.
            If Num = checked.SelectedIndex Then
                itemChecked = True
                Exit For
            End If
        Next
    End Sub

    ''' <summary>
    ''' Moves the selected item one place up by inserting copies and removing the originals, since
    ''' the items are plain strings and the list has no swap; for example, with [A, B, C] and B
    ''' selected, the list passes through [B, A, B, C] and [B, A, A, B, C], then back to [B, A, C]
    ''' with B selected.
    ''' </summary>
    Private Sub Button3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button3.Click

        ' An index of 0 (already at the top) or -1 (nothing selected) makes this a no-op.
        If CheckedListBox1.SelectedIndex <= 0 Then
            '一番上の場合、または選択されていない場合は何もしません
        Else
            ' intTarget is the slot the selected item moves into; intTarget + 1 is its current
            ' slot.
            Dim intTarget As Integer = CheckedListBox1.SelectedIndex - 1
            Dim strTemp As String '一つ上の項目をコントロールのフィールド宣言で宣言した変数にコピーする
            Dim strTarget As String '一つ上の項目をコントロールのフィールド宣言で宣言した変数にコピーする
            strTarget = CheckedListBox1.SelectedItem.ToString()
            '一つ上の項目を値のみ一つ下の項目にコピーする
            strTemp = CheckedListBox1.Items(intTarget).ToString()
            ' Both check states are saved before any list change, because inserts and removals
            ' shift the indexes they refer to.
            Dim tempChecked As Boolean = CheckedListBox1.GetItemChecked(intTarget)
            Dim targetChecked As Boolean = CheckedListBox1.GetItemChecked(intTarget + 1)
            ' 選択されている項目の前に挿入する 
            CheckedListBox1.Items.Insert(intTarget, strTarget)
            '値のコピー
            CheckedListBox1.SetItemChecked(intTarget, targetChecked)
            '一つ下の項目に一つした項目の値のみをコピーすることによって順序の入れ替えは成功しているが、
            '下へ位置している項目のチェックボックスはコピーができておらず、残ってしまっているので手動で挿入する必要がある

            ' 値のコピー
            ' 次の前に挿入する 
            CheckedListBox1.Items.Insert(intTarget + 1, strTemp)
            ' The True here is temporary: both moved items get their saved states again after the
            ' removals.
            CheckedListBox1.SetItemChecked(intTarget + 1, True)

            ' 古いアイテムは削除する(明示的に) 
            CheckedListBox1.Items.RemoveAt(intTarget + 1)

            ' 古いアイテムは削除する(明示的に) 
            Me.CheckedListBox1.Items.RemoveAt(intTarget + 2)

            ' Mono keeps an item's check by its text, so removing the copies above also cleared the
            ' checks of the two items moved: they are set again as the move leaves them.
            CheckedListBox1.SetItemChecked(intTarget, targetChecked)
            CheckedListBox1.SetItemChecked(intTarget + 1, tempChecked)

            ' 移動した選択中アイテムを選択状態にする 
            Me.CheckedListBox1.SetSelected(intTarget, True)

        End If
    End Sub

    ''' <summary>
    ''' Moves the selected item one place down with the same insert-copy-then-remove method as
    ''' Button3_Click; for example, with [A, B, C] and A selected, the list passes through [A, A, B,
    ''' C] and [B, A, A, B, C], then back to [B, A, C] with A selected.
    ''' </summary>
    Private Sub Button4_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button4.Click
        ' 選択されていない場合、または一番下の場合は何もしない 
        If CheckedListBox1.SelectedIndex < 0 OrElse CheckedListBox1.SelectedIndex >= CheckedListBox1.Items.Count - 1 Then
            ' A negative index means nothing is selected, and the last item cannot move further
            ' down.
            Return
        End If

        ' intTarget is the slot the selected item moves into; intTarget - 1 is where it is now.
        Dim intTarget As Integer = CheckedListBox1.SelectedIndex + 1
        Dim strTemp As String '一つ下の項目をコントロールのフィールド宣言で宣言した変数にコピーする
        Dim strTarget As String '選択されている項目をコントロールのフィールド宣言で宣言した変数にコピーする
        strTarget = CheckedListBox1.SelectedItem.ToString()
        strTemp = CheckedListBox1.Items(intTarget).ToString() '一つ下の項目を一つ上の項目にコピーする
        ' Both check states are read before the inserts shift the indexes.
        Dim targetChecked As Boolean = CheckedListBox1.GetItemChecked(intTarget - 1)
        Dim tempChecked As Boolean = CheckedListBox1.GetItemChecked(intTarget)

        ' 選択されている項目の後に挿入する 
        CheckedListBox1.Items.Insert(intTarget, strTarget)
        ' The copies take the checks of the items they stand for, because the original entries
        ' are the ones removed.
        CheckedListBox1.SetItemChecked(intTarget, targetChecked)

        ' 選択されている項目の前に挿入する 
        CheckedListBox1.Items.Insert(intTarget - 1, strTemp)
        ' The copy of the lower item now stands at intTarget - 1, with its original still at
        ' intTarget + 2, until the two removals below.
        CheckedListBox1.SetItemChecked(intTarget - 1, tempChecked)

        ' 古いアイテムは削除する(明示的に) 
        CheckedListBox1.Items.RemoveAt(intTarget)

        ' 古いアイテムは削除する(明示的に) 
        CheckedListBox1.Items.RemoveAt(intTarget + 1)

        ' As in Button3_Click, the checks Mono cleared with the removals are set again.
        CheckedListBox1.SetItemChecked(intTarget - 1, tempChecked)
        ' The moved item ends at intTarget and keeps its check state; selecting it lets repeated
        ' clicks keep moving the same item.
        CheckedListBox1.SetItemChecked(intTarget, targetChecked)

        ' 移動した選択中アイテムを選択状態にする 
        CheckedListBox1.SetSelected(intTarget, True)
    End Sub
End Class
