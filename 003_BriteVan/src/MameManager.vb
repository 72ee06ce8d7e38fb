''' <summary>
''' Builds ContactXML files for the card program from the report XML under ReportsXMLPath. All three
''' exports write the same jalribex.xml in one fixed folder and then try to start the card program.
''' </summary>
Class MameManager
    ''' <summary>
    ''' 家番号の重複削除(筆まめ出力でのデータを作成)
    ''' </summary>
    Public Shared Function ExcludeDuplicateData_HouseNo() As DataTable
        Dim exculudeTable As DataTable
        Dim dSet As New DataSet
        Dim dView As New DataView
        Dim xmlPath As String
        Dim ex As Exception
        Dim updateBackup As String         '直前のデータ格納

        Try
            ' Strip_Output reads the same PrintEchoList.xml. Both exports therefore depend on its
            ' EchoList table and on the column names used here and there.
            xmlPath = ReportsXMLPath & "\PrintEchoList.xml"
            ' ReadXml loads the whole file into dSet. Any exception from opening or parsing it
            ' goes to the Catch below, which disposes the set and leaves the function.
            dSet.ReadXml(xmlPath)
        Catch ex
            dSet.Dispose()
            ' Exit Function returns Nothing here, because the function's implicit return value was
            ' never assigned. OutPutObject_HouseHold tests for Nothing and stops before it opens
            ' jalribex.xml. A missing file, a locked file or malformed XML all take this path.
            Exit Function
        End Try

        'テンポラリテーブルの作成
        exculudeTable = New DataTable
        ' HouseNo is an Int32 column, but nRow("HouseNo") is given the text form of the value. The
        ' DataTable converts it on assignment, so a value that isn't a whole number throws, and
        ' the Catch further down reports it.
        Dim columnHouseNo As DataColumn = exculudeTable.Columns.Add("HouseNo", _
                                              Type.GetType("System.Int32"))
        ' The primary key does two jobs. It lets Rows.Find below look up a house number. It also
        ' makes Rows.Add reject a second row with the same value by throwing a
        ' ConstraintException.
        exculudeTable.PrimaryKey = New DataColumn() {columnHouseNo}     '主キーの設定
        updateBackup = ""
        Try
            ' The view drops rows whose HouseNo is null and visits the rest in HouseNo order. Rows
            ' reach exculudeTable in that order, and OutPutObject_HouseHold later reads them
            ' unsorted, so it keeps this order.
            dView = New DataView( _
                dSet.Tables("EchoList"), _
                "Not HouseNo Is null", _
                "HouseNo", _
                DataViewRowState.CurrentRows)

            For Each rView As DataRowView In dView
                ' Nulls were removed by the view filter, but empty text and "0" still get through
                ' it, and both are skipped here. Example: HouseNo values "3", "0", "3", "" and "7"
                ' leave exactly two keys, 3 and 7.
                If Not rView.Row("HouseNo").ToString = "" AndAlso Not rView.Row("HouseNo").ToString = "0" Then
                    updateBackup = rView.Row("HouseNo").ToString
                    ' A value is added only if Find doesn't already hold it. Without this check
                    ' the second "3" in the example would make Rows.Add throw a
                    ' ConstraintException, and the loop would end in the Catch with only part of
                    ' the list built.
                    Dim findKey As DataRow = exculudeTable.Rows.Find(updateBackup)
                    If findKey Is Nothing Then
                        Dim nRow As DataRow = exculudeTable.NewRow
                        nRow("HouseNo") = updateBackup
                        exculudeTable.Rows.Add(nRow)
                    End If
                End If

            Next
        Catch ex
            ' After this message the function still falls through to the Return below. The caller
            ' gets whatever keys were added before the failure, not Nothing, and it goes on to
            ' write items for them.
            MessageBox.Show(ex.Message, "筆まめ出力(家番号のみのデータを作成)", MessageBoxButtons.OK, MessageBoxIcon.Error)
        Finally
            ' exculudeTable doesn't belong to dSet. Disposing the DataSet and the view here leaves
            ' the returned table usable by the caller.
            dSet.Dispose()
            dView.Dispose()
        End Try

        ' On the normal path the table holds one row per distinct nonzero house number, and it may
        ' have no rows if EchoList had none.
        Return exculudeTable


    End Function
    ''' <summary>
    ''' BelieverID(聖柩)の重複削除(筆まめ出力でのデータを作成)
    ''' </summary>
    Public Shared Function ExcludeDuplicateData_BelieverID() As DataTable
        ' The same steps as ExcludeDuplicateData_HouseNo, keyed on BelieverID instead.
        ' OutPutObject_Owner turns each key into an ID lookup in PrintEchoBeliever.xml.
        Dim exculudeTable As DataTable
        Dim dSet As New DataSet
        Dim dView As New DataView
        Dim xmlPath As String
        Dim ex As Exception
        Dim updateBackup As String

        Try
            xmlPath = ReportsXMLPath & "\PrintEchoList.xml"
            ' A read failure returns Nothing through Exit Function. OutPutObject_Owner checks for
            ' Nothing and returns before jalribex.xml is opened.
            dSet.ReadXml(xmlPath)
        Catch ex
            dSet.Dispose()
            Exit Function
        End Try

        'テンポラリテーブルの作成
        exculudeTable = New DataTable
        ' BelieverID is stored as Int32. Text such as "12" converts to 12 on assignment, and a
        ' value that isn't a whole number throws into the Catch below.
        Dim columnBelieverID As DataColumn = exculudeTable.Columns.Add("BelieverID", _
                                              Type.GetType("System.Int32"))
        ' The key makes Find work and makes Rows.Add refuse a duplicate BelieverID.
        exculudeTable.PrimaryKey = New DataColumn() {columnBelieverID}     '主キーの設定
        updateBackup = ""
        Try
            ' Rows with a null BelieverID are filtered out, and the rest are visited in BelieverID
            ' order.
            dView = New DataView( _
                dSet.Tables("EchoList"), _
                "Not BelieverID Is null", _
                "BelieverID", _
                DataViewRowState.CurrentRows)

            For Each rView As DataRowView In dView
                ' Empty and "0" IDs are skipped like empty and "0" house numbers. For the values
                ' "5", "5", "0", "9" the table ends with the two keys 5 and 9.
                If Not rView.Row("BelieverID").ToString = "" AndAlso Not rView.Row("BelieverID").ToString = "0" Then
                    updateBackup = rView.Row("BelieverID").ToString
                    ' This Find guard stops a repeated ID from reaching Rows.Add, where the
                    ' primary key would raise a ConstraintException and cut the loop short.
                    Dim findKey As DataRow = exculudeTable.Rows.Find(updateBackup)
                    If findKey Is Nothing Then
                        Dim nRow As DataRow = exculudeTable.NewRow
                        nRow("BelieverID") = updateBackup
                        exculudeTable.Rows.Add(nRow)
                    End If
                End If


            Next
        Catch ex
            ' Keys gathered before the error are still returned after this message, so the owner
            ' export may run on a partial list.
            MessageBox.Show(ex.Message, "筆まめ出力(BelieverIDのみのデータを作成)", MessageBoxButtons.OK, MessageBoxIcon.Error)
        Finally
            dSet.Dispose()
            dView.Dispose()
        End Try

        ' The returned table is separate from the disposed DataSet. It is empty, but not Nothing,
        ' when EchoList has no usable BelieverID.
        Return exculudeTable


    End Function

    ''' <summary>
    ''' 聖柩から筆まめへの出力
    ''' </summary>
    Public Shared Function OutPutObject_HouseHold() As Boolean

        ' The result is True whenever the card program isn't started: a failed read, a write
        ' error, or no program found. It is False only after Process.Start has been called.
        Dim DupTable As New DataTable
        Dim nView As New DataView
        Dim nDSet As New DataSet
        Dim dView As New DataView
        Dim xmlPath As String
        Dim ex As Exception

        ' Family holds the trimmed name of the last head written. It is set once for the whole run
        ' and isn't reset when the outer loop moves to the next house number.
        Dim Family As String
        Family = ""

        ' If PrintEchoBeliever.xml can't be read, the function returns before jalribex.xml is opened,
        ' so any earlier file stays as it was.
        Try
            xmlPath = ReportsXMLPath & "\PrintEchoBeliever.xml"
            ' The EchoBeliever table from this file must have HouseNo, Setainushi and ID columns
            ' for the loop below, plus every column
            ' InitWriteContactXml_Household_Head_Infomation_Export reads. A missing column throws
            ' inside the write Try.
            nDSet.ReadXml(xmlPath)
        Catch ex
            nDSet.Dispose()
            Return True
        End Try
        ' PrintEchoList.xml supplies the distinct nonzero house numbers that drive the outer loop.
        ' PrintEchoBeliever.xml, loaded above, supplies the rows written for each one.
        DupTable = ExcludeDuplicateData_HouseNo()
        ' Nothing when PrintEchoList.xml can't be read: the function returns as above.
        If DupTable Is Nothing Then Return True
        '書き込み開始
        If Not System.IO.Directory.Exists("C:\年賀状データ") Then
            'なければフォルダ作成
            MkDir("C:\年賀状データ")
        End If

        ' The output folder is fixed on drive C. The message shown when no program is found names
        ' this same folder and file, so the two must change together.
        Dim fullName As String = "C:\年賀状データ"

        Dim writer As New System.IO.StringWriter
        ' Opening by file name replaces any earlier jalribex.xml. All three exports share this path,
        ' so only the latest export remains. Encoding.UTF8 writes a byte order mark.
        Dim xmlWriter As New System.Xml.XmlTextWriter(fullName & "\jalribex.xml", System.Text.Encoding.UTF8)
        ' Everything up to WriteEndDocument builds one root ContactXML element. An exception
        ' anywhere inside, including one raised in the item writer, jumps to the Catch with the
        ' file only partly written.
        Try
            ' WriteStartDocument emits the XML declaration, which names the UTF-8 encoding passed
            ' to the writer's constructor.
            xmlWriter.WriteStartDocument()
            ' Indentation is switched on before the first element, so every element after it is
            ' indented.
            xmlWriter.Formatting = Xml.Formatting.Indented
            ' This writes the DOCTYPE text inside an XML comment, not as a real DOCTYPE
            ' declaration. No DTD is referenced, so a parser has nothing to fetch or validate
            ' against.
            xmlWriter.WriteComment("DOCTYPE ContactXML SYSTEM ContactXML_01_01_20020615.dtd")
            xmlWriter.WriteStartElement("ContactXML") '<--これは判定タグ
            ' With prefix "xmlns" and no local name, XmlTextWriter writes a plain xmlns attribute.
            ' That makes the ContactXML namespace the default for the root and for every element
            ' written inside it.
            xmlWriter.WriteAttributeString("xmlns", Nothing, Nothing, "http://www.xmlns.org/2002/ContactXML")
            ' The version attribute is written in three calls: start, text "1.1", end. It lands on
            ' the root because no child element has been started yet.
            xmlWriter.WriteStartAttribute("version")
            xmlWriter.WriteString("1.1")
            xmlWriter.WriteEndAttribute()


            ' An empty filter and an empty sort keep DupTable's own row order, the HouseNo order
            ' of the view that built it. Each house number's items therefore come out grouped and
            ' in that order.
            nView = New DataView( _
                DupTable, _
                "", _
                "", _
                DataViewRowState.CurrentRows)

            ' The loop makes one pass per distinct house number. A house number with no rows in
            ' EchoBeliever adds nothing to the file.
            For Each rView As DataRowView In nView
                ' The filter text is built from the Int32 key: house 12 gives "HouseNo=12". The
                ' matching rows are then checked in the table's own order.
                dView = New DataView( _
                           nDSet.Tables("EchoBeliever"), _
                           "HouseNo=" & rView.Row("HouseNo").ToString & "", _
                           "", _
                           DataViewRowState.CurrentRows)

                For Each iView As DataRowView In dView
                    ' A row with a blank or all-space head name is skipped without changing
                    ' Family.
                    If Trim(iView.Row("Setainushi").ToString) <> "" Then
                        ' An item is written only when the head's name differs from the last one
                        ' written. Family carries over between houses: heads A, A, B in house 12
                        ' and B in house 13 write only A and B, while a run such as A, B, A writes
                        ' A twice.
                        If Not Family = Trim(iView.Row("Setainushi").ToString) Then
                            ' The writer reads the first row of the view it is given and disposes
                            ' that view, so it is given a new view of iView's row alone: each
                            ' head's item carries that head's own row.
                            InitWriteContactXml_Household_Head_Infomation_Export(xmlWriter, New DataView( _
                                nDSet.Tables("EchoBeliever"), "ID=" & iView.Row("ID").ToString, "", DataViewRowState.CurrentRows))
                            ' Family is updated only after a successful write. A write that throws
                            ' leaves the loop through the Catch, so the old value is never used
                            ' again.
                            Family = Trim(iView.Row("Setainushi").ToString)
                        End If
                    End If
                Next

            Next

            ' WriteEndDocument closes the ContactXML root and any element still open, which
            ' completes the document before Close.
            xmlWriter.WriteEndDocument()
        Catch ex
            ' A Return inside Catch still runs Finally, so the writer is closed and a partly
            ' written jalribex.xml stays on disk.
            MessageBox.Show(ex.Message, "筆まめへデータ書出し", MessageBoxButtons.OK, MessageBoxIcon.Warning)
            Return True
        Finally
            ' Close flushes the writer's buffer to jalribex.xml and releases the file on every
            ' path. Process.Start below runs only after this, so the card program never sees a
            ' file that is still open.
            xmlWriter.Close()
            ' These disposals run on the normal path and after the early Return in the Catch
            ' alike, so no exit leaves the tables or views to the caller.
            DupTable.Dispose()
            nView.Dispose()
            dView.Dispose()
            nDSet.Dispose()
        End Try

        ' The search for an installed card program runs on every export. An empty string means
        ' none of the listed paths exists on this machine.
        Dim adds As String = FudemameFileAddress.ToString
        ' When no program is found, the finished file stays in place and the user is told to open
        ' jalribex.xml by hand. The result is True, the same as on failure.
        If adds = "" Then
            MessageBox.Show("年賀状ソフトを起動して、[他データ形式の読込]で[C:\年賀状データ]フォルダの『jalribex.xml』を開いてください。", "筆まめへデータ書出し", MessageBoxButtons.OK, MessageBoxIcon.Information)
            Return True
        End If
        ' InStr with CompareMethod.Binary is case-sensitive and returns 0 when "Mame" isn't in the
        ' path. That is true of the last two groups in FudemameFileAddress, and those programs are
        ' started with no argument.
        If InStr(adds, "Mame", CompareMethod.Binary) = 0 Then
            System.Diagnostics.Process.Start(adds)
        Else
            Dim path As String = fullName & "\jalribex.xml"
            ' The file path is passed, unquoted, as the entire argument string. It contains no
            ' spaces, so the started program receives it as a single argument.
            System.Diagnostics.Process.Start(adds, path)

        End If

        ' False tells the caller that the card program was launched.
        Return False
    End Function

    ''' <summary>
    ''' Writes one ContactXMLItem for a household head from the view's first row. An exception goes
    ''' on to the caller, whose Catch reports it.
    ''' </summary>
    Public Shared Function InitWriteContactXml_Household_Head_Infomation_Export(ByVal xmlWriter As System.Xml.XmlTextWriter, ByVal dView As DataView) As Object
        ' The Object result is never assigned, so the call returns Nothing, and both calls in
        ' OutPutObject_HouseHold ignore it. The item is written straight into the caller's open
        ' writer.
        Try
            ' Every field below reads dView.Item(0), so the view must hold at least one row. An
            ' empty view throws.
            xmlWriter.WriteStartElement("ContactXMLItem")

            ' Inside ContactXMLItem the elements come in the order PersonName, Address, Phone,
            ' Extension. Every Start below has a matching End, so the writer is back at the
            ' ContactXML root when the method returns.
            xmlWriter.WriteStartElement("PersonName")

            xmlWriter.WriteStartElement("PersonNameItem")
            ' xml:lang is written on PersonNameItem before any child element, since a writer can
            ' add attributes to an element only until its content begins.
            xmlWriter.WriteStartAttribute("xml:lang")
            xmlWriter.WriteString("ja-JP")
            xmlWriter.WriteEndAttribute()
            xmlWriter.WriteStartElement("FullName")
            ' The pronunciation attribute gets the head's trimmed kana reading. The written name
            ' follows as the FullName element's text once the attribute is closed.
            xmlWriter.WriteStartAttribute("pronunciation")

            'DataViewから取り出した1レコードを DataRowView オブジェクトとして受け取る
            xmlWriter.WriteString(Trim(dView.Item(0).Item("SetainushiKana").ToString))
            xmlWriter.WriteString("")
            xmlWriter.WriteEndAttribute()
            xmlWriter.WriteString(Trim(dView.Item(0).Item("Setainushi").ToString))
            xmlWriter.WriteEndElement() '</FullName>
            xmlWriter.WriteEndElement() '</PersonNameItem>
            xmlWriter.WriteEndElement() '</PersonName>

            xmlWriter.WriteStartElement("Address")
            xmlWriter.WriteStartElement("AddressItem")
            ' This is the Home address item: a postal code, a Town line from Address1, a Building
            ' line from Address2, and a FullAddress that joins the two.
            xmlWriter.WriteStartAttribute("locationType")
            xmlWriter.WriteString("Home")
            xmlWriter.WriteEndAttribute()
            xmlWriter.WriteStartElement("AddressCode")
            xmlWriter.WriteStartAttribute("codeDomain")
            ' ZIP7 is the code domain. PostalCode is copied trimmed and otherwise unchanged, so
            ' the code is written exactly as it is stored, with or without a hyphen.
            xmlWriter.WriteString("ZIP7")
            xmlWriter.WriteEndAttribute()
            xmlWriter.WriteString(Trim(dView.Item(0).Item("PostalCode").ToString))
            xmlWriter.WriteEndElement()                                 '</AddressCode>
            xmlWriter.WriteStartElement("AddressLine")
            xmlWriter.WriteStartAttribute("addressLineType")
            xmlWriter.WriteString("Town")
            ' addressLineType is still open when xml:lang starts. XmlTextWriter ends the open
            ' attribute itself, so the AddressLine gets both attributes; the Building line uses
            ' the same pattern.
            xmlWriter.WriteStartAttribute("xml:lang")
            xmlWriter.WriteString("ja-JP")
            xmlWriter.WriteEndAttribute()
            xmlWriter.WriteString(Trim(dView.Item(0).Item("Address1").ToString))
            xmlWriter.WriteEndElement() '</AddressLine>
            xmlWriter.WriteStartElement("AddressLine")
            xmlWriter.WriteStartAttribute("addressLineType")
            xmlWriter.WriteString("Building")
            xmlWriter.WriteStartAttribute("xml:lang")
            xmlWriter.WriteString("ja-JP")
            xmlWriter.WriteEndAttribute()
            xmlWriter.WriteString(Trim(dView.Item(0).Item("Address2").ToString))
            xmlWriter.WriteEndElement() '</AddressLine>
            xmlWriter.WriteStartElement("FullAddress")
            xmlWriter.WriteStartAttribute("xml:lang")
            xmlWriter.WriteString("ja-JP")
            xmlWriter.WriteEndAttribute()
            ' Address1 and Address2 are joined with no separator. "Town A 1-2" and "Bldg 3" become
            ' "Town A 1-2Bldg 3", and an empty Address2 leaves just Address1.
            xmlWriter.WriteString(Trim(dView.Item(0).Item("Address1").ToString) & Trim(dView.Item(0).Item("Address2").ToString))
            xmlWriter.WriteEndElement() '</FullAddress>
            xmlWriter.WriteEndElement() '</AddressItem>

            ' A second AddressItem, typed Others, repeats the same postal code and address lines
            ' under a different locationType, so the item carries the address twice.
            xmlWriter.WriteStartElement("AddressItem")
            xmlWriter.WriteStartAttribute("locationType")
            xmlWriter.WriteString("Others")
            xmlWriter.WriteEndAttribute()
            xmlWriter.WriteStartElement("AddressCode")
            xmlWriter.WriteStartAttribute("codeDomain")
            xmlWriter.WriteString("ZIP7")
            xmlWriter.WriteEndAttribute()
            xmlWriter.WriteString(Trim(dView.Item(0).Item("PostalCode").ToString))
            xmlWriter.WriteEndElement() '</AddressCode>
            xmlWriter.WriteStartElement("AddressLine")
            xmlWriter.WriteStartAttribute("addressLineType")
            xmlWriter.WriteString("Town")
            xmlWriter.WriteStartAttribute("xml:lang")
            xmlWriter.WriteString("ja-JP")
            xmlWriter.WriteEndAttribute()
            xmlWriter.WriteString(Trim(dView.Item(0).Item("Address1").ToString))
            xmlWriter.WriteEndElement() '</AddressLine>
            xmlWriter.WriteStartElement("AddressLine")
            xmlWriter.WriteStartAttribute("addressLineType")
            xmlWriter.WriteString("Building")
            xmlWriter.WriteStartAttribute("xml:lang")
            xmlWriter.WriteString("ja-JP")
            xmlWriter.WriteEndAttribute()
            xmlWriter.WriteString(Trim(dView.Item(0).Item("Address2").ToString))
            xmlWriter.WriteEndElement() '</AddressLine>
            xmlWriter.WriteStartElement("FullAddress")
            xmlWriter.WriteStartAttribute("xml:lang")
            xmlWriter.WriteString("ja-JP")
            xmlWriter.WriteEndAttribute()
            xmlWriter.WriteString(Trim(dView.Item(0).Item("Address1").ToString) & Trim(dView.Item(0).Item("Address2").ToString))
            xmlWriter.WriteEndElement() '</FullAddress>
            xmlWriter.WriteEndElement() '</AddressItem>
            xmlWriter.WriteEndElement() '</Address>
            xmlWriter.WriteStartElement("Phone")
            ' A single private phone item takes the trimmed Telephone value. An empty value still
            ' writes the element, with no text.
            xmlWriter.WriteStartElement("PhoneItem")
            xmlWriter.WriteStartAttribute("phoneDevice")
            xmlWriter.WriteString("Phone")
            xmlWriter.WriteEndAttribute()
            xmlWriter.WriteStartAttribute("usage")
            xmlWriter.WriteString("Private")
            xmlWriter.WriteEndAttribute()
            xmlWriter.WriteString(Trim(dView.Item(0).Item("Telephone").ToString))
            xmlWriter.WriteEndElement() '</PhoneItem>
            xmlWriter.WriteEndElement() '</Phone>
            ' Extension holds the print-setting items. Each ExtensionItem carries extensionType,
            ' name and xml:lang attributes and one text value, and the order of items below is the
            ' order they appear in the file.
            xmlWriter.WriteStartElement("Extension")


            '------------------印刷設定で出力-----------------------------------
            '敬称の出力
            xmlWriter.WriteStartElement("ExtensionItem")
            xmlWriter.WriteStartAttribute("extensionType")
            ' The Common-type Suffix item attaches the honorific 様 to the main name on every
            ' household item.
            xmlWriter.WriteString("Common")
            xmlWriter.WriteEndAttribute()
            xmlWriter.WriteStartAttribute("name")
            xmlWriter.WriteString("Suffix")
            xmlWriter.WriteEndAttribute()
            xmlWriter.WriteStartAttribute("xml:lang")
            xmlWriter.WriteString("ja-JP")
            xmlWriter.WriteEndAttribute()
            xmlWriter.WriteString("様")
            xmlWriter.WriteEndElement()

            'X-PrintAddress=2　プレビュー・印レクト画面で優先アドレスの初期値を設定
            xmlWriter.WriteStartElement("ExtensionItem")
            xmlWriter.WriteStartAttribute("extensionType")
            xmlWriter.WriteString("Extended")
            xmlWriter.WriteEndAttribute()
            xmlWriter.WriteStartAttribute("name")
            xmlWriter.WriteString("X-PrintAddress")
            xmlWriter.WriteEndAttribute()
            xmlWriter.WriteStartAttribute("xml:lang")
            xmlWriter.WriteString("ja-JP")
            xmlWriter.WriteEndAttribute()
            xmlWriter.WriteString("2")
            xmlWriter.WriteEndElement()

            '優先的に名やご家族にする
            xmlWriter.WriteStartElement("ExtensionItem")
            xmlWriter.WriteStartAttribute("extensionType")
            xmlWriter.WriteString("Extended")
            xmlWriter.WriteEndAttribute()
            xmlWriter.WriteStartAttribute("name")
            xmlWriter.WriteString("X-IsPrefPrint")
            xmlWriter.WriteEndAttribute()
            xmlWriter.WriteStartAttribute("xml:lang")
            xmlWriter.WriteString("ja-JP")
            xmlWriter.WriteEndAttribute()
            ' X-IsPrefPrint is given the head's trimmed name rather than a 0 or 1 flag, unlike the
            ' items around it.
            xmlWriter.WriteString(Trim(dView.Item(0).Item("Setainushi").ToString))
            xmlWriter.WriteEndElement()


            'X-IsFullNamePrint=1 敬称略のタグ
            xmlWriter.WriteStartElement("ExtensionItem")
            xmlWriter.WriteStartAttribute("extensionType")
            xmlWriter.WriteString("Extended")
            xmlWriter.WriteEndAttribute()
            xmlWriter.WriteStartAttribute("name")
            xmlWriter.WriteString("X-IsFullNamePrint")
            xmlWriter.WriteEndAttribute()
            xmlWriter.WriteStartAttribute("xml:lang")
            xmlWriter.WriteString("ja-JP")
            xmlWriter.WriteEndAttribute()
            ' X-IsFullNamePrint is fixed at "1" for every item, whatever the row holds.
            xmlWriter.WriteString("1")
            xmlWriter.WriteEndElement()


            'X-IsFullNamePrint4=1
            xmlWriter.WriteStartElement("ExtensionItem")
            xmlWriter.WriteStartAttribute("extensionType")
            xmlWriter.WriteString("Extended")
            xmlWriter.WriteEndAttribute()
            xmlWriter.WriteStartAttribute("name")
            xmlWriter.WriteString("X-IsFullNamePrint4")
            xmlWriter.WriteEndAttribute()
            xmlWriter.WriteStartAttribute("xml:lang")
            xmlWriter.WriteString("ja-JP")
            xmlWriter.WriteEndAttribute()
            '添え書
            If Trim(dView.Item(0).Item("SectionName").ToString) = "" Then
                xmlWriter.WriteString("0")
            Else
                xmlWriter.WriteString("1")
            End If
            xmlWriter.WriteEndElement()


            xmlWriter.WriteStartElement("ExtensionItem")
            xmlWriter.WriteStartAttribute("extensionType")
            xmlWriter.WriteString("Extended")
            xmlWriter.WriteEndAttribute()
            xmlWriter.WriteStartAttribute("name")
            xmlWriter.WriteString("X-IsFullNamePrint4")
            xmlWriter.WriteEndAttribute()
            xmlWriter.WriteStartAttribute("xml:lang")
            xmlWriter.WriteString("ja-JP")
            xmlWriter.WriteEndAttribute()
            xmlWriter.WriteString("0")
            xmlWriter.WriteEndElement()


            xmlWriter.WriteStartElement("ExtensionItem")
            xmlWriter.WriteStartAttribute("extensionType")
            xmlWriter.WriteString("Extended")
            xmlWriter.WriteEndAttribute()
            xmlWriter.WriteStartAttribute("name")
            ' X-IsAddrPrint, and X-HomeZipFixed after it, are fixed at "1" for every household
            ' item.
            xmlWriter.WriteString("X-IsAddrPrint")
            xmlWriter.WriteEndAttribute()
            xmlWriter.WriteStartAttribute("xml:lang")
            xmlWriter.WriteString("ja-JP")
            xmlWriter.WriteEndAttribute()
            xmlWriter.WriteString("1")
            xmlWriter.WriteEndElement()

            xmlWriter.WriteStartElement("ExtensionItem")
            xmlWriter.WriteStartAttribute("extensionType")
            xmlWriter.WriteString("Extended")
            xmlWriter.WriteEndAttribute()
            xmlWriter.WriteStartAttribute("name")
            xmlWriter.WriteString("X-HomeZipFixed")
            xmlWriter.WriteEndAttribute()
            xmlWriter.WriteStartAttribute("xml:lang")
            xmlWriter.WriteString("ja-JP")
            xmlWriter.WriteEndAttribute()
            xmlWriter.WriteString("1")
            xmlWriter.WriteEndElement()


            '----------------------------以下項目に対しての記載如何での入力パターン
            '氏名（敬称略又はニックネーム）
            xmlWriter.WriteStartElement("ExtensionItem")
            xmlWriter.WriteStartAttribute("extensionType")
            xmlWriter.WriteString("Extended")
            xmlWriter.WriteEndAttribute()
            xmlWriter.WriteStartAttribute("name")
            xmlWriter.WriteString("X-FullName4")
            xmlWriter.WriteEndAttribute()
            xmlWriter.WriteStartAttribute("xml:lang")
            xmlWriter.WriteString("ja-JP")
            xmlWriter.WriteEndAttribute()
            ' X-FullName4 receives the trimmed SectionName. It is empty exactly when the flag
            ' written above was "0".
            xmlWriter.WriteString(Trim(dView.Item(0).Item("SectionName").ToString))
            xmlWriter.WriteEndElement()


            '敬称

            xmlWriter.WriteStartElement("ExtensionItem")
            xmlWriter.WriteStartAttribute("extensionType")
            xmlWriter.WriteString("Extended")
            xmlWriter.WriteEndAttribute()
            xmlWriter.WriteStartAttribute("name")
            ' X-Suffix4 always gets the literal 【なし】, so no honorific is paired with the
            ' SectionName text.
            xmlWriter.WriteString("X-Suffix4")
            xmlWriter.WriteEndAttribute()
            xmlWriter.WriteStartAttribute("xml:lang")
            xmlWriter.WriteString("ja-JP")
            xmlWriter.WriteEndAttribute()
            '添え書
            xmlWriter.WriteString("【なし】")
            xmlWriter.WriteEndElement()
            '-----------------------------------入力パターンここまで

            '------------------ここまで印刷設定で出力-----------------------

            '備考に家番号の値を入れておく


            xmlWriter.WriteStartElement("ExtensionItem")
            xmlWriter.WriteStartAttribute("extensionType")
            xmlWriter.WriteString("Extended")
            xmlWriter.WriteEndAttribute()
            xmlWriter.WriteStartAttribute("name")
            xmlWriter.WriteString("X-Note4")
            xmlWriter.WriteEndAttribute()
            xmlWriter.WriteStartAttribute("xml:lang")
            xmlWriter.WriteString("ja-JP")
            xmlWriter.WriteEndAttribute()
            ' HouseNo is written without Trim, unlike the other row fields. Spaces in the stored
            ' value therefore reach the file unchanged.
            xmlWriter.WriteString(dView.Item(0).Item("HouseNo").ToString)
            xmlWriter.WriteEndElement()

            ' Closing Extension and then ContactXMLItem returns the writer to the root, ready for
            ' the next call from the loop.
            xmlWriter.WriteEndElement() '</Extension>
            xmlWriter.WriteEndElement() '</ContactXMLItem>
            xmlWriter.Formatting = Xml.Formatting.Indented
        Finally
            ' The view passed in is disposed here. The caller builds a new view for each item.
            dView.Dispose()
        End Try


    End Function


    ''' <summary>
    ''' 聖柩から筆まめへの出力
    ''' </summary>
    Public Shared Function OutPutObject_Owner() As Boolean
        ' The same True/False rule as OutPutObject_HouseHold: True when no program is started for
        ' any reason, False after Process.Start.
        Dim DupTable As New DataTable
        Dim nView As New DataView
        Dim nDSet As New DataSet
        Dim dView As New DataView
        Dim xmlPath As String
        Dim ex As Exception

        ' If PrintEchoBeliever.xml can't be read, the function returns before jalribex.xml is opened.
        Try
            xmlPath = ReportsXMLPath & "\PrintEchoBeliever.xml"
            ' EchoBeliever must provide ID, Seshu and the fields that
            ' InitWriteContactXml_Writer_Infomation_Export reads. A missing column throws inside
            ' the write Try.
            nDSet.ReadXml(xmlPath)
        Catch ex
            nDSet.Dispose()
            Return True
        End Try
        ' DupTable holds one entry per distinct nonzero BelieverID from PrintEchoList.xml, in
        ' BelieverID order.
        DupTable = ExcludeDuplicateData_BelieverID()
        ' Nothing means PrintEchoList.xml couldn't be read. The function returns before any file
        ' is created.
        If DupTable Is Nothing Then Return True
        '書き込み開始
        If Not System.IO.Directory.Exists("C:\年賀状データ") Then
            'なければフォルダ作成
            MkDir("C:\年賀状データ")
        End If

        ' This is the same fixed folder as the other two exports and as the hint message below.
        Dim fullName As String = "C:\年賀状データ"

        Dim writer As New System.IO.StringWriter
        ' Creating the writer truncates jalribex.xml at once. If no ID qualifies, the finished
        ' file holds only the declaration, the comment and an empty ContactXML root.
        Dim xmlWriter As New System.Xml.XmlTextWriter(fullName & "\jalribex.xml", System.Text.Encoding.UTF8)
        Try
            xmlWriter.WriteStartDocument()
            xmlWriter.Formatting = Xml.Formatting.Indented
            ' The header written here is the same as in the other two exports, so the card program
            ' sees one format from all three.
            xmlWriter.WriteComment("DOCTYPE ContactXML SYSTEM ContactXML_01_01_20020615.dtd")
            xmlWriter.WriteStartElement("ContactXML") '<--これは判定タグ
            xmlWriter.WriteAttributeString("xmlns", Nothing, Nothing, "http://www.xmlns.org/2002/ContactXML")
            xmlWriter.WriteStartAttribute("version")
            xmlWriter.WriteString("1.1")
            xmlWriter.WriteEndAttribute()

            ' An empty filter and an empty sort keep the BelieverID order built by
            ' ExcludeDuplicateData_BelieverID.
            nView = New DataView( _
                DupTable, _
                "", _
                "", _
                DataViewRowState.CurrentRows)

            For Each rView As DataRowView In nView
                ' Each BelieverID is matched against the ID column of EchoBeliever, so key 9 gives
                ' the filter "ID=9". Unlike the household export, there is no name comparison
                ' between passes.
                dView = New DataView( _
                           nDSet.Tables("EchoBeliever"), _
                           "ID=" & rView.Row("BelieverID").ToString & "", _
                           "", _
                           DataViewRowState.CurrentRows)

                ' An ID with no row in EchoBeliever gives an empty view and is skipped. This check
                ' is what meets the writer's need for at least one row.
                If dView.Count <> 0 Then
                    ' An owner whose Seshu is blank gets no item, and the loop simply moves on.
                    If Not Trim(dView(0).Row("Seshu").ToString) = "" Then
                        ' The writer disposes the view it receives. Each pass builds a new one, so
                        ' no later step reads a view that has been disposed.
                        InitWriteContactXml_Writer_Infomation_Export(xmlWriter, dView)
                    End If
                End If
            Next

            xmlWriter.WriteEndDocument()
        Catch ex
            ' Finally still runs after this Return, so a partial jalribex.xml is closed and left on
            ' disk.
            MessageBox.Show(ex.Message, "筆まめへデータ書出し", MessageBoxButtons.OK, MessageBoxIcon.Warning)
            Return True
        Finally
            ' Close flushes and releases jalribex.xml before the launch code below runs.
            xmlWriter.Close()
            DupTable.Dispose()
            nView.Dispose()
            dView.Dispose()
            nDSet.Dispose()
        End Try

        ' The same program search and launch rules as the household export follow.
        Dim adds As String = FudemameFileAddress.ToString
        If adds = "" Then
            MessageBox.Show("年賀状ソフトを起動して、[他データ形式の読込]で[C:\年賀状データ]フォルダの『jalribex.xml』を開いてください。", "筆まめへデータ書出し", MessageBoxButtons.OK, MessageBoxIcon.Information)
            Return True
        End If
        If InStr(adds, "Mame", CompareMethod.Binary) = 0 Then
            System.Diagnostics.Process.Start(adds)
        Else
            Dim path As String = fullName & "\jalribex.xml"
            ' The unquoted path has no spaces, so it arrives at the card program as one argument.
            System.Diagnostics.Process.Start(adds, path)

        End If

        ' False is returned only once a program has been started.
        Return False
    End Function


    ''' <summary>
    ''' Writes one ContactXMLItem for a grave owner from the view's first row. An exception goes on
    ''' to the caller, whose Catch reports it. The caller makes sure the view isn't empty.
    ''' </summary>
    Public Shared Function InitWriteContactXml_Writer_Infomation_Export(ByVal xmlWriter As System.Xml.XmlTextWriter, ByVal dView As DataView) As Object
        ' Same layout as the household writer, reading only the view's first row, with two
        ' differences. The name comes from Seshu and SeshuKana, and X-Note4 gets ID instead of
        ' HouseNo. The result is Nothing.
        Try
            xmlWriter.WriteStartElement("ContactXMLItem")

            xmlWriter.WriteStartElement("PersonName")

            xmlWriter.WriteStartElement("PersonNameItem")
            xmlWriter.WriteStartAttribute("xml:lang")
            xmlWriter.WriteString("ja-JP")
            xmlWriter.WriteEndAttribute()
            xmlWriter.WriteStartElement("FullName")
            xmlWriter.WriteStartAttribute("pronunciation")

            'DataViewから取り出した1レコードを DataRowView オブジェクトとして受け取る
            xmlWriter.WriteString(Trim(dView.Item(0).Item("SeshuKana").ToString))
            xmlWriter.WriteString("")
            xmlWriter.WriteEndAttribute()
            xmlWriter.WriteString(Trim(dView.Item(0).Item("Seshu").ToString))
            xmlWriter.WriteEndElement() '/FullName
            xmlWriter.WriteEndElement() '/PersonNameItem
            xmlWriter.WriteEndElement() '/PersonName

            xmlWriter.WriteStartElement("Address")
            xmlWriter.WriteStartElement("AddressItem")
            xmlWriter.WriteStartAttribute("locationType")
            xmlWriter.WriteString("Home")
            xmlWriter.WriteEndAttribute()
            xmlWriter.WriteStartElement("AddressCode")
            xmlWriter.WriteStartAttribute("codeDomain")
            xmlWriter.WriteString("ZIP7")
            xmlWriter.WriteEndAttribute()
            ' The postal code is copied trimmed under the ZIP7 domain, in the same form for both
            ' address items.
            xmlWriter.WriteString(Trim(dView.Item(0).Item("PostalCode").ToString))
            xmlWriter.WriteEndElement() '</AddressCode>
            xmlWriter.WriteStartElement("AddressLine")
            xmlWriter.WriteStartAttribute("addressLineType")
            xmlWriter.WriteString("Town")
            xmlWriter.WriteStartAttribute("xml:lang")
            xmlWriter.WriteString("ja-JP")
            xmlWriter.WriteEndAttribute()
            ' Address1 becomes the Town line and Address2 the Building line. xml:lang is started
            ' while addressLineType is open, and the writer ends the first attribute itself.
            xmlWriter.WriteString(Trim(dView.Item(0).Item("Address1").ToString))
            xmlWriter.WriteEndElement() '</AddressLine>
            xmlWriter.WriteStartElement("AddressLine")
            xmlWriter.WriteStartAttribute("addressLineType")
            xmlWriter.WriteString("Building")
            xmlWriter.WriteStartAttribute("xml:lang")
            xmlWriter.WriteString("ja-JP")
            xmlWriter.WriteEndAttribute()
            xmlWriter.WriteString(Trim(dView.Item(0).Item("Address2").ToString))
            xmlWriter.WriteEndElement() '</AddressLine>
            xmlWriter.WriteStartElement("FullAddress")
            xmlWriter.WriteStartAttribute("xml:lang")
            xmlWriter.WriteString("ja-JP")
            xmlWriter.WriteEndAttribute()
            ' FullAddress is Address1 and Address2 joined with nothing between them.
            xmlWriter.WriteString(Trim(dView.Item(0).Item("Address1").ToString) & Trim(dView.Item(0).Item("Address2").ToString))
            xmlWriter.WriteEndElement() '</FullAddress>
            xmlWriter.WriteEndElement() '</AddressItem>

            ' The Others item duplicates the Home item's postal code and address lines.
            xmlWriter.WriteStartElement("AddressItem")
            xmlWriter.WriteStartAttribute("locationType")
            xmlWriter.WriteString("Others")
            xmlWriter.WriteEndAttribute()
            xmlWriter.WriteStartElement("AddressCode")
            xmlWriter.WriteStartAttribute("codeDomain")
            xmlWriter.WriteString("ZIP7")
            xmlWriter.WriteEndAttribute()
            xmlWriter.WriteString(Trim(dView.Item(0).Item("PostalCode").ToString))
            xmlWriter.WriteEndElement() '</AddressCode>
            xmlWriter.WriteStartElement("AddressLine")
            xmlWriter.WriteStartAttribute("addressLineType")
            xmlWriter.WriteString("Town")
            xmlWriter.WriteStartAttribute("xml:lang")
            xmlWriter.WriteString("ja-JP")
            xmlWriter.WriteEndAttribute()
            xmlWriter.WriteString(Trim(dView.Item(0).Item("Address1").ToString))
            xmlWriter.WriteEndElement() '</AddressLine>
            xmlWriter.WriteStartElement("AddressLine")
            xmlWriter.WriteStartAttribute("addressLineType")
            xmlWriter.WriteString("Building")
            xmlWriter.WriteStartAttribute("xml:lang")
            xmlWriter.WriteString("ja-JP")
            xmlWriter.WriteEndAttribute()
            xmlWriter.WriteString(Trim(dView.Item(0).Item("Address2").ToString))
            xmlWriter.WriteEndElement() '</AddressLine>
            xmlWriter.WriteStartElement("FullAddress")
            xmlWriter.WriteStartAttribute("xml:lang")
            xmlWriter.WriteString("ja-JP")
            xmlWriter.WriteEndAttribute()
            xmlWriter.WriteString(Trim(dView.Item(0).Item("Address1").ToString) & Trim(dView.Item(0).Item("Address2").ToString))
            xmlWriter.WriteEndElement() '</FullAddress>
            xmlWriter.WriteEndElement() '</AddressItem>
            xmlWriter.WriteEndElement() '</Address>
            xmlWriter.WriteStartElement("Phone")
            xmlWriter.WriteStartElement("PhoneItem")
            xmlWriter.WriteStartAttribute("phoneDevice")
            xmlWriter.WriteString("Phone")
            xmlWriter.WriteEndAttribute()
            xmlWriter.WriteStartAttribute("usage")
            xmlWriter.WriteString("Private")
            xmlWriter.WriteEndAttribute()
            ' Telephone is written trimmed as the only phone item. An empty value leaves the
            ' element empty.
            xmlWriter.WriteString(Trim(dView.Item(0).Item("Telephone").ToString))
            xmlWriter.WriteEndElement() '</PhoneItem>
            xmlWriter.WriteEndElement() '</Phone>
            xmlWriter.WriteStartElement("Extension")


            '------------------印刷設定で出力-----------------------------------
            '敬称の出力
            xmlWriter.WriteStartElement("ExtensionItem")
            xmlWriter.WriteStartAttribute("extensionType")
            xmlWriter.WriteString("Common")
            xmlWriter.WriteEndAttribute()
            xmlWriter.WriteStartAttribute("name")
            xmlWriter.WriteString("Suffix")
            xmlWriter.WriteEndAttribute()
            xmlWriter.WriteStartAttribute("xml:lang")
            xmlWriter.WriteString("ja-JP")
            xmlWriter.WriteEndAttribute()
            ' The Common Suffix item always puts 様 on the owner's name.
            xmlWriter.WriteString("様")
            xmlWriter.WriteEndElement()

            'X-PrintAddress=2　プレビュー・印レクト画面で優先アドレスの初期値を設定
            xmlWriter.WriteStartElement("ExtensionItem")
            xmlWriter.WriteStartAttribute("extensionType")
            xmlWriter.WriteString("Extended")
            xmlWriter.WriteEndAttribute()
            xmlWriter.WriteStartAttribute("name")
            xmlWriter.WriteString("X-PrintAddress")
            xmlWriter.WriteEndAttribute()
            xmlWriter.WriteStartAttribute("xml:lang")
            xmlWriter.WriteString("ja-JP")
            xmlWriter.WriteEndAttribute()
            xmlWriter.WriteString("2")
            xmlWriter.WriteEndElement()

            '優先的に名やご家族にする
            xmlWriter.WriteStartElement("ExtensionItem")
            xmlWriter.WriteStartAttribute("extensionType")
            xmlWriter.WriteString("Extended")
            xmlWriter.WriteEndAttribute()
            xmlWriter.WriteStartAttribute("name")
            xmlWriter.WriteString("X-IsPrefPrint")
            xmlWriter.WriteEndAttribute()
            xmlWriter.WriteStartAttribute("xml:lang")
            xmlWriter.WriteString("ja-JP")
            xmlWriter.WriteEndAttribute()
            ' X-IsPrefPrint gets the owner's trimmed name, just as the household writer gives it
            ' the head's name.
            xmlWriter.WriteString(Trim(dView.Item(0).Item("Seshu").ToString))
            xmlWriter.WriteEndElement()


            'X-IsFullNamePrint=1 敬称略のタグ
            xmlWriter.WriteStartElement("ExtensionItem")
            xmlWriter.WriteStartAttribute("extensionType")
            xmlWriter.WriteString("Extended")
            xmlWriter.WriteEndAttribute()
            xmlWriter.WriteStartAttribute("name")
            xmlWriter.WriteString("X-IsFullNamePrint")
            xmlWriter.WriteEndAttribute()
            xmlWriter.WriteStartAttribute("xml:lang")
            xmlWriter.WriteString("ja-JP")
            xmlWriter.WriteEndAttribute()
            xmlWriter.WriteString("1")
            xmlWriter.WriteEndElement()


            'X-IsFullNamePrint4=1
            xmlWriter.WriteStartElement("ExtensionItem")
            xmlWriter.WriteStartAttribute("extensionType")
            xmlWriter.WriteString("Extended")
            xmlWriter.WriteEndAttribute()
            xmlWriter.WriteStartAttribute("name")
            xmlWriter.WriteString("X-IsFullNamePrint4")
            xmlWriter.WriteEndAttribute()
            xmlWriter.WriteStartAttribute("xml:lang")
            xmlWriter.WriteString("ja-JP")
            xmlWriter.WriteEndAttribute()
            '添え書
            If Trim(dView.Item(0).Item("SectionName").ToString) = "" Then
                xmlWriter.WriteString("0")
            Else
                xmlWriter.WriteString("1")
            End If
            xmlWriter.WriteEndElement()

            xmlWriter.WriteStartElement("ExtensionItem")
            xmlWriter.WriteStartAttribute("extensionType")
            xmlWriter.WriteString("Extended")
            xmlWriter.WriteEndAttribute()
            xmlWriter.WriteStartAttribute("name")
            xmlWriter.WriteString("X-IsFullNamePrint4")
            xmlWriter.WriteEndAttribute()
            xmlWriter.WriteStartAttribute("xml:lang")
            xmlWriter.WriteString("ja-JP")
            xmlWriter.WriteEndAttribute()
            xmlWriter.WriteString("0")
            xmlWriter.WriteEndElement()


            xmlWriter.WriteStartElement("ExtensionItem")
            xmlWriter.WriteStartAttribute("extensionType")
            xmlWriter.WriteString("Extended")
            xmlWriter.WriteEndAttribute()
            xmlWriter.WriteStartAttribute("name")
            xmlWriter.WriteString("X-IsAddrPrint")
            xmlWriter.WriteEndAttribute()
            xmlWriter.WriteStartAttribute("xml:lang")
            xmlWriter.WriteString("ja-JP")
            xmlWriter.WriteEndAttribute()
            ' X-IsAddrPrint and X-HomeZipFixed are "1" on every owner item.
            xmlWriter.WriteString("1")
            xmlWriter.WriteEndElement()

            xmlWriter.WriteStartElement("ExtensionItem")
            xmlWriter.WriteStartAttribute("extensionType")
            xmlWriter.WriteString("Extended")
            xmlWriter.WriteEndAttribute()
            xmlWriter.WriteStartAttribute("name")
            xmlWriter.WriteString("X-HomeZipFixed")
            xmlWriter.WriteEndAttribute()
            xmlWriter.WriteStartAttribute("xml:lang")
            xmlWriter.WriteString("ja-JP")
            xmlWriter.WriteEndAttribute()
            xmlWriter.WriteString("1")
            xmlWriter.WriteEndElement()


            '----------------------------以下項目に対しての記載如何での入力パターン
            '氏名（敬称略又はニックネーム）
            xmlWriter.WriteStartElement("ExtensionItem")
            xmlWriter.WriteStartAttribute("extensionType")
            xmlWriter.WriteString("Extended")
            xmlWriter.WriteEndAttribute()
            xmlWriter.WriteStartAttribute("name")
            xmlWriter.WriteString("X-FullName4")
            xmlWriter.WriteEndAttribute()
            xmlWriter.WriteStartAttribute("xml:lang")
            xmlWriter.WriteString("ja-JP")
            xmlWriter.WriteEndAttribute()
            ' X-FullName4 is the trimmed SectionName, empty when the flag above is "0".
            xmlWriter.WriteString(Trim(dView.Item(0).Item("SectionName").ToString))
            xmlWriter.WriteEndElement()

            '敬称
            xmlWriter.WriteStartElement("ExtensionItem")
            xmlWriter.WriteStartAttribute("extensionType")
            xmlWriter.WriteString("Extended")
            xmlWriter.WriteEndAttribute()
            xmlWriter.WriteStartAttribute("name")
            ' X-Suffix4 always gets the literal 【なし】.
            xmlWriter.WriteString("X-Suffix4")
            xmlWriter.WriteEndAttribute()
            xmlWriter.WriteStartAttribute("xml:lang")
            xmlWriter.WriteString("ja-JP")
            xmlWriter.WriteEndAttribute()
            '添え書
            xmlWriter.WriteString("【なし】")
            xmlWriter.WriteEndElement()
            '-----------------------------------入力パターンここまで

            '------------------ここまで印刷設定で出力-----------------------


            xmlWriter.WriteStartElement("ExtensionItem")
            xmlWriter.WriteStartAttribute("extensionType")
            xmlWriter.WriteString("Extended")
            xmlWriter.WriteEndAttribute()
            xmlWriter.WriteStartAttribute("name")
            xmlWriter.WriteString("X-Note4")
            xmlWriter.WriteEndAttribute()
            xmlWriter.WriteStartAttribute("xml:lang")
            xmlWriter.WriteString("ja-JP")
            xmlWriter.WriteEndAttribute()
            ' The row's ID fills X-Note4 untrimmed, the slot where the household writer puts
            ' HouseNo.
            xmlWriter.WriteString(dView.Item(0).Item("ID").ToString)
            xmlWriter.WriteEndElement()

            xmlWriter.WriteEndElement() '<Extension>
            xmlWriter.WriteEndElement() '</ContactXMLItem>
            xmlWriter.Formatting = Xml.Formatting.Indented
        Finally
            ' Disposal runs even when a write above throws. The exception then goes on to the
            ' caller's Catch, which shows it.
            dView.Dispose()
        End Try
    End Function

    '互換のエクスポート「篤実より移植」
    'この機能は全て移植
    Public Shared Function Strip_Output() As Boolean


        ' Writes one item per row of EchoList in PrintEchoList.xml, with no deduplication and no
        ' separate writer method. Like the other exports, it returns False only when the card
        ' program has been started.
        Dim nView As New DataView
        Dim nDSet As New DataSet
        Dim xmlPath As String
        Dim ex As Exception

        ' A read failure returns True before jalribex.xml is touched.
        Try
            xmlPath = ReportsXMLPath & "\PrintEchoList.xml"
            ' Every column the loop reads must exist in EchoList: the name, address and phone
            ' fields, plus Sex, DeathDate, Tuki, Hi, JapanYear, BelieverName, HouseNo, DeathAge,
            ' Kaimyou, KaimyouKana, Zokugara and SectionName. Row with a missing name throws
            ' ArgumentException, which the Catch reports.
            nDSet.ReadXml(xmlPath)
        Catch ex
            nDSet.Dispose()
            Return True
        End Try

        '書き込み開始
        If Not System.IO.Directory.Exists("C:\年賀状データ") Then
            'なければフォルダ作成
            MkDir("C:\年賀状データ")
        End If

        Dim fullName As String = "C:\年賀状データ"

        Dim writer As New System.IO.StringWriter
        ' Opening by name replaces any earlier jalribex.xml from any of the three exports.
        Dim xmlWriter As New System.Xml.XmlTextWriter(fullName & "\jalribex.xml", System.Text.Encoding.UTF8)
        Try
            xmlWriter.WriteStartDocument()
            xmlWriter.Formatting = Xml.Formatting.Indented
            xmlWriter.WriteComment("DOCTYPE ContactXML SYSTEM ContactXML_01_01_20020615.dtd")
            xmlWriter.WriteStartElement("ContactXML") '<--これは判定タグ
            xmlWriter.WriteAttributeString("xmlns", Nothing, Nothing, "http://www.xmlns.org/2002/ContactXML")
            xmlWriter.WriteStartAttribute("version")
            xmlWriter.WriteString("1.1")
            xmlWriter.WriteEndAttribute()

            ' With no filter and no sort, every current row is written in the table's order. That
            ' includes rows with an empty or "0" HouseNo, which the household export skips.
            nView = New DataView( _
                nDSet.Tables("EchoList"), _
                "", _
                "", _
                DataViewRowState.CurrentRows)

            ' dView is the DataRowView of one row here, not a DataView, and each field is read
            ' through its Row.
            For Each dView As DataRowView In nView
                xmlWriter.WriteStartElement("ContactXMLItem")

                xmlWriter.WriteStartElement("PersonName")

                xmlWriter.WriteStartElement("PersonNameItem")
                xmlWriter.WriteStartAttribute("xml:lang")
                xmlWriter.WriteString("ja-JP")
                xmlWriter.WriteEndAttribute()
                xmlWriter.WriteStartElement("FullName")
                xmlWriter.WriteStartAttribute("pronunciation")

                'DataViewから取り出した1レコードを DataRowView オブジェクトとして受け取る
                xmlWriter.WriteString(Trim(dView.Row("SetainushiKana").ToString))
                xmlWriter.WriteString("")
                xmlWriter.WriteEndAttribute()
                xmlWriter.WriteString(Trim(dView.Row("Setainushi").ToString))
                xmlWriter.WriteEndElement() '<FullName>
                xmlWriter.WriteEndElement() '<PersonNameItem>
                xmlWriter.WriteEndElement() '<PersonName>

                xmlWriter.WriteStartElement("Address")
                xmlWriter.WriteStartElement("AddressItem")
                xmlWriter.WriteStartAttribute("locationType")
                xmlWriter.WriteString("Home")
                xmlWriter.WriteEndAttribute()
                xmlWriter.WriteStartElement("AddressCode")
                xmlWriter.WriteStartAttribute("codeDomain")
                xmlWriter.WriteString("ZIP7")
                xmlWriter.WriteEndAttribute()
                ' The postal code is trimmed and written under ZIP7, once for each of the two
                ' address items.
                xmlWriter.WriteString(Trim(dView.Row("PostalCode").ToString))
                xmlWriter.WriteEndElement() '</AddressCode>
                xmlWriter.WriteStartElement("AddressLine")
                xmlWriter.WriteStartAttribute("addressLineType")
                xmlWriter.WriteString("Town")
                xmlWriter.WriteStartAttribute("xml:lang")
                xmlWriter.WriteString("ja-JP")
                xmlWriter.WriteEndAttribute()
                xmlWriter.WriteString(Trim(dView.Row("Address1").ToString))
                xmlWriter.WriteEndElement() '</AddressLine>
                xmlWriter.WriteStartElement("AddressLine")
                xmlWriter.WriteStartAttribute("addressLineType")
                xmlWriter.WriteString("Building")
                xmlWriter.WriteStartAttribute("xml:lang")
                xmlWriter.WriteString("ja-JP")
                xmlWriter.WriteEndAttribute()
                xmlWriter.WriteString(Trim(dView.Row("Address2").ToString))
                xmlWriter.WriteEndElement() '</AddressLine>
                xmlWriter.WriteStartElement("FullAddress")
                xmlWriter.WriteStartAttribute("xml:lang")
                xmlWriter.WriteString("ja-JP")
                xmlWriter.WriteEndAttribute()
                ' Address1 and Address2 are joined with no separator, as in the other exports.
                xmlWriter.WriteString(Trim(dView.Row("Address1").ToString) & Trim(dView.Row("Address2").ToString))
                xmlWriter.WriteEndElement() '</FullAddress>
                xmlWriter.WriteEndElement() '</AddressItem>

                ' The Others address item repeats the Home item's values.
                xmlWriter.WriteStartElement("AddressItem")
                xmlWriter.WriteStartAttribute("locationType")
                xmlWriter.WriteString("Others")
                xmlWriter.WriteEndAttribute()
                xmlWriter.WriteStartElement("AddressCode")
                xmlWriter.WriteStartAttribute("codeDomain")
                xmlWriter.WriteString("ZIP7")
                xmlWriter.WriteEndAttribute()
                xmlWriter.WriteString(Trim(dView.Row("PostalCode").ToString))
                xmlWriter.WriteEndElement() '</AddressCode>
                xmlWriter.WriteStartElement("AddressLine")
                xmlWriter.WriteStartAttribute("addressLineType")
                xmlWriter.WriteString("Town")
                xmlWriter.WriteStartAttribute("xml:lang")
                xmlWriter.WriteString("ja-JP")
                xmlWriter.WriteEndAttribute()
                xmlWriter.WriteString(Trim(dView.Row("Address1").ToString))
                xmlWriter.WriteEndElement() '</AddressLine>
                xmlWriter.WriteStartElement("AddressLine")
                xmlWriter.WriteStartAttribute("addressLineType")
                xmlWriter.WriteString("Building")
                xmlWriter.WriteStartAttribute("xml:lang")
                xmlWriter.WriteString("ja-JP")
                xmlWriter.WriteEndAttribute()
                xmlWriter.WriteString(Trim(dView.Row("Address2").ToString))
                xmlWriter.WriteEndElement() '</AddressLine>
                xmlWriter.WriteStartElement("FullAddress")
                xmlWriter.WriteStartAttribute("xml:lang")
                xmlWriter.WriteString("ja-JP")
                xmlWriter.WriteEndAttribute()
                xmlWriter.WriteString(Trim(dView.Row("Address1").ToString) & Trim(dView.Row("Address2").ToString))
                xmlWriter.WriteEndElement() '</FullAddress>
                xmlWriter.WriteEndElement() '</AddressItem>
                xmlWriter.WriteEndElement() '</Address>
                xmlWriter.WriteStartElement("Phone")
                xmlWriter.WriteStartElement("PhoneItem")
                xmlWriter.WriteStartAttribute("phoneDevice")
                xmlWriter.WriteString("Phone")
                xmlWriter.WriteEndAttribute()
                xmlWriter.WriteStartAttribute("usage")
                xmlWriter.WriteString("Private")
                xmlWriter.WriteEndAttribute()
                ' The trimmed Telephone value becomes the one private phone item.
                xmlWriter.WriteString(Trim(dView.Row("Telephone").ToString))
                xmlWriter.WriteEndElement() '</PhoneItem>
                xmlWriter.WriteEndElement()

                xmlWriter.WriteStartElement("Extension")

                ' Besides the Suffix item the other exports also write, this export adds Common
                ' Gender and Memo items taken from the row.
                xmlWriter.WriteStartElement("ExtensionItem")
                xmlWriter.WriteStartAttribute("extensionType")
                xmlWriter.WriteString("Common")
                xmlWriter.WriteEndAttribute()
                xmlWriter.WriteStartAttribute("name")
                xmlWriter.WriteString("Suffix")
                xmlWriter.WriteEndAttribute()
                xmlWriter.WriteStartAttribute("xml:lang")
                xmlWriter.WriteString("ja-JP")
                xmlWriter.WriteEndAttribute()
                xmlWriter.WriteString("様")
                xmlWriter.WriteEndElement() '<ExtensionItem>
                xmlWriter.WriteStartElement("ExtensionItem")
                xmlWriter.WriteStartAttribute("extensionType")
                xmlWriter.WriteString("Common")
                xmlWriter.WriteEndAttribute()
                xmlWriter.WriteStartAttribute("name")
                xmlWriter.WriteString("Gender")
                xmlWriter.WriteEndAttribute()
                xmlWriter.WriteStartAttribute("xml:lang")
                xmlWriter.WriteString("ja-JP")
                xmlWriter.WriteEndAttribute()
                ' Only an exact match on 女 writes Female. Any other value, including empty text,
                ' writes Male.
                If dView.Row("Sex").ToString = "女" Then
                    xmlWriter.WriteString("Female")
                Else
                    xmlWriter.WriteString("Male")
                End If

                xmlWriter.WriteEndElement() '<ExtensionItem>
                xmlWriter.WriteStartElement("ExtensionItem")
                xmlWriter.WriteStartAttribute("extensionType")
                xmlWriter.WriteString("Common")
                xmlWriter.WriteEndAttribute()
                xmlWriter.WriteStartAttribute("name")
                xmlWriter.WriteString("Memo")
                xmlWriter.WriteEndAttribute()
                xmlWriter.WriteStartAttribute("xml:lang")
                xmlWriter.WriteString("ja-JP")
                xmlWriter.WriteEndAttribute()

                ' The Memo element is always written, but it is left empty when DeathDate is
                ' blank. DeathDate only decides whether a memo is written, and its own value isn't
                ' copied.
                If dView.Row("DeathDate").ToString <> "" Then
                    Dim DeathMonth As String = ""
                    Dim DeathDay As String = ""
                    ' The month part is added only when Tuki is neither empty nor "0". With Tuki
                    ' "3" and Hi "0", the memo is the trimmed JapanYear, then Num2Kanji("3")
                    ' followed by 月, with no day part.
                    If dView.Row("Tuki").ToString <> "" AndAlso dView.Row("Tuki").ToString <> "0" Then
                        DeathMonth = clsKanjiConversion.Num2Kanji(dView.Row("Tuki").ToString) & "月"
                    End If

                    ' The day part follows the same rule on Hi and ends in 日. Both parts are empty
                    ' when their fields are empty or "0".
                    If dView.Row("Hi").ToString <> "" AndAlso dView.Row("Hi").ToString <> "0" Then
                        DeathDay = clsKanjiConversion.Num2Kanji(dView.Row("Hi").ToString) & "日"
                    End If
                    ' Only JapanYear is trimmed. The month and day strings are appended as built,
                    ' in year, month, day order.
                    xmlWriter.WriteString(Trim(dView.Row("JapanYear").ToString) & DeathMonth & DeathDay)
                End If
                xmlWriter.WriteEndElement() '<ExtensionItem>


                xmlWriter.WriteStartElement("ExtensionItem")
                xmlWriter.WriteStartAttribute("extensionType")
                xmlWriter.WriteString("Extended")
                xmlWriter.WriteEndAttribute()
                xmlWriter.WriteStartAttribute("name")
                xmlWriter.WriteString("X-PrintAddress")
                xmlWriter.WriteEndAttribute()
                xmlWriter.WriteStartAttribute("xml:lang")
                xmlWriter.WriteString("ja-JP")
                xmlWriter.WriteEndAttribute()
                ' X-PrintAddress is "2" here as well, the same value the household and owner items
                ' use.
                xmlWriter.WriteString("2")
                xmlWriter.WriteEndElement() '<ExtensionItem>

                xmlWriter.WriteStartElement("ExtensionItem")
                xmlWriter.WriteStartAttribute("extensionType")
                xmlWriter.WriteString("Extended")
                xmlWriter.WriteEndAttribute()
                xmlWriter.WriteStartAttribute("name")
                xmlWriter.WriteString("X-IsPrefPrint")
                xmlWriter.WriteEndAttribute()
                xmlWriter.WriteStartAttribute("xml:lang")
                xmlWriter.WriteString("ja-JP")
                xmlWriter.WriteEndAttribute()
                ' X-IsPrefPrint is the trimmed head name, as in the household export.
                xmlWriter.WriteString(Trim(dView.Row("Setainushi").ToString))
                xmlWriter.WriteEndElement() '<ExtensionItem>

                xmlWriter.WriteStartElement("ExtensionItem")
                xmlWriter.WriteStartAttribute("extensionType")
                xmlWriter.WriteString("Extended")
                xmlWriter.WriteEndAttribute()
                xmlWriter.WriteStartAttribute("name")
                xmlWriter.WriteString("X-IsFullNamePrint")
                xmlWriter.WriteEndAttribute()
                xmlWriter.WriteStartAttribute("xml:lang")
                xmlWriter.WriteString("ja-JP")
                xmlWriter.WriteEndAttribute()
                ' X-IsFullNamePrint and the numbered flags 1 to 3 below are all fixed at "1". The
                ' numbers pair with the X-FullName1 to X-FullName3 slots that follow.
                xmlWriter.WriteString("1")
                xmlWriter.WriteEndElement() '<ExtensionItem>

                xmlWriter.WriteStartElement("ExtensionItem")
                xmlWriter.WriteStartAttribute("extensionType")
                xmlWriter.WriteString("Extended")
                xmlWriter.WriteEndAttribute()
                xmlWriter.WriteStartAttribute("name")
                xmlWriter.WriteString("X-IsFullNamePrint1")
                xmlWriter.WriteEndAttribute()
                xmlWriter.WriteStartAttribute("xml:lang")
                xmlWriter.WriteString("ja-JP")
                xmlWriter.WriteEndAttribute()
                xmlWriter.WriteString("1")
                xmlWriter.WriteEndElement() '<ExtensionItem>

                xmlWriter.WriteStartElement("ExtensionItem")
                xmlWriter.WriteStartAttribute("extensionType")
                xmlWriter.WriteString("Extended")
                xmlWriter.WriteEndAttribute()
                xmlWriter.WriteStartAttribute("name")
                xmlWriter.WriteString("X-IsFullNamePrint2")
                xmlWriter.WriteEndAttribute()
                xmlWriter.WriteStartAttribute("xml:lang")
                xmlWriter.WriteString("ja-JP")
                xmlWriter.WriteEndAttribute()
                xmlWriter.WriteString("1")
                xmlWriter.WriteEndElement() '<ExtensionItem>
                xmlWriter.WriteStartElement("ExtensionItem")
                xmlWriter.WriteStartAttribute("extensionType")
                xmlWriter.WriteString("Extended")
                xmlWriter.WriteEndAttribute()
                xmlWriter.WriteStartAttribute("name")
                xmlWriter.WriteString("X-IsFullNamePrint3")
                xmlWriter.WriteEndAttribute()
                xmlWriter.WriteStartAttribute("xml:lang")
                xmlWriter.WriteString("ja-JP")
                xmlWriter.WriteEndAttribute()
                xmlWriter.WriteString("1")
                xmlWriter.WriteEndElement() '<ExtensionItem>

                xmlWriter.WriteStartElement("ExtensionItem")
                xmlWriter.WriteStartAttribute("extensionType")
                xmlWriter.WriteString("Extended")
                xmlWriter.WriteEndAttribute()
                xmlWriter.WriteStartAttribute("name")
                xmlWriter.WriteString("X-IsAddrPrint")
                xmlWriter.WriteEndAttribute()
                xmlWriter.WriteStartAttribute("xml:lang")
                xmlWriter.WriteString("ja-JP")
                xmlWriter.WriteEndAttribute()
                xmlWriter.WriteString("1")
                xmlWriter.WriteEndElement() '<ExtensionItem>

                xmlWriter.WriteStartElement("ExtensionItem")
                xmlWriter.WriteStartAttribute("extensionType")
                xmlWriter.WriteString("Extended")
                xmlWriter.WriteEndAttribute()
                xmlWriter.WriteStartAttribute("name")
                xmlWriter.WriteString("X-HomeZipFixed")
                xmlWriter.WriteEndAttribute()
                xmlWriter.WriteStartAttribute("xml:lang")
                xmlWriter.WriteString("ja-JP")
                xmlWriter.WriteEndAttribute()
                xmlWriter.WriteString("1")
                xmlWriter.WriteEndElement() '<ExtensionItem>

                '1
                xmlWriter.WriteStartElement("ExtensionItem")
                xmlWriter.WriteStartAttribute("extensionType")
                xmlWriter.WriteString("Extended")
                xmlWriter.WriteEndAttribute()
                xmlWriter.WriteStartAttribute("name")
                xmlWriter.WriteString("X-FullName1")
                xmlWriter.WriteEndAttribute()
                xmlWriter.WriteStartAttribute("xml:lang")
                xmlWriter.WriteString("ja-JP")
                xmlWriter.WriteEndAttribute()
                ' Slot 1 holds the trimmed BelieverName, and its X-Suffix1 is 様.
                xmlWriter.WriteString(Trim(dView.Row("BelieverName").ToString))
                xmlWriter.WriteEndElement() '<ExtensionItem>

                xmlWriter.WriteStartElement("ExtensionItem")
                xmlWriter.WriteStartAttribute("extensionType")
                xmlWriter.WriteString("Extended")
                xmlWriter.WriteEndAttribute()
                xmlWriter.WriteStartAttribute("name")
                xmlWriter.WriteString("X-Suffix1")
                xmlWriter.WriteEndAttribute()
                xmlWriter.WriteStartAttribute("xml:lang")
                xmlWriter.WriteString("ja-JP")
                xmlWriter.WriteEndAttribute()
                xmlWriter.WriteString("様")
                xmlWriter.WriteEndElement() '<ExtensionItem>
                '2
                xmlWriter.WriteStartElement("ExtensionItem")
                xmlWriter.WriteStartAttribute("extensionType")
                xmlWriter.WriteString("Extended")
                xmlWriter.WriteEndAttribute()
                xmlWriter.WriteStartAttribute("name")
                xmlWriter.WriteString("X-FullName2")
                xmlWriter.WriteEndAttribute()
                xmlWriter.WriteStartAttribute("xml:lang")
                xmlWriter.WriteString("ja-JP")
                xmlWriter.WriteEndAttribute()
                ' Slot 2 holds the house number as trimmed text, with 【なし】 as its suffix.
                xmlWriter.WriteString(Trim(dView.Row("HouseNo").ToString))
                xmlWriter.WriteEndElement() '<ExtensionItem>

                xmlWriter.WriteStartElement("ExtensionItem")
                xmlWriter.WriteStartAttribute("extensionType")
                xmlWriter.WriteString("Extended")
                xmlWriter.WriteEndAttribute()
                xmlWriter.WriteStartAttribute("name")
                xmlWriter.WriteString("X-Suffix2")
                xmlWriter.WriteEndAttribute()
                xmlWriter.WriteStartAttribute("xml:lang")
                xmlWriter.WriteString("ja-JP")
                xmlWriter.WriteEndAttribute()
                xmlWriter.WriteString("【なし】")
                xmlWriter.WriteEndElement() '<ExtensionItem>
                '3
                xmlWriter.WriteStartElement("ExtensionItem")
                xmlWriter.WriteStartAttribute("extensionType")
                xmlWriter.WriteString("Extended")
                xmlWriter.WriteEndAttribute()
                xmlWriter.WriteStartAttribute("name")
                xmlWriter.WriteString("X-FullName3")
                xmlWriter.WriteEndAttribute()
                xmlWriter.WriteStartAttribute("xml:lang")
                xmlWriter.WriteString("ja-JP")
                xmlWriter.WriteEndAttribute()
                ' DeathAge is compared as text. "" writes nothing, "-1" writes 不明, "-2" writes 当歳
                ' and "-3" writes an empty string. "45" becomes Num2Kanji("45") followed by 歳, and
                ' a value such as " -1" with a space falls through to Case Else.
                Select Case dView.Row("DeathAge").ToString
                    Case ""
                        '入力なし

                    Case "-1"
                        xmlWriter.WriteString("不明")
                    Case "-2"
                        xmlWriter.WriteString("当歳")
                    Case "-3"
                        ' Writing "" leaves the element empty, the same result as the Case ""
                        ' branch.
                        xmlWriter.WriteString("")
                    Case Else
                        xmlWriter.WriteString(clsKanjiConversion.Num2Kanji(dView.Row("DeathAge").ToString) & "歳")
                End Select

                xmlWriter.WriteEndElement() '<ExtensionItem>

                xmlWriter.WriteStartElement("ExtensionItem")
                xmlWriter.WriteStartAttribute("extensionType")
                xmlWriter.WriteString("Extended")
                xmlWriter.WriteEndAttribute()
                xmlWriter.WriteStartAttribute("name")
                xmlWriter.WriteString("X-Suffix3")
                xmlWriter.WriteEndAttribute()
                xmlWriter.WriteStartAttribute("xml:lang")
                xmlWriter.WriteString("ja-JP")
                xmlWriter.WriteEndAttribute()
                ' Slot 3's suffix is 【なし】, as for slot 2.
                xmlWriter.WriteString("【なし】")
                xmlWriter.WriteEndElement() '<ExtensionItem>
                xmlWriter.WriteStartElement("ExtensionItem")
                xmlWriter.WriteStartAttribute("extensionType")
                xmlWriter.WriteString("Extended")
                xmlWriter.WriteEndAttribute()
                xmlWriter.WriteStartAttribute("name")
                xmlWriter.WriteString("X-Note2")
                xmlWriter.WriteEndAttribute()
                xmlWriter.WriteStartAttribute("xml:lang")
                xmlWriter.WriteString("ja-JP")
                xmlWriter.WriteEndAttribute()
                ' Notes 2 to 5 receive Kaimyou, KaimyouKana, Zokugara and SectionName, each
                ' trimmed.
                xmlWriter.WriteString(Trim(dView.Row("Kaimyou").ToString))
                xmlWriter.WriteEndElement() '<ExtensionItem>
                xmlWriter.WriteStartElement("ExtensionItem")
                xmlWriter.WriteStartAttribute("extensionType")
                xmlWriter.WriteString("Extended")
                xmlWriter.WriteEndAttribute()
                xmlWriter.WriteStartAttribute("name")
                xmlWriter.WriteString("X-Note3")
                xmlWriter.WriteEndAttribute()
                xmlWriter.WriteStartAttribute("xml:lang")
                xmlWriter.WriteString("ja-JP")
                xmlWriter.WriteEndAttribute()
                xmlWriter.WriteString(Trim(dView.Row("KaimyouKana").ToString))
                xmlWriter.WriteEndElement() '<ExtensionItem>
                xmlWriter.WriteStartElement("ExtensionItem")
                xmlWriter.WriteStartAttribute("extensionType")
                xmlWriter.WriteString("Extended")
                xmlWriter.WriteEndAttribute()
                xmlWriter.WriteStartAttribute("name")
                xmlWriter.WriteString("X-Note4")
                xmlWriter.WriteEndAttribute()
                xmlWriter.WriteStartAttribute("xml:lang")
                xmlWriter.WriteString("ja-JP")
                xmlWriter.WriteEndAttribute()
                xmlWriter.WriteString(Trim(dView.Row("Zokugara").ToString))
                xmlWriter.WriteEndElement() '<ExtensionItem>
                xmlWriter.WriteStartElement("ExtensionItem")
                xmlWriter.WriteStartAttribute("extensionType")
                xmlWriter.WriteString("Extended")
                xmlWriter.WriteEndAttribute()
                xmlWriter.WriteStartAttribute("name")
                xmlWriter.WriteString("X-Note5")
                xmlWriter.WriteEndAttribute()
                xmlWriter.WriteStartAttribute("xml:lang")
                xmlWriter.WriteString("ja-JP")
                xmlWriter.WriteEndAttribute()
                xmlWriter.WriteString(Trim(dView.Row("SectionName").ToString))
                xmlWriter.WriteEndElement() '<ExtensionItem>

                ' Closing Extension and ContactXMLItem brings the writer back to the root before
                ' the next row.
                xmlWriter.WriteEndElement() '<Extension>
                xmlWriter.WriteEndElement() '</ContactXMLItem>
                xmlWriter.Formatting = Xml.Formatting.Indented

            Next

            ' WriteEndDocument closes the root once every row has been written.
            xmlWriter.WriteEndDocument()
        Catch ex
            ' After this message, Finally closes the writer, so the items written before the error
            ' stay in jalribex.xml.
            MessageBox.Show(ex.Message, "筆まめへデータ書出し", MessageBoxButtons.OK, MessageBoxIcon.Warning)
            Return True
        Finally
            ' Close flushes and releases the file before the program search below.
            xmlWriter.Close()
            nView.Dispose()
            nDSet.Dispose()
        End Try


        ' The program is looked up again, now for this export.
        Dim adds As String = FudemameFileAddress.ToString
        If adds = "" Then
            MessageBox.Show("年賀状ソフトを起動して、[他データ形式の読込]で[C:\年賀状データ]フォルダの『jalribex.xml』を開いてください。", "筆まめへデータ書出し", MessageBoxButtons.OK, MessageBoxIcon.Information)
            Return True
        End If
        ' Case-sensitive: only paths containing "Mame" receive jalribex.xml as an argument. Fgw starts
        ' without it.
        If InStr(adds, "Mame", CompareMethod.Binary) = 0 Then
            System.Diagnostics.Process.Start(adds)
        Else
            Dim path As String = fullName & "\jalribex.xml"
            ' The unquoted path has no spaces and reaches the program as one argument.
            System.Diagnostics.Process.Start(adds, path)

        End If

        ' False is returned only after a launch.
        Return False
    End Function
    ''' <summary>
    ''' Checks a fixed list of 86 install paths in order and returns the first one that exists, or
    ''' "" when none does. All three exports call it after their file is closed.
    ''' </summary>
    Public Shared Function FudemameFileAddress() As String

        ' This stays empty unless a check below succeeds, and callers treat "" as "no program
        ' found".
        Dim FileAddress As String = ""

        ' The groups are tried in order. First the numbered folders under Program Files from 30
        ' down to 13, then the same under Program Files (x86), then a second install folder
        ' numbered 24 to 18 in both locations, and last the folders whose executable is Fgw.exe,
        ' 30 to 13 in both. If folder 29 exists under Program Files and folder 30 under Program
        ' Files (x86), the 29 path wins.
        If System.IO.File.Exists("C:\Program Files\Creoapp\Mamew30\Mamew30.exe") Then
            FileAddress = "C:\Program Files\Creoapp\Mamew30\Mamew30.exe"
        ElseIf System.IO.File.Exists("C:\Program Files\Creoapp\Mamew29\Mamew29.exe") Then
            FileAddress = "C:\Program Files\Creoapp\Mamew29\Mamew29.exe"
        ElseIf System.IO.File.Exists("C:\Program Files\Creoapp\Mamew28\Mamew28.exe") Then
            FileAddress = "C:\Program Files\Creoapp\Mamew28\Mamew28.exe"
        ElseIf System.IO.File.Exists("C:\Program Files\Creoapp\Mamew27\Mamew27.exe") Then
            FileAddress = "C:\Program Files\Creoapp\Mamew27\Mamew27.exe"
        ElseIf System.IO.File.Exists("C:\Program Files\Creoapp\Mamew26\Mamew26.exe") Then
            FileAddress = "C:\Program Files\Creoapp\Mamew26\Mamew26.exe"
        ElseIf System.IO.File.Exists("C:\Program Files\Creoapp\Mamew25\Mamew25.exe") Then
            FileAddress = "C:\Program Files\Creoapp\Mamew25\Mamew25.exe"
        ElseIf System.IO.File.Exists("C:\Program Files\Creoapp\Mamew24\Mamew24.exe") Then
            FileAddress = "C:\Program Files\Creoapp\Mamew24\Mamew24.exe"
        ElseIf System.IO.File.Exists("C:\Program Files\Creoapp\Mamew23\Mamew23.exe") Then
            FileAddress = "C:\Program Files\Creoapp\Mamew23\Mamew23.exe"
        ElseIf System.IO.File.Exists("C:\Program Files\Creoapp\Mamew22\Mamew22.exe") Then
            FileAddress = "C:\Program Files\Creoapp\Mamew22\Mamew22.exe"
        ElseIf System.IO.File.Exists("C:\Program Files\Creoapp\Mamew21\Mamew21.exe") Then
            FileAddress = "C:\Program Files\Creoapp\Mamew21\Mamew21.exe"
        ElseIf System.IO.File.Exists("C:\Program Files\Creoapp\Mamew20\Mamew20.exe") Then
            FileAddress = "C:\Program Files\Creoapp\Mamew20\Mamew20.exe"
        ElseIf System.IO.File.Exists("C:\Program Files\Creoapp\Mamew19\Mamew19.exe") Then
            FileAddress = "C:\Program Files\Creoapp\Mamew19\Mamew19.exe"
        ElseIf System.IO.File.Exists("C:\Program Files\Creoapp\Mamew18\Mamew18.exe") Then
            FileAddress = "C:\Program Files\Creoapp\Mamew18\Mamew18.exe"
        ElseIf System.IO.File.Exists("C:\Program Files\Creoapp\Mamew17\Mamew17.exe") Then
            FileAddress = "C:\Program Files\Creoapp\Mamew17\Mamew17.exe"
        ElseIf System.IO.File.Exists("C:\Program Files\Creoapp\Mamew16\Mamew16.exe") Then
            FileAddress = "C:\Program Files\Creoapp\Mamew16\Mamew16.exe"
        ElseIf System.IO.File.Exists("C:\Program Files\Creoapp\Mamew15\Mamew15.exe") Then
            FileAddress = "C:\Program Files\Creoapp\Mamew15\Mamew15.exe"
        ElseIf System.IO.File.Exists("C:\Program Files\Creoapp\Mamew14\Mamew14.exe") Then
            FileAddress = "C:\Program Files\Creoapp\Mamew14\Mamew14.exe"
        ElseIf System.IO.File.Exists("C:\Program Files\Creoapp\Mamew13\Mamew13.exe") Then
            FileAddress = "C:\Program Files\Creoapp\Mamew13\Mamew13.exe"
            'Mamew 64bit
        ElseIf System.IO.File.Exists("C:\Program Files (x86)\Creoapp\Mamew30\Mamew30.exe") Then
            ' This group uses the same numbers, 30 down to 13, as the first group, under Program
            ' Files (x86). It is reached only when none of the first group's 18 paths exists.
            FileAddress = "C:\Program Files (x86)\Creoapp\Mamew30\Mamew30.exe"
        ElseIf System.IO.File.Exists("C:\Program Files (x86)\Creoapp\Mamew29\Mamew29.exe") Then
            FileAddress = "C:\Program Files (x86)\Creoapp\Mamew29\Mamew29.exe"
        ElseIf System.IO.File.Exists("C:\Program Files (x86)\Creoapp\Mamew28\Mamew28.exe") Then
            FileAddress = "C:\Program Files (x86)\Creoapp\Mamew28\Mamew28.exe"
        ElseIf System.IO.File.Exists("C:\Program Files (x86)\Creoapp\Mamew27\Mamew27.exe") Then
            FileAddress = "C:\Program Files (x86)\Creoapp\Mamew27\Mamew27.exe"
        ElseIf System.IO.File.Exists("C:\Program Files (x86)\Creoapp\Mamew26\Mamew26.exe") Then
            FileAddress = "C:\Program Files (x86)\Creoapp\Mamew26\Mamew26.exe"
        ElseIf System.IO.File.Exists("C:\Program Files (x86)\Creoapp\Mamew25\Mamew25.exe") Then
            FileAddress = "C:\Program Files (x86)\Creoapp\Mamew25\Mamew25.exe"
        ElseIf System.IO.File.Exists("C:\Program Files (x86)\Creoapp\Mamew24\Mamew24.exe") Then
            FileAddress = "C:\Program Files (x86)\Creoapp\Mamew24\Mamew24.exe"
        ElseIf System.IO.File.Exists("C:\Program Files (x86)\Creoapp\Mamew23\Mamew23.exe") Then
            FileAddress = "C:\Program Files (x86)\Creoapp\Mamew23\Mamew23.exe"
        ElseIf System.IO.File.Exists("C:\Program Files (x86)\Creoapp\Mamew22\Mamew22.exe") Then
            FileAddress = "C:\Program Files (x86)\Creoapp\Mamew22\Mamew22.exe"
        ElseIf System.IO.File.Exists("C:\Program Files (x86)\Creoapp\Mamew21\Mamew21.exe") Then
            FileAddress = "C:\Program Files (x86)\Creoapp\Mamew21\Mamew21.exe"
        ElseIf System.IO.File.Exists("C:\Program Files (x86)\Creoapp\Mamew20\Mamew20.exe") Then
            FileAddress = "C:\Program Files (x86)\Creoapp\Mamew20\Mamew20.exe"
        ElseIf System.IO.File.Exists("C:\Program Files (x86)\Creoapp\Mamew19\Mamew19.exe") Then
            FileAddress = "C:\Program Files (x86)\Creoapp\Mamew19\Mamew19.exe"
        ElseIf System.IO.File.Exists("C:\Program Files (x86)\Creoapp\Mamew18\Mamew18.exe") Then
            FileAddress = "C:\Program Files (x86)\Creoapp\Mamew18\Mamew18.exe"
        ElseIf System.IO.File.Exists("C:\Program Files (x86)\Creoapp\Mamew17\Mamew17.exe") Then
            FileAddress = "C:\Program Files (x86)\Creoapp\Mamew17\Mamew17.exe"
        ElseIf System.IO.File.Exists("C:\Program Files (x86)\Creoapp\Mamew16\Mamew16.exe") Then
            FileAddress = "C:\Program Files (x86)\Creoapp\Mamew16\Mamew16.exe"
        ElseIf System.IO.File.Exists("C:\Program Files (x86)\Creoapp\Mamew15\Mamew15.exe") Then
            FileAddress = "C:\Program Files (x86)\Creoapp\Mamew15\Mamew15.exe"
        ElseIf System.IO.File.Exists("C:\Program Files (x86)\Creoapp\Mamew14\Mamew14.exe") Then
            FileAddress = "C:\Program Files (x86)\Creoapp\Mamew14\Mamew14.exe"
        ElseIf System.IO.File.Exists("C:\Program Files (x86)\Creoapp\Mamew13\Mamew13.exe") Then
            FileAddress = "C:\Program Files (x86)\Creoapp\Mamew13\Mamew13.exe"
            'SBSisetsu
        ElseIf System.IO.File.Exists("C:\Program Files\SBS\Mamew24\Mamew24.exe") Then
            ' The second install folder is checked only for numbers 24 down to 18, first under
            ' Program Files and then under Program Files (x86).
            FileAddress = "C:\Program Files\SBS\Mamew24\Mamew24.exe"
        ElseIf System.IO.File.Exists("C:\Program Files\SBS\Mamew23\Mamew23.exe") Then
            FileAddress = "C:\Program Files\SBS\Mamew23\Mamew23.exe"
        ElseIf System.IO.File.Exists("C:\Program Files\SBS\Mamew22\Mamew22.exe") Then
            FileAddress = "C:\Program Files\SBS\Mamew22\Mamew22.exe"
        ElseIf System.IO.File.Exists("C:\Program Files\SBS\Mamew21\Mamew21.exe") Then
            FileAddress = "C:\Program Files\SBS\Mamew21\Mamew21.exe"
        ElseIf System.IO.File.Exists("C:\Program Files\SBS\Mamew20\Mamew20.exe") Then
            FileAddress = "C:\Program Files\SBS\Mamew20\Mamew20.exe"
        ElseIf System.IO.File.Exists("C:\Program Files\SBS\Mamew19\Mamew19.exe") Then
            FileAddress = "C:\Program Files\SBS\Mamew19\Mamew19.exe"
        ElseIf System.IO.File.Exists("C:\Program Files\SBS\Mamew18\Mamew18.exe") Then
            FileAddress = "C:\Program Files\SBS\Mamew18\Mamew18.exe"
        ElseIf System.IO.File.Exists("C:\Program Files (x86)\SBS\Mamew24\Mamew24.exe") Then
            FileAddress = "C:\Program Files (x86)\SBS\Mamew24\Mamew24.exe"
        ElseIf System.IO.File.Exists("C:\Program Files (x86)\SBS\Mamew23\Mamew23.exe") Then
            FileAddress = "C:\Program Files (x86)\SBS\Mamew23\Mamew23.exe"
        ElseIf System.IO.File.Exists("C:\Program Files (x86)\SBS\Mamew22\Mamew22.exe") Then
            FileAddress = "C:\Program Files (x86)\SBS\Mamew22\Mamew22.exe"
        ElseIf System.IO.File.Exists("C:\Program Files (x86)\SBS\Mamew21\Mamew21.exe") Then
            FileAddress = "C:\Program Files (x86)\SBS\Mamew21\Mamew21.exe"
        ElseIf System.IO.File.Exists("C:\Program Files (x86)\SBS\Mamew20\Mamew20.exe") Then
            FileAddress = "C:\Program Files (x86)\SBS\Mamew20\Mamew20.exe"
        ElseIf System.IO.File.Exists("C:\Program Files (x86)\SBS\Mamew19\Mamew19.exe") Then
            FileAddress = "C:\Program Files (x86)\SBS\Mamew19\Mamew19.exe"
        ElseIf System.IO.File.Exists("C:\Program Files (x86)\SBS\Mamew18\Mamew18.exe") Then
            FileAddress = "C:\Program Files (x86)\SBS\Mamew18\Mamew18.exe"

            'Fgw
        ElseIf System.IO.File.Exists("C:\Program Files\Fgw30\Fgw.exe") Then
            ' No path from here on contains "Mame". The callers' InStr test therefore starts a
            ' program found here without passing jalribex.xml.
            FileAddress = "C:\Program Files\Fgw30\Fgw.exe"
        ElseIf System.IO.File.Exists("C:\Program Files\Fgw29\Fgw.exe") Then
            FileAddress = "C:\Program Files\Fgw29\Fgw.exe"
        ElseIf System.IO.File.Exists("C:\Program Files\Fgw28\Fgw.exe") Then
            FileAddress = "C:\Program Files\Fgw28\Fgw.exe"
        ElseIf System.IO.File.Exists("C:\Program Files\Fgw27\Fgw.exe") Then
            FileAddress = "C:\Program Files\Fgw27\Fgw.exe"
        ElseIf System.IO.File.Exists("C:\Program Files\Fgw26\Fgw.exe") Then
            FileAddress = "C:\Program Files\Fgw26\Fgw.exe"
        ElseIf System.IO.File.Exists("C:\Program Files\Fgw25\Fgw.exe") Then
            FileAddress = "C:\Program Files\Fgw25\Fgw.exe"
        ElseIf System.IO.File.Exists("C:\Program Files\Fgw24\Fgw.exe") Then
            FileAddress = "C:\Program Files\Fgw24\Fgw.exe"
        ElseIf System.IO.File.Exists("C:\Program Files\Fgw23\Fgw.exe") Then
            FileAddress = "C:\Program Files\Fgw23\Fgw.exe"
        ElseIf System.IO.File.Exists("C:\Program Files\Fgw22\Fgw.exe") Then
            FileAddress = "C:\Program Files\Fgw22\Fgw.exe"
        ElseIf System.IO.File.Exists("C:\Program Files\Fgw21\Fgw.exe") Then
            FileAddress = "C:\Program Files\Fgw21\Fgw.exe"
        ElseIf System.IO.File.Exists("C:\Program Files\Fgw20\Fgw.exe") Then
            FileAddress = "C:\Program Files\Fgw20\Fgw.exe"
        ElseIf System.IO.File.Exists("C:\Program Files\Fgw19\Fgw.exe") Then
            FileAddress = "C:\Program Files\Fgw19\Fgw.exe"
        ElseIf System.IO.File.Exists("C:\Program Files\Fgw18\Fgw.exe") Then
            FileAddress = "C:\Program Files\Fgw18\Fgw.exe"
        ElseIf System.IO.File.Exists("C:\Program Files\Fgw17\Fgw.exe") Then
            FileAddress = "C:\Program Files\Fgw17\Fgw.exe"
        ElseIf System.IO.File.Exists("C:\Program Files\Fgw16\Fgw.exe") Then
            FileAddress = "C:\Program Files\Fgw16\Fgw.exe"
        ElseIf System.IO.File.Exists("C:\Program Files\Fgw15\Fgw.exe") Then
            FileAddress = "C:\Program Files\Fgw15\Fgw.exe"
        ElseIf System.IO.File.Exists("C:\Program Files\Fgw14\Fgw.exe") Then
            FileAddress = "C:\Program Files\Fgw14\Fgw.exe"
        ElseIf System.IO.File.Exists("C:\Program Files\Fgw13\Fgw.exe") Then
            FileAddress = "C:\Program Files\Fgw13\Fgw.exe"
            'Fgw 64bit
        ElseIf System.IO.File.Exists("C:\Program Files (x86)\Fgw30\Fgw.exe") Then
            ' The Fgw.exe folders 30 to 13 are checked again, under Program Files (x86).
            FileAddress = "C:\Program Files (x86)\Fgw30\Fgw.exe"
        ElseIf System.IO.File.Exists("C:\Program Files (x86)\Fgw29\Fgw.exe") Then
            FileAddress = "C:\Program Files (x86)\Fgw29\Fgw.exe"
        ElseIf System.IO.File.Exists("C:\Program Files (x86)\Fgw28\Fgw.exe") Then
            FileAddress = "C:\Program Files (x86)\Fgw28\Fgw.exe"
        ElseIf System.IO.File.Exists("C:\Program Files (x86)\Fgw27\Fgw.exe") Then
            FileAddress = "C:\Program Files (x86)\Fgw27\Fgw.exe"
        ElseIf System.IO.File.Exists("C:\Program Files (x86)\Fgw26\Fgw.exe") Then
            FileAddress = "C:\Program Files (x86)\Fgw26\Fgw.exe"
        ElseIf System.IO.File.Exists("C:\Program Files (x86)\Fgw25\Fgw.exe") Then
            FileAddress = "C:\Program Files (x86)\Fgw25\Fgw.exe"
        ElseIf System.IO.File.Exists("C:\Program Files (x86)\Fgw24\Fgw.exe") Then
            FileAddress = "C:\Program Files (x86)\Fgw24\Fgw.exe"
        ElseIf System.IO.File.Exists("C:\Program Files (x86)\Fgw23\Fgw.exe") Then
            FileAddress = "C:\Program Files (x86)\Fgw23\Fgw.exe"
        ElseIf System.IO.File.Exists("C:\Program Files (x86)\Fgw22\Fgw.exe") Then
            FileAddress = "C:\Program Files (x86)\Fgw22\Fgw.exe"
        ElseIf System.IO.File.Exists("C:\Program Files (x86)\Fgw21\Fgw.exe") Then
            FileAddress = "C:\Program Files (x86)\Fgw21\Fgw.exe"
        ElseIf System.IO.File.Exists("C:\Program Files (x86)\Fgw20\Fgw.exe") Then
            FileAddress = "C:\Program Files (x86)\Fgw20\Fgw.exe"
        ElseIf System.IO.File.Exists("C:\Program Files (x86)\Fgw19\Fgw.exe") Then
            FileAddress = "C:\Program Files (x86)\Fgw19\Fgw.exe"
        ElseIf System.IO.File.Exists("C:\Program Files (x86)\Fgw18\Fgw.exe") Then
            FileAddress = "C:\Program Files (x86)\Fgw18\Fgw.exe"
        ElseIf System.IO.File.Exists("C:\Program Files (x86)\Fgw17\Fgw.exe") Then
            FileAddress = "C:\Program Files (x86)\Fgw17\Fgw.exe"
        ElseIf System.IO.File.Exists("C:\Program Files (x86)\Fgw16\Fgw.exe") Then
            FileAddress = "C:\Program Files (x86)\Fgw16\Fgw.exe"
        ElseIf System.IO.File.Exists("C:\Program Files (x86)\Fgw15\Fgw.exe") Then
            FileAddress = "C:\Program Files (x86)\Fgw15\Fgw.exe"
        ElseIf System.IO.File.Exists("C:\Program Files (x86)\Fgw14\Fgw.exe") Then
            FileAddress = "C:\Program Files (x86)\Fgw14\Fgw.exe"
        ElseIf System.IO.File.Exists("C:\Program Files (x86)\Fgw13\Fgw.exe") Then
            ' This is the last of the 86 checks. If it fails, FileAddress is still "".
            FileAddress = "C:\Program Files (x86)\Fgw13\Fgw.exe"
        End If

        ' File.Exists returns False for a path it can't check as well as for a missing file. A
        ' location the process can't read falls through to the next check and, in the end, to "".
        Return FileAddress
    End Function
End Class
