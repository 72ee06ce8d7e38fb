' Copies death and believer details from the Old table of one Access database into matching rows
' of the EchoList table in another, for each EchoList row with an ID, a HouseNo and a Kaimyou.
' Button1_Click walks the EchoList rows and calls DataInput, which looks up the Old row by house
' number and Buddhist name, stores its values in the form's public fields, and passes them to
' EchoDataInput to run the UPDATE. The public fields carry values between these steps for one row
' at a time, and the program ends itself when the loop finishes.
Imports System.Data.OleDb
Partial Public Class Form1
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Working values for the row now being copied; Button1_Click zeroes or empties these before
    ''' each row, and DataInput fills them from the matching Old row.
    ''' </summary>
    Public BelieverID As Integer
    Public DeathAge As Integer
    Public Seireki As Integer
    Public tuki As Integer
    Public hi As Integer
    Public OldID As Integer
    Public DeathDate As String
    Public Zokugara As String
    Public BelieverName As String
    Public BelieverNameKana As String
    Public Sex As String
    Public JapanYear As String

    Public KaimyouKana As String

    Public Sub New()
        MyBase.New()

        ' この呼び出しは Windows フォーム デザイナで必要です。
        InitializeComponent()

        ' InitializeComponent() 呼び出しの後で初期化処理を追加します。

    End Sub

    ''' <summary>
    ''' End closes the whole application, not just this form.
    ''' </summary>
    Private Sub btnEnd_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnEnd.Click
        End
    End Sub

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        ' Cancel leaves both databases untouched; OK runs the copy over every EchoList row.
        If MessageBox.Show("回向簿データに過去帳より命日・俗名などのデータを転記します。よろしいですか？", _
        "データチェック", MessageBoxButtons.OKCancel, MessageBoxIcon.Information) = DialogResult.Cancel Then
            Exit Sub
        End If

        ProgressBar1.Value = 0

        Dim OleCon As New OleDbConnection
        Dim Command As String
        Dim OleDa As OleDbDataAdapter
        Dim DS As DataSet
        Dim DV As New DataView
        Dim i As Integer
        Dim HouseNo As Integer
        Dim Kaimyou As String
        Dim ID As Integer
        OleCon.ConnectionString = _
        "Provider=Microsoft.Jet.OLEDB.4.0;" & _
        "Data Source = c:\britevan\britevan.mdb "
        Command = "Select * from EchoList"
        OleDa = New OleDbDataAdapter(Command, OleCon)
        DS = New DataSet
        OleDa.Fill(DS, "EchoList")

        DV.Table = DS.Tables(0)


        ' The bar's maximum is the total row count, but its value only moves on rows that pass the
        ' check below, so it can stop short of full.
        ProgressBar1.Maximum = DV.Count
        For i = 0 To DV.Count - 1
            BelieverID = 0
            DeathAge = 0
            Seireki = 0
            tuki = 0
            hi = 0
            DeathDate = ""
            Zokugara = ""
            BelieverName = ""
            BelieverNameKana = ""
            Sex = ""
            JapanYear = ""
            OldID = 0
            ' A DBNull ID gives an empty string from ToString and becomes 0, which makes the check
            ' below skip the row. IIf evaluates both branches either way.
            ID = IIf(DV(i).Item("ID").ToString = "", 0, DV(i).Item("ID"))
            Kaimyou = DV(i).Item("Kaimyou").ToString
            HouseNo = IIf(DV(i).Item("HouseNo").ToString = "", 0, DV(i).Item("HouseNo"))

            ' A row is only copied when it has a nonzero ID, a non-empty Kaimyou and a nonzero
            ' HouseNo; other rows are silently skipped.
            If ID <> 0 And Len(Kaimyou) > 0 And HouseNo <> 0 Then
                Try

                    DataInput(ID, HouseNo, Kaimyou)
                    ProgressBar1.Value = i

                Catch ex As Exception
                    MessageBox.Show(ex.Message, "書込", MessageBoxButtons.OK, MessageBoxIcon.Warning)

                End Try

            Else
            End If

        Next
        MessageBox.Show("終了しました。データをご確認下さい。", _
            "データチェック", MessageBoxButtons.OK, MessageBoxIcon.Information)
        End
    End Sub

    ''' <summary>
    ''' Any lookup or update error is shown here and not rethrown, so the loop in Button1_Click
    ''' carries on with the next row.
    ''' </summary>
    Private Function DataInput(ByVal MeisaiNo As Integer, ByVal HouseNo As Integer, ByVal Kaimyou As String)
        Dim DV As New DataView
        Dim OleCon As New OleDbConnection
        OleCon.ConnectionString = _
        "Provider=Microsoft.Jet.OLEDB.4.0;" & _
        "Data Source = c:\jalribex2004\jalribex2004.mdb "
        Try
            ' HouseNo is joined into the text as a number, while the Buddhist name is passed as
            ' the one positional parameter.
            Dim OleDa As New OleDbDataAdapter("SELECT Old.* FROM Old WHERE (((Old.HouseNo)=" & HouseNo & ") AND ((Old.BuddhistName)=?));", OleCon)
            OleDa.SelectCommand.Parameters.AddWithValue("BuddhistName", Kaimyou)
            Dim DS As New DataSet
            OleDa.Fill(DS, "Old")
            DV.Table = DS.Tables(0)
            ' When several Old rows match, only the first is used. When none match, nothing is
            ' written for this EchoList row.
            If DV.Count <> 0 Then
                KaimyouKana = DV(0).Item("BuddhistNameKana").ToString
                DeathDate = DV(0).Item("DeathDate").ToString
                Zokugara = DV(0).Item("Zokugara").ToString
                DeathAge = IIf(DV(0).Item("DeathAge").ToString = "", 0, DV(0).Item("DeathAge"))
                BelieverName = DV(0).Item("BelieverName").ToString
                BelieverNameKana = DV(0).Item("BelieverNameKana").ToString
                Sex = DV(0).Item("Sex").ToString
                JapanYear = DV(0).Item("JapanYear").ToString
                Seireki = IIf(DV(0).Item("Seireki").ToString = "", 0, DV(0).Item("Seireki"))
                tuki = IIf(DV(0).Item("tuki").ToString = "", 0, DV(0).Item("tuki"))
                hi = IIf(DV(0).Item("hi").ToString = "", 0, DV(0).Item("hi"))
                ' Gives the Old row's ID, or 0 when that ID is 0.
                OldID = IIf(CInt(DV(0).Item("ID")) <> 0, DV(0).Item("ID"), 0)
                EchoDataInput(MeisaiNo, Kaimyou, KaimyouKana, DeathDate, Zokugara, DeathAge, BelieverName, BelieverNameKana, Sex, JapanYear, Seireki, tuki, hi, OldID)
            End If
        Catch ex As Exception
            MessageBox.Show(ex.Message, "書込", MessageBoxButtons.OK, MessageBoxIcon.Warning)
        End Try
    End Function


    ''' <summary>
    ''' Writes the copied values into the EchoList row matched by both ID and Kaimyou. Fill on the
    ''' select command is only a way to execute the UPDATE text.
    ''' </summary>
    Public Function EchoDataInput(ByVal MeisaiNo As Integer, ByVal Kaimyou As String, _
    ByVal KaimyouKana As String, _
    ByVal DeathDate As String, _
    ByVal Zokugara As String, _
    ByVal DeathAge As Integer, _
    ByVal BelieverName As String, _
    ByVal BelieverNameKana As String, _
    ByVal Sex As String, _
    ByVal JapanYear As String, _
    ByVal Seireki As Integer, _
    ByVal tuki As Integer, _
    ByVal hi As Integer, _
    ByVal OldID As Integer)
        Dim OleCon As New OleDbConnection
        Dim OleDa As OleDbDataAdapter
        Dim DS As DataSet
        OleCon.ConnectionString = _
        "Provider=Microsoft.Jet.OLEDB.4.0;" & _
        "Data Source = c:\britevan\britevan.mdb "

        ' With no death date the DeathDate column is left out of the SET list, so its existing
        ' value stays.
        If DeathDate = "" Then
            OleDa = New OleDbDataAdapter("UPDATE EchoList SET EchoList.Zokugara=?, " & _
            "EchoList.DeathAge=" & DeathAge & ", " & _
            "EchoList.BelieverName=?, " & _
            "EchoList.BelieverNameKana=?, " & _
            "EchoList.Sex=?, " & _
            "EchoList.JapanYear=?, " & _
            "EchoList.Seireki=" & Seireki & ", " & _
            "EchoList.tuki=" & tuki & ", " & _
            "EchoList.hi=" & hi & ", " & _
            "EchoList.OldID=" & OldID & _
             "  WHERE (((EchoList.ID)=" & MeisaiNo & ") AND ((EchoList.Kaimyou)=?));", OleCon)
        Else
            OleDa = New OleDbDataAdapter("UPDATE EchoList SET EchoList.DeathDate = ?, " & _
                "EchoList.Zokugara=?, " & _
                "EchoList.DeathAge=" & DeathAge & ", " & _
            "EchoList.BelieverName=?, " & _
            "EchoList.BelieverNameKana=?, " & _
            "EchoList.Sex=?, " & _
            "EchoList.JapanYear=?, " & _
            "EchoList.Seireki=" & Seireki & ", " & _
            "EchoList.tuki=" & tuki & ", " & _
            "EchoList.hi=" & hi & ", " & _
            "EchoList.OldID=" & OldID & _
                 "  WHERE (((EchoList.ID)=" & MeisaiNo & ") AND ((EchoList.Kaimyou)=?));", OleCon)
            ' OleDb binds "?" markers by position, not by name. DeathDate must therefore be added
            ' before Zokugara, because it is the first marker. CDate throws on text it cannot read
            ' as a date, and DataInput's handler shows that error.
            OleDa.SelectCommand.Parameters.Add("DeathDate", OleDbType.Date).Value = CDate(DeathDate)
        End If
        ' These follow the marker order in both UPDATE texts: Zokugara, BelieverName,
        ' BelieverNameKana, Sex, JapanYear, then Kaimyou for the WHERE clause.
        OleDa.SelectCommand.Parameters.AddWithValue("Zokugara", Zokugara)
        OleDa.SelectCommand.Parameters.AddWithValue("BelieverName", BelieverName)
        OleDa.SelectCommand.Parameters.AddWithValue("BelieverNameKana", BelieverNameKana)
        OleDa.SelectCommand.Parameters.AddWithValue("Sex", Sex)
        OleDa.SelectCommand.Parameters.AddWithValue("JapanYear", JapanYear)
        OleDa.SelectCommand.Parameters.AddWithValue("Kaimyou", Kaimyou)

        DS = New DataSet
        ' The UPDATE returns no rows, so the DataSet stays empty. The adapter opens the connection
        ' for the call and closes it afterwards.
        OleDa.Fill(DS, "EchoList")

    End Function

End Class
