Imports Xunit

''' <summary>
''' The start form: choosing an event sets the globals the screens read, and each button opens its
''' screen with that event.
''' </summary>
Public Class MenuTests

    <Fact>
    Public Sub EachEventButtonOpensItsScreenWithTheChosenEvent()
        Using folder As New DataFolder(), d As New Dialogs()
            Temple.Start()
            Dim menu As New BriteVan.Menu
            menu.Show()
            ' Nothing is selected at start, and the event buttons stay disabled until an event is
            ' chosen.
            Assert.Equal(-1, menu.lstGyouji.SelectedIndex)
            Assert.False(menu.grpGyouji.Enabled)
            menu.lstGyouji.SelectedIndex = 0
            Assert.True(menu.grpGyouji.Enabled)
            ' Choosing the first event fills the globals: ID 1, its name, the first and fourth
            ' captions, both item names, the first date in short date format and the month and day
            ' text.
            Assert.Equal({"1", Temple.EventName, "塔婆A", "塔婆D", "御斎", "記念品", New Date(2026, 3, 20).ToShortDateString, "3月20日"},
                         {BriteVan.Module1.GyoujiID, BriteVan.Module1.GyoujiName, BriteVan.Module1.Touba1, BriteVan.Module1.Touba4, BriteVan.Module1.KoumokuName1, BriteVan.Module1.KoumokuName2, BriteVan.Module1.JisshiDate1, BriteVan.Module1.PrintfromTukiHi})

            Dim screens As New List(Of String)
            ' Each handler gets the screen the next click opens, records what it shows, and closes
            ' it so that the click returns.
            d.Add(Sub(f As Form)
                      Dim edit As BriteVan.frmGyoujiEdit = CType(f, BriteVan.frmGyoujiEdit)
                      screens.Add("edit " & edit.lblID.Text & " " & edit.txtEchoName.Text & " " & edit.txtTouba1.Text)
                      f.Close()
                  End Sub)
            menu.btnEdit.PerformClick()
            d.Add(Sub(f As Form)
                      Dim copy As BriteVan.frmEventAdd = CType(f, BriteVan.frmEventAdd)
                      screens.Add("copy " & copy.lblCopyGyoujiID.Text & " " & copy.lblCopyGyoujiName.Text)
                      f.Close()
                  End Sub)
            menu.btnCopy.PerformClick()
            d.Add(Sub(f As Form)
                      Dim csv As BriteVan.frmCSV = CType(f, BriteVan.frmCSV)
                      ' Item 12 of the CSV list is the first caption, and the query ends with the
                      ' filter on the chosen event.
                      screens.Add("csv " & csv.lblFormID.Text & " " & csv.CheckedListBox1.Items(12).ToString() & " " & csv.ConStr.EndsWith("WHERE EchoList.GyoujiID=1"))
                      f.Close()
                  End Sub)
            menu.btnCSV.PerformClick()
            d.Add(Sub(f As Form)
                      Dim sort As BriteVan.frmSort = CType(f, BriteVan.frmSort)
                      screens.Add("sort " & CType(sort.lstSort1.Items(14), BriteVan.clsFieldNames).FName)
                      f.Close()
                  End Sub)
            menu.btnSort.PerformClick()
            ' The report name answers the file dialog before the print screen reaches the handler.
            d.Add("回向簿.rpt", Sub(f As Form)
                      Dim print As BriteVan.frmPrintJalribex = CType(f, BriteVan.frmPrintJalribex)
                      screens.Add("print " & print.CrystalReportViewer1.Text.Split({vbCrLf, vbLf}, StringSplitOptions.None)(1))
                      f.Close()
                  End Sub)
            menu.btnPrint.PerformClick()
            d.Add(Sub(f As Form)
                      Dim edit As BriteVan.frmGyoujiEdit = CType(f, BriteVan.frmGyoujiEdit)
                      screens.Add("new " & edit.lblID.Text & " " & edit.txtEchoName.Text)
                      f.Close()
                  End Sub)
            menu.btnNew.PerformClick()
            ' The new-event screen takes the next free ID, 2, and an empty name.
            Assert.Equal({"edit 1 " & Temple.EventName & " 塔婆A", "copy 1 " & Temple.EventName, "csv 1 塔婆A True", "sort 御斎", "print EchoName = " & Temple.EventName, "new 2 "}, screens)
            Assert.Empty(d.Messages)
            ' Opening all the screens leaves the choice of event as it was.
            Assert.Equal(0, menu.lstGyouji.SelectedIndex)
        End Using
    End Sub
End Class
