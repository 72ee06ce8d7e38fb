Imports Xunit

''' <summary>
''' BriteVan's start (modSystem.Main): the files restored from EchoBackUpData, the temple's details
''' read, the menu; one instance only.
''' </summary>
Public Class StartupTests

    ''' <summary>Runs Main until the menu shows, then closes the menu; returns the events listed.</summary>
    Private Shared Function StartAndCloseMenu(ByVal d As Dialogs) As Integer
        ' Stays -1 when the handler never runs, so a count assertion fails instead of reading an
        ' empty list.
        Dim listed As Integer = -1
        d.Add(Sub(f As Form)
                  ' The count is read before closing, while the form is still open.
                  listed = CType(f, BriteVan.Menu).lstGyouji.Items.Count
                  f.Close()
              End Sub)
        BriteVan.modSystem.Main()
        Return listed
    End Function

    <Fact>
    Public Sub StartRestoresMissingFilesReadsTheTempleAndOpensTheMenu()
        Using folder As New DataFolder(installed:=False), d As New Dialogs()
            DataFolder.Exec(DataFolder.Jalribex, "INSERT INTO MasterUserEntry VALUES (1, '100-0001', '東京都千代田区1-2', '〇〇山', '浄土宗', '03', '1234', '5678')")
            ' Zero events, because only the temple row is inserted and no event rows.
            Assert.Equal(0, StartAndCloseMenu(d))
            ' No message appears, since the temple entry exists for Main to read.
            Assert.Empty(d.Messages)
            For Each name As String In {"BriteVan.mdb", "csv.mdb", "BriteVan.ini"}
                ' Each restored file must match its backup byte for byte.
                Assert.Equal(IO.File.ReadAllBytes("C:\BriteVan\EchoBackUpData\" & name), IO.File.ReadAllBytes("C:\BriteVan\" & name))
            Next
            Dim user As New DataSet
            user.ReadXml("C:\BriteVan\bin\Reports\UserList.xml")
            Assert.Equal("〇〇山", user.Tables("MasterUserEntry").Rows(0)("MountainTitle"))
            ' Address digits and the hyphen become full-width. Phone parts become full-width
            ' digits joined by │, and the JP form spells them in kanji numerals, so '1234' becomes
            ' 一二三四.
            Assert.Equal({"100-0001", "東京都千代田区１－２", "〇〇山", "浄土宗", "０３│１２３４│５６７８", "〇三│一二三四│五六七八", "施主"},
                         {BriteVan.Module1.TeraPost, BriteVan.Module1.TeraAddress, BriteVan.Module1.Sangou, BriteVan.Module1.CultShuuha, BriteVan.Module1.TeraTel, BriteVan.Module1.JPTeraTel, BriteVan.Module1.FreeNameSeshu})
        End Using
    End Sub

    <Fact>
    Public Sub StartWithoutTheTempleShowsTheMessageAndStillOpensTheMenu()
        Using folder As New DataFolder(), d As New Dialogs(DialogResult.OK)
            ' Start loads the single event, so the menu lists one even after the temple row is
            ' deleted.
            Temple.Start()
            DataFolder.Exec(DataFolder.Jalribex, "DELETE FROM MasterUserEntry")
            Assert.Equal(1, StartAndCloseMenu(d))
            Assert.Equal({"データベースが異常です。briteVan.INIファイルを確認してください"}, d.Messages)
        End Using
    End Sub

    <Fact>
    Public Sub ASecondStartEndsAtOnce()
        Using folder As New DataFolder()
            DataFolder.Exec(DataFolder.Jalribex, "INSERT INTO MasterUserEntry VALUES (1, '100-0001', '東京都千代田区1-2', '〇〇山', '浄土宗', '03', '1234', '5678')")
            ' Both launches run the same script with the program name and the data folder.
            Dim start As String() = {IO.Path.Combine(DataFolder.Top, "start.sh"), "BriteVan", folder.Path}
            Using first As Process = Process.Start(New ProcessStartInfo("/bin/sh", String.Join(" ", start)) With {.UseShellExecute = False})
                Try
                    ' Polls up to 100 times at 100 ms, about ten seconds, for UserList.xml as the
                    ' sign that the first instance is past its start-up.
                    For i As Integer = 1 To 100
                        If IO.File.Exists("C:\BriteVan\bin\Reports\UserList.xml") Then Exit For
                        Threading.Thread.Sleep(100)
                    Next
                    DataFolder.Run("/bin/sh", start, folder.Path, 30)
                    ' The first process must still be alive after the second launch returned, so
                    ' it was the second instance that ended.
                    Assert.False(first.HasExited)
                Finally
                    ' Killing in Finally keeps the first instance from outliving the test when an
                    ' assertion fails.
                    first.Kill()
                End Try
            End Using
        End Using
    End Sub
End Class
