Imports Xunit

''' <summary>
''' The rules the jobs rest on: the numeral helpers, the household list of the past register, the
''' database helpers' failure results, and Jet's SQL as the programs send it.
''' </summary>
Public Class RuleTests

    <Fact>
    Public Sub KanjiCoversZeroToOneHundredThirtyOnly()
        Assert.Equal({"  〇", "  七", "  十", "十一", "二十一", "九十九", "百", "百十五", "百三十", "", "", ""},
                     {"0", "7", "10", "11", "21", "99", "100", "115", "130", "131", "07", ""}.Select(Function(k) BriteVan.Module1.kanji(k)))
    End Sub

    <Fact>
    Public Sub Num2KanjiGroupsFourDigitsWithManAndOku()
        Assert.Equal({"〇", "十", "千二百三十四", "一万二千三百四十五", "一億", "一億五", "二億三千万十", ""},
                     {"0", "10", "1234", "12345", "100000000", "100000005", "230000010", "abc"}.Select(Function(n) BriteVan.clsKanjiConversion.Num2Kanji(n)))
    End Sub

    <Fact>
    Public Sub ExcludeDuplicateDataKeepsEachHouseholdOnceInIDOrder()
        Dim ds As New DataSet
        Dim t As DataTable = ds.Tables.Add("Old")
        t.Columns.Add("ID", GetType(Integer))
        t.Columns.Add("HouseNo", GetType(Integer))
        For Each row As Integer() In {New Integer() {5, 30}, New Integer() {1, 20}, New Integer() {2, 0}, New Integer() {3, 30}, New Integer() {4, 20}}
            t.Rows.Add(row(0), row(1))
        Next
        Assert.Equal({20, 30}, BriteVan.clsCreateEvent.ExcludeDuplicateData(ds).Rows.Cast(Of DataRow)().Select(Function(r) CInt(r("HouseNo"))))
    End Sub

    <Fact>
    Public Sub DatabaseHelpersReportFailuresAndStartIDsAtOne()
        Using folder As New DataFolder(), d As New Dialogs(DialogResult.OK, DialogResult.OK, DialogResult.OK)
            Assert.Equal(1L, BriteVan.CommandDataSet.FormInitRMaxID("SELECT Max(ID) AS TotalCount FROM MasterGyouji;", "MasterGyouji", ""))
            Assert.True(BriteVan.CommandDataSet.RegisterSearchCreate("INSERT INTO NoTable VALUES (1)", "SELECT * FROM MasterGyouji", "MasterGyouji", ""))
            Assert.True(BriteVan.CommandDataSet.UpdateSearchCreate("UPDATE MasterGyouji SET NoColumn = 1", "SELECT * FROM MasterGyouji", "MasterGyouji", ""))
            Assert.True(BriteVan.CommandDataSet.DeleteSearchCreate("DELETE FROM MasterGyouji", "SELECT * FROM NoTable", "NoTable", ""))
            Assert.Equal(3, d.Messages.Count)
            Assert.False(BriteVan.CommandDataSet.RegisterSearchCreate("INSERT INTO MasterGyouji (ID, EchoName) VALUES (4, 'x')", "SELECT * FROM MasterGyouji", "MasterGyouji", ""))
            Assert.Equal(5L, BriteVan.CommandDataSet.FormInitRMaxID("SELECT Max(ID) AS TotalCount FROM MasterGyouji;", "MasterGyouji", ""))
        End Using
    End Sub

    ''' <summary>Runs a statement as mdbFieldAdd sends it: True when it failed.</summary>
    Private Shared Function Jet(ByVal sql As String) As Boolean
        Return mdbFieldAdd.CommandDataSet.UpdateSearchCreate(sql, "SELECT * FROM GroupAmountList", "GroupAmountList", "")
    End Function

    <Fact>
    Public Sub JetStatementsRunOnTheSqliteFiles()
        Using folder As New DataFolder()
            DataFolder.Exec(DataFolder.Echo, "INSERT INTO MasterGyouji (ID, EchoName) VALUES (1, 'a'), (2, 'b'); INSERT INTO EchoBeliever (ID, HouseNo) VALUES (1, 10), (2, 20)")
            DataFolder.Exec(DataFolder.Jalribex, "INSERT INTO Believer (HouseNo, Yagou) VALUES (10, '角屋')")
            Assert.False(Jet("UPDATE MasterGyouji SET MasterGyouji.JisshiDate1 = #2026/03/20#, JisshiDate2 = #12/25/2026 13:05:00#, ToubaName1 = 'x#y#' WHERE ID = 1"))
            Assert.Equal("2026-03-20 00:00:00|2026-12-25 13:05:00|x#y#", DataFolder.Rows("SELECT JisshiDate1 || '', JisshiDate2 || '', ToubaName1 FROM MasterGyouji WHERE ID = 1"))
            Assert.False(Jet("UPDATE EchoBeliever SET EchoBeliever.PostFG = True, Kubun1 = False"))
            Assert.Equal("True|False,True|False", DataFolder.Rows("SELECT PostFG, Kubun1 FROM EchoBeliever"))
            Assert.False(Jet("UPDATE EchoBeliever LEFT JOIN Believer ON EchoBeliever.HouseNo = Believer.HouseNo SET EchoBeliever.Yagou = Believer.Yagou WHERE EchoBeliever.Yagou Is Null;"))
            Assert.Equal("1|角屋,2|", DataFolder.Rows("SELECT ID, Yagou FROM EchoBeliever ORDER BY ID"))

            Assert.False(Jet("ALTER TABLE GroupAmountList ADD Memo TEXT(20) WITH COMPRESSION, Done YESNO, Amount long"))
            Assert.True(Jet("ALTER TABLE GroupAmountList ADD Extra long, Memo TEXT(20)"))
            Assert.Equal("ID|LONG,Kingaku|LONG,Memo|TEXT(20),Done|YESNO,Amount|long", DataFolder.Rows("SELECT name, type FROM pragma_table_info('GroupAmountList')"))
            Assert.False(Jet("ALTER TABLE MasterGyouji ALTER COLUMN ToubaName1 TEXT(2) WITH COMPRESSION"))
            Assert.Equal("TEXT(2)|x#y#", DataFolder.Rows("SELECT p.type, g.ToubaName1 FROM pragma_table_info('MasterGyouji') p, MasterGyouji g WHERE p.name = 'ToubaName1' AND g.ID = 1"))
            Assert.False(Jet("ALTER TABLE MasterGyouji ALTER COLUMN ID Long PRIMARY KEY"))
            DataFolder.Exec(DataFolder.Echo, "INSERT INTO EchoBeliever (ID) VALUES (2)")
            Assert.True(Jet("ALTER TABLE EchoBeliever ALTER COLUMN ID Long PRIMARY KEY"))
            Assert.Equal("1|0", DataFolder.Rows("SELECT (SELECT pk FROM pragma_table_info('MasterGyouji') WHERE name = 'ID'), (SELECT pk FROM pragma_table_info('EchoBeliever') WHERE name = 'ID')"))

            DataFolder.Exec("C:\BriteVan\wareki.mdb", "INSERT INTO MasterSummary VALUES (7, '明治')")
            DataFolder.Exec(DataFolder.Echo, "DROP TABLE MasterSummary")
            Assert.False(Jet("SELECT * INTO MasterSummary FROM [;Database=C:\BriteVan\wareki.mdb].[MasterSummary] "))
            Assert.True(Jet("SELECT * INTO MasterSummary FROM [;Database=C:\BriteVan\wareki.mdb].[MasterSummary] "))
            Assert.True(Jet("SELECT * INTO Copied FROM [;Database=C:\BriteVan\none.mdb].[MasterSummary] "))
            Assert.Equal("7|明治", DataFolder.Rows("SELECT * FROM MasterSummary"))
            Assert.False(IO.File.Exists("C:\BriteVan\none.mdb"))
        End Using
    End Sub

    <Fact>
    Public Sub MissingFilesFailAndAreNotMade()
        Using folder As New DataFolder(), d As New Dialogs(DialogResult.OK)
            IO.File.Delete(DataFolder.Jalribex)
            Assert.True(mdbFieldAdd.CommandDataSet.UpdateSearchCreate("UPDATE EchoBeliever SET Yagou = (SELECT Yagou FROM Believer)", "SELECT * FROM EchoBeliever", "EchoBeliever", ""))
            IO.File.Delete("C:\BriteVan\BriteVan.mdb")
            Assert.Equal(0L, BriteVan.CommandDataSet.FormInitRMaxID("SELECT Max(ID) AS TotalCount FROM EchoList", "EchoList", ""))
            Assert.Single(d.Messages)
            Assert.False(IO.File.Exists("C:\BriteVan\BriteVan.mdb"))
        End Using
    End Sub
End Class
