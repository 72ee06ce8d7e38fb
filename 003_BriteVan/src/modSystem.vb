' Starts the application. Main exits at once if another process of the same name is running, and
' restores BriteVan.mdb, csv.mdb and BriteVan.ini from the EchoBackUpData folder when they are
' missing. It then calls INIFileRead and runs the Menu form until it closes. INIFileRead creates
' three Jet OLE DB connections from configured file names and loads the MasterUserEntry table. It
' saves that table as UserList.xml, fills shared fields such as TeraPost and TeraTel from its
' first row, then loads FreeNameSeshu from the registry.
Option Strict off
Option Explicit On
Imports System
Imports Microsoft.VisualBasic.ControlChars

Module modSystem
    '
    '// Crと共通のモジュール
    '//
    Public Const LB_FINDSTRING As Short = 399S
    ''' <summary>
    ''' These are Win32 list box and combo box search message numbers for SendMessagebyString. The
    ''' exact variants match a whole item; the others match items starting with the text.
    ''' </summary>
    Public Const LB_FINDSTRINGEXACT As Short = 418S
    Public Const CB_FINDSTRING As Short = 332S
    Public Const CB_FINDSTRINGEXACT As Short = 344S

    ''' <summary>
    ''' Copies at most nSize characters into the StringBuilder, so the caller must give it at least
    ''' that capacity; returns the count copied.
    ''' </summary>
    Public Declare Auto Function GetPrivateProfileString Lib "kernel32" (<MarshalAs(UnmanagedType.LPTStr)> ByVal lpApplicationName As String, <MarshalAs(UnmanagedType.LPTStr)> ByVal lpKeyName As String, <MarshalAs(UnmanagedType.LPTStr)> ByVal lpDefault As String, ByVal lpReturnedString As System.Text.StringBuilder, ByVal nSize As UInteger, <MarshalAs(UnmanagedType.LPTStr)> ByVal lpFileName As String) As UInteger
    Public Declare Function GetPrivateProfileInt Lib "kernel32" Alias "GetPrivateProfileIntA" (ByVal IpApplicationName As String, ByVal IpKeyName As String,
     ByVal IpDefault As Integer, ByVal IpFileName As String) As Integer
    Public Declare Function SendMessagebyString Lib "user32" Alias "SendMessageA" (ByVal hWnd As Integer, ByVal wMsg As Integer, ByVal wParam As Integer, ByVal lParam As String) As Integer

    Public strAppTitle As String
    Public strAppVer As String
    Public Sub Main()

        '二重起動防止
        Dim thisProc As Process = Process.GetCurrentProcess()
        Dim theProcs As Process() = Process.GetProcessesByName(thisProc.ProcessName)
        ' The name match includes this process, so a length above one means another copy is
        ' already running; End then stops the program without any message.
        If theProcs.Length > 1 Then
            '既に起動している
            End
            Exit Sub
        End If

        thisProc = Nothing


        '//FM4-398：２度目起動時にデータベースを再インストールしない
        If System.IO.File.Exists("C:\BriteVan\BriteVan.mdb") Then
        Else
            ' Each file is copied only when absent, so existing data is never overwritten. A
            ' failed copy shows the file name with error message 14 and ends the program before
            ' later files are checked.
            Try
                System.IO.File.Copy("C:\BriteVan\EchoBackUpData\BriteVan.mdb", "C:\BriteVan\BriteVan.mdb", True)
            Catch ex As Exception
                MessageBox.Show("BriteVan.mdb" + ERRORMSG.InitErrorMsg(14).ToString(), "データインストール", MessageBoxButtons.OK, MessageBoxIcon.Stop)
                End
                Exit Sub
            End Try
        End If

        If System.IO.File.Exists("C:\BriteVan\csv.mdb") Then
        Else
            Try
                System.IO.File.Copy("C:\BriteVan\EchoBackUpData\csv.mdb", "C:\BriteVan\csv.mdb", True)
            Catch ex As Exception
                MessageBox.Show("csv.mdb" + ERRORMSG.InitErrorMsg(14).ToString(), "データインストール", MessageBoxButtons.OK, MessageBoxIcon.Stop)
                End
                Exit Sub
            End Try
        End If

        If System.IO.File.Exists("C:\BriteVan\BriteVan.ini") Then
        Else
            Try
                System.IO.File.Copy("C:\BriteVan\EchoBackUpData\BriteVan.ini", "C:\BriteVan\BriteVan.ini", True)
            Catch ex As Exception
                MessageBox.Show("BriteVan.ini" + ERRORMSG.InitErrorMsg(14).ToString(), "データインストール", MessageBoxButtons.OK, MessageBoxIcon.Stop)
                End
                Exit Sub
            End Try
        End If

        ' Runs only once the three files exist.
        INIFileRead()


        ' Blocks until the Menu form closes; Main returns after that.
        System.Windows.Forms.Application.Run(New Menu)


    End Sub


    Public Function INIFileRead()

        Try

            objOleDbconnection = New System.Data.OleDb.OleDbConnection("Provider=Microsoft.Jet.OLEDB.4.0;Data Source = " & InitialValues.IniJalribex_InitialValues("JalribexFileName") & ";")
            EOleDbconnection = New System.Data.OleDb.OleDbConnection("Provider=Microsoft.Jet.OLEDB.4.0;Data Source = " & InitialValues.Ini_InitialValues("EchoFileName").ToString() & ";")
            GOleDbconnection = New System.Data.OleDb.OleDbConnection("Provider=Microsoft.Jet.OLEDB.4.0;Data Source = " & InitialValues.IniJalribex_InitialValues("GenzaiFileName") & ";")


            Dim JalribexCommand = New System.Data.OleDb.OleDbCommand("SELECT * FROM MasterUserEntry", objOleDbconnection)
            Dim JalribexAdapter = New System.Data.OleDb.OleDbDataAdapter()
            JalribexAdapter.SelectCommand = JalribexCommand

            Dim JalribexDS As New DataSet
            JalribexAdapter.Fill(JalribexDS, "MasterUserEntry")

            If System.IO.Directory.Exists(ReportsXMLPath & "\") = False Then
                MkDir(ReportsXMLPath & "\")
            End If

            ' WriteSchema embeds the table schema, so the column types survive reloading the file.
            JalribexDS.WriteXml(ReportsXMLPath + "\UserList.xml", XmlWriteMode.WriteSchema)


            ' Item(0) is the first row of the default view; an empty table throws here, so no
            ' shared field from this block is set.
            TeraPost = JalribexDS.Tables("MasterUserEntry").DefaultView.Item(0).Item("PostalCode").ToString()
            TeraAddress = StrConv(JalribexDS.Tables("MasterUserEntry").DefaultView.Item(0).Item("Address1").ToString, VbStrConv.Wide)
            Sangou = JalribexDS.Tables("MasterUserEntry").DefaultView.Item(0).Item("MountainTitle").ToString()
            CultShuuha = JalribexDS.Tables("MasterUserEntry").DefaultView.Item(0).Item("Sect").ToString()


            ' Each phone part is widened to full-width characters, and the three parts are joined
            ' by a box-drawing bar.
            TeraTel = StrConv(JalribexDS.Tables("MasterUserEntry").DefaultView.Item(0).Item("Tel1").ToString(), VbStrConv.Wide) + "│" + StrConv(JalribexDS.Tables("MasterUserEntry").DefaultView.Item(0).Item("Tel2").ToString(), VbStrConv.Wide) + "│" + StrConv(JalribexDS.Tables("MasterUserEntry").DefaultView.Item(0).Item("Tel3").ToString(), VbStrConv.Wide)

            '寺番号見直し
            Dim strWork As String
            strWork = ""
            ' Each digit d picks the character at position d+1 of the numeral string, so a Tel1 of
            ' 03 becomes 〇三. Any character that is not a digit makes CInt throw and jumps to the
            ' catch, leaving JPTeraTel unset.
            For i = 1 To Len(JalribexDS.Tables("MasterUserEntry").DefaultView.Item(0).Item("Tel1").ToString())
                strWork = strWork & Mid("〇一二三四五六七八九", CInt(Mid(JalribexDS.Tables("MasterUserEntry").DefaultView.Item(0).Item("Tel1").ToString(), i, 1)) + 1, 1)
            Next i
            strWork = strWork & "│"
            For i = 1 To Len(JalribexDS.Tables("MasterUserEntry").DefaultView.Item(0).Item("Tel2").ToString())
                strWork = strWork & Mid("〇一二三四五六七八九", CInt(Mid(JalribexDS.Tables("MasterUserEntry").DefaultView.Item(0).Item("Tel2").ToString(), i, 1)) + 1, 1)
            Next i
            strWork = strWork & "│"
            For i = 1 To Len(JalribexDS.Tables("MasterUserEntry").DefaultView.Item(0).Item("Tel3").ToString())
                strWork = strWork & Mid("〇一二三四五六七八九", CInt(Mid(JalribexDS.Tables("MasterUserEntry").DefaultView.Item(0).Item("Tel3").ToString(), i, 1)) + 1, 1)
            Next i

            JPTeraTel = strWork

            objOleDbconnection.Close()

        Catch ex As Exception
            ' A failure at any step shows this one fixed message, and fields assigned before the
            ' failure keep their values.
            MsgBox("データベースが異常です。briteVan.INIファイルを確認してください")
        End Try

        'レジストリ読込
        Try
            ' Has its own Try, so the registry read still happens after a database failure.
            FreeNameSeshu = RegistryCommand.RegKeyRead()

        Catch ex As Exception

        End Try


    End Function
End Module
