Option Explicit On


''' <summary>
''' Turns records from the "Old" table into new event data: it lists the distinct households, then
''' writes an EchoBeliever row for a household and EchoList rows that carry a single Old record's
''' details, both through CommandDataSet.RegisterSearchCreate. The two insert functions build a full
''' SQL INSERT by concatenation, read household details from the first row of the view they receive,
''' and report errors by message box. Their Boolean results are reversed from the usual sense: True
''' means the row was not registered.
''' </summary>
Public Class clsCreateEvent

#Region "重複を除いたデータを作成する"
    ''' <summary>
    ''' Returns one row per household, holding only HouseNo, in the order each household first
    ''' appears by ID in the "Old" table.
    ''' </summary>
    Public Shared Function ExcludeDuplicateData(ByVal ds As DataSet) As DataTable
        Dim dvOld As New DataView

        Dim dtOld As New DataTable
        Dim dcHouseNoOld As DataColumn

        ' The house number text read in the loop below is stored in this Int32 column.
        dcHouseNoOld = dtOld.Columns.Add("HouseNo", Type.GetType("System.Int32"))
        ' The primary key is what lets Rows.Find spot a house number that has already been added.
        dtOld.PrimaryKey = New DataColumn() {dcHouseNoOld}

        Dim drViewOld As DataRowView
        Dim dr As DataRow
        Dim drNew As DataRow

        ' Holds the current row's house number as text; it feeds both the duplicate lookup and the
        ' new row.
        Dim strOld As String = ""

        '<<<2006.02.27
        Try
            ' Rows with HouseNo 0 belong to no household and are left out.
            dvOld = New DataView(ds.Tables("Old"), "HouseNo<>0", "ID", DataViewRowState.CurrentRows)
            ' Because the view is sorted by ID, a household takes the place of its lowest ID. For
            ' IDs 1, 2, 3 with HouseNo 5, 7, 5, the result is 5 then 7, and the third row is
            ' skipped.
            For Each drViewOld In dvOld
                strOld = drViewOld.Row("HouseNo").ToString
                ' Find returns Nothing when no row has this key, which is the only case that adds
                ' a row.
                dr = dtOld.Rows.Find(strOld)
                If dr Is Nothing = True Then
                    ' The new row has one column, so setting HouseNo fills it completely.
                    drNew = dtOld.NewRow
                    drNew("HouseNo") = strOld
                    dtOld.Rows.Add(drNew)
                End If

            Next
        Catch ex As Exception
            ' If an error occurs, the message is shown and the rows gathered so far are still
            ' returned.
            MessageBox.Show(ex.Message, "過去帳から行事作成(家番号のみのデータを作成)", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
        '>>>

        Return dtOld

    End Function
#End Region

    ''' <summary>
    ''' Doubles single quotes so a value can sit inside a quoted SQL string literal.
    ''' </summary>
    Private Shared Function SqlText(ByVal value As String) As String
        ' For example ab'c becomes ab''c, which the database reads back as ab'c.
        Return Replace(value, "'", "''")
    End Function

    ''' <summary>
    ''' A number for the SQL text; a blank value, such as an unknown age, gives Null.
    ''' </summary>
    Private Shared Function SqlNumber(ByVal value As Object) As String
        ' A DBNull field converts to an empty string, so database nulls also become Null. Any
        ' other value goes in unquoted, exactly as its text, so 12 stays 12.
        Return IIf(value.ToString = "", "Null", value.ToString)
    End Function

    ''' <summary>
    ''' 仮行事新規作成EchoBelieverに新しくデータを作成
    ''' </summary>
    Public Shared Function Create_A_Directive_Believer_Data(ByVal dView As DataView, ByVal MaxGyoujiID As String, ByVal MaxEchoBelieverID As String, _
    ByVal EchoBelieverID As Long, ByVal i_Plus As Long) As Boolean

        ' Every field comes from dView.Item(0), so the view must hold at least one row. An empty
        ' view raises an error that the Catch turns into a message and a True result.
        Try
            Dim strSelectText As String
            ' This is the table to reload after the insert, not a filter.
            strSelectText = "SELECT * FROM EchoBeliever"

            Dim strInsertFields As String
            ' Values are matched to these 28 columns by position alone, so a column added or
            ' removed here needs its value added or removed at the same place in strInsert.
            ' HouseNo is appended unquoted, as a number.
            strInsertFields = "INSERT INTO EchoBeliever(" & _
            "ID, GyoujiID, HouseNo, Setainushi, SetainushiKana, " & _
            "Seshu, PostalCode, Address1, Address2, Telephone, " & _
            "SeiriNo, Kubun1, Kubun2, MasterID, SectionCD, " & _
            "SectionName, Kingaku, Assortment, AcreCD, AcreName, " & _
            "AcreLine, AcreNo, SeshuKana, PostFG, Hyoujijun, " & _
            "Yagou, TimeZone, SlipNo" & _
            ") VALUES (" & EchoBelieverID & ", " & MaxGyoujiID & ", " & dView.Item(0)("HouseNo").ToString

            ' Apart from the copied fields, several columns get fixed values: SeiriNo 0, MasterID
            ' 1, Kingaku 0, TimeZone empty and SlipNo 0. Hyoujijun receives EchoBelieverID, the
            ' same value as ID.
            Dim strInsert As String
            ' The name is written twice, as Setainushi and again as Seshu. Kanji names are joined
            ' with a full-width space and kana names with a half-width one. Booleans are
            ' concatenated as the literal text False.
            strInsert = strInsertFields & _
            ", '" & SqlText(Trim(dView.Item(0)("FamilyName").ToString & "　" & dView.Item(0)("Name").ToString)) & _
            "', '" & SqlText(Trim(dView.Item(0).Item("FamilyNameKana").ToString & " " & dView.Item(0).Item("NameKana").ToString)) & _
            "', '" & SqlText(Trim(dView.Item(0)("FamilyName").ToString & "　" & dView.Item(0)("Name").ToString)) & _
            "', '" & SqlText(Trim(dView.Item(0)("PostalCode").ToString)) & _
            "', '" & SqlText(Trim(dView.Item(0)("Address1").ToString)) & _
            "', '" & SqlText(Trim(dView.Item(0)("Address2").ToString)) & _
            "', '" & SqlText(Trim(dView.Item(0)("Telephone").ToString)) & _
            "', 0, " & False & ", " & False & _
            ", 1, " & SqlNumber(dView.Item(0)("SectionCD")) & _
            ", '" & SqlText(Trim(dView.Item(0)("SectionName").ToString)) & _
            "', 0, '" & SqlText(Trim(dView.Item(0)("Assortment").ToString)) & "', " & SqlNumber(dView.Item(0)("AcreCD")) & _
            ", '" & SqlText(Trim(dView.Item(0)("AcreName").ToString)) & "', '" & SqlText(Trim(dView.Item(0)("AcreLine").ToString)) & _
            "', '" & SqlText(Trim(dView.Item(0)("AcreNo").ToString)) & "', '" & SqlText(Trim(dView.Item(0).Item("FamilyNameKana").ToString & " " & dView.Item(0).Item("NameKana").ToString)) & _
            "', " & False & ", " & EchoBelieverID & _
            ", '" & SqlText(Trim(dView.Item(0)("Yagou").ToString)) & "', ''" & _
            ", 0);"
            ' The result of the register call is passed back: True when the insert failed.
            If CommandDataSet.RegisterSearchCreate(strInsert, strSelectText, "EchoBeliever", "") = True Then
                '登録失敗
                Return True
            Else
                '登録成功
                Return False
            End If
        Catch ex As Exception
            MessageBox.Show(ex.Message, "EchoBeliever_新規登録", MessageBoxButtons.OK, MessageBoxIcon.Warning)
            ' Returns True, the same as a failed registration, so a caller cannot tell an
            ' exception from a rejected insert.
            Return True
        End Try

    End Function
    ''' <summary>
    ''' 仮行事エコーリストデータ新規作成(EchoList)
    ''' </summary>
    Public Shared Function Create_A_Directive_List_Data(ByVal drView As DataRowView, ByVal dView_Believer As DataView, ByVal MaxGyoujiID As String, _
    ByVal MaxEchoListID As String, ByVal EchoBelieverID As Long, ByVal i_Plus As Long) As Boolean
        ' i_Plusは１からEchoListに複数のデータを追加するための値
        Try
            ' The two INSERT statements below differ only in DeathDate. A blank death date leaves
            ' that column out of the list entirely; any other value is written between # as a date
            ' literal. In both, household fields come from the first row of dView_Believer, so
            ' that view needs at least one row. The deceased's own fields, such as BuddhistName,
            ' Zokugara, DeathAge, BelieverName, Seireki, Tuki and Hi, come from drView.
            Dim strSelectText As String
            strSelectText = "SELECT * FROM EchoList"

            ' ID is MaxEchoListID converted to a number plus i_Plus. With MaxEchoListID "120" and
            ' i_Plus 3, the row gets ID 123, and Hyoujijun is given the same 123, so callers must
            ' step i_Plus to keep IDs distinct. JisshiDate1 is today's short date, and JisshiDate2
            ' is JisshiDate1's text, or today when that is blank; both are wrapped in # as date
            ' literals. BelieverID is EchoBelieverID, tying the row to its EchoBeliever record,
            ' and OldID keeps the source row's ID.
            Dim strInsert As String

            '死亡日の判定
            If drView.Row("DeathDate").ToString = "" Then       '死亡日が空の場合
                '<<<2006.03.02
                '行事最終処理日を実施日として登録する
                strInsert = "INSERT INTO EchoList ( ID, GyoujiID, JisshiDate1, JisshiDate2, " & _
                      "HouseNo, Setainushi, SetainushiKana, Seshu, Touba1, " & _
                      "Touba2, Touba3, Touba4, EchoKB, Kaimyou, " & _
                      "KaimyouKana, Hyoujijun, Bikou, PostalCode, Address1, " & _
                      "Address2, Telephone, SeiriNo, Kubun1, Kubun2, " & _
                      "GenzaiID, Number1, Number2, Number3, Kubun3, " & _
                      "Kubun4, Kubun5, Bikou2, Bikou3, Ninzuu, " & _
                      "ToubaKB, Kingaku, BelieverID, Zokugara, DeathAge, " & _
                      "BelieverName, BelieverNameKana, Sex, JapanYear, Seireki, " & _
                      "Tuki, Hi, SeshuKana, OldID" & _
                      ") VALUES (" & CDbl(MaxEchoListID) + i_Plus & ", " & MaxGyoujiID & ", #" & Now.ToShortDateString & "#, #" & IIf(JisshiDate1 = "", Now.ToShortDateString, JisshiDate1) & "#, " & dView_Believer.Item(0)("HouseNo").ToString & _
                      ", '" & SqlText(Trim(dView_Believer.Item(0)("FamilyName").ToString & "　" & dView_Believer.Item(0)("Name").ToString)) & _
                      "', '" & SqlText(Trim(dView_Believer.Item(0)("FamilyNameKana").ToString & " " & dView_Believer.Item(0)("NameKana").ToString)) & _
                      "', '" & SqlText(Trim(dView_Believer.Item(0)("FamilyName").ToString & "　" & dView_Believer.Item(0)("Name").ToString)) & _
                      "', 0, 0, 0, 0, " & True & _
                      ", '" & SqlText(Trim(drView.Row("BuddhistName").ToString)) & _
                      "', '" & SqlText(Trim(drView.Row("BuddhistNameKana").ToString)) & _
                      "', " & CDbl(MaxEchoListID) + i_Plus & _
                      ", '', '" & SqlText(Trim(dView_Believer.Item(0)("PostalCode").ToString)) & _
                      "', '" & SqlText(Trim(dView_Believer.Item(0)("Address1").ToString)) & _
                      "', '" & SqlText(Trim(dView_Believer.Item(0)("Address2").ToString)) & _
                      "', '" & SqlText(Trim(dView_Believer.Item(0)("Telephone").ToString)) & _
                      "', 0, " & False & ", " & False & _
                      ", 0, 0, 0, 0, " & False & _
                      ", " & False & ", " & False & _
                      ", '', '', 0, " & False & _
                      ", 0, " & EchoBelieverID & _
                      ", '" & SqlText(Trim(drView.Row("Zokugara").ToString)) & _
                      "', " & SqlNumber(drView.Row("DeathAge")) & _
                      ", '" & SqlText(Trim(drView.Row("BelieverName").ToString)) & _
                      "', '" & SqlText(Trim(drView.Row("BelieverNameKana").ToString)) & _
                      "', '" & SqlText(Trim(drView.Row("Sex").ToString)) & _
                      "', '" & SqlText(Trim(drView.Row("JapanYear").ToString)) & _
                      "', " & SqlNumber(drView.Row("Seireki")) & _
                      ", " & SqlNumber(drView.Row("Tuki")) & _
                      ", " & SqlNumber(drView.Row("Hi")) & _
                      ", '" & SqlText(Trim(dView_Believer.Item(0)("FamilyNameKana").ToString & " " & dView_Believer.Item(0)("NameKana").ToString)) & _
                      "', " & drView.Row("ID").ToString & _
                      ");"
                '>>>
            Else        '死亡日が空以外の場合
                '行事最終処理日を実施日として登録する
                strInsert = "INSERT INTO EchoList ( ID, GyoujiID, JisshiDate1, JisshiDate2, " & _
                      "HouseNo, Setainushi, SetainushiKana, Seshu, Touba1, " & _
                      "Touba2, Touba3, Touba4, EchoKB, Kaimyou, " & _
                      "KaimyouKana, Hyoujijun, Bikou, PostalCode, Address1, " & _
                      "Address2, Telephone, SeiriNo, Kubun1, Kubun2, " & _
                      "GenzaiID, Number1, Number2, Number3, Kubun3, " & _
                      "Kubun4, Kubun5, Bikou2, Bikou3, Ninzuu, " & _
                      "ToubaKB, Kingaku, BelieverID, DeathDate, Zokugara, " & _
                      "DeathAge, BelieverName, BelieverNameKana, Sex, JapanYear, " & _
                      "Seireki, Tuki, Hi, SeshuKana, OldID" & _
                      ") VALUES (" & CDbl(MaxEchoListID) + i_Plus & ", " & MaxGyoujiID & ", #" & Now.ToShortDateString & "#, #" & IIf(JisshiDate1 = "", Now.ToShortDateString, JisshiDate1) & "#, " & dView_Believer.Item(0)("HouseNo").ToString & _
                      ", '" & SqlText(Trim(dView_Believer.Item(0)("FamilyName").ToString & "　" & dView_Believer.Item(0)("Name").ToString)) & _
                      "', '" & SqlText(Trim(dView_Believer.Item(0)("FamilyNameKana").ToString & " " & dView_Believer.Item(0)("NameKana").ToString)) & _
                      "', '" & SqlText(Trim(dView_Believer.Item(0)("FamilyName").ToString & "　" & dView_Believer.Item(0)("Name").ToString)) & _
                      "', 0, 0, 0, 0, " & True & _
                      ", '" & SqlText(Trim(drView.Row("BuddhistName").ToString)) & _
                      "', '" & SqlText(Trim(drView.Row("BuddhistNameKana").ToString)) & _
                      "', " & CDbl(MaxEchoListID) + i_Plus & _
                      ", '', '" & SqlText(Trim(dView_Believer.Item(0)("PostalCode").ToString)) & _
                      "', '" & SqlText(Trim(dView_Believer.Item(0)("Address1").ToString)) & _
                      "', '" & SqlText(Trim(dView_Believer.Item(0)("Address2").ToString)) & _
                      "', '" & SqlText(Trim(dView_Believer.Item(0)("Telephone").ToString)) & _
                      "', 0, " & False & ", " & False & _
                      ", 0, 0, 0, 0, " & False & _
                      ", " & False & ", " & False & _
                      ", '', '', 0, " & False & _
                      ", 0, " & EchoBelieverID & _
                      ", #" & drView.Row("DeathDate").ToString & _
                      "#, '" & SqlText(Trim(drView.Row("Zokugara").ToString)) & _
                      "', " & SqlNumber(drView.Row("DeathAge")) & _
                      ", '" & SqlText(Trim(drView.Row("BelieverName").ToString)) & _
                      "', '" & SqlText(Trim(drView.Row("BelieverNameKana").ToString)) & _
                      "', '" & SqlText(Trim(drView.Row("Sex").ToString)) & _
                      "', '" & SqlText(Trim(drView.Row("JapanYear").ToString)) & _
                      "', " & SqlNumber(drView.Row("Seireki")) & _
                      ", " & SqlNumber(drView.Row("Tuki")) & _
                      ", " & SqlNumber(drView.Row("Hi")) & _
                      ", '" & SqlText(Trim(dView_Believer.Item(0)("FamilyNameKana").ToString & " " & dView_Believer.Item(0)("NameKana").ToString)) & _
                      "', " & drView.Row("ID").ToString & _
                      ");"
            End If
            ' strSelectText names the EchoList table to reload; a True result from this call means
            ' registration failed.
            If CommandDataSet.RegisterSearchCreate(strInsert, strSelectText, "EchoList", "") = True Then
                '登録失敗
                Return True
            Else
                '登録成功
                Return False
            End If
        Catch ex As Exception
            MessageBox.Show(ex.Message, "EchoList_新規登録", MessageBoxButtons.OK, MessageBoxIcon.Warning)
            ' Any exception ends here and is reported as a failure, such as an empty
            ' dView_Believer or a MaxEchoListID that CDbl cannot convert.
            Return True
        End Try

    End Function

End Class
