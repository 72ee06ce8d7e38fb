' Runs a one-time upgrade of the Jet database file whose path comes from
' Ini_InitialValues("EchoFileName"). When the form loads, Form1_Load calls databasecheck, which
' asks Yes or No before doing anything. On Yes it adds columns and a table through OleDb DDL, sets
' AllowZeroLength through DAO on fields whose Type is 10, back-fills the new columns with UPDATE
' statements, copies the file to a timestamped backup, and deletes EchoBeliever rows that no
' EchoList row refers to. The shared DAO fields are opened and closed again within each block, and
' once the work is done an external program is launched and the process ends.
Imports System.Data.OleDb

Public Class Form1

    Public Sub New()
        MyBase.New()

        'この呼び出しは Windows フォーム デザイナで必要です。
        InitializeComponent()

        'InitializeComponent() 呼び出しの後で初期化を追加します。

    End Sub

    ''' <summary>
    ''' Shared DAO state used by databasecheck: one engine for the whole run, plus a database, table
    ''' definition and loop counter that each DAO block sets afresh. Both blocks close db and reset
    ''' it to Nothing in Finally, so the next block starts with no open handle.
    ''' </summary>
    Private Shared dbE As New DAO.DBEngine
    Private Shared db As DAO.Database
    Private Shared td As DAO.TableDef
    Private Shared i As Integer


    ''' <summary>
    ''' Entry point. STAThread gives the UI thread the single-threaded apartment that Windows Forms
    ''' and the COM-based DAO engine need. Form1_Load ends the process before the form is ever used.
    ''' </summary>
    <STAThread()> _
    Public Shared Sub Main()
        Application.Run(New Form1)
    End Sub

    ''' <summary>
    ''' Upgrades the database in place; the caller ignores the return value. The steps run in a
    ''' fixed order: DDL first, so that later UPDATEs can use the new columns, then the zero-length
    ''' settings, then the back-fills, then the backup, and last the orphan delete. Answering No
    ''' skips every step.
    ''' </summary>
    Private Function databasecheck() As Object
        If MessageBox.Show("データチェックをします。よろしいですか？", "データチェック", MessageBoxButtons.YesNo, MessageBoxIcon.Question) = System.Windows.Forms.DialogResult.Yes Then
            Dim DBcon As OleDbConnection
            Dim SqlCmd As OleDbCommand
            Dim SqlStr As String
            Dim cnt As Integer

            ' Only failures that escape the inner Try blocks reach the outer Catch, in practice
            ' building or opening the connection. In that case the message is shown and the
            ' function leaves before the backup, while Finally still closes the connection if one
            ' was created.
            Try
                DBcon = New OleDbConnection("Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & Ini_InitialValues("EchoFileName").ToString & ";Persist Security Info=False")
                DBcon.Open()

                ' Each DDL statement has its own Try with an empty Catch. A statement that fails,
                ' for example because Jet reports the column already exists from an earlier run,
                ' is skipped and the next one still runs. This lets the whole sequence be repeated
                ' on a file at any stage of upgrade.
                Try
                    SqlStr = "ALTER TABLE EchoList ADD ToubaKB BIT"
                    SqlCmd = New OleDbCommand(SqlStr, DBcon)
                    cnt = SqlCmd.ExecuteNonQuery
                Catch ex As Exception
                End Try

                Try
                    SqlStr = "ALTER TABLE EchoQuery ADD ToubaKB BIT"
                    SqlCmd = New OleDbCommand(SqlStr, DBcon)
                    cnt = SqlCmd.ExecuteNonQuery
                Catch ex As Exception
                End Try

                Try
                    SqlStr = "ALTER TABLE EchoList ADD DeathDate datetime, Zokugara TEXT(50) WITH COMPRESSION"
                    SqlCmd = New OleDbCommand(SqlStr, DBcon)
                    cnt = SqlCmd.ExecuteNonQuery
                Catch ex As Exception
                End Try

                Try
                    SqlStr = "ALTER TABLE EchoQuery ADD DeathDate datetime, Zokugara TEXT(50) WITH COMPRESSION"
                    SqlCmd = New OleDbCommand(SqlStr, DBcon)
                    cnt = SqlCmd.ExecuteNonQuery
                Catch ex As Exception
                End Try

                Try
                    SqlStr = "ALTER TABLE EchoList ADD DeathAge long, BelieverName TEXT(50) WITH COMPRESSION, BelieverNameKana TEXT(50) WITH COMPRESSION, Sex TEXT(50) WITH COMPRESSION, JapanYear TEXT(50) WITH COMPRESSION, Seireki long, Tuki long, Hi long"
                    SqlCmd = New OleDbCommand(SqlStr, DBcon)
                    cnt = SqlCmd.ExecuteNonQuery
                Catch ex As Exception
                End Try

                Try
                    SqlStr = "ALTER TABLE EchoQuery ADD DeathAge long, BelieverName TEXT(50) WITH COMPRESSION, BelieverNameKana TEXT(50) WITH COMPRESSION, Sex TEXT(50) WITH COMPRESSION, JapanYear TEXT(50) WITH COMPRESSION, Seireki long, Tuki long, Hi long"
                    SqlCmd = New OleDbCommand(SqlStr, DBcon)
                    cnt = SqlCmd.ExecuteNonQuery
                Catch ex As Exception
                End Try

                Try
                    SqlStr = "ALTER TABLE EchoBeliever ADD Assortment TEXT(50) WITH COMPRESSION, AcreCD long, AcreName TEXT(50) WITH COMPRESSION, AcreLine TEXT(50) WITH COMPRESSION, AcreNo TEXT(50) WITH COMPRESSION"
                    SqlCmd = New OleDbCommand(SqlStr, DBcon)
                    cnt = SqlCmd.ExecuteNonQuery
                Catch ex As Exception
                End Try


                Try
                    SqlStr = "ALTER TABLE EchoList ADD SeshuKana TEXT(50) WITH COMPRESSION, OldID long"
                    SqlCmd = New OleDbCommand(SqlStr, DBcon)
                    cnt = SqlCmd.ExecuteNonQuery
                Catch ex As Exception
                End Try

                Try
                    SqlStr = "ALTER TABLE EchoBeliever ADD SeshuKana TEXT(50) WITH COMPRESSION"
                    SqlCmd = New OleDbCommand(SqlStr, DBcon)
                    cnt = SqlCmd.ExecuteNonQuery
                Catch ex As Exception
                End Try

                Try
                    ' ZokumyoEchoKB is added here as BIT, and the ALTER COLUMN further down
                    ' changes it to TEXT(2). On a file lacking the column both steps run in turn
                    ' and it ends up as text, so these two statements must stay in this order.
                    SqlStr = "ALTER TABLE EchoQuery ADD ZokumyoEchoKB BIT, OldID long"
                    SqlCmd = New OleDbCommand(SqlStr, DBcon)
                    cnt = SqlCmd.ExecuteNonQuery
                Catch ex As Exception
                End Try

                Try
                    SqlStr = "ALTER TABLE EchoList ADD Kingaku long, BelieverID long"
                    SqlCmd = New OleDbCommand(SqlStr, DBcon)
                    cnt = SqlCmd.ExecuteNonQuery
                Catch ex As Exception
                End Try

                Try
                    SqlStr = "ALTER TABLE EchoQuery ADD Kingaku long"
                    SqlCmd = New OleDbCommand(SqlStr, DBcon)
                    cnt = SqlCmd.ExecuteNonQuery
                Catch ex As Exception
                End Try

                Try
                    SqlStr = "ALTER TABLE EchoQuery ADD MainKaimyou TEXT(50) WITH COMPRESSION, MainKaimyouKana TEXT(50) WITH COMPRESSION"
                    SqlCmd = New OleDbCommand(SqlStr, DBcon)
                    cnt = SqlCmd.ExecuteNonQuery
                Catch ex As Exception
                End Try

                Try
                    SqlStr = "ALTER TABLE EchoQuery ALTER COLUMN ZokumyoEchoKB TEXT(2) WITH COMPRESSION"
                    SqlCmd = New OleDbCommand(SqlStr, DBcon)
                    cnt = SqlCmd.ExecuteNonQuery
                Catch ex As Exception
                End Try

                Try
                    SqlStr = "ALTER TABLE EchoQuery ADD MeisaiID long"
                    SqlCmd = New OleDbCommand(SqlStr, DBcon)
                    cnt = SqlCmd.ExecuteNonQuery
                Catch ex As Exception
                End Try

                Try
                    SqlStr = "ALTER TABLE EchoBeliever ADD PostFG YESNO"
                    SqlCmd = New OleDbCommand(SqlStr, DBcon)
                    cnt = SqlCmd.ExecuteNonQuery
                Catch ex As Exception
                End Try

                Try
                    SqlStr = "ALTER TABLE EchoQuery ADD KaimyouEchoKB TEXT(2) WITH COMPRESSION"
                    SqlCmd = New OleDbCommand(SqlStr, DBcon)
                    cnt = SqlCmd.ExecuteNonQuery
                Catch ex As Exception
                End Try

                Try
                    SqlStr = "ALTER TABLE EchoBeliever ADD Hyoujijun long"
                    SqlCmd = New OleDbCommand(SqlStr, DBcon)
                    cnt = SqlCmd.ExecuteNonQuery
                Catch ex As Exception
                End Try

                Try
                    SqlStr = "ALTER TABLE EchoBeliever ADD Yagou TEXT(20) WITH COMPRESSION"
                    SqlCmd = New OleDbCommand(SqlStr, DBcon)
                    cnt = SqlCmd.ExecuteNonQuery
                Catch ex As Exception
                End Try

                Try
                    SqlStr = "ALTER TABLE MasterGyouji ADD ToubaKingaku1 long, ToubaKingaku2 long, ToubaKingaku3 long, ToubaKingaku4 long"
                    SqlCmd = New OleDbCommand(SqlStr, DBcon)
                    cnt = SqlCmd.ExecuteNonQuery
                Catch ex As Exception
                End Try

                Try
                    SqlStr = "ALTER TABLE EchoQuery ADD Seshu TEXT(50) WITH COMPRESSION, SeshuKana TEXT(50) WITH COMPRESSION"
                    SqlCmd = New OleDbCommand(SqlStr, DBcon)
                    cnt = SqlCmd.ExecuteNonQuery
                Catch ex As Exception
                End Try

                Try
                    SqlStr = "ALTER TABLE EchoQuery ADD BelieverID long, HouseNo long"
                    SqlCmd = New OleDbCommand(SqlStr, DBcon)
                    cnt = SqlCmd.ExecuteNonQuery
                Catch ex As Exception
                End Try


                Try
                    ' Once the table exists, this CREATE fails on later runs, and that failure is
                    ' swallowed like the column additions.
                    SqlStr = "CREATE TABLE GroupAmountList (ID Long,Kingaku Long)"
                    SqlCmd = New OleDbCommand(SqlStr, DBcon)
                    cnt = SqlCmd.ExecuteNonQuery
                Catch ex As Exception
                End Try


                Try
                    SqlStr = "ALTER TABLE EchoBeliever ADD TimeZone TEXT(30) WITH COMPRESSION, SlipNo Long"
                    SqlCmd = New OleDbCommand(SqlStr, DBcon)
                    cnt = SqlCmd.ExecuteNonQuery
                Catch ex As Exception
                End Try

                Try
                    SqlStr = "ALTER TABLE MasterGyouji ADD DisplayOrderNo long"
                    SqlCmd = New OleDbCommand(SqlStr, DBcon)
                    cnt = SqlCmd.ExecuteNonQuery
                Catch ex As Exception
                End Try

                Try
                    SqlStr = "ALTER TABLE EchoList ADD AcreName TEXT(50) WITH COMPRESSION, AcreLine TEXT(50) WITH COMPRESSION, AcreNo TEXT(50) WITH COMPRESSION"
                    SqlCmd = New OleDbCommand(SqlStr, DBcon)
                    cnt = SqlCmd.ExecuteNonQuery
                Catch ex As Exception
                End Try

                Try
                    SqlStr = "ALTER TABLE EchoQuery ADD AcreName TEXT(50) WITH COMPRESSION, AcreLine TEXT(50) WITH COMPRESSION, AcreNo TEXT(50) WITH COMPRESSION"
                    SqlCmd = New OleDbCommand(SqlStr, DBcon)
                    cnt = SqlCmd.ExecuteNonQuery
                Catch ex As Exception
                End Try

                ' The copy statement reads MasterSummary out of a second Jet file at a fixed path,
                ' using Jet's bracketed external-database syntax. It is passed together with a
                ' SELECT on Believer to CommandDataSet.UpdateSearchCreate.
                Try
                    Dim FromSql As String = "SELECT * FROM Believer"
                    Dim ToSql As String = "SELECT * INTO MasterSummary FROM [;Database=C:\BriteVan\wareki.mdb].[MasterSummary] "
                    CommandDataSet.UpdateSearchCreate(ToSql, FromSql, "Believer", "")
                Catch ex As Exception
                End Try

                Try
                    ' Makes ID the primary key of MasterSummary, which depends on the table copied
                    ' in just above.
                    SqlStr = "ALTER TABLE MasterSummary ALTER COLUMN ID Long PRIMARY KEY"
                    SqlCmd = New OleDbCommand(SqlStr, DBcon)
                    cnt = SqlCmd.ExecuteNonQuery
                Catch ex As Exception
                End Try

                ' Opens the same file through DAO and, for each MasterSummary field whose Type is
                ' 10, sets AllowZeroLength so that empty strings can be stored there. Any error,
                ' including a missing MasterSummary table, abandons only this block.
                Try
                    db = dbE.OpenDatabase(Ini_InitialValues("EchoFileName").ToString)
                    td = db.TableDefs.Item("MasterSummary")
                    For i = 0 To td.Fields.Count - 1
                        If td.Fields.Item(i).Type = 10 Then
                            td.Fields.Item(i).AllowZeroLength = True
                        End If
                    Next
                Catch ex As Exception
                Finally
                    If Not (db Is Nothing) Then
                        db.Close()
                        db = Nothing
                    End If
                End Try
            Catch ex As Exception
                MessageBox.Show(ex.Message, "データチェック", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                Exit Function
            Finally
                If Not (DBcon Is Nothing) Then
                    DBcon.Close()
                    DBcon.Dispose()
                End If
            End Try

            ' Applies the same zero-length setting to EchoList, EchoQuery and EchoBeliever, after
            ' the OleDb connection has been closed. The three tables share one Try, so if one
            ' table cannot be read, the tables after it are left unchanged and the error is
            ' discarded.
            Try
                db = dbE.OpenDatabase(Ini_InitialValues("EchoFileName").ToString)

                td = db.TableDefs.Item("EchoList")

                For i = 0 To td.Fields.Count - 1
                    If td.Fields.Item(i).Type = 10 Then
                        td.Fields.Item(i).AllowZeroLength = True
                    End If
                Next


                td = db.TableDefs.Item("EchoQuery")

                For i = 0 To td.Fields.Count - 1
                    If td.Fields.Item(i).Type = 10 Then
                        td.Fields.Item(i).AllowZeroLength = True
                    End If
                Next

                td = db.TableDefs.Item("EchoBeliever")

                For i = 0 To td.Fields.Count - 1
                    If td.Fields.Item(i).Type = 10 Then
                        td.Fields.Item(i).AllowZeroLength = True
                    End If
                Next

            Catch ex As Exception
            Finally
                If Not (db Is Nothing) Then
                    db.Close()
                    db = Nothing
                End If
            End Try

            ' Back-fills Yagou in two steps whose order matters. First it copies Yagou from the
            ' Believer row with the same HouseNo; then it blanks any value still Null, meaning
            ' rows with no match or a Null Believer Yagou. Swapping the two would leave the copy
            ' step with no Null rows to fill.
            CommandDataSet.UpdateSearchCreate("UPDATE EchoBeliever LEFT JOIN Believer ON EchoBeliever.HouseNo = Believer.HouseNo " & _
                                                  "SET EchoBeliever.Yagou = Believer.Yagou " & _
                                                  "WHERE EchoBeliever.Yagou Is Null;", "SELECT * FROM EchoBeliever", "EchoBeliever", "")
            CommandDataSet.UpdateSearchCreate("UPDATE EchoBeliever " & _
                                                  "SET Yagou = '' " & _
                                                  "WHERE Yagou Is Null;", "SELECT * FROM EchoBeliever", "EchoBeliever", "")
            ' Seeds the display order from the row key, so a row with ID 7 and a Null Hyoujijun
            ' gets 7. Rows that already have a value keep it, so a rerun changes nothing.
            CommandDataSet.UpdateSearchCreate("UPDATE EchoBeliever " & _
                                                  "SET Hyoujijun = ID " & _
                                                  "WHERE Hyoujijun Is Null;", "SELECT * FROM EchoBeliever", "EchoBeliever", "")
            ' Rows that existed before the four ToubaKingaku columns were added hold Null there.
            ' Each column is zeroed separately, so a row with a value in one column keeps it while
            ' Nulls in the other columns become 0.
            CommandDataSet.UpdateSearchCreate("UPDATE MasterGyouji " & _
                                                  "SET ToubaKingaku1=0 " & _
                                                  "WHERE ToubaKingaku1 Is Null;", "SELECT * FROM MasterGyouji", "MasterGyouji", "")
            CommandDataSet.UpdateSearchCreate("UPDATE MasterGyouji " & _
                                                  "SET ToubaKingaku2=0 " & _
                                                  "WHERE ToubaKingaku2 Is Null;", "SELECT * FROM MasterGyouji", "MasterGyouji", "")
            CommandDataSet.UpdateSearchCreate("UPDATE MasterGyouji " & _
                                                  "SET ToubaKingaku3=0 " & _
                                                  "WHERE ToubaKingaku3 Is Null;", "SELECT * FROM MasterGyouji", "MasterGyouji", "")
            CommandDataSet.UpdateSearchCreate("UPDATE MasterGyouji " & _
                                                  "SET ToubaKingaku4=0 " & _
                                                  "WHERE ToubaKingaku4 Is Null;", "SELECT * FROM MasterGyouji", "MasterGyouji", "")

            ' Same seeding as Hyoujijun: DisplayOrderNo takes the value of ID only where it is
            ' still Null.
            CommandDataSet.UpdateSearchCreate("UPDATE MasterGyouji " & _
                                                  "SET DisplayOrderNo=ID " & _
                                                  "WHERE DisplayOrderNo Is Null;", "SELECT * FROM MasterGyouji", "MasterGyouji", "")
            ' The backup is taken after the schema changes and back-fills but before the delete
            ' below, so the copy still holds the orphan EchoBeliever rows. If the copy throws, the
            ' function leaves without deleting anything and without the completion message.
            Try
                Dim strEchoFileName As String
                Dim strBackupName As String

                strEchoFileName = Ini_InitialValues("EchoFileName").ToString

                ' The timestamp and the .mdb extension are appended to this prefix, so runs in
                ' different minutes get different names. A second run within the same minute
                ' targets the same file name.
                strBackupName = "C:\BriteVan\BriteVan"

                ' HH is the 24-hour clock, so 14:05 gives 1405 as the last four digits of the
                ' name.
                FileCopy(strEchoFileName, strBackupName & Format(Date.Now, "yyyyMMddHHmm") & ".mdb")
            Catch ex As Exception
                Exit Function
            End Try
            ' A separate connection for the orphan check. The data adapter opens and closes it
            ' itself during Fill, and Finally releases it either way.
            Dim SS As New OleDbConnection("Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & Ini_InitialValues("EchoFileName").ToString & ";")

            Try
                ' Selects the EchoBeliever IDs that no EchoList row references through BelieverID.
                ' For example, with EchoBeliever IDs 1, 2 and 3 and EchoList BelieverIDs 1 and 3,
                ' only ID 2 is returned and then deleted.
                Dim da As New OleDbDataAdapter("SELECT EchoBeliever.ID FROM EchoBeliever LEFT JOIN EchoList ON EchoBeliever.ID = EchoList.BelieverID WHERE (((EchoList.BelieverID) Is Null));", SS)
                Dim ds As New DataSet
                da.Fill(ds, "EchoBeliever")

                ' Deletes the found rows one by one, building each statement from the row's ID.
                ' The loop stops at the first DeleteSearchCreate call that returns True, so any
                ' rows after that one remain until a later run.
                If Not ds.Tables("EchoBeliever").DefaultView.Count = 0 Then
                    For j As Long = 0 To ds.Tables("EchoBeliever").DefaultView.Count - 1
                        If CommandDataSet.DeleteSearchCreate("DELETE FROM EchoBeliever " & _
                                                             "WHERE ID=" & ds.Tables("EchoBeliever").DefaultView(j).Item("ID").ToString & "", "SELECT * FROM EchoBeliever", "EchoBeliever", "") Then Exit For

                    Next
                End If

            Catch ex As Exception
            Finally
                SS.Close()
                SS.Dispose()

            End Try

            MessageBox.Show("終了しました。", "データチェック", MessageBoxButtons.OK, MessageBoxIcon.Information)

        End If

        ' This runs even if the user answers No, but not when the function left early because the
        ' database could not be opened or the backup failed.
        Shell("C:\BriteVan\dataconv.exe", AppWinStyle.NormalFocus)
    End Function

    ''' <summary>
    ''' Runs the whole upgrade synchronously while the form loads, showing the wait cursor. The End
    ''' statement then terminates the process, so the form is never used interactively.
    ''' </summary>
    Private Sub Form1_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Me.Cursor = Cursors.WaitCursor

        databasecheck()

        Me.Cursor = Cursors.Default
        End
    End Sub
End Class
