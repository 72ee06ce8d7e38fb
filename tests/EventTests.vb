Imports Xunit

''' <summary>
''' The event screens: the event master (frmGyoujiEdit), copying an event (frmEventAdd) and a new
''' event from the past register (frmCreateEventFromPastBook).
''' </summary>
Public Class EventTests

    ''' <summary>
    ''' Sets the shared KB and ID before the form is created; with True and an ID the screen loads
    ''' that event, and with False it starts a new one, as the tests below show.
    ''' </summary>
    Private Shared Function OpenEventMaster(ByVal edit As Boolean, Optional ByVal id As Long = 0) As BriteVan.frmGyoujiEdit
        BriteVan.Module1.KB = edit
        BriteVan.Module1.ID = id
        Dim f As New BriteVan.frmGyoujiEdit
        f.Show()
        Return f
    End Function

    ''' <summary>Picks a day in the calendar the date button shows, as a click on the day does.</summary>
    Private Shared Sub PickDate(ByVal f As BriteVan.frmGyoujiEdit, ByVal button As Button, ByVal day As Date)
        button.PerformClick()
        f.MonthCalendar1.SetDate(day)
        ' SetDate alone raises DateChanged but not DateSelected, so the protected OnDateSelected
        ' is invoked through reflection, as a click on a day does; the calendar then hides.
        GetType(MonthCalendar).GetMethod("OnDateSelected", Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic).Invoke(f.MonthCalendar1, {New DateRangeEventArgs(day, day)})
    End Sub

    <Fact>
    Public Sub EventMasterRegistersNewEventsAndUpdatesOne()
        ' The Dialogs starts empty; before each click below, the answers for the dialogs it will
        ' open are queued.
        Using folder As New DataFolder(), d As New Dialogs()
            Temple.Start()
            Dim f As BriteVan.frmGyoujiEdit = OpenEventMaster(False)
            ' Event 1 already exists, so a new event gets ID 2, and the display order defaults to
            ' the same number.
            Assert.Equal({"2", "2"}, {f.lblID.Text, f.txtDisplayOrderNo.Text})
            f.txtEchoName.Text = "盂蘭盆会"
            PickDate(f, f.btnDate1, New Date(2026, 8, 13))
            Assert.False(f.MonthCalendar1.Visible)
            ' The second date is typed in the short date format instead of picked, so both ways of
            ' entering a date are covered.
            f.txtDate2.Text = New Date(2026, 8, 14).ToShortDateString
            PickDate(f, f.btnDate3, New Date(2026, 8, 15))
            f.txtTouba1.Text = "塔婆"
            f.txtKoumoku1.Text = "御斎"
            d.Add(DialogResult.Yes)
            f.btnNextRegister.PerformClick()
            ' Register-and-next saves after one Yes and clears the screen for the next ID.
            Assert.Equal({"3", "", ""}, {f.lblID.Text, f.txtEchoName.Text, f.txtDate1.Text})
            f.txtEchoName.Text = "報恩講"
            f.txtDate1.Text = "2026/13/45"
            ' Yes answers the confirmation and OK the date format message: the date is checked
            ' only after confirming, the event is not written, and the screen keeps what was
            ' typed.
            d.Add(DialogResult.Yes, DialogResult.OK)
            f.btnRegister.PerformClick()
            Assert.Equal({"登録しますか？", "登録しますか？", "『 yyyy/MM/dd 』形式で入力して下さい。"}, d.Messages)
            Assert.True(f.Visible And f.txtEchoName.Text = "報恩講")
            f.Close()
            Assert.Equal("1|" & Temple.EventName & ",2|盂蘭盆会", DataFolder.Rows("SELECT ID, EchoName FROM MasterGyouji ORDER BY ID"))
            ' Dates, whether picked or typed, are stored at midnight.
            Assert.Equal("2026-08-13 00:00:00|2026-08-14 00:00:00|2026-08-15 00:00:00|塔婆|御斎|2",
                         DataFolder.Rows("SELECT JisshiDate1 || '', JisshiDate2 || '', JisshiDate3 || '', ToubaName1, Koumoku1, DisplayOrderNo FROM MasterGyouji WHERE ID = 2"))

            f = OpenEventMaster(True, 2)
            Assert.Equal({"2", "盂蘭盆会", New Date(2026, 8, 14).ToShortDateString, "塔婆", "御斎", "2"}, {f.lblID.Text, f.txtEchoName.Text, f.txtDate2.Text, f.txtTouba1.Text, f.txtKoumoku1.Text, f.txtDisplayOrderNo.Text})
            f.txtEchoName.Text = "盂蘭盆施餓鬼会"
            ' An emptied date is written as NULL, which shows as an empty string after
            ' concatenation, while event 1 is left as it was.
            f.txtDate3.Text = ""
            d.Add(DialogResult.Yes)
            f.btnRegister.PerformClick()
            Assert.Equal("1|" & Temple.EventName & "|2026-03-20 00:00:00||1,2|盂蘭盆施餓鬼会|2026-08-13 00:00:00||2",
                         DataFolder.Rows("SELECT ID, EchoName, JisshiDate1 || '', JisshiDate3 || '', DisplayOrderNo FROM MasterGyouji ORDER BY ID"))

            ' An emptied display order takes the ID; after register-and-next the screen enters a new event.
            f = OpenEventMaster(True, 2)
            f.txtEchoName.Text = "盂蘭盆会"
            f.txtDisplayOrderNo.Text = ""
            ' One Yes answers the register-and-next of event 2, and the other answers the
            ' registering of event 3, which also takes its ID as its display order.
            d.Add(DialogResult.Yes, DialogResult.Yes)
            f.btnNextRegister.PerformClick()
            f.txtEchoName.Text = "報恩講"
            f.btnRegister.PerformClick()
            Assert.Equal("2|盂蘭盆会|2,3|報恩講|3", DataFolder.Rows("SELECT ID, EchoName, DisplayOrderNo FROM MasterGyouji WHERE ID > 1 ORDER BY ID"))
        End Using
    End Sub

    <Fact>
    Public Sub CopyingAnEventCopiesItsHouseholdsAndEntriesWithNewIDs()
        Using folder As New DataFolder(), d As New Dialogs()
            Temple.Start()
            Dim f As New BriteVan.frmEventAdd
            ' The source event is given through the two labels before the screen is shown.
            f.lblCopyGyoujiID.Text = "1"
            f.lblCopyGyoujiName.Text = Temple.EventName
            f.Show()
            ' Each bad attempt is rejected with a single OK and no confirmation: an empty name,
            ' the existing event's name, then a display order that is not a number.
            For Each attempt As String() In {New String() {"", ""}, New String() {Temple.EventName, ""}, New String() {"秋季彼岸会", "一"}}
                f.txtEchoName.Text = attempt(0)
                f.txtDisplayOrderNo.Text = attempt(1)
                d.Add(DialogResult.OK)
                f.btnRegister.PerformClick()
            Next
            Assert.Equal({"行事名を入力して下さい。", "同じ行事名が存在します。行事名を変更して下さい。", "表示順は数値で入力して下さい。"}, d.Messages)
            Assert.Equal("1", DataFolder.Rows("SELECT COUNT(*) FROM MasterGyouji"))

            ' A refused insert keeps the screen open and writes no event.
            f.txtDisplayOrderNo.Text = ""
            ' The trigger aborts any insert into EchoBeliever, so the copy fails at its
            ' households; the event row is not kept either, and the trigger's text reaches the
            ' message box.
            DataFolder.Exec(DataFolder.Echo, "CREATE TRIGGER refuse BEFORE INSERT ON EchoBeliever BEGIN SELECT RAISE(ABORT, '書き込めません'); END")
            d.Add(DialogResult.Yes, DialogResult.OK)
            f.btnRegister.PerformClick()
            Assert.Contains("書き込めません", d.Messages.Last())
            Assert.True(f.Visible)
            Assert.Equal("1", DataFolder.Rows("SELECT COUNT(*) FROM MasterGyouji"))
            DataFolder.Exec(DataFolder.Echo, "DROP TRIGGER refuse")

            d.Add(DialogResult.Yes)
            f.btnRegister.PerformClick()
            Assert.Equal(Temple.EventName & "のデータをコピーして新しい行事を作成します。" & vbCr & "よろしいですか？(元のデータは残ります)", d.Messages.Last())
            ' The confirmation quotes the source event's name, and the empty display order takes
            ' the new ID, 2.
            Assert.Equal("2|秋季彼岸会|2", DataFolder.Rows("SELECT ID, EchoName, DisplayOrderNo FROM MasterGyouji WHERE ID = 2"))
            Assert.Equal("3|2|10|山田　太郎,4|2|20|鈴木　花子", DataFolder.Rows("SELECT ID, GyoujiID, HouseNo, Seshu FROM EchoBeliever WHERE GyoujiID = 2 ORDER BY ID"))
            ' Copied entries get IDs 4 to 6 and point at the copied households 3 and 4, while the
            ' source event keeps its three entries.
            Assert.Equal("4|3|釈一郎,5|3|釈花子,6|4|釈次郎", DataFolder.Rows("SELECT ID, BelieverID, Kaimyou FROM EchoList WHERE GyoujiID = 2 ORDER BY ID"))
            Assert.Equal("3", DataFolder.Rows("SELECT COUNT(*) FROM EchoList WHERE GyoujiID = 1"))
        End Using
    End Sub

    ''' <summary>The other program's exports of its past register and households.</summary>
    Private Shared Sub WritePastRegister()
        ' Builds the Old and Believer tables in memory and writes each as XML with its schema, so
        ' column types such as Integer and Date are kept in the files.
        Dim old As New DataSet
        Dim t As DataTable = old.Tables.Add("Old")
        For Each c As String In {"ID", "HouseNo", "DeathAge", "Seireki", "Tuki", "Hi"}
            t.Columns.Add(c, GetType(Integer))
        Next
        For Each c As String In {"BuddhistName", "BuddhistNameKana", "Zokugara", "BelieverName", "BelieverNameKana", "Sex", "JapanYear"}
            t.Columns.Add(c, GetType(String))
        Next
        t.Columns.Add("DeathDate", GetType(Date))
        t.Rows.Add(201, 10, 80, 2020, 1, 15, "釈正信", "シャクショウシン", "父", "山田正", "ヤマダタダシ", "男", "令和2年", New Date(2020, 1, 15))
        ' Row 202 carries -1 and zeros rather than DBNull, and row 204 carries DBNull in every
        ' number and in the date.
        t.Rows.Add(202, 10, -1, 0, 0, 0, "釈妙華", "シャクミョウケ", "母", "山田華", "ヤマダハナ", "女", "", DBNull.Value)
        t.Rows.Add(203, 30, 70, 2019, 6, 1, "釈浄水", "シャクジョウスイ", "祖父", "佐藤水", "サトウミズ", "男", "令和元年", New Date(2019, 6, 1))
        t.Rows.Add(204, 30, DBNull.Value, DBNull.Value, DBNull.Value, DBNull.Value, "釈慈光", "シャクジコウ", "祖母", "佐藤光", "サトウヒカリ", "女", "", DBNull.Value)
        old.WriteXml("C:\JALRIBEX2004\bin\Reports\OldPrint.xml", XmlWriteMode.WriteSchema)
        Dim believer As New DataSet
        t = believer.Tables.Add("Believer")
        For Each c As String In {"HouseNo", "SectionCD", "AcreCD"}
            t.Columns.Add(c, GetType(Integer))
        Next
        For Each c As String In {"FamilyName", "Name", "FamilyNameKana", "NameKana", "PostalCode", "Address1", "Address2", "Telephone", "SectionName", "Assortment", "AcreName", "AcreLine", "AcreNo", "Yagou"}
            t.Columns.Add(c, GetType(String))
        Next
        t.Rows.Add(10, 1, 2, "山田", "正一", "ヤマダ", "ショウイチ", "100-0001", "東京都1", "", "03-1", "東", "檀家", "本堂", "A", "1", "山田屋")
        t.Rows.Add(30, 3, 0, "佐藤", "一", "サトウ", "ハジメ", "100-0003", "東京都3", "", "03-3", "西", "信徒", "", "", "", "")
        believer.WriteXml("C:\JALRIBEX2004\bin\Reports\BelieverPrint.xml", XmlWriteMode.WriteSchema)
    End Sub

    <Fact>
    Public Sub NewEventFromThePastRegister()
        Using folder As New DataFolder(), d As New Dialogs()
            Temple.Start()
            ' The delegate is queued after the menu shows but before any tick; since the newest
            ' open form is checked first, it goes to the past-register screen the button opens,
            ' not to the menu.
            Dim menu As New BriteVan.Menu
            menu.Show()
            Dim openAfterEmptyRegister, openAfterRefusal As Boolean
            d.Add(Sub(f As Form)
                      Dim past As BriteVan.frmCreateEventFromPastBook = CType(f, BriteVan.frmCreateEventFromPastBook)
                      past.txtEchoName.Text = "年回法要"
                      d.Add(DialogResult.Yes)
                      past.btnRegister.PerformClick()
                      ' With no past register written yet, the confirmed register writes no event
                      ' and leaves the screen open.
                      openAfterEmptyRegister = DataFolder.Rows("SELECT COUNT(*) FROM MasterGyouji") = "1" AndAlso past.Visible

                      ' Written only now, so the first attempt above runs without the exported
                      ' files.
                      WritePastRegister()
                      past.txtEchoName.Text = Temple.EventName
                      d.Add(DialogResult.OK)
                      past.btnRegister.PerformClick()
                      past.txtEchoName.Text = "年回法要"
                      past.txtDisplayOrderNo.Text = "一"
                      d.Add(DialogResult.OK)
                      past.btnRegister.PerformClick()
                      past.txtDisplayOrderNo.Text = ""
                      ' The same trigger as in the copy test: the refused household insert must
                      ' leave no event and keep the screen open.
                      DataFolder.Exec(DataFolder.Echo, "CREATE TRIGGER refuse BEFORE INSERT ON EchoBeliever BEGIN SELECT RAISE(ABORT, '書き込めません'); END")
                      d.Add(DialogResult.Yes, DialogResult.OK)
                      past.btnRegister.PerformClick()
                      openAfterRefusal = DataFolder.Rows("SELECT COUNT(*) FROM MasterGyouji") = "1" AndAlso past.Visible
                      DataFolder.Exec(DataFolder.Echo, "DROP TRIGGER refuse")
                      d.Add(DialogResult.Yes)
                      past.btnRegister.PerformClick()
                      ' The delegate closes the screen itself, so that the button's click returns
                      ' and the flags set here can be read below.
                      f.Close()
                  End Sub)
            menu.btnPastBook.PerformClick()
            Assert.True(openAfterEmptyRegister And openAfterRefusal)
            ' The fifth message, at index 4, is the refusal's error; it is removed so that the
            ' rest can be compared exactly.
            Assert.Contains("書き込めません", d.Messages(4))
            d.Messages.RemoveAt(4)
            Assert.Equal({"過去帳のデータをコピーして新しい行事を作成します。よろしいですか？", "同じ行事名が存在します。行事名を変更して下さい。", "表示順は数値で入力して下さい。",
                          "過去帳のデータをコピーして新しい行事を作成します。よろしいですか？", "過去帳のデータをコピーして新しい行事を作成します。よろしいですか？"}, d.Messages)
            Assert.Equal("2|年回法要|2", DataFolder.Rows("SELECT ID, EchoName, DisplayOrderNo FROM MasterGyouji WHERE ID = 2"))
            ' Households come from the Believer rows: the householder's name joins family and
            ' given name with a full-width space, the kana joins them with a plain space, and an
            ' empty Yagou stays empty.
            Assert.Equal("3|2|10|山田　正一|ヤマダ ショウイチ|山田屋,4|2|30|佐藤　一|サトウ ハジメ|", DataFolder.Rows("SELECT ID, GyoujiID, HouseNo, Seshu, SeshuKana, Yagou FROM EchoBeliever WHERE GyoujiID = 2 ORDER BY ID"))
            ' Entries are numbered 4 to 7, with house 10's entries pointing at household 3 and
            ' house 30's at household 4; a DBNull death date is stored as NULL.
            Assert.Equal("4|3|釈正信|2020-01-15 00:00:00|201,5|3|釈妙華||202,6|4|釈浄水|2019-06-01 00:00:00|203,7|4|釈慈光||204",
                         DataFolder.Rows("SELECT ID, BelieverID, Kaimyou, DeathDate || '', OldID FROM EchoList WHERE GyoujiID = 2 ORDER BY ID"))
            ' Row 204's DBNull age, western year and day stay NULL rather than becoming numbers.
            Assert.Equal("1", DataFolder.Rows("SELECT COUNT(*) FROM EchoList WHERE OldID = 204 AND DeathAge IS NULL AND Seireki IS NULL AND Hi IS NULL"))
            ' Since DISTINCT returns one value, every new entry's JisshiDate2 is today at
            ' midnight.
            Assert.Equal(Today.ToString("yyyy-MM-dd 00:00:00"), DataFolder.Rows("SELECT DISTINCT JisshiDate2 || '' FROM EchoList WHERE GyoujiID = 2"))
        End Using
    End Sub
End Class
