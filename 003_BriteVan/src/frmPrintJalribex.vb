''' <summary>
''' Prepares and shows Crystal Reports documents in CrystalReportViewer1, based on shared state such
''' as PrintfromFG, PrintfromFormName and the report path in PrintChuuinFileName. On load the form
''' picks one Print* routine by matching substrings of that path. Each routine builds a new
''' ParameterFields collection and pairs each named report parameter with one discrete value, taken
''' from shared variables or from the IniJalribex_InitialValues and Ini_InitialValues lookups,
''' before handing the set to the viewer. For the reception-ledger layouts it first writes the whole
''' Believer table to an XML file. The load handler assigns parameters first and ReportSource last.
''' </summary>
Public Class frmPrintJalribex
    '回向簿（おつとめ・永代供養控え）
    Private Sub PrintEchobo()

        ' Fills nine parameters for the memorial-register layout. They are a title joined from
        ' GyoujiName and PrintfromSubTitle, the CultName setting, Moji1 and Moji2 from
        ' Ini_InitialValues, Sangou, PrintfromTukiHi, FreeNameSeshu, and two date values computed
        ' at call time. An exception at any step skips everything after it, including the
        ' ParameterFieldInfo assignment, so the viewer's parameter info stays as it was before the
        ' call.
        Try

            'パラメータフィールド
            Dim crParaNoHeard As New CrystalDecisions.Shared.ParameterFields       'パラメータフィールドクラス生成
            ' A ParameterField reaches a report parameter only through the ParameterFieldName set
            ' below. The crParaN numbering of fields does not follow the crParamN numbering of
            ' values; the CurrentValues.Add calls decide which value goes to which field.
            Dim crPara1Heard As New CrystalDecisions.Shared.ParameterField
            Dim crPara2Heard As New CrystalDecisions.Shared.ParameterField
            Dim crPara3Heard As New CrystalDecisions.Shared.ParameterField
            Dim crPara4Heard As New CrystalDecisions.Shared.ParameterField
            Dim crPara5Heard As New CrystalDecisions.Shared.ParameterField
            Dim crPara6Heard As New CrystalDecisions.Shared.ParameterField
            Dim crPara7Heard As New CrystalDecisions.Shared.ParameterField
            Dim crPara8Heard As New CrystalDecisions.Shared.ParameterField
            Dim crPara9Heard As New CrystalDecisions.Shared.ParameterField

            'パラメータ値
            Dim crParam1Values As New CrystalDecisions.Shared.ParameterDiscreteValue
            ' Each discrete value holds exactly one value and is added to exactly one field below.
            Dim crParam2Values As New CrystalDecisions.Shared.ParameterDiscreteValue
            Dim crParam3Values As New CrystalDecisions.Shared.ParameterDiscreteValue
            Dim crParam4Values As New CrystalDecisions.Shared.ParameterDiscreteValue
            Dim crParam5Values As New CrystalDecisions.Shared.ParameterDiscreteValue
            Dim crParam6Values As New CrystalDecisions.Shared.ParameterDiscreteValue
            Dim crParam7Values As New CrystalDecisions.Shared.ParameterDiscreteValue
            Dim crParam8Values As New CrystalDecisions.Shared.ParameterDiscreteValue
            Dim crParam9Values As New CrystalDecisions.Shared.ParameterDiscreteValue

            'パラメータフィールドへパラメータフィールド名を指定
            crPara1Heard.ParameterFieldName = "EchoName"
            ' These names are what tie each field to the report's parameters, so a spelling change
            ' here must match the .rpt file.
            crPara2Heard.ParameterFieldName = "Kaimyou"
            ' Nen1 and Nen2 receive the two computed date values (crParam8Values and
            ' crParam9Values), not crParam3Values and crParam4Values, because the Add calls
            ' further down do the wiring.
            crPara3Heard.ParameterFieldName = "Nen1"
            crPara4Heard.ParameterFieldName = "Nen2"
            ' Moji1 and Moji2 are filled from Ini_InitialValues, a different lookup from the
            ' IniJalribex_InitialValues used for CultName.
            crPara5Heard.ParameterFieldName = "Moji1"
            crPara6Heard.ParameterFieldName = "Moji2"
            crPara7Heard.ParameterFieldName = "Sangou"
            crPara8Heard.ParameterFieldName = "Tukihi"
            crPara9Heard.ParameterFieldName = "Seshu"

            'パラメータ値セット

            '法要名＋副題
            crParam1Values.Value = GyoujiName.ToString & PrintfromSubTitle.ToString()

            '開明
            crParam2Values.Value = IniJalribex_InitialValues("CultName").ToString()

            '文字１(永代供養控え用、おつとめ用は割愛)
            crParam3Values.Value = Ini_InitialValues("Moji1").ToString()

            '文字２(永代供養控え用、おつとめ用は割愛)
            crParam4Values.Value = Ini_InitialValues("Moji2").ToString()

            '三綱
            crParam5Values.Value = Sangou

            '月日
            crParam6Values.Value = PrintfromTukiHi.ToString()

            '世秋
            crParam7Values.Value = FreeNameSeshu.ToString()

            '年(和暦)の取得（元号は使用しない）
            Dim nen1 As String
            ' The culture is built with useUserOverride set to True and then given a
            ' JapaneseCalendar, so formatting with it counts years within the Japanese era instead
            ' of from the Gregorian epoch.
            Dim cultureInfoHoyou1 As System.Globalization.CultureInfo = New System.Globalization.CultureInfo("ja-JP", True)
            ' Replacing the calendar is what makes the yy pattern era-relative. With the default
            ' Gregorian calendar of ja-JP the same pattern would give the last two digits of the
            ' Western year.
            cultureInfoHoyou1.DateTimeFormat.Calendar = New System.Globalization.JapaneseCalendar()
            ' Rebuilds today from its year, month and day parts, dropping the time of day. Only
            ' the year of this date is used below.
            Dim nowDate1 As Date = New Date(Year(Now()), Month(Now()), DateAndTime.Day(Now()))

            ' The yy pattern pads to two digits and carries no era name. For example, a date in
            ' the sixth year of an era gives "06".
            nen1 = nowDate1.ToString("yy", cultureInfoHoyou1)
            ' This string reaches the Nen1 field through crPara3Heard below.
            crParam8Values.Value = nen1 '年(和暦)
            ' Now is passed as a Date that includes the time, not as text. It feeds the Nen2
            ' field, and any formatting of it is left to the report.
            crParam9Values.Value = Now   '現在日付を設定

            '値を渡す
            crPara1Heard.CurrentValues.Add(crParam1Values)
            ' Wiring: fields 1 and 2 take values 1 and 2. Fields 3 and 4 (Nen1, Nen2) take values
            ' 8 and 9. Fields 5 to 9 take values 3 to 7 in order, which matches Moji1, Moji2,
            ' Sangou, Tukihi and Seshu.
            crPara2Heard.CurrentValues.Add(crParam2Values)
            crPara3Heard.CurrentValues.Add(crParam8Values)
            crPara4Heard.CurrentValues.Add(crParam9Values)
            crPara5Heard.CurrentValues.Add(crParam3Values)
            crPara6Heard.CurrentValues.Add(crParam4Values)
            crPara7Heard.CurrentValues.Add(crParam5Values)
            crPara8Heard.CurrentValues.Add(crParam6Values)
            crPara9Heard.CurrentValues.Add(crParam7Values)

            'Add
            crParaNoHeard.Add(crPara1Heard)
            ' Only fields added to this collection reach the viewer through ParameterFieldInfo.
            crParaNoHeard.Add(crPara2Heard)
            crParaNoHeard.Add(crPara3Heard)
            crParaNoHeard.Add(crPara4Heard)
            crParaNoHeard.Add(crPara5Heard)
            crParaNoHeard.Add(crPara6Heard)
            crParaNoHeard.Add(crPara7Heard)
            crParaNoHeard.Add(crPara8Heard)
            crParaNoHeard.Add(crPara9Heard)

            ' Assigning the collection replaces whatever ParameterFieldInfo the viewer held. The
            ' load handler sets ReportSource only after this routine returns.
            CrystalReportViewer1.ParameterFieldInfo = crParaNoHeard
            ' Hides the group tree pane so the report page fills the viewer.
            CrystalReportViewer1.DisplayGroupTree = False

        Catch DbEx As Exception
            ' Reached by any exception in the block. Every Print* routine with a handler uses this
            ' same title and warning icon.
            MessageBox.Show(DbEx.Message, "パラメータ異常", MessageBoxButtons.OK, MessageBoxIcon.Warning)
            ' The failure path also closes the form-wide objOleDbconnection, the same connection
            ' InitWriteXmlBeliever passes to its data adapter.
            objOleDbconnection.Close()
        End Try

    End Sub

    '回向名簿
    Private Sub PrintEchoMeibo()

        ' Sets the nine parameters used by the vertical memorial-list layouts and by the
        ' reception-ledger layouts. The title here is GyoujiName alone, without PrintfromSubTitle.
        ' The other values are CultName and TeraName from IniJalribex_InitialValues, the four
        ' Touba values, PrintfromTukiHi and FreeNameSeshu. No date values are sent in this set.
        Try

            Dim crParaNoHeard As New CrystalDecisions.Shared.ParameterFields       'パラメータフィールドクラス生成
            Dim crPara1Heard As New CrystalDecisions.Shared.ParameterField
            Dim crPara2Heard As New CrystalDecisions.Shared.ParameterField

            'パラメータフィールドへパラメータフィールド名を指定
            crPara1Heard.ParameterFieldName = "EchoName"  '法要名＋副題
            ' Fields 1 and 2 are named here, before the value objects exist. Fields 3 to 9 are
            ' declared and named further down, but all nine end up in the same collection.
            crPara2Heard.ParameterFieldName = "Kaimyou"   '開明

            'パラメータ値セット
            Dim crParam3Values As New CrystalDecisions.Shared.ParameterDiscreteValue
            Dim crParam4Values As New CrystalDecisions.Shared.ParameterDiscreteValue
            Dim crParam5Values As New CrystalDecisions.Shared.ParameterDiscreteValue
            Dim crParam6Values As New CrystalDecisions.Shared.ParameterDiscreteValue
            Dim crParam7Values As New CrystalDecisions.Shared.ParameterDiscreteValue
            Dim crParam8Values As New CrystalDecisions.Shared.ParameterDiscreteValue
            Dim crParam9Values As New CrystalDecisions.Shared.ParameterDiscreteValue
            Dim crParam10Values As New CrystalDecisions.Shared.ParameterDiscreteValue
            Dim crParam11Values As New CrystalDecisions.Shared.ParameterDiscreteValue

            '----------パラメータフィールドへパラメータフィールド名を指定
            Dim crPara3Heard As New CrystalDecisions.Shared.ParameterField
            Dim crPara4Heard As New CrystalDecisions.Shared.ParameterField
            Dim crPara5Heard As New CrystalDecisions.Shared.ParameterField
            Dim crPara6Heard As New CrystalDecisions.Shared.ParameterField
            Dim crPara7Heard As New CrystalDecisions.Shared.ParameterField
            Dim crPara8Heard As New CrystalDecisions.Shared.ParameterField
            Dim crPara9Heard As New CrystalDecisions.Shared.ParameterField

            ' TeraName and the four Touba fields are specific to this layout and the confirmation
            ' notice. PrintEchobo sends none of them.
            crPara3Heard.ParameterFieldName = "TeraName"
            crPara4Heard.ParameterFieldName = "Touba1"
            crPara5Heard.ParameterFieldName = "Touba2"
            crPara6Heard.ParameterFieldName = "Touba3"
            crPara7Heard.ParameterFieldName = "Touba4"
            crPara8Heard.ParameterFieldName = "Tukihi"
            crPara9Heard.ParameterFieldName = "Seshu"

            'パラメータ値セット
            crParam3Values.Value = GyoujiName.ToString       '法要名
            ' Reads the same CultName key that every routine here uses for its Kaimyou, CultName,
            ' kaimyou or Houmyo parameter.
            crParam4Values.Value = IniJalribex_InitialValues("CultName").ToString() '開明
            crParam5Values.Value = IniJalribex_InitialValues("TeraName").ToString() '寺院名
            crParam6Values.Value = Touba1.ToString()          '塔婆１
            crParam7Values.Value = Touba2.ToString()          '塔婆２
            crParam8Values.Value = Touba3.ToString()          '塔婆３
            crParam9Values.Value = Touba4.ToString()          '塔婆４
            crParam10Values.Value = PrintfromTukiHi.ToString() '月日
            crParam11Values.Value = FreeNameSeshu.ToString()    '施主

            '値を渡す
            crPara1Heard.CurrentValues.Add(crParam3Values)
            crPara2Heard.CurrentValues.Add(crParam4Values)
            crPara3Heard.CurrentValues.Add(crParam5Values)
            crPara4Heard.CurrentValues.Add(crParam6Values)
            crPara5Heard.CurrentValues.Add(crParam7Values)
            crPara6Heard.CurrentValues.Add(crParam8Values)
            crPara7Heard.CurrentValues.Add(crParam9Values)
            crPara8Heard.CurrentValues.Add(crParam10Values)
            crPara9Heard.CurrentValues.Add(crParam11Values)


            'Add
            crParaNoHeard.Add(crPara1Heard)
            crParaNoHeard.Add(crPara2Heard)
            crParaNoHeard.Add(crPara3Heard)
            crParaNoHeard.Add(crPara4Heard)
            crParaNoHeard.Add(crPara5Heard)
            crParaNoHeard.Add(crPara6Heard)
            crParaNoHeard.Add(crPara7Heard)
            crParaNoHeard.Add(crPara8Heard)
            crParaNoHeard.Add(crPara9Heard)

            ' The load handler calls this routine for the vertical list files and also after the
            ' Believer XML export for the reception-ledger files, so both sets of layouts get the
            ' same parameters.
            CrystalReportViewer1.ParameterFieldInfo = crParaNoHeard
            CrystalReportViewer1.DisplayGroupTree = False

        Catch DbEx As Exception
            MessageBox.Show(DbEx.Message, "パラメータ異常", MessageBoxButtons.OK, MessageBoxIcon.Warning)
            objOleDbconnection.Close()
        End Try

    End Sub

    '回向名簿2
    Private Sub PrintEchoMeibo2()

        ' Builds the same parameters as PrintEchobo plus Kyounen, filled from the KyounenName
        ' setting, giving ten fields in all. The load handler uses it for the 回向簿5 layout.
        Try

            'パラメータフィールド
            Dim crParaNoHeard As New CrystalDecisions.Shared.ParameterFields       'パラメータフィールドクラス生成
            Dim crPara1Heard As New CrystalDecisions.Shared.ParameterField
            Dim crPara2Heard As New CrystalDecisions.Shared.ParameterField
            Dim crPara3Heard As New CrystalDecisions.Shared.ParameterField
            Dim crPara4Heard As New CrystalDecisions.Shared.ParameterField
            Dim crPara5Heard As New CrystalDecisions.Shared.ParameterField
            Dim crPara6Heard As New CrystalDecisions.Shared.ParameterField
            Dim crPara7Heard As New CrystalDecisions.Shared.ParameterField
            Dim crPara8Heard As New CrystalDecisions.Shared.ParameterField
            Dim crPara9Heard As New CrystalDecisions.Shared.ParameterField
            Dim crPara10Heard As New CrystalDecisions.Shared.ParameterField

            'パラメータ値
            Dim crParam1Values As New CrystalDecisions.Shared.ParameterDiscreteValue
            Dim crParam2Values As New CrystalDecisions.Shared.ParameterDiscreteValue
            Dim crParam3Values As New CrystalDecisions.Shared.ParameterDiscreteValue
            Dim crParam4Values As New CrystalDecisions.Shared.ParameterDiscreteValue
            Dim crParam5Values As New CrystalDecisions.Shared.ParameterDiscreteValue
            Dim crParam6Values As New CrystalDecisions.Shared.ParameterDiscreteValue
            Dim crParam7Values As New CrystalDecisions.Shared.ParameterDiscreteValue
            Dim crParam8Values As New CrystalDecisions.Shared.ParameterDiscreteValue
            Dim crParam9Values As New CrystalDecisions.Shared.ParameterDiscreteValue
            Dim crParam10Values As New CrystalDecisions.Shared.ParameterDiscreteValue

            'パラメータフィールドへパラメータフィールド名を指定
            crPara1Heard.ParameterFieldName = "EchoName"
            crPara2Heard.ParameterFieldName = "Kaimyou"
            ' Nen1 and Nen2 again take the computed era year and Now. Here they are held in values
            ' 9 and 10, because value 7 carries Kyounen.
            crPara3Heard.ParameterFieldName = "Nen1"
            crPara4Heard.ParameterFieldName = "Nen2"
            crPara5Heard.ParameterFieldName = "Moji1"
            crPara6Heard.ParameterFieldName = "Moji2"
            crPara7Heard.ParameterFieldName = "Sangou"
            crPara8Heard.ParameterFieldName = "Tukihi"
            ' Kyounen is added between Tukihi and Seshu. The report finds each parameter by name,
            ' not by its position in the collection.
            crPara9Heard.ParameterFieldName = "Kyounen"
            crPara10Heard.ParameterFieldName = "Seshu"

            'パラメータ値セット

            '法要名＋副題
            crParam1Values.Value = GyoujiName.ToString & PrintfromSubTitle.ToString()

            '開明
            crParam2Values.Value = IniJalribex_InitialValues("CultName").ToString()

            '文字１
            crParam3Values.Value = Ini_InitialValues("Moji1").ToString()

            '文字２
            crParam4Values.Value = Ini_InitialValues("Moji2").ToString()

            '三綱
            crParam5Values.Value = Sangou

            '月日
            crParam6Values.Value = PrintfromTukiHi.ToString()

            '経年
            crParam7Values.Value = IniJalribex_InitialValues("KyounenName").ToString()

            '世秋
            crParam8Values.Value = FreeNameSeshu.ToString()

            '年(和暦)の取得（元号は使用しない）
            Dim nen1 As String
            ' Repeats the era-year calculation of PrintEchobo. A change to the year format has to
            ' be made in both places.
            Dim cultureInfoHoyou1 As System.Globalization.CultureInfo = New System.Globalization.CultureInfo("ja-JP", True)
            cultureInfoHoyou1.DateTimeFormat.Calendar = New System.Globalization.JapaneseCalendar()
            Dim nowDate1 As Date = New Date(Year(Now()), Month(Now()), DateAndTime.Day(Now()))

            ' Same yy pattern: a two-digit year within the era with no era name, for example "06".
            nen1 = nowDate1.ToString("yy", cultureInfoHoyou1)
            crParam9Values.Value = nen1 '年(和暦)
            crParam10Values.Value = Now   '現在日付を設定

            '値を渡す
            crPara1Heard.CurrentValues.Add(crParam1Values)
            crPara2Heard.CurrentValues.Add(crParam2Values)
            ' Wiring: fields 3 and 4 take values 9 and 10. Fields 5 to 10 take values 3 to 8,
            ' which matches Moji1, Moji2, Sangou, Tukihi, Kyounen and Seshu.
            crPara3Heard.CurrentValues.Add(crParam9Values)
            crPara4Heard.CurrentValues.Add(crParam10Values)
            crPara5Heard.CurrentValues.Add(crParam3Values)
            crPara6Heard.CurrentValues.Add(crParam4Values)
            crPara7Heard.CurrentValues.Add(crParam5Values)
            crPara8Heard.CurrentValues.Add(crParam6Values)
            crPara9Heard.CurrentValues.Add(crParam7Values)
            crPara10Heard.CurrentValues.Add(crParam8Values)


            'Add
            crParaNoHeard.Add(crPara1Heard)
            crParaNoHeard.Add(crPara2Heard)
            crParaNoHeard.Add(crPara3Heard)
            crParaNoHeard.Add(crPara4Heard)
            crParaNoHeard.Add(crPara5Heard)
            crParaNoHeard.Add(crPara6Heard)
            crParaNoHeard.Add(crPara7Heard)
            crParaNoHeard.Add(crPara8Heard)
            crParaNoHeard.Add(crPara9Heard)
            crParaNoHeard.Add(crPara10Heard)

            ' Replaces the viewer's parameter info with this ten-field set.
            CrystalReportViewer1.ParameterFieldInfo = crParaNoHeard
            CrystalReportViewer1.DisplayGroupTree = False

        Catch DbEx As Exception
            MessageBox.Show(DbEx.Message, "パラメータ異常", MessageBoxButtons.OK, MessageBoxIcon.Warning)
            objOleDbconnection.Close()
        End Try

    End Sub

    '申込確認連絡書
    Private Sub PrintEchoMeibo3()

        ' Fills six parameters for the application confirmation notice: CultName, the four Touba
        ' values and FreeNameSeshu. Field N takes value N. No title, date or temple name is sent
        ' for this layout.
        Try

            'パラメータフィールド
            Dim crParaNoHeard As New CrystalDecisions.Shared.ParameterFields       'パラメータフィールドクラス生成
            Dim crPara1Heard As New CrystalDecisions.Shared.ParameterField
            Dim crPara2Heard As New CrystalDecisions.Shared.ParameterField
            Dim crPara3Heard As New CrystalDecisions.Shared.ParameterField
            Dim crPara4Heard As New CrystalDecisions.Shared.ParameterField
            Dim crPara5Heard As New CrystalDecisions.Shared.ParameterField
            Dim crPara6Heard As New CrystalDecisions.Shared.ParameterField

            'パラメータ値
            Dim crParam1Values As New CrystalDecisions.Shared.ParameterDiscreteValue
            Dim crParam2Values As New CrystalDecisions.Shared.ParameterDiscreteValue
            Dim crParam3Values As New CrystalDecisions.Shared.ParameterDiscreteValue
            Dim crParam4Values As New CrystalDecisions.Shared.ParameterDiscreteValue
            Dim crParam5Values As New CrystalDecisions.Shared.ParameterDiscreteValue
            Dim crParam6Values As New CrystalDecisions.Shared.ParameterDiscreteValue

            'パラメータフィールドへパラメータフィールド名を指定
            crPara1Heard.ParameterFieldName = "Kaimyou"
            ' Touba1 to Touba4 are the same shared variables PrintEchoMeibo sends, under the same
            ' parameter names.
            crPara2Heard.ParameterFieldName = "Touba1"
            crPara3Heard.ParameterFieldName = "Touba2"
            crPara4Heard.ParameterFieldName = "Touba3"
            crPara5Heard.ParameterFieldName = "Touba4"
            crPara6Heard.ParameterFieldName = "Seshu"

            'パラメータ値セット

            '開明
            crParam1Values.Value = IniJalribex_InitialValues("CultName").ToString()

            '塔婆１
            crParam2Values.Value = Touba1.ToString()

            '塔婆２
            crParam3Values.Value = Touba2.ToString()

            '塔婆３
            crParam4Values.Value = Touba3.ToString()

            '塔婆４
            crParam5Values.Value = Touba4.ToString()

            '施主
            crParam6Values.Value = FreeNameSeshu.ToString()

            '値を渡す
            crPara1Heard.CurrentValues.Add(crParam1Values)
            ' Values attach in matching order, so each field here takes the value with the same
            ' number.
            crPara2Heard.CurrentValues.Add(crParam2Values)
            crPara3Heard.CurrentValues.Add(crParam3Values)
            crPara4Heard.CurrentValues.Add(crParam4Values)
            crPara5Heard.CurrentValues.Add(crParam5Values)
            crPara6Heard.CurrentValues.Add(crParam6Values)

            'Add
            crParaNoHeard.Add(crPara1Heard)
            crParaNoHeard.Add(crPara2Heard)
            crParaNoHeard.Add(crPara3Heard)
            crParaNoHeard.Add(crPara4Heard)
            crParaNoHeard.Add(crPara5Heard)
            crParaNoHeard.Add(crPara6Heard)

            ' As in the other routines, this assignment replaces any earlier parameter set on the
            ' viewer.
            CrystalReportViewer1.ParameterFieldInfo = crParaNoHeard
            CrystalReportViewer1.DisplayGroupTree = False

        Catch DbEx As Exception
            MessageBox.Show(DbEx.Message, "パラメータ異常", MessageBoxButtons.OK, MessageBoxIcon.Warning)
            objOleDbconnection.Close()
        End Try

    End Sub

    '表題
    Private Sub PrintHyou()
        ' Sets a single report parameter, chosen by the calling form's name. A form name that
        ' matches neither case leaves ParameterFieldInfo untouched. Unlike the other routines this
        ' one has no Try, so an exception here propagates out to frmPrintJalribex_Load, which has
        ' no handler of its own.
        Select Case PrintfromFormName

            ' frmPrintJalribex_Load calls PrintHyou only when PrintfromFormName is
            ' frmScheduleList, so this branch never runs from that handler.
            Case "frmKako"
                '過去帳
                '表題
                'パラメータフィールド
                Dim crParaNoHeard As New CrystalDecisions.Shared.ParameterFields       'パラメータフィールドクラス生成
                Dim crPara1Heard As New CrystalDecisions.Shared.ParameterField
                'パラメータ値
                Dim crParam1Values As New CrystalDecisions.Shared.ParameterDiscreteValue

                'パラメータフィールドへパラメータフィールド名を指定
                crPara1Heard.ParameterFieldName = "ReportTitle"

                'パラメータ値セット
                crParam1Values.Value = "過去帳一覧"

                '値を渡す
                crPara1Heard.CurrentValues.Add(crParam1Values)

                ' A one-field collection. Assigning it below discards any parameters an earlier
                ' Print* call set.
                crParaNoHeard.Add(crPara1Heard)

                CrystalReportViewer1.ParameterFieldInfo = crParaNoHeard

            ' Reached from the load handler after the Ichiran routines have run. Its one-field
            ' collection then replaces their parameter set on the viewer.
            Case "frmScheduleList"
                '予定（通知書）
                'パラメータフィールド
                Dim crParaNoHeard As New CrystalDecisions.Shared.ParameterFields       'パラメータフィールドクラス生成
                ' The parameter name here is the lowercase kaimyou. Its value is the CultName
                ' lookup result passed without ToString, so it keeps whatever type the lookup
                ' returns.
                Dim crPara1Heard As New CrystalDecisions.Shared.ParameterField
                'パラメータ値
                Dim crParam1Values As New CrystalDecisions.Shared.ParameterDiscreteValue

                'パラメータフィールドへパラメータフィールド名を指定
                crPara1Heard.ParameterFieldName = "kaimyou"

                'パラメータ値セット
                crParam1Values.Value = IniJalribex_InitialValues("CultName")

                '値を渡す
                crPara1Heard.CurrentValues.Add(crParam1Values)

                crParaNoHeard.Add(crPara1Heard)

                ' No DisplayGroupTree change is made on either branch, so the pane keeps its
                ' current setting.
                CrystalReportViewer1.ParameterFieldInfo = crParaNoHeard

        End Select

    End Sub

    '領収書（お布施用・種別別件数合計）
    Private Sub PrintRyoushuuIxvivan()

        ' Fills thirteen receipt parameters from the R-prefixed shared variables and the Yobina
        ' setting, with field N taking value N. RDate is sent as text through ToString, not as a
        ' Date.
        Try

            'パラメータフィールド
            Dim crParaNoHeard As New CrystalDecisions.Shared.ParameterFields       'パラメータフィールドクラス生成
            Dim crPara1Heard As New CrystalDecisions.Shared.ParameterField
            Dim crPara2Heard As New CrystalDecisions.Shared.ParameterField
            Dim crPara3Heard As New CrystalDecisions.Shared.ParameterField
            Dim crPara4Heard As New CrystalDecisions.Shared.ParameterField
            Dim crPara5Heard As New CrystalDecisions.Shared.ParameterField
            Dim crPara6Heard As New CrystalDecisions.Shared.ParameterField
            Dim crPara7Heard As New CrystalDecisions.Shared.ParameterField
            Dim crPara8Heard As New CrystalDecisions.Shared.ParameterField
            Dim crPara9Heard As New CrystalDecisions.Shared.ParameterField
            Dim crPara10Heard As New CrystalDecisions.Shared.ParameterField
            Dim crPara11Heard As New CrystalDecisions.Shared.ParameterField
            Dim crPara12Heard As New CrystalDecisions.Shared.ParameterField
            Dim crPara13Heard As New CrystalDecisions.Shared.ParameterField

            'パラメータ値
            Dim crParam1Values As New CrystalDecisions.Shared.ParameterDiscreteValue
            Dim crParam2Values As New CrystalDecisions.Shared.ParameterDiscreteValue
            Dim crParam3Values As New CrystalDecisions.Shared.ParameterDiscreteValue
            Dim crParam4Values As New CrystalDecisions.Shared.ParameterDiscreteValue
            Dim crParam5Values As New CrystalDecisions.Shared.ParameterDiscreteValue
            Dim crParam6Values As New CrystalDecisions.Shared.ParameterDiscreteValue
            Dim crParam7Values As New CrystalDecisions.Shared.ParameterDiscreteValue
            Dim crParam8Values As New CrystalDecisions.Shared.ParameterDiscreteValue
            Dim crParam9Values As New CrystalDecisions.Shared.ParameterDiscreteValue
            Dim crParam10Values As New CrystalDecisions.Shared.ParameterDiscreteValue
            Dim crParam11Values As New CrystalDecisions.Shared.ParameterDiscreteValue
            Dim crParam12Values As New CrystalDecisions.Shared.ParameterDiscreteValue
            Dim crParam13Values As New CrystalDecisions.Shared.ParameterDiscreteValue

            'パラメータフィールドへパラメータフィールド名を指定
            crPara1Heard.ParameterFieldName = "Hizuke"
            ' Kingaku1 and Kingaku2 receive text that is already formatted, not numbers. The
            ' checks below build that text.
            crPara2Heard.ParameterFieldName = "Kingaku1"
            crPara3Heard.ParameterFieldName = "Kingaku2"
            crPara4Heard.ParameterFieldName = "Shimei"
            crPara5Heard.ParameterFieldName = "Tekiyou1"
            crPara6Heard.ParameterFieldName = "Tekiyou2"
            crPara7Heard.ParameterFieldName = "Tekiyou3"
            crPara8Heard.ParameterFieldName = "Tekiyou4"
            crPara9Heard.ParameterFieldName = "Tekiyou5"
            crPara10Heard.ParameterFieldName = "Tekiyou6"
            crPara11Heard.ParameterFieldName = "Yakushoku"
            crPara12Heard.ParameterFieldName = "Chiku"
            crPara13Heard.ParameterFieldName = "Yobina"

            'パラメータ値セット
            crParam1Values.Value = RDate.ToString                   '領収書発行日付
            ' An empty amount passes through as an empty string, so its line prints blank. Any
            ' other text is wrapped as written: for example, 5000 becomes 一、金5000円也. No number
            ' formatting is applied, so an amount stored as 5,000 prints with its comma.
            If RKingaku1.ToString() = "" Then
                crParam2Values.Value = RKingaku1.ToString           '金額1
            Else
                crParam2Values.Value = "一、金" & RKingaku1.ToString & "円也"      '金額1
            End If

            ' The second amount follows the same rule independently, so either line can be blank
            ' while the other prints.
            If RKingaku2.ToString() = "" Then
                crParam3Values.Value = RKingaku2.ToString           '金額2
            Else
                crParam3Values.Value = "一、金" & RKingaku2.ToString & "円也"      '金額2
            End If

            crParam4Values.Value = RNAme.ToString                   '施主名
            crParam5Values.Value = RUchiwake1.ToString              '内訳１
            crParam6Values.Value = RUchiwake2.ToString              '内訳２
            crParam7Values.Value = RUchiwake3.ToString              '内訳３
            crParam8Values.Value = RUchiwake4.ToString              '内訳４
            crParam9Values.Value = RUchiwake5.ToString              '内訳５
            crParam10Values.Value = RUchiwake6.ToString             '内訳６
            crParam11Values.Value = RYakushoku.ToString             '役職１
            crParam12Values.Value = RChiku.ToString                 '地区
            ' Yobina comes from the settings lookup rather than from the receipt variables, and it
            ' is converted with ToString like the other lookups.
            crParam13Values.Value = IniJalribex_InitialValues("Yobina").ToString()   '預かる

            '値を渡す
            crPara1Heard.CurrentValues.Add(crParam1Values)
            ' Each of the thirteen fields gets exactly one value, in matching order.
            crPara2Heard.CurrentValues.Add(crParam2Values)
            crPara3Heard.CurrentValues.Add(crParam3Values)
            crPara4Heard.CurrentValues.Add(crParam4Values)
            crPara5Heard.CurrentValues.Add(crParam5Values)
            crPara6Heard.CurrentValues.Add(crParam6Values)
            crPara7Heard.CurrentValues.Add(crParam7Values)
            crPara8Heard.CurrentValues.Add(crParam8Values)
            crPara9Heard.CurrentValues.Add(crParam9Values)
            crPara10Heard.CurrentValues.Add(crParam10Values)
            crPara11Heard.CurrentValues.Add(crParam11Values)
            crPara12Heard.CurrentValues.Add(crParam12Values)
            crPara13Heard.CurrentValues.Add(crParam13Values)

            'Add
            crParaNoHeard.Add(crPara1Heard)
            crParaNoHeard.Add(crPara2Heard)
            crParaNoHeard.Add(crPara3Heard)
            crParaNoHeard.Add(crPara4Heard)
            crParaNoHeard.Add(crPara5Heard)
            crParaNoHeard.Add(crPara6Heard)
            crParaNoHeard.Add(crPara7Heard)
            crParaNoHeard.Add(crPara8Heard)
            crParaNoHeard.Add(crPara9Heard)
            crParaNoHeard.Add(crPara10Heard)
            crParaNoHeard.Add(crPara11Heard)
            crParaNoHeard.Add(crPara12Heard)
            crParaNoHeard.Add(crPara13Heard)

            ' The receipt's thirteen fields replace any parameter set the viewer held.
            CrystalReportViewer1.ParameterFieldInfo = crParaNoHeard
            CrystalReportViewer1.DisplayGroupTree = False

        Catch DbEx As Exception
            MessageBox.Show(DbEx.Message, "パラメータ異常", MessageBoxButtons.OK, MessageBoxIcon.Warning)
            objOleDbconnection.Close()
        End Try

    End Sub


    '短冊（宛名）
    Private Sub PrintTanzaku()

        ' Passes the single TanzakuAtena parameter, taken from the shared TanzakuAtena variable
        ' through ToString.
        Try

            'パラメータフィールド
            Dim crParaNoHeard As New CrystalDecisions.Shared.ParameterFields       'パラメータフィールドクラス生成
            Dim crPara1Heard As New CrystalDecisions.Shared.ParameterField

            'パラメータ値
            Dim crParam1Values As New CrystalDecisions.Shared.ParameterDiscreteValue

            'パラメータフィールドへパラメータフィールド名を指定
            crPara1Heard.ParameterFieldName = "TanzakuAtena"

            'パラメータ値セット
            crParam1Values.Value = TanzakuAtena.ToString            '短冊宛名

            '値を渡す
            crPara1Heard.CurrentValues.Add(crParam1Values)

            'Add
            crParaNoHeard.Add(crPara1Heard)

            ' A one-field set, so the report receives no other parameters from this form.
            CrystalReportViewer1.ParameterFieldInfo = crParaNoHeard
            CrystalReportViewer1.DisplayGroupTree = False

        Catch DbEx As Exception
            MessageBox.Show(DbEx.Message, "パラメータ異常", MessageBoxButtons.OK, MessageBoxIcon.Warning)
            objOleDbconnection.Close()
        End Try

    End Sub
    '年忌
    Private Sub PrintNenkiIxrenex()

        ' Passes only the CultName setting, under a parameter named CultName rather than the
        ' Kaimyou name used by the memorial layouts.
        Try

            'パラメータフィールド
            Dim crParaNoHeard As New CrystalDecisions.Shared.ParameterFields       'パラメータフィールドクラス生成
            Dim crPara1Heard As New CrystalDecisions.Shared.ParameterField

            'パラメータ値
            Dim crParam1Values As New CrystalDecisions.Shared.ParameterDiscreteValue

            'パラメータフィールドへパラメータフィールド名を指定
            crPara1Heard.ParameterFieldName = "CultName"    '開明

            'パラメータ値セット
            crParam1Values.Value = IniJalribex_InitialValues("CultName").ToString()

            '値を渡す
            crPara1Heard.CurrentValues.Add(crParam1Values)

            'Add
            crParaNoHeard.Add(crPara1Heard)

            ' Replaces the viewer's parameters with this single field.
            CrystalReportViewer1.ParameterFieldInfo = crParaNoHeard
            CrystalReportViewer1.DisplayGroupTree = False

        Catch DbEx As Exception
            MessageBox.Show(DbEx.Message, "パラメータ異常", MessageBoxButtons.OK, MessageBoxIcon.Warning)
            objOleDbconnection.Close()
        End Try

    End Sub

    '報恩講
    Private Sub PrintHouyou()

        ' Passes the target year from HouyouTaisho and the CultName setting. The setting goes
        ' under the parameter name Houmyo and without ToString.
        Try

            'パラメータフィールド
            Dim crParaNoHeard As New CrystalDecisions.Shared.ParameterFields       'パラメータフィールドクラス生成
            Dim crPara1Heard As New CrystalDecisions.Shared.ParameterField
            Dim crPara2Heard As New CrystalDecisions.Shared.ParameterField

            'パラメータ値
            Dim crParam1Values As New CrystalDecisions.Shared.ParameterDiscreteValue
            Dim crParam2Values As New CrystalDecisions.Shared.ParameterDiscreteValue

            'パラメータフィールドへパラメータフィールド名を指定
            crPara1Heard.ParameterFieldName = "Taishonen"    '対象年
            ' The report sees the CultName setting only under the name Houmyo.
            crPara2Heard.ParameterFieldName = "Houmyo"       '芳名

            'パラメータ値セット
            crParam1Values.Value = HouyouTaisho.ToString()
            crParam2Values.Value = IniJalribex_InitialValues("CultName")


            '値を渡す
            crPara1Heard.CurrentValues.Add(crParam1Values)
            crPara2Heard.CurrentValues.Add(crParam2Values)


            'Add
            crParaNoHeard.Add(crPara1Heard)
            crParaNoHeard.Add(crPara2Heard)

            ' Two fields, added in the same order as their values.
            CrystalReportViewer1.ParameterFieldInfo = crParaNoHeard
            CrystalReportViewer1.DisplayGroupTree = False

        Catch DbEx As Exception
            MessageBox.Show(DbEx.Message, "パラメータ異常", MessageBoxButtons.OK, MessageBoxIcon.Warning)
            objOleDbconnection.Close()
        End Try

    End Sub

    ''' <summary>
    ''' Believerテーブルの内容を受付台帳用のXMLファイル(PrintEchoUketuke.xml)へ書き出します
    ''' </summary>
    ''' <remarks>エラー時は True を返します</remarks>
    Private Function InitWriteXmlBeliever()
        ' The flag holds the result: True after a failure, False after success. The function
        ' declares no return type, and the load handler tests the result with = True.
        Dim blnErr As Boolean = False
        With New System.IO.StringWriter
            ' Creates the XML file in ReportsXMLPath with UTF-8 encoding, replacing any file of
            ' the same name. This line sits outside the Try blocks, so a failure to create the
            ' file, such as a missing folder, propagates to the caller instead of setting the
            ' flag.
            Dim xmlWriter As New System.Xml.XmlTextWriter(ReportsXMLPath & "\PrintEchoUketuke.xml", System.Text.Encoding.UTF8)
            ' The outer Try/Finally closes the writer on every way out of the block, including the
            ' GoTo jump from the inner Catch.
            Try
                ' Errors from the header calls, the closing WriteEndElement or Flush land in the
                ' Catch of this Try, which sets the flag without a message.
                Try
                    ' Each header line pairs a Believer column name with an XML Schema type name.
                    ' The per-row writes below use the same names in the same order, so the two
                    ' lists have to change together.
                    WriteXMLCode.InitWriteXmlHeader(xmlWriter, "Believer")

                    WriteXMLCode.InitWriteXmlHeaderLine(xmlWriter, "HouseNo", "xs:int")
                    WriteXMLCode.InitWriteXmlHeaderLine(xmlWriter, "FamilyName", "xs:string")
                    WriteXMLCode.InitWriteXmlHeaderLine(xmlWriter, "Name", "xs:string")
                    WriteXMLCode.InitWriteXmlHeaderLine(xmlWriter, "FamilyNameKana", "xs:string")
                    WriteXMLCode.InitWriteXmlHeaderLine(xmlWriter, "NameKana", "xs:string")
                    WriteXMLCode.InitWriteXmlHeaderLine(xmlWriter, "Sex", "xs:string")
                    WriteXMLCode.InitWriteXmlHeaderLine(xmlWriter, "PostalCode", "xs:string")
                    WriteXMLCode.InitWriteXmlHeaderLine(xmlWriter, "Address1", "xs:string")
                    WriteXMLCode.InitWriteXmlHeaderLine(xmlWriter, "Address2", "xs:string")
                    WriteXMLCode.InitWriteXmlHeaderLine(xmlWriter, "Telephone", "xs:string")
                    WriteXMLCode.InitWriteXmlHeaderLine(xmlWriter, "Fax", "xs:string")
                    WriteXMLCode.InitWriteXmlHeaderLine(xmlWriter, "PTelephone", "xs:string")
                    WriteXMLCode.InitWriteXmlHeaderLine(xmlWriter, "Assortment", "xs:string")
                    ' Columns declared as xs:int get the empty-to-0 substitution in the row loop,
                    ' so every written element holds a number.
                    WriteXMLCode.InitWriteXmlHeaderLine(xmlWriter, "SectionCD", "xs:int")
                    WriteXMLCode.InitWriteXmlHeaderLine(xmlWriter, "SectionName", "xs:string")
                    ' BirthDay is declared as xs:dateTime, which is why row values are reformatted
                    ' below into a timestamp with a fixed offset.
                    WriteXMLCode.InitWriteXmlHeaderLine(xmlWriter, "BirthDay", "xs:dateTime")
                    WriteXMLCode.InitWriteXmlHeaderLine(xmlWriter, "AcreCD", "xs:int")
                    WriteXMLCode.InitWriteXmlHeaderLine(xmlWriter, "AcreName", "xs:string")
                    WriteXMLCode.InitWriteXmlHeaderLine(xmlWriter, "AcreFee", "xs:int")
                    WriteXMLCode.InitWriteXmlHeaderLine(xmlWriter, "TeraFee", "xs:int")
                    WriteXMLCode.InitWriteXmlHeaderLine(xmlWriter, "Yagou", "xs:string")
                    WriteXMLCode.InitWriteXmlHeaderLine(xmlWriter, "Memo1", "xs:string")
                    WriteXMLCode.InitWriteXmlHeaderLine(xmlWriter, "Memo2", "xs:string")
                    WriteXMLCode.InitWriteXmlHeaderLine(xmlWriter, "Memo3", "xs:string")
                    WriteXMLCode.InitWriteXmlHeaderLine(xmlWriter, "Bikou1", "xs:string")
                    WriteXMLCode.InitWriteXmlHeaderLine(xmlWriter, "Bikou2", "xs:string")
                    WriteXMLCode.InitWriteXmlHeaderLine(xmlWriter, "Bikou3", "xs:string")
                    WriteXMLCode.InitWriteXmlHeaderLine(xmlWriter, "Yakushoku1", "xs:string")
                    WriteXMLCode.InitWriteXmlHeaderLine(xmlWriter, "Yakushoku2", "xs:string")
                    WriteXMLCode.InitWriteXmlHeaderLine(xmlWriter, "Yakushoku3", "xs:string")
                    ' The Koumoku flags are declared as xs:boolean, so the row code lowercases
                    ' them to the true or false form.
                    WriteXMLCode.InitWriteXmlHeaderLine(xmlWriter, "Koumoku1", "xs:boolean")
                    WriteXMLCode.InitWriteXmlHeaderLine(xmlWriter, "Koumoku2", "xs:boolean")
                    WriteXMLCode.InitWriteXmlHeaderLine(xmlWriter, "Koumoku3", "xs:boolean")
                    WriteXMLCode.InitWriteXmlHeaderLine(xmlWriter, "Koumoku4", "xs:boolean")
                    WriteXMLCode.InitWriteXmlHeaderLine(xmlWriter, "Koumoku5", "xs:boolean")
                    WriteXMLCode.InitWriteXmlHeaderLine(xmlWriter, "Koumoku6", "xs:boolean")
                    WriteXMLCode.InitWriteXmlHeaderLine(xmlWriter, "Koumoku7", "xs:boolean")
                    WriteXMLCode.InitWriteXmlHeaderLine(xmlWriter, "Koumoku8", "xs:boolean")
                    WriteXMLCode.InitWriteXmlHeaderLine(xmlWriter, "Koumoku9", "xs:boolean")
                    WriteXMLCode.InitWriteXmlHeaderLine(xmlWriter, "Koumoku10", "xs:boolean")
                    WriteXMLCode.InitWriteXmlHeaderLine(xmlWriter, "Koumoku11", "xs:boolean")
                    WriteXMLCode.InitWriteXmlHeaderLine(xmlWriter, "PostFG", "xs:boolean")
                    WriteXMLCode.InitWriteXmlHeaderLine(xmlWriter, "Jyunban1", "xs:int")
                    WriteXMLCode.InitWriteXmlHeaderLine(xmlWriter, "Renmei1", "xs:string")
                    WriteXMLCode.InitWriteXmlHeaderLine(xmlWriter, "Renmei2", "xs:string")
                    WriteXMLCode.InitWriteXmlHeaderLine(xmlWriter, "Renmei3", "xs:string")
                    WriteXMLCode.InitWriteXmlHeaderLine(xmlWriter, "Renmei4", "xs:string")
                    WriteXMLCode.InitWriteXmlHeaderLine(xmlWriter, "RenmeiKB1", "xs:boolean")
                    WriteXMLCode.InitWriteXmlHeaderLine(xmlWriter, "RenmeiKB2", "xs:boolean")
                    WriteXMLCode.InitWriteXmlHeaderLine(xmlWriter, "RenmeiKB3", "xs:boolean")
                    WriteXMLCode.InitWriteXmlHeaderLine(xmlWriter, "RenmeiKB4", "xs:boolean")
                    WriteXMLCode.InitWriteXmlHeaderLine(xmlWriter, "AcreLine", "xs:string")
                    WriteXMLCode.InitWriteXmlHeaderLine(xmlWriter, "AcreNo", "xs:string")
                    WriteXMLCode.InitWriteXmlHeaderLine(xmlWriter, "TeraShubetu", "xs:string")
                    WriteXMLCode.InitWriteXmlHeaderLine(xmlWriter, "MailAddress", "xs:string")
                    WriteXMLCode.InitWriteXmlHeaderLine(xmlWriter, "MapUrl", "xs:string")
                    WriteXMLCode.InitWriteXmlHeaderLine(xmlWriter, "Kingaku1", "xs:int")
                    WriteXMLCode.InitWriteXmlHeaderLine(xmlWriter, "Kingaku2", "xs:int")
                    ' Finishes the header part before any row is written.
                    WriteXMLCode.InitWriteXmlHeaderFooter(xmlWriter)

                    Dim idx As Integer
                    Dim lngMaxRecCount As Long = 0
                    Dim dsView As New DataSet
                    Dim mAdapter As System.Data.OleDb.OleDbDataAdapter

                    Try
                        ' Loads every Believer row, sorted by HouseNo, into a new DataSet through
                        ' the shared connection. DataAdapter.Fill opens a closed connection itself
                        ' and closes it again afterwards.
                        mAdapter = New System.Data.OleDb.OleDbDataAdapter _
                                                       ("SELECT Believer.* " & _
                                                        "FROM Believer " & _
                                                        "ORDER BY HouseNo;", objOleDbconnection)
                        mAdapter.Fill(dsView, "Believer")
                        ' Walks the table's DefaultView. With no filter or sort set, it holds
                        ' every row in the HouseNo order from the query. An empty table writes no
                        ' Believer elements.
                        For idx = 0 To dsView.Tables("Believer").DefaultView.Count - 1
                            ' One Believer element is written per row, and the WriteEndElement at
                            ' the bottom of the loop closes it.
                            xmlWriter.WriteStartElement("Believer")
                            ' Text columns are written through ToString, so a DBNull becomes an
                            ' empty element rather than a missing one.
                            WriteXMLCode.InitWriteXmlLine(xmlWriter, "HouseNo", dsView.Tables("Believer").DefaultView(idx).Item("HouseNo").ToString())
                            WriteXMLCode.InitWriteXmlLine(xmlWriter, "FamilyName", dsView.Tables("Believer").DefaultView(idx).Item("FamilyName").ToString())
                            WriteXMLCode.InitWriteXmlLine(xmlWriter, "Name", dsView.Tables("Believer").DefaultView(idx).Item("Name").ToString())
                            WriteXMLCode.InitWriteXmlLine(xmlWriter, "FamilyNameKana", dsView.Tables("Believer").DefaultView(idx).Item("FamilyNameKana").ToString())
                            WriteXMLCode.InitWriteXmlLine(xmlWriter, "NameKana", dsView.Tables("Believer").DefaultView(idx).Item("NameKana").ToString())
                            WriteXMLCode.InitWriteXmlLine(xmlWriter, "Sex", dsView.Tables("Believer").DefaultView(idx).Item("Sex").ToString())
                            WriteXMLCode.InitWriteXmlLine(xmlWriter, "PostalCode", dsView.Tables("Believer").DefaultView(idx).Item("PostalCode").ToString())
                            WriteXMLCode.InitWriteXmlLine(xmlWriter, "Address1", dsView.Tables("Believer").DefaultView(idx).Item("Address1").ToString())
                            WriteXMLCode.InitWriteXmlLine(xmlWriter, "Address2", dsView.Tables("Believer").DefaultView(idx).Item("Address2").ToString())
                            WriteXMLCode.InitWriteXmlLine(xmlWriter, "Telephone", dsView.Tables("Believer").DefaultView(idx).Item("Telephone").ToString())
                            WriteXMLCode.InitWriteXmlLine(xmlWriter, "Fax", dsView.Tables("Believer").DefaultView(idx).Item("Fax").ToString())
                            WriteXMLCode.InitWriteXmlLine(xmlWriter, "PTelephone", dsView.Tables("Believer").DefaultView(idx).Item("PTelephone").ToString())
                            WriteXMLCode.InitWriteXmlLine(xmlWriter, "Assortment", dsView.Tables("Believer").DefaultView(idx).Item("Assortment").ToString())
                            ' For numeric columns an empty value is replaced by 0 so the element
                            ' still reads as xs:int. For example, a DBNull SectionCD is written as
                            ' 0. IIf evaluates both branches, but both only read the row.
                            WriteXMLCode.InitWriteXmlLine(xmlWriter, "SectionCD", IIf(dsView.Tables("Believer").DefaultView(idx).Item("SectionCD").ToString() = "", 0, dsView.Tables("Believer").DefaultView(idx).Item("SectionCD").ToString()))
                            WriteXMLCode.InitWriteXmlLine(xmlWriter, "SectionName", dsView.Tables("Believer").DefaultView(idx).Item("SectionName").ToString())
                            ' An empty BirthDay leaves the element out entirely instead of writing
                            ' an empty xs:dateTime.
                            If dsView.Tables("Believer").DefaultView(idx).Item("BirthDay").ToString() <> "" Then
                                ' CDate parses the text with the current culture. The pattern
                                ' appends a literal fraction of seven zeros and a +09:00 offset,
                                ' so the time of day from the value is kept but no time-zone
                                ' conversion takes place.
                                WriteXMLCode.InitWriteXmlLine(xmlWriter, "BirthDay", Format(CDate(dsView.Tables("Believer").DefaultView(idx).Item("BirthDay").ToString()), "yyyy-MM-ddTHH:mm:ss.0000000+09:00"))
                            End If
                            ' AcreCD follows the same empty-to-0 rule as SectionCD.
                            WriteXMLCode.InitWriteXmlLine(xmlWriter, "AcreCD", IIf(dsView.Tables("Believer").DefaultView(idx).Item("AcreCD").ToString() = "", 0, dsView.Tables("Believer").DefaultView(idx).Item("AcreCD").ToString()))
                            WriteXMLCode.InitWriteXmlLine(xmlWriter, "AcreName", dsView.Tables("Believer").DefaultView(idx).Item("AcreName").ToString())
                            ' AcreFee and TeraFee follow the same empty-to-0 rule.
                            WriteXMLCode.InitWriteXmlLine(xmlWriter, "AcreFee", IIf(dsView.Tables("Believer").DefaultView(idx).Item("AcreFee").ToString() = "", 0, dsView.Tables("Believer").DefaultView(idx).Item("AcreFee").ToString()))
                            WriteXMLCode.InitWriteXmlLine(xmlWriter, "TeraFee", IIf(dsView.Tables("Believer").DefaultView(idx).Item("TeraFee").ToString() = "", 0, dsView.Tables("Believer").DefaultView(idx).Item("TeraFee").ToString()))
                            WriteXMLCode.InitWriteXmlLine(xmlWriter, "Yagou", dsView.Tables("Believer").DefaultView(idx).Item("Yagou").ToString())
                            WriteXMLCode.InitWriteXmlLine(xmlWriter, "Memo1", dsView.Tables("Believer").DefaultView(idx).Item("Memo1").ToString())
                            WriteXMLCode.InitWriteXmlLine(xmlWriter, "Memo2", dsView.Tables("Believer").DefaultView(idx).Item("Memo2").ToString())
                            WriteXMLCode.InitWriteXmlLine(xmlWriter, "Memo3", dsView.Tables("Believer").DefaultView(idx).Item("Memo3").ToString())
                            WriteXMLCode.InitWriteXmlLine(xmlWriter, "Bikou1", dsView.Tables("Believer").DefaultView(idx).Item("Bikou1").ToString())
                            WriteXMLCode.InitWriteXmlLine(xmlWriter, "Bikou2", dsView.Tables("Believer").DefaultView(idx).Item("Bikou2").ToString())
                            WriteXMLCode.InitWriteXmlLine(xmlWriter, "Bikou3", dsView.Tables("Believer").DefaultView(idx).Item("Bikou3").ToString())
                            WriteXMLCode.InitWriteXmlLine(xmlWriter, "Yakushoku1", dsView.Tables("Believer").DefaultView(idx).Item("Yakushoku1").ToString())
                            WriteXMLCode.InitWriteXmlLine(xmlWriter, "Yakushoku2", dsView.Tables("Believer").DefaultView(idx).Item("Yakushoku2").ToString())
                            WriteXMLCode.InitWriteXmlLine(xmlWriter, "Yakushoku3", dsView.Tables("Believer").DefaultView(idx).Item("Yakushoku3").ToString())
                            ' Boolean columns: an empty value becomes false and anything else is
                            ' lowercased, so a stored True is written as true. Any text other than
                            ' True or False would pass through lowercased and unchanged otherwise.
                            WriteXMLCode.InitWriteXmlLine(xmlWriter, "Koumoku1", IIf(dsView.Tables("Believer").DefaultView(idx).Item("Koumoku1").ToString() = "", "false", LCase(dsView.Tables("Believer").DefaultView(idx).Item("Koumoku1").ToString())))
                            WriteXMLCode.InitWriteXmlLine(xmlWriter, "Koumoku2", IIf(dsView.Tables("Believer").DefaultView(idx).Item("Koumoku2").ToString() = "", "false", LCase(dsView.Tables("Believer").DefaultView(idx).Item("Koumoku2").ToString())))
                            WriteXMLCode.InitWriteXmlLine(xmlWriter, "Koumoku3", IIf(dsView.Tables("Believer").DefaultView(idx).Item("Koumoku3").ToString() = "", "false", LCase(dsView.Tables("Believer").DefaultView(idx).Item("Koumoku3").ToString())))
                            WriteXMLCode.InitWriteXmlLine(xmlWriter, "Koumoku4", IIf(dsView.Tables("Believer").DefaultView(idx).Item("Koumoku4").ToString() = "", "false", LCase(dsView.Tables("Believer").DefaultView(idx).Item("Koumoku4").ToString())))
                            WriteXMLCode.InitWriteXmlLine(xmlWriter, "Koumoku5", IIf(dsView.Tables("Believer").DefaultView(idx).Item("Koumoku5").ToString() = "", "false", LCase(dsView.Tables("Believer").DefaultView(idx).Item("Koumoku5").ToString())))
                            WriteXMLCode.InitWriteXmlLine(xmlWriter, "Koumoku6", IIf(dsView.Tables("Believer").DefaultView(idx).Item("Koumoku6").ToString() = "", "false", LCase(dsView.Tables("Believer").DefaultView(idx).Item("Koumoku6").ToString())))
                            WriteXMLCode.InitWriteXmlLine(xmlWriter, "Koumoku7", IIf(dsView.Tables("Believer").DefaultView(idx).Item("Koumoku7").ToString() = "", "false", LCase(dsView.Tables("Believer").DefaultView(idx).Item("Koumoku7").ToString())))
                            WriteXMLCode.InitWriteXmlLine(xmlWriter, "Koumoku8", IIf(dsView.Tables("Believer").DefaultView(idx).Item("Koumoku8").ToString() = "", "false", LCase(dsView.Tables("Believer").DefaultView(idx).Item("Koumoku8").ToString())))
                            WriteXMLCode.InitWriteXmlLine(xmlWriter, "Koumoku9", IIf(dsView.Tables("Believer").DefaultView(idx).Item("Koumoku9").ToString() = "", "false", LCase(dsView.Tables("Believer").DefaultView(idx).Item("Koumoku9").ToString())))
                            WriteXMLCode.InitWriteXmlLine(xmlWriter, "Koumoku10", IIf(dsView.Tables("Believer").DefaultView(idx).Item("Koumoku10").ToString() = "", "false", LCase(dsView.Tables("Believer").DefaultView(idx).Item("Koumoku10").ToString())))
                            WriteXMLCode.InitWriteXmlLine(xmlWriter, "Koumoku11", IIf(dsView.Tables("Believer").DefaultView(idx).Item("Koumoku11").ToString() = "", "false", LCase(dsView.Tables("Believer").DefaultView(idx).Item("Koumoku11").ToString())))
                            WriteXMLCode.InitWriteXmlLine(xmlWriter, "PostFG", IIf(dsView.Tables("Believer").DefaultView(idx).Item("PostFG").ToString() = "", "false", LCase(dsView.Tables("Believer").DefaultView(idx).Item("PostFG").ToString())))
                            ' Jyunban1 is the one integer column between the boolean groups, with
                            ' the same empty-to-0 rule.
                            WriteXMLCode.InitWriteXmlLine(xmlWriter, "Jyunban1", IIf(dsView.Tables("Believer").DefaultView(idx).Item("Jyunban1").ToString() = "", 0, dsView.Tables("Believer").DefaultView(idx).Item("Jyunban1").ToString()))
                            WriteXMLCode.InitWriteXmlLine(xmlWriter, "Renmei1", dsView.Tables("Believer").DefaultView(idx).Item("Renmei1").ToString())
                            WriteXMLCode.InitWriteXmlLine(xmlWriter, "Renmei2", dsView.Tables("Believer").DefaultView(idx).Item("Renmei2").ToString())
                            WriteXMLCode.InitWriteXmlLine(xmlWriter, "Renmei3", dsView.Tables("Believer").DefaultView(idx).Item("Renmei3").ToString())
                            WriteXMLCode.InitWriteXmlLine(xmlWriter, "Renmei4", dsView.Tables("Believer").DefaultView(idx).Item("Renmei4").ToString())
                            ' RenmeiKB1 to RenmeiKB4 use the same false default and lowercasing as
                            ' the Koumoku flags.
                            WriteXMLCode.InitWriteXmlLine(xmlWriter, "RenmeiKB1", IIf(dsView.Tables("Believer").DefaultView(idx).Item("RenmeiKB1").ToString() = "", "false", LCase(dsView.Tables("Believer").DefaultView(idx).Item("RenmeiKB1").ToString())))
                            WriteXMLCode.InitWriteXmlLine(xmlWriter, "RenmeiKB2", IIf(dsView.Tables("Believer").DefaultView(idx).Item("RenmeiKB2").ToString() = "", "false", LCase(dsView.Tables("Believer").DefaultView(idx).Item("RenmeiKB2").ToString())))
                            WriteXMLCode.InitWriteXmlLine(xmlWriter, "RenmeiKB3", IIf(dsView.Tables("Believer").DefaultView(idx).Item("RenmeiKB3").ToString() = "", "false", LCase(dsView.Tables("Believer").DefaultView(idx).Item("RenmeiKB3").ToString())))
                            WriteXMLCode.InitWriteXmlLine(xmlWriter, "RenmeiKB4", IIf(dsView.Tables("Believer").DefaultView(idx).Item("RenmeiKB4").ToString() = "", "false", LCase(dsView.Tables("Believer").DefaultView(idx).Item("RenmeiKB4").ToString())))
                            ' AcreLine and AcreNo are declared as strings, so they are written as
                            ' text even when they hold digits.
                            WriteXMLCode.InitWriteXmlLine(xmlWriter, "AcreLine", dsView.Tables("Believer").DefaultView(idx).Item("AcreLine").ToString())
                            WriteXMLCode.InitWriteXmlLine(xmlWriter, "AcreNo", dsView.Tables("Believer").DefaultView(idx).Item("AcreNo").ToString())
                            WriteXMLCode.InitWriteXmlLine(xmlWriter, "TeraShubetu", dsView.Tables("Believer").DefaultView(idx).Item("TeraShubetu").ToString())
                            WriteXMLCode.InitWriteXmlLine(xmlWriter, "MailAddress", dsView.Tables("Believer").DefaultView(idx).Item("MailAddress").ToString())
                            WriteXMLCode.InitWriteXmlLine(xmlWriter, "MapUrl", dsView.Tables("Believer").DefaultView(idx).Item("MapUrl").ToString())
                            ' Kingaku1 and Kingaku2 use the empty-to-0 rule to match their xs:int
                            ' declaration.
                            WriteXMLCode.InitWriteXmlLine(xmlWriter, "Kingaku1", IIf(dsView.Tables("Believer").DefaultView(idx).Item("Kingaku1").ToString() = "", 0, dsView.Tables("Believer").DefaultView(idx).Item("Kingaku1").ToString()))
                            WriteXMLCode.InitWriteXmlLine(xmlWriter, "Kingaku2", IIf(dsView.Tables("Believer").DefaultView(idx).Item("Kingaku2").ToString() = "", 0, dsView.Tables("Believer").DefaultView(idx).Item("Kingaku2").ToString()))
                            xmlWriter.WriteEndElement()
                        Next
                        ' Empties the DataSet once the last row is written. The XML already holds
                        ' everything the report needs.
                        dsView.Clear()

                    Catch ex As Exception
                        ' A query or row error shows its message, closes the writer and marks
                        ' failure. The partly written file is left in place.
                        MsgBox(ex.Message, MsgBoxStyle.Exclamation)
                        dsView.Clear()
                        xmlWriter.Close()
                        blnErr = True
                        ' Skips the remaining writes. The enclosing Finally still runs on the way
                        ' out to the label.
                        GoTo FUNC_ERR_EXIT
                    End Try
                    ' Closes the outermost element still open after the rows, since the loop
                    ' balances each Believer element itself.
                    xmlWriter.WriteEndElement()
                    ' Flushes buffered output before the explicit Close, so the file is complete
                    ' when the report reads it.
                    xmlWriter.Flush()
                    xmlWriter.Close()
                Catch ex As Exception
                    ' Header or closing failures set the flag without telling the user.
                    blnErr = True
                End Try
            Finally
                ' Runs on every path, after whichever explicit Close call came first.
                xmlWriter.Close()
            End Try
' Target of the jump from the inner Catch. Only the return follows it.
FUNC_ERR_EXIT:
        End With
        ' Returns False only when every write completed.
        Return blnErr
    End Function
    ''' <summary>
    ''' Runs once when the form loads. It sets up parameters for the report at PrintChuuinFileName
    ''' and then points the viewer at that same path. Only PrintfromFG "Ichiran" runs the Print*
    ''' routines. For any other value, no parameters are supplied here unless the title step below
    ''' applies.
    ''' </summary>
    Private Sub frmPrintJalribex_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load

        ' Only the Ichiran case exists, so any other PrintfromFG skips straight to the title
        ' check.
        Select Case PrintfromFG

            Case "Ichiran"
                ' Matches by substring of the full report path, so the folder part does not matter
                ' and the first matching branch wins. 回向名簿縦2.rpt does not contain 回向名簿縦.rpt, hence
                ' the two separate checks. An Ichiran path that matches none of the names falls
                ' through to PrintEchobo.
                If InStr(PrintChuuinFileName, "回向名簿縦.rpt") <> 0 Or InStr(PrintChuuinFileName, "回向名簿縦2.rpt") <> 0 Then
                    '回向名簿印刷
                    PrintEchoMeibo()

                ElseIf InStr(PrintChuuinFileName, "回向簿5.rpt") <> 0 Then
                    '回向名簿印刷2
                    PrintEchoMeibo2()

                ElseIf InStr(PrintChuuinFileName, "受付台帳縦.rpt") <> 0 Or InStr(PrintChuuinFileName, "受付台帳縦2.rpt") <> 0 Then
                    '回向名簿印刷２ のラストページに住所録印字 2020.09.22
                    If InitWriteXmlBeliever() = True Then
                        ' A True result from the XML export stops the load before ReportSource is
                        ' set, so the viewer opens with no report. The export has either already
                        ' shown a message or failed silently.
                        Exit Sub
                    End If

                    '回向名簿印刷
                    PrintEchoMeibo()

                ElseIf InStr(PrintChuuinFileName, "申込確認連絡書.rpt") <> 0 Then
                    '申込確認連絡書
                    PrintEchoMeibo3()

                Else
                    'その他の名簿
                    PrintEchobo()

                End If

        End Select

        '表題読み込み
        If PrintfromFormName = "frmScheduleList" Then
            ' Runs after the Ichiran routines, so its one-field collection replaces their
            ' ParameterFieldInfo when both apply. ReportSource is assigned after this call, from
            ' the same PrintChuuinFileName path used for matching.
            PrintHyou()
        End If

        'クリスタル・レポート・ビューア上に表示
        CrystalReportViewer1.ReportSource = PrintChuuinFileName

    End Sub
End Class
