' Creates a new event by copying past-book data. The user types an event name and an optional
' display order, and Enter moves focus from the name to the order and then to the register button.
' The register click checks the input, asks for confirmation and runs RegisterEchoList. That
' method reads the past-book and believer XML exports, walks the households in HouseNo order and
' passes each household's rows to clsCreateEvent, then inserts the event master row. The master
' row is written only after every household has been copied, and the form closes only when
' RegisterEchoList returns False.
Option Strict Off
Option Explicit On

Imports GrapeCity.Win.Input
Imports GrapeCity.Win.Input.Design
Public Class frmCreateEventFromPastBook
#Region "変数宣言"
#End Region
    '******************************************************************************
    'メソッド：txtEchoName_KeyPress
    '機能　　：行事名テキストボックス_KeyPress時のイベント
    '
    '返り値　：なし
    '
    '機能説明：行事名テキストボックスのキープレスイベント。
    '******************************************************************************
    Private Sub txtEchoName_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtEchoName.KeyPress
        ' Chr(Keys.Enter) is the carriage-return character, so this catches the Enter key as it is
        ' typed.
        If e.KeyChar = Chr(Keys.Enter) Then
            ' Marking the key handled stops the Enter character from reaching the text box before
            ' focus moves on.
            e.Handled = True
            txtDisplayOrderNo.Focus()
        End If
    End Sub
    '******************************************************************************
    'メソッド：txtDisplayOrderNo_KeyPress
    '機能　　：表示順テキストボックス_KeyPress時のイベント
    '
    '返り値　：なし
    '
    '機能説明：表示順テキストボックスのキープレスイベント。
    '******************************************************************************
    Private Sub txtDisplayOrderNo_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtDisplayOrderNo.KeyPress
        If e.KeyChar = Chr(Keys.Enter) Then
            e.Handled = True
            ' The Enter chain ends on the register button, so one more Enter press starts
            ' registration.
            btnRegister.Focus()
        End If
    End Sub
    '******************************************************************************
    'ファンクション：FormInit
    '機能　　　　　：フォーム変数にデフォルト値を設定する処理
    '返り値　　　　：なし
    '
    '機能説明：フォームの入力項目を初期化するファンクション
    '******************************************************************************
    Private Sub FormInit()
        '----行事名<Obj.Name=txtEchoName>-------------------------
        txtEchoName.Text = ""
        '----表示順<Obj.Name=txtDisplayOrderNo>------------------
        txtDisplayOrderNo.Text = ""
        '----行事名入力テキストボックスをFocus-------------------
        txtEchoName.Focus()
    End Sub
    '******************************************************************************
    'ファンクション：FormInitMaxID
    '機能　　　　　：登録時の新IDを取得する処理
    '返り値　　　　：[ String ]
    '              ：登録時の新ID
    '
    '機能説明：引数で渡したSELECT-SQLを実行し、取得したIDを返す。
    '******************************************************************************
    Private Function FormInitMaxID(ByVal SelectText As String, ByVal TblName As String, ByVal MdbName As String) As String
        Try
            ' Whatever FormInitRMaxID returns for the table's Max(ID) query is turned into a
            ' string, which callers use as the base for new IDs.
            Return CommandDataSet.FormInitRMaxID(SelectText, TblName, MdbName).ToString
        Catch ex As Exception
            ' On an exception the message is shown and the function ends without a Return, so it
            ' returns Nothing.
            MessageBox.Show(ex.Message, "DataSet", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Function
    '******************************************************************************
    'ファンクション：RegisterEchoList
    '機能　　　　　：新行事名をデータベースに登録する処理
    '返り値　　　　：[ True or False ]
    '            　：True  = 登録処理中にエラーが発生した事。
    '              ：False = 登録処理が問題なく終了した事。
    '
    '機能説明：過去帳のデータをコピーし、新行事名をデータベースに登録するファンクション
    '******************************************************************************
    Private Function RegisterEchoList() As Boolean

        Dim tblOld As DataTable
        Dim dv As DataView, dv1 As DataView, dv2 As DataView

        Dim lngRegCnt, lngMaxDispNo, lngBelieverID, lngListDispNo As Long
        Dim ds, dsBeliever As DataSet
        Dim lstrSelectText, lstrInsertText As String
        Dim strNewEventNo, strNewBelieverNo, strNewEchoListNo As String
        Dim blnErrorFLG As Boolean

        ' The flag is set only when an exception is caught. Every other failure returns True
        ' directly.
        blnErrorFLG = False
        lngRegCnt = 1
        tblOld = New DataTable
        dv = New DataView
        dv1 = New DataView
        ds = New DataSet
        lngListDispNo = 0
        dv2 = New DataView
        dsBeliever = New DataSet

        lngMaxDispNo = 0
        lngBelieverID = 0

        ' All three base IDs are read before any copying, so every household in this run shares
        ' one event ID and counts up from the same believer and list bases.
        strNewEventNo = Me.FormInitMaxID _
            ("SELECT Max(ID) AS TotalCount FROM MasterGyouji;", "MasterGyouji", "")
        strNewBelieverNo = Me.FormInitMaxID _
            ("SELECT Max(ID) AS TotalCount FROM EchoBeliever;", "EchoBeliever", "")
        strNewEchoListNo = Me.FormInitMaxID _
            ("SELECT Max(ID) AS TotalCount FROM EchoList;", "EchoList", "")

        ''【　過去帳　】
        Try
            ' A missing or unreadable past-book export ends the method with True and shows no
            ' message.
            ds.ReadXml(ReportsxmlFilePath & "\" & "OldPrint.xml")
        Catch ex As Exception
            ds.Dispose()
            Return True
        End Try
        ''【　信者帳　】
        Try
            ' A failure reading the believer export is handled the same way: True is returned and
            ' no message is shown.
            dsBeliever.ReadXml(ReportsxmlFilePath & "\" & "BelieverPrint.xml")
        Catch ex As Exception
            dsBeliever.Dispose()
            Return True
        End Try

        ' tblOld only supplies the order of households. The rows copied for each household are
        ' read from the full Old table below.
        tblOld = clsCreateEvent.ExcludeDuplicateData(ds)

        dv = New DataView(tblOld, "", "HouseNo", DataViewRowState.CurrentRows)


        ProgressBar1.Visible = True
        ' The bar's maximum is the number of households, and its value runs from 1 up to that
        ' count, one step per household.
        ProgressBar1.Maximum = dv.Count

        Try
            For Each dr As DataRowView In dv
                ProgressBar1.Value = lngRegCnt
                lngBelieverID = 0
                ' The filter places HouseNo straight into the expression, so a household's
                ' believer rows are those whose HouseNo equals that value.
                dv2 = New DataView(dsBeliever.Tables("Believer"), "HouseNo=" & dr.Row("HouseNo").ToString, "", DataViewRowState.CurrentRows)
                If dv2.Count <> 0 Then
                    ' Believer IDs continue from the base in strNewBelieverNo, one per household
                    ' that has believer rows. With a base of 100, the third such household gets
                    ' 102. A household with no believer rows keeps ID 0.
                    lngBelieverID = Long.Parse(strNewBelieverNo) + lngMaxDispNo
                    ' True means the insert failed and its message was shown: the copy stops.
                    If clsCreateEvent.Create_A_Directive_Believer_Data _
                        (dv2, strNewEventNo, strNewBelieverNo, lngBelieverID, lngMaxDispNo) Then Return True
                    lngMaxDispNo = lngMaxDispNo + 1
                End If

                ' Past-book rows are filtered by the same HouseNo, so each household's list rows
                ' are paired with its believer view dv2.
                dv1 = New DataView(ds.Tables("Old"), "HouseNo=" & dr.Row("HouseNo").ToString, "", DataViewRowState.CurrentRows)

                For Each dr2 As DataRowView In dv1
                    If clsCreateEvent.Create_A_Directive_List_Data(dr2, dv2, strNewEventNo, strNewEchoListNo, lngBelieverID, lngListDispNo) Then Return True
                    ' The list display number is never reset between households. If the first
                    ' household has three rows numbered 0 to 2, the next household starts at 3.
                    lngListDispNo = lngListDispNo + 1
                Next
                lngRegCnt = lngRegCnt + 1
            Next
        Catch ex As Exception

            ' Any exception during the copy shows its message and returns True. The Finally block
            ' below still disposes the views and datasets.
            MessageBox.Show(ex.Message, "回向データ_新規登録", MessageBoxButtons.OK, MessageBoxIcon.Warning)
            blnErrorFLG = True
            Return blnErrorFLG
        Finally
            ' それぞれのデータセットを消す
            tblOld.Dispose()
            ' This Finally also runs when the loop returns early on a failed copy. Only the views
            ' last assigned to dv1 and dv2 are disposed here.
            dv.Dispose()
            dv1.Dispose()
            ds.Dispose()
            dv2.Dispose()
            dsBeliever.Dispose()
        End Try

        Try
            '新行事マスタにデータ登録
            lstrSelectText = "SELECT * FROM MasterGyouji"
            ' The event master row is written only after the whole copy has run. An empty display
            ' order falls back to the new event ID. Any other text has been checked to parse as an
            ' integer before the copy.
            lstrInsertText = "INSERT INTO MasterGyouji(ID, EchoName, ToubaName1, ToubaName2, ToubaName3, ToubaName4" & _
                                ", Bikou, Koumoku1, Koumoku2, DisplayOrderNo)" & _
                            " VALUES (" & strNewEventNo & _
                                   ", '" & txtEchoName.Text.Replace("'", "''") & "', '', '', '', '', '', '', '', " & _
                                     If(txtDisplayOrderNo.Text = "", strNewEventNo, _
                                        Long.Parse(txtDisplayOrderNo.Text, Globalization.NumberStyles.Integer, Globalization.CultureInfo.InvariantCulture).ToString(Globalization.CultureInfo.InvariantCulture)) & ");"
            ' A True result does nothing more. Any other result leaves the Try with the error flag
            ' unchanged, so only an exception marks this insert as an error.
            If CommandDataSet.RegisterSearchCreate _
                (lstrInsertText, lstrSelectText, "MasterGyouji", "") = True Then

            Else
                Exit Try
            End If
        Catch ex As Exception
            MessageBox.Show(ex.Message, "MasterGyouji_新規登録", MessageBoxButtons.OK, MessageBoxIcon.Warning)
            blnErrorFLG = True
        Finally
            lstrSelectText = ""
            lstrInsertText = ""
        End Try

        ' Assigning to the function name sets the return value: False means both the copy and the
        ' master insert finished without an exception.
        RegisterEchoList = blnErrorFLG


    End Function

    Private Sub frmCreateEventFromPastBook_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' The progress bar stays hidden until RegisterEchoList starts copying.
        ProgressBar1.Visible = False

        Me.FormInit()
    End Sub

    Private Sub btnRegister_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnRegister.Click
        Dim rpcnt As String


        '行事名の入力チェック
        If txtEchoName.Text = "" Then
            MessageBox.Show("行事名を入力して下さい。", "入力チェック", MessageBoxButtons.OK, MessageBoxIcon.Error)
            txtEchoName.Focus()
            Exit Sub
        End If

        '行事名の重複チェック
        rpcnt = ""
        ' Apostrophes are doubled so that names containing them stay inside the SQL string
        ' literal. An empty result is taken to mean that no event with this name exists.
        rpcnt = CommandDataSet.FormInitSelectData _
            ("SELECT ID FROM MasterGyouji WHERE EchoName='" & txtEchoName.Text.Replace("'", "''") & "';", "MasterGyouji", "ID", "").ToString
        If rpcnt <> "" Then

            MessageBox.Show("同じ行事名が存在します。行事名を変更して下さい。", "入力チェック", MessageBoxButtons.OK, MessageBoxIcon.Error)
            txtEchoName.Focus()
            Exit Sub
        End If

        '表示順の入力チェック(登録時と同じ読み方)
        Dim lngDisplayOrderNo As Long
        ' This uses the same NumberStyles.Integer and invariant culture as the parse in
        ' RegisterEchoList, so text that passes here cannot make that later parse throw. For
        ' example, " 12 " and "-3" pass, while "1,000" and values outside the Long range are
        ' rejected.
        If txtDisplayOrderNo.Text <> "" AndAlso Not Long.TryParse(txtDisplayOrderNo.Text, Globalization.NumberStyles.Integer, Globalization.CultureInfo.InvariantCulture, lngDisplayOrderNo) Then
            MessageBox.Show("表示順は数値で入力して下さい。", "入力チェック", MessageBoxButtons.OK, MessageBoxIcon.Error)
            txtDisplayOrderNo.Focus()
            Exit Sub
        End If

        If MessageBox.Show("過去帳のデータをコピーして新しい行事を作成します。よろしいですか？", "新行事追加", _
                            MessageBoxButtons.YesNo, MessageBoxIcon.Question) = Windows.Forms.DialogResult.Yes Then
            Cursor = System.Windows.Forms.Cursors.WaitCursor


            '登録処理
            If Not Me.RegisterEchoList Then
                Cursor = System.Windows.Forms.Cursors.Default
                Close()
            End If

            Cursor = System.Windows.Forms.Cursors.Default

        End If


    End Sub
End Class
