' Builds a three-key SQL-style sort expression for the service list from the user's picks. On
' load, three lists are filled from two parallel arrays of display labels and column names, each
' list bound to its own collection. On the sort button, each picked column name is mapped to a
' table-qualified column, or to a group of date columns. The three parts are joined with commas
' into the shared SortSelectText, written to the ini file, and the form closes. Option Strict Off
' lets the Object returned by SelectedValue be assigned to a String without a cast.
Option Strict Off
''' <summary>
''' Lets the user pick three sort keys for the service list. The result is kept in SortSelectText as
''' a comma-separated sort expression and saved to BriteVan.ini under Startup/SortSaveEcho.
''' </summary>
Public Class frmSort

#Region " << Shared Value >> "
    'すべてのフィールドで共通利用できる変数を記述します

    '帳票用フィールド(日本語)
    Private Shared EchoJPText() As String = New String() {"通番", "家番号", "世帯主名", "世帯主名カナ", FreeNameSeshu, FreeNameSeshu & "カナ", "郵便番号", "住所上段", "住所下段", "電話番号", _
                                                            "コード", _
                                                            Ini_InitialValues("Moji2").ToString, _
                                                            Ini_InitialValues("Moji1").ToString, _
                                                            "入金額計", _
                                                            KoumokuName1.ToString, _
                                                            KoumokuName2.ToString, _
                                                            "時間帯", _
                                                            "受付番号", _
                                                            "申込日", _
                                                            "実施日", _
                                                            Touba1, _
                                                            Touba2, _
                                                            Touba3, _
                                                            Touba4, "回向あり", "塔婆あり", _
                                                            IniJalribex_InitialValues("CultName").ToString, _
                                                            IniJalribex_InitialValues("CultName").ToString & "カナ", _
                                                            IniJalribex_InitialValues("MeinichiName").ToString, _
                                                            "和暦", "西暦", "月", "日", "俗名", "俗名カナ", "性別", "続柄", IniJalribex_InitialValues("KyounenName").ToString, "出席人数", "種別", "墓地コード", "墓地名", "列", "番号", _
                                                            "備考1", _
                                                            "備考2", _
                                                            "表示順", _
                                                            "案内発行区分"}

    '帳票用フィールド(テーブルフィールド名)
    Private Shared EchoText() As String = New String() {"ID", "HouseNo", "Setainushi", "SetainushiKana", "Seshu", "SeshuKana", "PostalCode", "Address1", "Address2", "Telephone", _
                                                            "SectionCD", _
                                                            "SectionName", _
                                                            "SeiriNo", _
                                                            "Kingaku", _
                                                            "Kubun1", _
                                                            "Kubun2", _
                                                            "TimeZone", _
                                                            "SlipNo", _
                                                            "JisshiDate1", _
                                                            "JisshiDate2", _
                                                            "Touba1", _
                                                            "Touba2", _
                                                            "Touba3", _
                                                            "Touba4", "EchoKB", "ToubaKB", _
                                                            "Kaimyou", "KaimyouKana", "DeathDate", "JapanYear", "Seireki", "Tuki", "Hi", "BelieverName", "BelieverNameKana", _
                                                            "Sex", _
                                                            "Zokugara", _
                                                            "DeathAge", _
                                                            "Ninzuu", _
                                                            "Assortment", _
                                                            "AcreCD", _
                                                            "AcreName", _
                                                            "AcreLine", _
                                                            "AcreNo", _
                                                            "Bikou", _
                                                            "Bikou2", _
                                                            "Hyoujijun", _
                                                            "PostFG"}
#End Region

