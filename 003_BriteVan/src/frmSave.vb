' Backs up the program's data folder into an LHA archive through the unlha32 DLL. On load the form
' copies UNLHA32.DLL from MainPath into the system folder when it is absent there. The backup
' button asks for a target .lzh file and compacts the database named by the EchoFileName setting
' through DatabaseRefresh. It then checks that the DLL loads and is idle, and adds the *.mdb and
' then the *.ini files of MainPath to the archive, quoting paths through AddQuotesToFN. The form
' closes once the archiving has been attempted, whatever its result.
Option Strict Off
Option Explicit On 
Imports System.Reflection
Imports System.Runtime.InteropServices
Imports DAO

Public Class frmSave
    Inherits System.Windows.Forms.Form
    ''' <summary>
    ''' Set to False on load and after the folder dialog; no shown code sets it to True.
    ''' </summary>
    Private SaveFG As Boolean
    Declare Function Unlha Lib "unlha32" Alias "Unlha" (ByVal hWindows As Long, ByVal CmdLine As String, ByVal Console As String, ByVal size As Long) As Long
    ' DLLに必要な関数
    ' ------------------------------------------------------------
    <DllImport("unlha32", EntryPoint:="Unlha")> _
    Private Shared Function Unlha(ByVal hwnd As Integer, ByVal szCmdLine As String, ByVal szOutput As String, ByVal dwSize As Integer) As Integer
    End Function
    <DllImport("unlha32", EntryPoint:="UnlhaGetVersion")> _
    Private Shared Function UnlhaGetVersion() As UShort
    End Function
    <DllImport("unlha32", EntryPoint:="UnlhaGetRunning")> _
    Private Shared Function UnlhaGetRunning() As Boolean
    End Function
    <DllImport("unlha32", EntryPoint:="UnlhaCheckArchive")> _
    Private Shared Function UnlhaCheckArchive(ByVal szFileName As String, ByVal iMode As Integer) As Boolean
    End Function

    ''' <summary>
    ''' Counts bytes under code page 932 rather than characters, so a double-byte character counts
    ''' as two.
    ''' </summary>
    Private Shared Function LenB(ByVal str As String) As Integer
        Return System.Text.Encoding.GetEncoding(932).GetByteCount(str)
    End Function


    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        FolderBrowserDialog1.ShowDialog()
        FolderBrowserDialog1.Dispose()
        SaveFG = False

    End Sub


    ''' <summary>
    ''' The copy overwrites, but it runs only when the system folder has no UNLHA32.DLL; any copy
    ''' error is swallowed.
    ''' </summary>
    Private Sub JalribexSave_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        SaveFG = False
        If System.IO.File.Exists(System.Environment.GetFolderPath(System.Environment.SpecialFolder.System) _
                    .ToString() + "\UNLHA32.DLL") = False Then
            ' Without administrator rights the copy is refused; the DLL then loads from beside the
            ' program, and the backup's version probe reports it when it is missing.
            Try
                System.IO.File.Copy(MainPath & "\UNLHA32.DLL", System.Environment.GetFolderPath(System.Environment.SpecialFolder.System) _
                        .ToString() + "\UNLHA32.DLL", True)
            Catch ex As Exception
            End Try
        End If
    End Sub

    Private Sub Button3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button3.Click
        'バックアップボタンを押した場合　
        Try

            Dim sfd As New SaveFileDialog
            ' The date parts are not zero-padded, so month 1 day 12 and month 11 day 2 both
            ' produce "112" in the name.
            sfd.FileName = _
                "EchoData" _
                & CStr(Now.Year) & CStr(Now.Month) & CStr(Now.Day) & CStr(Now.Hour) & CStr(Now.Minute) & ".lzh"
            sfd.InitialDirectory = System.Environment.GetFolderPath( _
                System.Environment.SpecialFolder.MyDocuments)
            sfd.Filter = _
                "圧縮ファイル(*.lzh)|*.lzh"
            sfd.Title = "保存先のファイルを選択してください"
            sfd.RestoreDirectory = True
            sfd.OverwritePrompt = True
            sfd.CheckPathExists = True
            If sfd.ShowDialog() = DialogResult.OK Then
                System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.WaitCursor
                Dim BackupFileName As String
                Dim returnvalue As Long
                Dim archiveFileName As String
                Dim cmdLine As String
                Dim outputText As String
                archiveFileName = sfd.FileName
                Me.Refresh()
                Me.Cursor = Cursors.WaitCursor

                Me.ProgressBar1.Value = 3
                Me.ProgressBar1.Value = 10
                Me.ProgressBar1.Value = 17
                Me.ProgressBar1.Value = 24
                Me.ProgressBar1.Value = 31
                Me.ProgressBar1.Value = 38
                ' Compacting runs before archiving so the archive receives the compacted file; a
                ' compaction error is reported inside DatabaseRefresh and the backup still
                ' continues.
                DatabaseRefresh(Ini_InitialValues("EchoFileName"))
                Me.ProgressBar1.Value = 45
                Me.ProgressBar1.Value = 52
                Me.ProgressBar1.Value = 59
                Me.ProgressBar1.Value = 66
                Me.ProgressBar1.Value = 74
                Me.ProgressBar1.Value = 100
                Dim verValue As UShort
                Try

                    ' This is the first call into the DLL, so a DLL that cannot be loaded throws
                    ' here and is caught below, before any archiving.
                    verValue = UnlhaGetVersion()
                    Console.WriteLine("バージョン：{0}", verValue)

                Catch
                    MessageBox.Show("Unlha32.dllが見つかりません。" _
                                  & vbCr + "[http://files.example/unlha/ulh3251b.exe]より" _
                                  & "[Unlha32.dll]をダウンロードして下さい。" _
                                  , "DLL存在チェック", MessageBoxButtons.OK, MessageBoxIcon.Question)
                    Me.Cursor = Cursors.Default
                    Exit Sub
                End Try
                ' A true result means the DLL is already busy with another operation, so the
                ' backup stops and resets the cursor first.
                If UnlhaGetRunning() = True Then
                    Me.Cursor = Cursors.Default
                    MessageBox.Show("DLLが動作中", "バックアップ", MessageBoxButtons.OK, MessageBoxIcon.Information)
                    Exit Sub
                End If
                '書庫へ書き込む
                BackupFileName = MainPath & "\*.mdb"
                cmdLine = "a " & AddQuotesToFN(archiveFileName) & " " & AddQuotesToFN(BackupFileName) & ""
                ' Both Unlha calls add to the same archive, so the .ini files join the .mdb files
                ' already stored there; "a" is the LHA add command. No output buffer is given, so
                ' its size is 0.
                returnvalue = Unlha(0, cmdLine, outputText, 0)
                BackupFileName = MainPath & "\*.ini"
                cmdLine = "a " & AddQuotesToFN(archiveFileName) & " " & AddQuotesToFN(BackupFileName) & ""
                ' The .ini step runs only when the .mdb step succeeded, so a failure of either
                ' reaches the check below.
                If returnvalue = 0 Then returnvalue = Unlha(0, cmdLine, outputText, 0)
                Me.Cursor = Cursors.Default
                If returnvalue = 0 Then
                    MessageBox.Show("終了しました。", _
                        "バックアップ", MessageBoxButtons.OK, _
                        MessageBoxIcon.Information)
                Else
                    MessageBox.Show("バックアップを失敗しました。", _
                        "バックアップ", MessageBoxButtons.OK, _
                        MessageBoxIcon.Information)

                End If
                ' Runs on success and on failure alike, so the user must reopen the form to retry.
                Me.Close()


            Else
                Exit Sub
            End If


        Catch ex As Exception
            Me.Cursor = Cursors.Default
            MessageBox.Show("バックアップできませんでした。")

        End Try


    End Sub
    ''' <summary>
    ''' Compacts into the temporary MainPath\abc.mdb and then copies it back over the source. Any
    ''' existing temp file is deleted first, because DAO's CompactDatabase will not write to an
    ''' existing destination.
    ''' </summary>
    Private Function DatabaseRefresh(ByVal strSourceFileName As String)
        Dim objEngine As New DBEngine
        Dim strCompactFileName As String

        strCompactFileName = MainPath & "\abc.mdb"
        If Dir(strCompactFileName) <> "" Then
            Kill(strCompactFileName)
        End If
        Try
            objEngine.CompactDatabase(strSourceFileName, strCompactFileName, _
            Missing.Value, _
            Missing.Value, _
            Missing.Value)
            ' Only the copy target gets the extension: for a source of "Echo", "Echo" is compacted
            ' but "Echo.mdb" is overwritten.
            If LCase(strSourceFileName).EndsWith(".mdb") = False Then
                strSourceFileName = strSourceFileName & ".mdb"
            End If
            FileCopy(strCompactFileName, strSourceFileName)
            Kill(strCompactFileName)
        Catch ex As Exception
            ' Errors are shown and swallowed, so the caller cannot tell whether compaction
            ' succeeded.
            MsgBox(ex.Message, MsgBoxStyle.Exclamation)
        End Try

    End Function

    ''' <summary>
    ''' InStr returns a position or 0, so the Or is nonzero when either a space or a comma occurs.
    ''' For example, "C:\My Docs\*.mdb" is returned as "\"C:\My Docs\*.mdb\"".
    ''' </summary>
    Function AddQuotesToFN(ByVal strFileName As String) As String
        'スペースかコンマが含まれる場合はクォーテーションで囲める
        If (InStr(strFileName, " ") Or InStr(strFileName, ",")) Then _
            Return """" + strFileName + """"
        Return strFileName
    End Function

End Class
