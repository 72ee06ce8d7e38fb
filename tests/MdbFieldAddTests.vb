Imports Xunit

''' <summary>
''' mdbFieldAdd: the upgrade pass over an older BriteVan.mdb, ending in the start of dataconv.
''' </summary>
Public Class MdbFieldAddTests

    ''' <summary>
    ''' BriteVan.mdb as an older version left it: of the columns and tables the pass adds it has only
    ''' EchoList's Kingaku and BelieverID, which tell the EchoBeliever rows in use.
    ''' </summary>
    Private Shared Sub MakeOlderDatabase()
        ' The installed database is deleted so that the next Exec starts from a new empty file and
        ' holds only the tables built below.
        IO.File.Delete(DataFolder.Echo)
        ' The MSysObjects row links Believer to the other database; EchoBeliever row 3 is used by
        ' no EchoList row, and events 3 and 5 are the ones whose defaults are checked.
        DataFolder.Exec(DataFolder.Echo,
            "CREATE TABLE MasterGyouji (ID LONG, EchoName TEXT(50), JisshiDate1 DATETIME, JisshiDate2 DATETIME, JisshiDate3 DATETIME, ToubaName1 TEXT(50), ToubaName2 TEXT(50), ToubaName3 TEXT(50), ToubaName4 TEXT(50), Bikou TEXT(255), Koumoku1 TEXT(50), Koumoku2 TEXT(50));" &
            "CREATE TABLE EchoBeliever (ID LONG, GyoujiID LONG, HouseNo LONG, Setainushi TEXT(50), SetainushiKana TEXT(50), Seshu TEXT(50), PostalCode TEXT(10), Address1 TEXT(100), Address2 TEXT(100), Telephone TEXT(20), SeiriNo TEXT(50), Kubun1 YESNO, Kubun2 YESNO, MasterID LONG, SectionCD LONG, SectionName TEXT(50), Kingaku LONG);" &
            "CREATE TABLE EchoList (ID LONG, GyoujiID LONG, HouseNo LONG, Kaimyou TEXT(50), EchoKB YESNO, Kingaku LONG, BelieverID LONG);" &
            "CREATE TABLE EchoQuery (ID LONG);" &
            "CREATE TABLE MSysObjects (Name TEXT(255), Database TEXT(255), ForeignName TEXT(255), Type LONG);" &
            "INSERT INTO MSysObjects VALUES ('Believer', 'c:\jalribex2004\jalribex2004.mdb', 'Believer', 6);" &
            "INSERT INTO MasterGyouji (ID, EchoName) VALUES (3, '施餓鬼会'), (5, '彼岸会');" &
            "INSERT INTO EchoBeliever (ID, GyoujiID, HouseNo) VALUES (1, 3, 10), (2, 3, 20), (3, 3, 30);" &
            "INSERT INTO EchoList (ID, GyoujiID, HouseNo, Kaimyou, EchoKB, BelieverID) VALUES (1, 3, 10, '釈一郎', 1, 1), (2, 3, 20, '釈花子', 1, 2);")
        ' Houses 10 and 20 give Yagou values of 山田屋 and null, which appear in EchoBeliever after
        ' the run.
        DataFolder.Exec(DataFolder.Jalribex, "INSERT INTO Believer (HouseNo, Yagou) VALUES (10, '山田屋'), (20, NULL)")
        ' These two rows are expected to turn up in BriteVan.mdb's MasterSummary after the run.
        DataFolder.Exec("C:\BriteVan\wareki.mdb", "INSERT INTO MasterSummary VALUES (1, '令和'), (2, '平成')")
    End Sub

    ''' <summary>Every table's columns and rows as text, to see what a run changed.</summary>
    Private Shared Function Contents() As String
        Dim text As New Text.StringBuilder
        ' Tables come in name order, with each column's name, type and pk flag first, then the
        ' rows sorted by their first column, so two runs can be compared as text.
        For Each name As DataRow In DataFolder.Table(DataFolder.Echo, "SELECT name FROM sqlite_master WHERE type = 'table' ORDER BY name").Rows
            For Each column As DataRow In DataFolder.Table(DataFolder.Echo, "SELECT name, type, pk FROM pragma_table_info(?)", name(0)).Rows
                text.AppendLine(String.Join(" ", column.ItemArray))
            Next
            For Each row As DataRow In DataFolder.Table(DataFolder.Echo, "SELECT * FROM [" & name(0).ToString() & "] ORDER BY 1").Rows
                text.AppendLine(String.Join("|", row.ItemArray))
            Next
        Next
        Return text.ToString()
    End Function

    ''' <summary>Runs the program's Main in its own process, then sees that it started dataconv.</summary>
    Private Shared Function RunUpgrade(ByVal folder As DataFolder, ParamArray answers As String()) As List(Of String)
        ' Any messages are answered in the order given.
        Dim output As List(Of String) = folder.RunJob("mdbFieldAdd", answers)
        Dim started As Boolean = False
        ' Checks up to 100 times, 100 ms apart (about ten seconds), for a process whose command
        ' line in /proc names dataconv.exe, and kills each one found so none outlives the test.
        For i As Integer = 1 To 100
            For Each p As Process In Process.GetProcesses().Where(Function(x) IO.File.Exists("/proc/" & x.Id & "/cmdline") AndAlso IO.File.ReadAllText("/proc/" & x.Id & "/cmdline").Contains("dataconv.exe"))
                p.Kill()
                p.WaitForExit()
                started = True
            Next
            If started Then Exit For
            Threading.Thread.Sleep(100)
        Next
        Assert.True(started, "dataconv was not started")
        Return output
    End Function

    <Fact>
    Public Sub UpgradeAddsColumnsTablesAndDefaultsThenStartsDataconv()
        Using folder As New DataFolder()
            MakeOlderDatabase()
            ' Yes answers the data check question and OK answers the finishing message.
            Dim output As List(Of String) = RunUpgrade(folder, "Yes", "OK")
            Assert.Equal({"MESSAGE データチェックをします。よろしいですか？", "MESSAGE 終了しました。"}, output)
            Dim columns As DataTable = DataFolder.Table(DataFolder.Echo, "SELECT m.name AS t, p.name AS c FROM sqlite_master m, pragma_table_info(m.name) p WHERE m.type = 'table'")
            Dim names As List(Of String) = columns.Rows.Cast(Of DataRow)().Select(Function(r) r("t").ToString() & "." & r("c").ToString()).ToList()
            For Each c As String In {"EchoList.ToubaKB", "EchoList.DeathDate", "EchoList.Zokugara", "EchoList.DeathAge", "EchoList.Hi", "EchoList.SeshuKana", "EchoList.OldID", "EchoList.Kingaku", "EchoList.BelieverID", "EchoList.AcreNo",
                                     "EchoQuery.ToubaKB", "EchoQuery.ZokumyoEchoKB", "EchoQuery.MeisaiID", "EchoQuery.KaimyouEchoKB", "EchoQuery.HouseNo", "EchoQuery.AcreNo",
                                     "EchoBeliever.Assortment", "EchoBeliever.SeshuKana", "EchoBeliever.PostFG", "EchoBeliever.Hyoujijun", "EchoBeliever.Yagou", "EchoBeliever.SlipNo",
                                     "MasterGyouji.ToubaKingaku4", "MasterGyouji.DisplayOrderNo", "GroupAmountList.Kingaku", "MasterSummary.SummaryName"}
                Assert.Contains(c, names)
            Next
            ' The declared type text is compared as written, so the width must be exactly 2.
            Assert.Equal("TEXT(2)", DataFolder.Table(DataFolder.Echo, "SELECT type FROM pragma_table_info('EchoQuery') WHERE name = 'ZokumyoEchoKB'").Rows(0)(0))
            ' pk comes back as a Long; 1 marks ID as the primary key of MasterSummary.
            Assert.Equal(1L, DataFolder.Table(DataFolder.Echo, "SELECT pk FROM pragma_table_info('MasterSummary') WHERE name = 'ID'").Rows(0)(0))
            Assert.Equal("1|令和,2|平成", DataFolder.Rows("SELECT ID, SummaryName FROM MasterSummary ORDER BY ID"))
            ' The household that no EchoList row uses (ID 3) is gone; Yagou and Hyoujijun are filled.
            Assert.Equal("1|山田屋|1,2||2", DataFolder.Rows("SELECT ID, Yagou, Hyoujijun FROM EchoBeliever ORDER BY ID"))
            ' The four new amount columns start at 0, and DisplayOrderNo takes each event's ID: 3
            ' gives 3 and 5 gives 5.
            Assert.Equal("3|0|0|0|0|3,5|0|0|0|0|5", DataFolder.Rows("SELECT ID, ToubaKingaku1, ToubaKingaku2, ToubaKingaku3, ToubaKingaku4, DisplayOrderNo FROM MasterGyouji ORDER BY ID"))
            ' Exactly one backup copy of the database is left beside it.
            Assert.Single(IO.Directory.GetFiles(".", "C:\BriteVan\BriteVan2*.mdb"))

            Dim before As String = Contents()
            ' A second run on the upgraded file must change nothing.
            RunUpgrade(folder, "Yes", "OK")
            Assert.Equal(before, Contents())
        End Using
    End Sub

    <Fact>
    Public Sub NoOnlyStartsDataconv()
        Using folder As New DataFolder()
            MakeOlderDatabase()
            Dim before As String = Contents()
            ' The No answer ends the pass after the first question, and the database stays as it
            ' was, yet RunUpgrade still requires dataconv to start.
            Dim output As List(Of String) = RunUpgrade(folder, "No")
            Assert.Equal({"MESSAGE データチェックをします。よろしいですか？"}, output)
            Assert.Equal(before, Contents())
        End Using
    End Sub
End Class
