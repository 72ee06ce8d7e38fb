' Runs a caller-supplied SQL update or delete against the Access database whose path comes from
' the EchoFileName setting, after first filling a DataSet with a caller-supplied query on the same
' connection. Both functions return False on success and True when any step throws, and only the
' delete path shows the error to the user.
Imports System.Data.OleDb
Imports System.Windows.Forms.MessageBoxButtons
Imports System.Windows.Forms.MessageBox
Imports System.Windows.Forms.MessageBoxIcon

Public Class CommandDataSet
    Public Shared Function UpdateSearchCreate(ByVal RegisterText As String, ByVal SelectText As String, ByVal SearchTableName As String, ByVal MDBName As String) As Boolean '登録文、検索文、検索テーブル名、
        '送られてきたmdbを開く
        Dim oledbc As New OleDbConnection("Provider=Microsoft.Jet.OLEDB.4.0;Data Source = " & InitialValues.Ini_InitialValues("EchoFileName").ToString & ";")

        Try
            Dim cmd As OleDbCommand
            Dim oledbdc As OleDbDataAdapter
            Dim Dst As New DataSet
            '検索SQL文
            oledbdc = New OleDbDataAdapter(SelectText, oledbc)
            '送られてきた追加SQL文
            oledbdc.UpdateCommand = New OleDbCommand(RegisterText, oledbc)
            oledbdc.UpdateCommand.CommandType = CommandType.Text
            oledbc.Open()
            ' Fill runs SelectText on the connection opened just above and leaves it open; if that
            ' query throws, RegisterText never runs and True is returned.
            oledbdc.Fill(Dst, SearchTableName)
            ' RegisterText executes directly rather than through the adapter's Update, so it runs
            ' exactly once whatever rows Fill loaded.
            oledbdc.UpdateCommand.ExecuteNonQuery()
            oledbc.Close()
            ' False marks success here; True is set only in the Catch.
            UpdateSearchCreate = False
            oledbdc.Dispose()
        Catch ex As Exception
            oledbc.Close()
            ' Failure is reported only through the return value; unlike DeleteSearchCreate, no
            ' message box is shown.
            UpdateSearchCreate = True
        End Try
    End Function

    Public Shared Function DeleteSearchCreate(ByVal RegisterText As String, ByVal SelectText As String, ByVal SearchTableName As String, ByVal MDBName As String) As Boolean '登録文、検索文、検索テーブル名、
        '送られてきたmdbを開く
        Dim oledbc As New OleDbConnection("Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & InitialValues.Ini_InitialValues("EchoFileName").ToString & ";")

        Try
            Dim cmd As OleDbCommand
            Dim oledbdc As OleDbDataAdapter
            Dim Dst As New DataSet
            '検索SQL文
            oledbdc = New OleDbDataAdapter(SelectText, oledbc)
            '送られてきた追加SQL文
            oledbdc.DeleteCommand = New OleDbCommand(RegisterText, oledbc)
            oledbdc.DeleteCommand.CommandType = CommandType.Text
            oledbc.Open()
            oledbdc.Fill(Dst, SearchTableName)
            oledbdc.DeleteCommand.ExecuteNonQuery()
            oledbc.Close()
            DeleteSearchCreate = False
            oledbdc.Dispose()
        Catch ex As Exception
            MessageBox.Show(ex.Message, "削除処理", OK, Exclamation)
            oledbc.Close()
            DeleteSearchCreate = True
        End Try
    End Function

End Class
