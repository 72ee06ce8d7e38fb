Imports Xunit

''' <summary>
''' Backup (frmSave) and restore (frmFukugen) of the data folder's databases and settings, through
''' the unlha32 stand-in.
''' </summary>
Public Class BackupTests

    ''' <summary>
    ''' Lists an archive's file names, sorted so the tests can compare them with a fixed array
    ''' whatever order the archive keeps: the listing is split on line feeds, only lines starting
    ''' with "[generic]" are kept, and the last space-separated word of each is taken as the name.
    ''' </summary>
    Private Shared Function Entries(ByVal archive As String) As List(Of String)
        Dim listing As String = DataFolder.Run("lha", {"l", archive}, ".")
        Return listing.Split({vbLf}, StringSplitOptions.RemoveEmptyEntries).Where(Function(l) l.StartsWith("[generic]")).Select(Function(l) l.Split(" "c).Last()).OrderBy(Function(n) n).ToList()
    End Function

    ''' <summary>Runs the backup with the dialogs' answers; returns the last message shown.</summary>
    Private Shared Function Backup(ByVal archive As String, ParamArray answers As Object()) As String
        Dim f As New BriteVan.frmSave
        f.Show()
        ' The Dialogs is made after the form is shown, so the save screen counts as already open
        ' and is never handed an answer; the answers go to the file dialog and message boxes the
        ' click opens.
        Using d As New Dialogs(answers)
            f.Button3.PerformClick()
            Return d.Messages.Last()
        End Using
    End Function

    <Fact>
    Public Sub BackupArchivesTheDatabasesAndSettingsThenRestoreBringsThemBack()
        Using folder As New DataFolder()
            DataFolder.Exec(DataFolder.Echo, "INSERT INTO MasterGyouji (ID, EchoName) VALUES (1, '施餓鬼会')")
            Dim archive As String = IO.Path.Combine(folder.Path, "my backup/EchoData.lzh")
            IO.Directory.CreateDirectory(IO.Path.GetDirectoryName(archive))
            ' The archive path is typed into the file dialog and OK closes the closing message;
            ' the folder holding the archive has a space in its name.
            Assert.Equal("終了しました。", Backup(archive, archive, DialogResult.OK))
            Dim files As String() = {"BriteVan.ini", "BriteVan.mdb", "csv.mdb", "wareki.mdb"}
            Assert.Equal(files, Entries(archive))
            Assert.False(IO.File.Exists("C:\BriteVan\abc.mdb"))
            ' Backing up again to the same path takes one more OK, and the listing still holds the
            ' four files, each once.
            Assert.Equal("終了しました。", Backup(archive, archive, DialogResult.OK, DialogResult.OK))
            Assert.Equal(files, Entries(archive))

            ' A program folder with a space in its name: with no database there the backup fails,
            ' with one it is archived.
            Dim other As String = IO.Path.Combine(folder.Path, "other.lzh")
            ' The Finally puts the program folder back, so the restore below and the other tests
            ' see the usual folder.
            BriteVan.Module1.MainPath = "C:\Program Files\BriteVan"
            Try
                IO.File.Copy("C:\BriteVan\BriteVan.ini", "C:\Program Files\BriteVan\BriteVan.ini")
                Assert.Equal("バックアップを失敗しました。", Backup(other, other, DialogResult.OK))
                IO.File.Copy("C:\BriteVan\BriteVan.mdb", "C:\Program Files\BriteVan\BriteVan.mdb")
                Assert.Equal("終了しました。", Backup(other, other, DialogResult.OK))
                Assert.Equal({"BriteVan.ini", "BriteVan.mdb"}, Entries(other))
            Finally
                BriteVan.Module1.MainPath = "C:\BriteVan"
            End Try

            DataFolder.Exec(DataFolder.Echo, "UPDATE MasterGyouji SET EchoName = '彼岸会'")
            ' The restore job gets the archive path and two OKs; both lines it prints are the
            ' finish message, and the row is back to its value at backup time.
            Dim output As List(Of String) = folder.RunJob("restore", archive, "OK", "OK")
            Assert.Equal(2, output.Count)
            Assert.All(output, Sub(line) Assert.StartsWith("MESSAGE 終了しました。", line))
            Assert.Equal("施餓鬼会", DataFolder.Table(DataFolder.Echo, "SELECT EchoName FROM MasterGyouji").Rows(0)(0))

            ' A failed restore keeps the screen; cancelling the next choice then restores nothing.
            Dim broken As String = IO.Path.Combine(folder.Path, "broken.lzh")
            IO.File.WriteAllText(broken, "not an archive")
            ' OK closes the failure message, and Cancel answers the file choice the screen then
            ' offers again, so the job ends with DONE.
            Assert.Equal({"MESSAGE 復元に失敗しました。", "DONE"}, folder.RunJob("restore", broken, "OK", "Cancel"))
        End Using
    End Sub

    <Fact>
    Public Sub CancellingTheRestoreDialogDoesNothing()
        ' The Dialogs is made before the restore screen opens, but a DialogResult answer only goes
        ' to message boxes and file dialogs, so the screen is left alone and the Cancel reaches
        ' its file dialog.
        Using folder As New DataFolder(), d As New Dialogs(DialogResult.Cancel)
            Dim f As New BriteVan.frmFukugen
            f.Show()
            f.Button1.PerformClick()
            Assert.Empty(d.Messages)
            Assert.False(IO.File.Exists("C:\BriteVan\backup.lzh"))
        End Using
    End Sub

    <Fact>
    Public Sub ExtractArchiveChecksTheFileThenTheArchiveThenExtracts()
        Using folder As New DataFolder()
            Dim e As Exception = Assert.Throws(Of ApplicationException)(Sub() BriteVan.frmFukugen.LhaExtractArchive("none.lzh", "C:\My Data"))
            Assert.Equal("ファイルが見つかりません", e.Message)
            e = Assert.Throws(Of ApplicationException)(Sub() BriteVan.frmFukugen.LhaExtractArchive("C:\BriteVan\BriteVan.ini", "C:\My Data"))
            Assert.Equal("対応書庫ではありません", e.Message)
            Dim archive As String = IO.Path.Combine(folder.Path, "a.lzh")
            Assert.Equal("終了しました。", Backup(archive, archive, DialogResult.OK))
            BriteVan.frmFukugen.LhaExtractArchive(archive, "C:\My Data")
            Assert.Equal(IO.File.ReadAllBytes("C:\BriteVan\BriteVan.ini"), IO.File.ReadAllBytes("C:\My Data\BriteVan.ini"))
        End Using
    End Sub
End Class
