Imports Xunit

''' <summary>
''' dataconv: copies the death-register details (Old of jalribex2004.mdb) into EchoList, then ends.
''' </summary>
Public Class DataconvTests

    Private Shared Sub MakeRows()
        ' Six entries for event 1: IDs 1 and 2 share Buddhist name and house number with an Old
        ' row, ID 3 matches an Old row whose house number is 0, ID 4 differs only by name, and IDs
        ' 5 and 6 lack the name or the house number.
        For Each row As Object() In {New Object() {1, "釈一郎", 10}, New Object() {2, "釈花子", 20}, New Object() {3, "釈次郎", 0}, New Object() {4, "釈三郎", 10}, New Object() {5, DBNull.Value, 10}, New Object() {6, "釈一郎", DBNull.Value}}
            DataFolder.Exec(DataFolder.Echo, "INSERT INTO EchoList (ID, GyoujiID, Kaimyou, HouseNo) VALUES (?, 1, ?, ?)", row)
        Next
        DataFolder.Exec(DataFolder.Jalribex, "INSERT INTO Old (ID, HouseNo, BuddhistName, DeathDate, Zokugara, DeathAge, BelieverName, BelieverNameKana, Sex, JapanYear, Seireki, Tuki, Hi) " &
                        "VALUES (101, 10, '釈一郎', '2020-03-05 00:00:00', '父', 80, '山田一郎', 'ヤマダイチロウ', '男', '令和2年', 2020, 3, 5), " &
                        "(102, 20, '釈花子', NULL, '母', NULL, '鈴木花子', 'スズキハナコ', '女', '', NULL, NULL, NULL), " &
                        "(103, 0, '釈次郎', '2019-01-02 00:00:00', '子', 3, '佐藤次郎', 'サトウジロウ', '男', '平成31年', 2019, 1, 2)")
    End Sub

    <Fact>
    Public Sub TransferFillsTheMatchingEntriesOnly()
        Using folder As New DataFolder()
            MakeRows()
            ' The first OK confirms the transfer; the second closes the finish message.
            Dim output As List(Of String) = folder.RunJob("dataconv", "OK", "OK")
            Assert.Equal({"MESSAGE 回向簿データに過去帳より命日・俗名などのデータを転記します。よろしいですか？", "MESSAGE 終了しました。データをご確認下さい。"}, output)
            Dim t As DataTable = DataFolder.Table(DataFolder.Echo, "SELECT * FROM EchoList ORDER BY ID")
            Assert.Equal(New Date(2020, 3, 5), t.Rows(0)("DeathDate"))
            Assert.Equal({"父", "80", "山田一郎", "ヤマダイチロウ", "男", "令和2年", "2020", "3", "5", "101"},
                         {"Zokugara", "DeathAge", "BelieverName", "BelieverNameKana", "Sex", "JapanYear", "Seireki", "Tuki", "Hi", "OldID"}.Select(Function(c) t.Rows(0)(c).ToString()))
            Assert.True(IsDBNull(t.Rows(1)("DeathDate")))
            ' A NULL death age or western year in Old is written as 0, while a NULL death date
            ' stays NULL.
            Assert.Equal({"母", "0", "鈴木花子", "0", "102"}, {"Zokugara", "DeathAge", "BelieverName", "Seireki", "OldID"}.Select(Function(c) t.Rows(1)(c).ToString()))
            ' Although Old has a row with house number 0 and the same name, the entry with house 0
            ' is left unlinked.
            Assert.True(IsDBNull(t.Rows(2)("OldID")))
            Assert.True(IsDBNull(t.Rows(3)("OldID")))
            ' Entries with no Buddhist name or house number are skipped, not fatal.
            Assert.True(IsDBNull(t.Rows(4)("OldID")) And IsDBNull(t.Rows(5)("OldID")))
        End Using
    End Sub

    <Fact>
    Public Sub CancelChangesNothing()
        Using folder As New DataFolder()
            MakeRows()
            ' Cancelling the confirmation ends the job, which prints DONE, with no entry linked.
            Dim output As List(Of String) = folder.RunJob("dataconv", "Cancel")
            Assert.Equal("DONE", output.Last())
            ' The count must come back as a Long for this Object equality to hold.
            Assert.Equal(0L, DataFolder.Table(DataFolder.Echo, "SELECT COUNT(*) FROM EchoList WHERE OldID IS NOT NULL").Rows(0)(0))
        End Using
    End Sub
End Class
