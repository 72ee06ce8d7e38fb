Imports Xunit

''' <summary>
''' The rules the jobs rest on: the numeral helpers, the household list of the past register and the
''' database helpers' failure results.
''' </summary>
Public Class RuleTests

    <Fact>
    Public Sub KanjiCoversZeroToOneHundredThirtyOnly()
        ' Only 0 through 10 are padded to three characters with two leading spaces (百 is not);
        ' 131, the leading zero of "07" and an empty string each give an empty result, so the
        ' input must be a plain number in range.
        Assert.Equal({"  〇", "  七", "  十", "十一", "二十一", "九十九", "百", "百十五", "百三十", "", "", ""},
                     {"0", "7", "10", "11", "21", "99", "100", "115", "130", "131", "07", ""}.Select(Function(k) BriteVan.Module1.kanji(k)))
    End Sub

    <Fact>
    Public Sub Num2KanjiGroupsFourDigitsWithManAndOku()
        ' Zero groups of four digits are skipped: 230000010 splits as 2, 3000 and 0010, giving
        ' 二億三千万十; 10 gives 十 with no leading 一; non-numeric text gives an empty result.
        Assert.Equal({"〇", "十", "千二百三十四", "一万二千三百四十五", "一億", "一億五", "二億三千万十", ""},
                     {"0", "10", "1234", "12345", "100000000", "100000005", "230000010", "abc"}.Select(Function(n) BriteVan.clsKanjiConversion.Num2Kanji(n)))
    End Sub

    <Fact>
    Public Sub ExcludeDuplicateDataKeepsEachHouseholdOnceInIDOrder()
        Dim ds As New DataSet
        Dim t As DataTable = ds.Tables.Add("Old")
        t.Columns.Add("ID", GetType(Integer))
        t.Columns.Add("HouseNo", GetType(Integer))
        ' Rows as (ID, HouseNo); house 0 is dropped, and houses 20 and 30 come once each, ordered
        ' by their lowest IDs 1 and 3.
        For Each row As Integer() In {New Integer() {5, 30}, New Integer() {1, 20}, New Integer() {2, 0}, New Integer() {3, 30}, New Integer() {4, 20}}
            t.Rows.Add(row(0), row(1))
        Next
        Assert.Equal({20, 30}, BriteVan.clsCreateEvent.ExcludeDuplicateData(ds).Rows.Cast(Of DataRow)().Select(Function(r) CInt(r("HouseNo"))))
    End Sub

    <Fact>
    Public Sub DatabaseHelpersReportFailuresAndStartIDsAtOne()
        Using folder As New DataFolder(), d As New Dialogs(DialogResult.OK, DialogResult.OK, DialogResult.OK)
            ' With no rows, Max(ID) is null and the next ID is 1.
            Assert.Equal(1L, BriteVan.CommandDataSet.FormInitRMaxID("SELECT Max(ID) AS TotalCount FROM MasterGyouji;", "MasterGyouji", ""))
            ' A failed command returns True and shows one message; of the three failures, the
            ' third fails only on its SELECT.
            Assert.True(BriteVan.CommandDataSet.RegisterSearchCreate("INSERT INTO NoTable VALUES (1)", "SELECT * FROM MasterGyouji", "MasterGyouji", ""))
            Assert.True(BriteVan.CommandDataSet.UpdateSearchCreate("UPDATE MasterGyouji SET NoColumn = 1", "SELECT * FROM MasterGyouji", "MasterGyouji", ""))
            Assert.True(BriteVan.CommandDataSet.DeleteSearchCreate("DELETE FROM MasterGyouji", "SELECT * FROM NoTable", "NoTable", ""))
            Assert.Equal(3, d.Messages.Count)
            ' Success returns False, and the insert of ID 4 makes the next ID 5.
            Assert.False(BriteVan.CommandDataSet.RegisterSearchCreate("INSERT INTO MasterGyouji (ID, EchoName) VALUES (4, 'x')", "SELECT * FROM MasterGyouji", "MasterGyouji", ""))
            Assert.Equal(5L, BriteVan.CommandDataSet.FormInitRMaxID("SELECT Max(ID) AS TotalCount FROM MasterGyouji;", "MasterGyouji", ""))
        End Using
    End Sub
End Class
