Imports Xunit

''' <summary>
''' What leaves BriteVan for the chosen event: the CSV export, the print (the report XML and the
''' viewer's parameters) and the card program's ContactXML file.
''' </summary>
Public Class ExportTests

    ''' <summary>
    ''' Collects each double-quoted field that is followed by a comma and trims it, so a field with
    ''' no comma after it is not counted; the header and row checks below are made on these
    ''' comma-ended fields only.
    ''' </summary>
    Private Shared Function CsvFields(ByVal line As String) As List(Of String)
        Return Text.RegularExpressions.Regex.Matches(line, """([^""]*)"",").Cast(Of Text.RegularExpressions.Match)().Select(Function(m) m.Groups(1).Value.Trim()).ToList()
    End Function

    <Fact>
    Public Sub CsvExportWritesTheCheckedItemsInListOrder()
        Using folder As New DataFolder(), d As New Dialogs()
            Temple.Start()
            Temple.OpenMenu().Close()
            Dim f As New BriteVan.frmCSV
            ' The form id is set by hand to 1, the value the menu puts there for the first event
            ' (see MenuTests), because this test builds the screen directly.
            f.lblFormID.Text = "1"
            f.Show()
            f.CheckedListBox1.SetItemChecked(5, False)
            ' The unchecked item moved up and back down stays unchecked, and so does no other.
            f.CheckedListBox1.SelectedIndex = 5
            ' Button3 moves the selected item up one place and Button4 moves it down one; each
            ' check mark moves with its item.
            f.Button3.PerformClick()
            ' After the move up, the unchecked item sits at 4 and the item it swapped with, still
            ' checked, sits at 5.
            Assert.Equal({False, True}, {f.CheckedListBox1.GetItemChecked(4), f.CheckedListBox1.GetItemChecked(5)})
            f.Button4.PerformClick()
            Assert.Equal({True, False}, {f.CheckedListBox1.GetItemChecked(4), f.CheckedListBox1.GetItemChecked(5)})
            ' Item 3 goes up to 2, then item 0 goes down to 1, swapping the first two entries; the
            ' header check below expects 申込日 before 通番, which shows the columns follow the list's
            ' current order.
            f.CheckedListBox1.SelectedIndex = 3
            f.Button3.PerformClick()
            f.CheckedListBox1.SelectedIndex = 0
            f.Button4.PerformClick()
            ' The file name is Japanese and the file is read back below as code page 932
            ' (Shift_JIS), so a name or text that survives only in another encoding would fail
            ' here.
            Dim path As String = IO.Path.Combine(folder.Path, "回向.csv")
            ' One answer gives the save dialog this path, the other answers No to the question
            ' whether to open the finished file.
            d.Add(path, DialogResult.No)
            f.btnWriteCSV.PerformClick()
            Assert.Equal({"終了しました。CSVファイルを開きますか？"}, d.Messages)

            Dim lines As String() = IO.File.ReadAllLines(path, Text.Encoding.GetEncoding(932))
            Dim header As List(Of String) = CsvFields(lines(0))
            Assert.Equal(47, header.Count)
            Assert.Equal({"申込日", "通番", "家番号", "実施日", "世帯主名", "施主", "施主カナ", "戒名"}, header.Take(8))
            ' One header line and one line per entry of event 1, three in all.
            Assert.Equal(4, lines.Length)
            Dim rows As List(Of String)() = lines.Skip(1).Select(AddressOf CsvFields).ToArray()
            ' Columns are looked up by header name, so these checks stay valid whatever place the
            ' reordering gives each column.
            Dim column As Func(Of String, String()) = Function(name) rows.Select(Function(r) r(header.IndexOf(name))).ToArray()
            Assert.Equal({"1", "2", "3"}, column("通番"))
            Assert.Equal({"", "", ""}, column("申込日"))
            ' An entry with no death date gives an empty field; dates are written in the short
            ' date format of the current culture.
            Assert.Equal({New Date(2020, 3, 5).ToShortDateString, "", New Date(2021, 7, 1).ToShortDateString}, column("命日"))
            ' An entry with no payment gives 0, not an empty field.
            Assert.Equal({"5000", "5000", "0"}, column("入金額計"))
            Assert.Equal({"80", "当歳", "不明"}, column("享年"))
            Assert.Equal({"山田　太郎", "山田　太郎", "鈴木　花子"}, column("施主"))
        End Using
    End Sub

    <Fact>
    Public Sub CsvExportStopsWhenACaptionIsBlank()
        Using folder As New DataFolder(), d As New Dialogs(DialogResult.OK)
            Temple.Start()
            ' Blanking ToubaName2 for every event leaves one caption empty, which the screen
            ' refuses on opening.
            DataFolder.Exec(DataFolder.Echo, "UPDATE MasterGyouji SET ToubaName2 = ''")
            Temple.OpenMenu().Close()
            Dim f As New BriteVan.frmCSV
            f.lblFormID.Text = "1"
            f.Show()
            ' Exactly one message is shown, answered OK, and the form has already closed itself by
            ' the time Show returns.
            Assert.StartsWith("CSV書き出しの場合は回向行事編集で全ての項目名に", d.Messages.Single())
            Assert.False(f.Visible)
        End Using
    End Sub

    ''' <summary>Opens the print screen for a report and returns the viewer's lines.</summary>
    Private Shared Function Print(ByVal report As String) As String()
        ' Both globals are read by the print form when it is shown, so they must be set before
        ' Show.
        BriteVan.Module1.PrintfromFG = "Ichiran"
        BriteVan.Module1.PrintChuuinFileName = "C:\BriteVan\Reports\" & report
        Dim f As New BriteVan.frmPrintJalribex
        f.Show()
        ' The viewer's text has the report path on its first line, then one "name = value" line
        ' per parameter; callers drop the first line with Skip(1).
        Dim lines As String() = f.CrystalReportViewer1.Text.Split({vbCrLf, vbLf}, StringSplitOptions.None)
        f.Close()
        Return lines
    End Function

    <Fact>
    Public Sub PrintGivesEachReportItsParameters()
        Using folder As New DataFolder(), d As New Dialogs()
            Temple.Start()
            ' The two rows cover the conversions checked below: one with a birthday and flags 1
            ' and 0, one with a null birthday and null Koumoku1 beside PostFG 1.
            DataFolder.Exec(DataFolder.Jalribex, "INSERT INTO Believer (HouseNo, FamilyName, BirthDay, Koumoku1, PostFG, SectionCD) VALUES (10, '山田', '1950-04-01 00:00:00', 1, 0, 5), (20, '鈴木', NULL, NULL, 1, NULL)")
            Temple.OpenMenu().Close()
            ' Both vertical reports get this same list of nine parameters.
            Dim meibo As String() = {"EchoName = " & Temple.EventName, "Kaimyou = 戒名", "TeraName = 〇〇寺", "Touba1 = 塔婆A", "Touba2 = 塔婆B", "Touba3 = 塔婆C", "Touba4 = 塔婆D", "Tukihi = 3月20日", "Seshu = 施主"}
            Dim lines As String() = Print("回向名簿縦.rpt")
            Assert.Equal("レポート: C:\BriteVan\Reports\回向名簿縦.rpt", lines(0))
            Assert.Equal(meibo, lines.Skip(1))
            Assert.Equal(meibo, Print("受付台帳縦.rpt").Skip(1))
            Dim uketuke As New DataSet
            uketuke.ReadXml("C:\BriteVan\bin\Reports\PrintEchoUketuke.xml")
            Dim believers As DataTable = uketuke.Tables("Believer")
            Assert.Equal({"山田", "鈴木"}, believers.Rows.Cast(Of DataRow)().Select(Function(r) r("FamilyName").ToString()))
            ' The raw file text is checked as well, because ReadXml turns the value back into a
            ' Date and would not show the form it was written in.
            Assert.Contains("<BirthDay>1950-04-01T00:00:00.0000000+09:00</BirthDay>", IO.File.ReadAllText("C:\BriteVan\bin\Reports\PrintEchoUketuke.xml"))
            ' A null birthday becomes DBNull in the written file, not a default date.
            Assert.True(IsDBNull(believers.Rows(1)("BirthDay")))
            ' Integer flags come out as booleans: row 1 has Koumoku1 1 and PostFG 0, giving True
            ' and False; row 2 has a null Koumoku1 and PostFG 1, giving False and True.
            Assert.Equal({True, False, False, True}, {believers.Rows(0)("Koumoku1"), believers.Rows(0)("PostFG"), believers.Rows(1)("Koumoku1"), believers.Rows(1)("PostFG")})
            ' The confirmation letter gets only six parameters: no event name, temple name or
            ' date.
            Assert.Equal({"Kaimyou = 戒名", "Touba1 = 塔婆A", "Touba2 = 塔婆B", "Touba3 = 塔婆C", "Touba4 = 塔婆D", "Seshu = 施主"}, Print("申込確認連絡書.rpt").Skip(1))
            ' Joins the parameter names, meaning each line's text before its first space, after
            ' dropping the report line.
            Dim names As Func(Of String(), String) = Function(l) String.Join(",", l.Skip(1).Select(Function(x) x.Split(" "c)(0)))
            Dim meibo2 As String() = Print("回向簿5.rpt")
            Assert.Equal("EchoName,Kaimyou,Nen1,Nen2,Moji1,Moji2,Sangou,Tukihi,Kyounen,Seshu", names(meibo2))
            ' Skip(5) drops the report line, EchoName, Kaimyou, Nen1 and Nen2, so the list starts
            ' at Moji1; Moji1 and Moji2 carry the default user captions.
            Assert.Equal({"Moji1 = 整理番号", "Moji2 = 地区名", "Sangou = 〇〇山", "Tukihi = 3月20日", "Kyounen = 享年", "Seshu = 施主"}, meibo2.Skip(5))
            Assert.Matches("^Nen1 = \d\d$", meibo2(3))
            Dim echobo As String() = Print("回向簿.rpt")
            ' This register gets the same parameters as 回向簿5 except Kyounen.
            Assert.Equal("EchoName,Kaimyou,Nen1,Nen2,Moji1,Moji2,Sangou,Tukihi,Seshu", names(echobo))
            Assert.Equal("Seshu = 施主", echobo.Last())
            ' The whole run shows no message.
            Assert.Empty(d.Messages)
        End Using
    End Sub

    <Fact>
    Public Sub PrintFileShowsThePickedReportAndClosesOnCancel()
        Using folder As New DataFolder(), d As New Dialogs()
            ' The first screen receives this report name from the file dialog and shows it; its
            ' directory is written in lower case, unlike in Print.
            d.Add("回向簿.rpt")
            Dim f As New BriteVan.frmPrintFile
            f.Show()
            Assert.Equal("レポート: " & IO.Path.Combine("c:\BriteVan\reports\", "回向簿.rpt"), f.CrystalReportViewer1.Text)
            ' A Cancel answer to the file dialog makes the second screen close itself during Show.
            d.Add(DialogResult.Cancel)
            f = New BriteVan.frmPrintFile
            f.Show()
            Assert.False(f.Visible)
        End Using
    End Sub

    <Fact>
    Public Sub PrintWritesTheEventsListInTheSavedSortOrder()
        Using folder As New DataFolder(), d As New Dialogs()
            Temple.Start()
            Dim menu As BriteVan.Menu = Temple.OpenMenu()
            ' The report name answers the file dialog, and CloseForm closes the print screen once
            ' it is shown, so the click returns.
            d.Add("回向簿.rpt", New Action(Of Form)(AddressOf CloseForm))
            menu.btnPrint.PerformClick()
            ' Reads the entry IDs in the order the print wrote them to the list XML.
            Dim ids As Func(Of String) = Function()
                                             Dim list As New DataSet
                                             list.ReadXml("C:\BriteVan\bin\Reports\PrintEchoList.xml")
                                             Return String.Join(",", list.Tables("EchoList").Rows.Cast(Of DataRow)().Select(Function(r) r("ID").ToString()))
                                         End Function
            Assert.Equal("1,2,3", ids())
            d.Add(Sub(f As Form)
                      Dim sort As BriteVan.frmSort = CType(f, BriteVan.frmSort)
                      Dim captions As List(Of String) = sort.lstSort1.Items.Cast(Of BriteVan.clsFieldNames)().Select(Function(i) i.FName).ToList()
                      ' With 西暦 saved as Seireki DESC (see SettingsTests), the entries that the
                      ' CSV test shows with 2021, 2020 and no date come out as 3,1,2 on the next
                      ' print.
                      sort.lstSort1.SelectedIndex = captions.IndexOf("西暦")
                      sort.lstSort2.SelectedIndex = captions.IndexOf("通番")
                      sort.lstSort3.SelectedIndex = captions.IndexOf("通番")
                      sort.btnSort.PerformClick()
                  End Sub)
            menu.btnSort.PerformClick()
            d.Add("回向簿.rpt", New Action(Of Form)(AddressOf CloseForm))
            menu.btnPrint.PerformClick()
            Assert.Equal("3,1,2", ids())
            Dim believers As New DataSet
            believers.ReadXml("C:\BriteVan\bin\Reports\PrintEchoBeliever.xml")
            ' The event's three entries belong to two household rows, and each is written once.
            Assert.Equal(2, believers.Tables("EchoBeliever").Rows.Count)
        End Using
    End Sub

    Private Shared Sub CloseForm(ByVal f As Form)
        f.Close()
    End Sub

    ''' <summary>The ContactXML items of the card program's file: each item's full name and memo.</summary>
    Private Shared Function CardItems() As List(Of String)
        ' Each item gives full name|address code|, followed by the values of any Memo or
        ' X-FullName3 extension items joined by |; with none, the text ends in the second |.
        Dim doc As XDocument = XDocument.Load("C:\年賀状データ\jalribex.xml")
        Dim ns As XNamespace = "http://www.xmlns.org/2002/ContactXML"
        Return doc.Root.Elements(ns + "ContactXMLItem").Select(
            Function(item) item.Descendants(ns + "FullName").First().Value & "|" & item.Descendants(ns + "AddressCode").First().Value & "|" &
                String.Join("|", item.Descendants(ns + "ExtensionItem").Where(Function(x) {"Memo", "X-FullName3"}.Contains(x.Attribute("name").Value)).Select(Function(x) x.Value))).ToList()
    End Function

    <Fact>
    Public Sub CardProgramExportsWriteOneItemPerHeadOwnerAndEntry()
        Using folder As New DataFolder(), d As New Dialogs()
            Temple.Start()
            ' A second household row of house 10 with another head gives that head's own item.
            DataFolder.Exec(DataFolder.Echo, "INSERT INTO EchoBeliever (ID, GyoujiID, HouseNo, Setainushi, PostalCode, Hyoujijun) VALUES (3, 1, 10, '山田　次郎', '100-0004', 3)")
            Dim menu As BriteVan.Menu = Temple.OpenMenu()
            ' One OK for the finishing message of each of the three exports.
            d.Add(DialogResult.OK, DialogResult.OK, DialogResult.OK)
            menu.btnMameHouseHold.PerformClick()
            ' The household export writes one item per head, so the second row of house 10 gives
            ' an item of its own.
            Assert.Equal({"山田　太郎|100-0002|", "山田　次郎|100-0004|", "鈴木　一郎|100-0003|"}, CardItems())
            menu.btnMameOwner.PerformClick()
            ' The owner export writes one item per owner, so two entries with the same owner give
            ' one item.
            Assert.Equal({"山田　太郎|100-0002|", "鈴木　花子|100-0003|"}, CardItems())
            menu.btnMameStrip.PerformClick()
            ' The entry export writes one item per entry, with the death date in kanji and the age
            ' in the extension fields; 2020-3-5 and 80 become 令和2年三月五日 and 八十歳, a missing date
            ' gives an empty field and a missing age gives 不明.
            Assert.Equal({"山田　太郎|100-0002|令和2年三月五日|八十歳", "山田　太郎|100-0002||不明", "鈴木　一郎|100-0003|令和3年七月一日|"}, CardItems())
            Assert.Equal(3, d.Messages.Count)
            ' Without the list file both deduplicating exports end before writing.
            IO.File.Delete("C:\BriteVan\bin\Reports\PrintEchoList.xml")
            ' And, unlike AndAlso, calls both exports even when the first returns False.
            Assert.True(BriteVan.MameManager.OutPutObject_HouseHold() And BriteVan.MameManager.OutPutObject_Owner())
            ' Every message here, the three earlier ones included, is the same instruction text,
            ' so the two calls without the list add no other message.
            Assert.All(d.Messages, Sub(m) Assert.Equal("年賀状ソフトを起動して、[他データ形式の読込]で[C:\年賀状データ]フォルダの『jalribex.xml』を開いてください。", m))
        End Using
    End Sub
End Class
