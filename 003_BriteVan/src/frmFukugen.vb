''' <summary>
''' Restores a backup by extracting an LHA archive with the unlha32 library. Button1_Click lets the
''' user pick a .lzh file, copies it to backup.lzh under MainPath, checks that the library loads and
''' is not busy, then extracts the copy into the configured DataDir and ends the application on
''' success. LhaExtractArchive runs the same checks for any archive and target directory, but throws
''' ApplicationException instead of showing messages.
''' </summary>
Public Class frmFukugen
    Inherits System.Windows.Forms.Form

#Region " Windows フォーム デザイナで生成されたコード "

    Public Sub New()
        MyBase.New()

        'この呼び出しは Windows フォーム デザイナで必要です。
        InitializeComponent()

    End Sub

#End Region

    <System.Runtime.InteropServices.DllImport("unlha32")> Private Shared Function UnlhaGetVersion() As UShort
    End Function

    <System.Runtime.InteropServices.DllImport("unlha32")> Private Shared Function UnlhaGetRunning() As Boolean
    End Function

    <System.Runtime.InteropServices.DllImport("unlha32")> Private Shared Function UnlhaCheckArchive(ByVal szFileName As String, ByVal iMode As Integer) As Boolean
    End Function

    ''' <summary>
    ''' Takes a window handle, a command line, an output buffer and its size. Callers treat a return
    ''' of 0 as success and anything else as failure.
    ''' </summary>
    <System.Runtime.InteropServices.DllImport("unlha32")> Private Shared Function Unlha(ByVal hwnd As Integer, ByVal szCmdLine As String, ByVal szOutput As String, ByVal dwSize As Integer) As Integer
    End Function

    Public Shared Sub LhaExtractArchive(ByVal archiveFile As String, ByVal extractDir As String)
        If Not System.IO.File.Exists(archiveFile) Then
            Throw New ApplicationException("ファイルが見つかりません")
        End If
        Try
            ' A P/Invoke target is loaded at its first call, so a missing DLL throws here. That
            ' error is turned into an ApplicationException before any other library call runs.
            Dim ver As UShort = UnlhaGetVersion()
            Console.WriteLine("バージョン：{0}", ver)
        Catch
            Throw New ApplicationException("Unlha32.dllがインストールされていません")
        End Try
        If UnlhaGetRunning() Then
            Throw New ApplicationException("DLLが動作中")
        End If
        If Not UnlhaCheckArchive(archiveFile, 0) Then
            Throw New ApplicationException("対応書庫ではありません")
        End If

        ' A path is quoted only when a space appears after its first character, so the command
        ' line does not split it into two arguments.
        If 0 < archiveFile.IndexOf(" "c) Then
            archiveFile = """" & archiveFile & """"
        End If
        ' The trailing backslash is added before quoting, so the quotes enclose it, e.g. C:\my out
        ' becomes "C:\my out\".
        If Not extractDir.EndsWith("\") Then
            extractDir += "\"
        End If
        If 0 < extractDir.IndexOf(" "c) Then
            extractDir = """" & extractDir & """"
        End If

        ' For example, archive C:\a b.lzh and directory C:\out give: x "C:\a b.lzh" C:\out\ *.
        Dim result As Integer = Unlha(0, String.Format("x {0} {1} *", archiveFile, extractDir), Nothing, 0)
        If result <> 0 Then
            Throw New ApplicationException("書庫の展開に失敗しました")
        End If
    End Sub

   
    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        Dim ret As Long
        Dim srcFileName As String
        Dim outputText As String
        Try

            OpenFileDialog1.Filter = "沙羅回向バックアップファイル (*.lzh)|*.lzh"


            'srcfileに選択されたファイルがセットされる 
            If OpenFileDialog1.ShowDialog() <> DialogResult.OK Then OpenFileDialog1.FileName = ""

            'オブジェクトの破棄 
            OpenFileDialog1.Dispose()


            ' Cancelling the dialog empties FileName, also after an earlier choice, so nothing is
            ' copied or extracted.
            If OpenFileDialog1.FileName = "" Then
                Exit Sub
            End If

            srcFileName = OpenFileDialog1.FileName


            ' Overwrites any earlier backup.lzh. The extraction below reads this copy, not the
            ' file the user chose.
            System.IO.File.Copy(srcFileName, MainPath & "\backup.lzh", True)

            Dim arcArg As String
            Dim destDir As String

            Try
                Dim ver As UShort = UnlhaGetVersion()
                System.Console.WriteLine("バージョン：{0}", ver)
            Catch
                System.Windows.Forms.MessageBox.Show( _
                        "Unlha32.dllが見つかりません。" & vbCr + _
                        "[http://downloads.example/dlfile/ULH3198B.EXE]より[Unlha32.dll]をダウンロードして下さい。", _
                        "DLL存在チェック", _
                        System.Windows.Forms.MessageBoxButtons.OK, _
                        System.Windows.Forms.MessageBoxIcon.Question)

                Me.Cursor = Cursors.Default
                Exit Sub
            End Try

            If UnlhaGetRunning() Then
                MessageBox.Show("DLLが動作中", "バックアップ", MessageBoxButtons.OK, MessageBoxIcon.Information)
                Exit Sub
            End If

            ' The target directory gets a trailing backslash and is quoted in the command line
            ' together with the archive path.
            destDir = InitialValues.Ini_InitialValues("DataDir").ToString & "\"

            arcArg = "e -c -m """ & MainPath & "\backup.lzh"" """ & destDir & """"


            ' No output buffer is given, so its size is 0.
            ret = Unlha(0, arcArg, outputText, 0)

            Me.Cursor = Cursors.Default

            If ret = 0 Then

                MessageBox.Show("終了しました。", "バックアップ", MessageBoxButtons.OK, MessageBoxIcon.Information)

            Else

                MessageBox.Show("復元に失敗しました。", "バックアップ", MessageBoxButtons.OK, MessageBoxIcon.Information)
                Exit Sub

            End If

            ' This point is reached only when the extraction returned 0.
            Me.Close()

            ' The message appears after the form closes, and the End statement that follows
            ' terminates the whole process, so the user must restart the program.
            System.Windows.Forms.MessageBox.Show("終了しました。沙羅回向を再起動してください。")

            End
        Catch ex As Exception
            ' Any failure in the block ends here, including a failed copy to MainPath. That is why
            ' the message asks for a different save location.
            Me.Cursor = Cursors.Default
            MessageBox.Show("復元に失敗しました。保存先を変更してください。")
            Exit Sub

        End Try

    End Sub

End Class