#Region " <<  Control Method >> "

    ''' <summary>
    ''' Clearing the items first keeps the lists from holding leftover entries before
    ''' FormInitDataSet binds them.
    ''' </summary>
    Private Sub FormInit()
        Me.lstSort1.Items.Clear()
        Me.lstSort2.Items.Clear()
        Me.lstSort3.Items.Clear()

        Call FormInitDataSet()
    End Sub

    ''' <summary>
    ''' Fills three collections of label/column pairs and binds one to each sort list, so the user
    ''' sees Japanese labels while SelectedValue returns the column name.
    ''' </summary>
    Private Sub FormInitDataSet()

        Try

            Dim cFieldNames As New ArrayList
            Dim cFieldNames2 As New ArrayList
            Dim cFieldNames3 As New ArrayList
            Dim i As Long


            ' Only "frmEchoList" fills the collections; any other SortFormName binds empty lists,
            ' leaving nothing to pick.
            Select Case SortFormName
                Case "frmEchoList"
                    ' EchoJPText and EchoText are paired by index, so label i names column i. Both
                    ' hold 48 entries, so 0 To 47 covers each one. An added field must go into
                    ' both arrays at the same position, and all three loop bounds must change with
                    ' it. The labels taken from ini values are read once, when the Shared arrays
                    ' are first initialized.
                    For i = 0 To 47
                        cFieldNames.Add(New clsFieldNames(EchoJPText(i).ToString, EchoText(i).ToString))
                    Next

                    ' A separate item type and collection is built for the second list, with its
                    ' own property names FName2/FID2.
                    For i = 0 To 47
                        cFieldNames2.Add(New clsFieldNames2(EchoJPText(i).ToString, EchoText(i).ToString))
                    Next

                    ' The same pairs again, this time for the third list, using FName3/FID3.
                    For i = 0 To 47
                        cFieldNames3.Add(New clsFieldNames3(EchoJPText(i).ToString, EchoText(i).ToString))
                    Next
            End Select

            ' Each list gets its own data source, because controls bound to the same list in one
            ' BindingContext share a current position and would move together.
            With Me.lstSort1
                .DisplayMember = "FName"
                .ValueMember = "FID"
                .DataSource = cFieldNames
            End With

            With Me.lstSort2
                .DisplayMember = "FName2"
                .ValueMember = "FID2"
                .DataSource = cFieldNames2
            End With

            With Me.lstSort3
                .DisplayMember = "FName3"
                .ValueMember = "FID3"
                .DataSource = cFieldNames3
            End With

        Catch ex As Exception
            ' A binding error is only shown to the user, and the lists stay in whatever state they
            ' reached.
            MessageBox.Show(ex.Message, "フィールド名設定", MessageBoxButtons.OK, MessageBoxIcon.Stop)
        End Try

    End Sub

    ''' <summary>
    ''' Persists the current SortSelectText so the chosen order can be read back from the ini file
    ''' later.
    ''' </summary>
    Private Sub RegisterInitialValues()
        Dim strFileName As String

        Try
            ' MainPath is joined with a backslash, so it is expected to have no trailing
            ' separator.
            strFileName = MainPath & "\BriteVan.ini"
            'Echo帳票(一覧)の場合*******************************************************************
            WritePrivateProfileString("Startup", "SortSaveEcho", SortSelectText, strFileName)

        Catch ex As Exception
            ' A write failure that throws is shown as a warning only; SortSelectText still holds
            ' the new value.
            MessageBox.Show(ex.Message, "INIファイル書出し", MessageBoxButtons.OK, MessageBoxIcon.Warning)
        End Try

    End Sub

#End Region

#Region "<< frmSort_Load定型作業 >>"

    Private Sub frmSort_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        '初期値設定(初期表示処理)
        FormInit()
    End Sub

#End Region

