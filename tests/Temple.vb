''' <summary>
''' Rows a BriteVan test starts from: the temple's own entry in the other program's database, and
''' one event (ID 1) with two households and their deceased. Start runs the program's start-up
''' reading (modSystem.INIFileRead), as Main does before the menu; OpenMenu shows the menu with the
''' event chosen, which sets the globals the screens read.
''' </summary>
Public Class Temple
    Public Const EventName As String = "春季彼岸会"

    Public Shared Sub Start()
        DataFolder.Exec(DataFolder.Jalribex, "INSERT INTO MasterUserEntry VALUES (1, '100-0001', '東京都千代田区1-2', '〇〇山', '浄土宗', '03', '1234', '5678')")
        DataFolder.Exec(DataFolder.Echo, "INSERT INTO MasterGyouji (ID, EchoName, JisshiDate1, ToubaName1, ToubaName2, ToubaName3, ToubaName4, Bikou, Koumoku1, Koumoku2, DisplayOrderNo, ToubaKingaku1, ToubaKingaku2, ToubaKingaku3, ToubaKingaku4) " &
                        "VALUES (1, ?, '2026-03-20 00:00:00', '塔婆A', '塔婆B', '塔婆C', '塔婆D', '', '御斎', '記念品', 1, 0, 0, 0, 0)", EventName)
        DataFolder.Exec(DataFolder.Echo, "INSERT INTO EchoBeliever (ID, GyoujiID, HouseNo, Setainushi, SetainushiKana, Seshu, SeshuKana, PostalCode, Address1, Address2, Telephone, SeiriNo, Kubun1, Kubun2, MasterID, SectionCD, SectionName, Kingaku, PostFG, Hyoujijun, Yagou, TimeZone, SlipNo) VALUES " &
                        "(1, 1, 10, '山田　太郎', 'ヤマダ タロウ', '山田　太郎', 'ヤマダ タロウ', '100-0002', '東京都港区1', '201号', '03-1111-2222', 'A1', 1, 0, 1, 5, '東地区', 5000, 1, 1, '', '午前', 7), " &
                        "(2, 1, 20, '鈴木　一郎', 'スズキ イチロウ', '鈴木　花子', 'スズキ ハナコ', '100-0003', '東京都港区2', '', '03-3333-4444', 'B2', 0, 1, 1, 6, '西地区', NULL, 0, 2, '', '午後', NULL)")
        DataFolder.Exec(DataFolder.Echo, "INSERT INTO EchoList (ID, GyoujiID, BelieverID, HouseNo, Setainushi, SetainushiKana, Seshu, PostalCode, Address1, Address2, Telephone, Kaimyou, KaimyouKana, EchoKB, ToubaKB, Hyoujijun, DeathDate, DeathAge, BelieverName, Sex, Zokugara, JapanYear, Seireki, Tuki, Hi, Kingaku) VALUES " &
                        "(1, 1, 1, 10, '山田　太郎', 'ヤマダ タロウ', '山田　太郎', '100-0002', '東京都港区1', '201号', '03-1111-2222', '釈一郎', 'シャクイチロウ', 1, 0, 1, '2020-03-05 00:00:00', 80, '山田一郎', '男', '父', '令和2年', 2020, 3, 5, 3000), " &
                        "(2, 1, 1, 10, '山田　太郎', 'ヤマダ タロウ', '山田　太郎', '100-0002', '東京都港区1', '201号', '03-1111-2222', '釈花子', 'シャクハナコ', 1, 1, 2, NULL, -1, '山田花子', '女', '母', '', 1990, 12, 24, 2000), " &
                        "(3, 1, 2, 20, '鈴木　一郎', 'スズキ イチロウ', '鈴木　花子', '100-0003', '東京都港区2', '', '03-3333-4444', '釈次郎', 'シャクジロウ', 1, 0, 3, '2021-07-01 00:00:00', NULL, '鈴木次郎', '男', '祖父', '令和3年', 2021, 7, 1, NULL)")
        BriteVan.modSystem.INIFileRead()
    End Sub

    Public Shared Function OpenMenu() As BriteVan.Menu
        Dim menu As New BriteVan.Menu
        menu.Show()
        menu.lstGyouji.SelectedIndex = 0
        Return menu
    End Function
End Class