#Region "<< btnSort_Click定型作業 >>"

    ''' <summary>
    ''' Turns the three picked column names into one comma-joined sort expression, saves it and
    ''' closes the form.
    ''' </summary>
    Private Sub btnSort_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnSort.Click

        ' Through ValueMember, SelectedValue is the column name, such as "HouseNo", not the
        ' displayed label.
        Dim strSort1 As String = Me.lstSort1.SelectedValue
        Dim strSort2 As String = Me.lstSort2.SelectedValue
        Dim strSort3 As String = Me.lstSort3.SelectedValue

        ' Cleared first, so the final assignment below is the only value the shared variable holds
        ' after this click.
        SortSelectText = ""
        Dim strSortAll As String = ""
        Dim strSortAll2 As String = ""
        Dim strSortAll3 As String = ""

        ' Columns in this first Case list are qualified with EchoBeliever; every other column is
        ' qualified with EchoList.
        Select Case strSort1 '選択されてコンボボックスに表示された項目を取得
            Case "SectionCD", "HouseNo" _
                , "SeiriNo" _
                , "Kubun1" _
                , "Kubun2" _
                , "Kingaku" _
                , "AcreCD" _
                , "PostFG" _
                , "SectionName" _
                , "SetainushiKana", "Setainushi", "Seshu", "PostalCode", "Address1", "Address2", "Telephone", "SeshuKana", "Assortment", "AcreName", "AcreLine", "AcreNo", "SlipNo" _
                , "TimeZone"
                strSortAll = "EchoBeliever." & strSort1
            Case "Seireki"
                ' Picking Seireki sorts newest year first, then by month and day within each year,
                ' so it adds three columns.
                strSortAll = "EchoList.Seireki DESC, EchoList.Tuki, EchoList.Hi"
            Case "Tuki"
                ' Picking Tuki sorts by month, then by day, ignoring the year.
                strSortAll = "EchoList.Tuki, EchoList.Hi"
            Case Else
                ' For example, Kaimyou becomes "EchoList.Kaimyou".
                strSortAll = "EchoList." & strSort1
        End Select

        ' Same mapping as the first key. The three Select blocks must be edited together to keep
        ' the keys consistent.
        Select Case strSort2 '選択されてコンボボックスに表示された項目を取得
            Case "SectionCD", "HouseNo" _
                , "SeiriNo" _
                , "Kubun1" _
                , "Kubun2" _
                , "Kingaku" _
                , "AcreCD" _
                , "PostFG" _
                , "SectionName" _
                , "SetainushiKana", "Setainushi", "Seshu", "PostalCode", "Address1", "Address2", "Telephone", "SeshuKana", "Assortment", "AcreName", "AcreLine", "AcreNo", "SlipNo" _
                , "TimeZone"
                strSortAll2 = "EchoBeliever." & strSort2
            Case "Seireki"
                strSortAll2 = "EchoList.Seireki DESC, EchoList.Tuki, EchoList.Hi"
            Case "Tuki"
                strSortAll2 = "EchoList.Tuki, EchoList.Hi"
            Case Else
                strSortAll2 = "EchoList." & strSort2
        End Select

        ' Same mapping again, for the third key.
        Select Case strSort3 '選択されてコンボボックスに表示された項目を取得
            Case "SectionCD", "HouseNo" _
                , "SeiriNo" _
                , "Kubun1" _
                , "Kubun2" _
                , "Kingaku" _
                , "AcreCD" _
                , "PostFG" _
                , "SectionName" _
                , "SetainushiKana", "Setainushi", "Seshu", "PostalCode", "Address1", "Address2", "Telephone", "SeshuKana", "Assortment", "AcreName", "AcreLine", "AcreNo", "SlipNo" _
                , "TimeZone"
                strSortAll3 = "EchoBeliever." & strSort3
            Case "Seireki"
                strSortAll3 = "EchoList.Seireki DESC, EchoList.Tuki, EchoList.Hi"
            Case "Tuki"
                strSortAll3 = "EchoList.Tuki, EchoList.Hi"
            Case Else
                strSortAll3 = "EchoList." & strSort3
        End Select


        ' For example, HouseNo, Seireki and Kaimyou give "EchoBeliever.HouseNo, EchoList.Seireki
        ' DESC, EchoList.Tuki, EchoList.Hi, EchoList.Kaimyou". Picking the same column twice
        ' simply repeats it.
        SortSelectText = strSortAll & ", " & strSortAll2 & ", " & strSortAll3

        ' Runs after the assignment, so the ini file receives the new expression rather than the
        ' cleared value.
        Call RegisterInitialValues()

        Me.Close()

    End Sub

#End Region

End Class
