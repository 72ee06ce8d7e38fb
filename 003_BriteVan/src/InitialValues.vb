' Reads startup settings from two INI files and runs one-shot SQL against Jet databases chosen
' from those settings. InitialValues maps a setting name to a key in the Startup section, each key
' with a fallback value for when it is missing. CommandDataSet calls InitialValues on every
' operation to turn a short database tag into a connection string, so an edited INI path is used
' from the next call on. Each CommandDataSet method opens its own connection, runs SQL text it is
' handed unchanged, and reports errors in a message box instead of throwing. ERRORMSG maps numeric
' codes to user-facing input messages.
Option Strict Off
Option Explicit On

Imports System.Data
Imports System.Data.OleDb
Imports System.Windows.Forms


''' <summary>
''' Holds no state; both methods are shared, and every call reads its INI file again through
''' GetPrivateProfileString, so nothing from earlier lookups is kept.
''' </summary>
Public Class InitialValues

    ''' <summary>
    ''' Reads IniName from the Startup section of BriteVan.ini under MainPath. Known names return a
    ''' String; any other name returns Nothing, so calling ToString on the result throws.
    ''' </summary>
    Public Shared Function Ini_InitialValues(ByVal IniName As String) As Object

        Dim lpReturnedString As System.Text.StringBuilder
        Dim lResultLength As UInteger
        ' MainPath is read at call time, so it must already hold the application folder before the
        ' first lookup, or the file is searched for in the wrong place and every key falls back to
        ' its default.
        Dim lpFileName As String = MainPath & "\BriteVan.ini"
        Dim lRetStr As String = ""
        Dim lpKeyName As String
        Dim lRetint As Integer = 0
        Dim lbReturn As Boolean = False

        ' The capacity is passed as the buffer size limit, so a value longer than 255 characters
        ' is returned cut short rather than failing.
        lpReturnedString = New System.Text.StringBuilder(256)

        ' Each case uses the same text for the requested name and the INI key, with a fallback
        ' that is returned when BriteVan.ini or the key is absent; a key present with nothing
        ' after the equals sign returns an empty string, not the fallback.
        Select Case IniName
            Case "Moji1"
                lpKeyName = "Moji1"
                lResultLength = GetPrivateProfileString("Startup", lpKeyName, "整理番号", lpReturnedString, _
                   lpReturnedString.Capacity, lpFileName)
                lRetStr = lpReturnedString.ToString
                Ini_InitialValues = lRetStr
            Case "Moji2"
                lpKeyName = "Moji2"
                lResultLength = GetPrivateProfileString("Startup", lpKeyName, "地区名", lpReturnedString, _
                   lpReturnedString.Capacity, lpFileName)
                lRetStr = lpReturnedString.ToString
                Ini_InitialValues = lRetStr
            Case "BelBochi"
                lpKeyName = "BelBochi"
                lResultLength = GetPrivateProfileString("Startup", lpKeyName, "墓地名", lpReturnedString, _
                   lpReturnedString.Capacity, lpFileName)
                lRetStr = lpReturnedString.ToString
                Ini_InitialValues = lRetStr
            Case "SortSaveEcho"
                lpKeyName = "SortSaveEcho"
                ' The fallback is a comma-separated column list, and any value read for this key
                ' comes back as one unsplit string, so splitting is left to whoever uses it.
                lResultLength = GetPrivateProfileString("Startup", lpKeyName, "EchoList.ID, EchoList.ID, EchoList.ID", lpReturnedString, _
                   lpReturnedString.Capacity, lpFileName)
                lRetStr = lpReturnedString.ToString
                Ini_InitialValues = lRetStr
            Case "EchoFileName"
                lpKeyName = "EchoFileName"
                ' This fallback path is the database the Case Else branches of CommandDataSet open
                ' when BriteVan.ini has no EchoFileName entry.
                lResultLength = GetPrivateProfileString("Startup", lpKeyName, "c:\BriteVan\BriteVan.mdb", lpReturnedString, _
                   lpReturnedString.Capacity, lpFileName)
                lRetStr = lpReturnedString.ToString
                Ini_InitialValues = lRetStr
            Case "AtenaFileName"
                lpKeyName = "AtenaFileName"
                lResultLength = GetPrivateProfileString("Startup", lpKeyName, "c:\BriteVan\Atena.mdb", lpReturnedString, _
                   lpReturnedString.Capacity, lpFileName)
                lRetStr = lpReturnedString.ToString
                Ini_InitialValues = lRetStr
            Case "CSVFileName"
                lpKeyName = "CSVFileName"
                lResultLength = GetPrivateProfileString("Startup", lpKeyName, "c:\BriteVan\csv.mdb", lpReturnedString, _
                   lpReturnedString.Capacity, lpFileName)
                lRetStr = lpReturnedString.ToString
                Ini_InitialValues = lRetStr
            Case "DataDir"
                lpKeyName = "DataDir"
                lResultLength = GetPrivateProfileString("Startup", lpKeyName, "c:\BriteVan", lpReturnedString, _
                   lpReturnedString.Capacity, lpFileName)
                lRetStr = lpReturnedString.ToString
                Ini_InitialValues = lRetStr
            Case Else
                lpReturnedString = Nothing
                lResultLength = Nothing

        End Select
    End Function

    ''' <summary>
    ''' Reads the fixed file C:\JALRIBEX2004\jalribex2004.ini, not one under MainPath. Unknown names return
    ''' Nothing, as in Ini_InitialValues.
    ''' </summary>
    Public Shared Function IniJalribex_InitialValues(ByVal IniName As String) As Object

        Dim lpReturnedString As System.Text.StringBuilder
        Dim lResultLength As UInteger
        Dim lpFileName As String = "C:\JALRIBEX2004\jalribex2004.ini"
        Dim lRetStr As String = ""
        Dim lpKeyName As String
        Dim lRetint As Integer = 0
        Dim lbReturn As Boolean = False

        lpReturnedString = New System.Text.StringBuilder(256)

        ' AppName, CultName, TeraName and Yobina pass Nothing as the default and the R-prefixed
        ' text keys pass an empty string; in both cases a missing key or file gives an empty
        ' string.
        Select Case IniName
            Case "AppName"
                lpKeyName = "AppName"
                lResultLength = GetPrivateProfileString("Startup", lpKeyName, Nothing, lpReturnedString, _
                   lpReturnedString.Capacity, lpFileName)
                lRetStr = lpReturnedString.ToString
                IniJalribex_InitialValues = lRetStr
            Case "CultName"
                lpKeyName = "CultName"
                lResultLength = GetPrivateProfileString("Startup", lpKeyName, Nothing, lpReturnedString, _
                   lpReturnedString.Capacity, lpFileName)
                lRetStr = lpReturnedString.ToString
                IniJalribex_InitialValues = lRetStr
            Case "TeraName"
                lpKeyName = "TeraName"
                lResultLength = GetPrivateProfileString("Startup", lpKeyName, Nothing, lpReturnedString, _
                   lpReturnedString.Capacity, lpFileName)
                lRetStr = lpReturnedString.ToString
                IniJalribex_InitialValues = lRetStr
            Case "Yobina"
                lpKeyName = "Yobina"
                lResultLength = GetPrivateProfileString("Startup", lpKeyName, Nothing, lpReturnedString, _
                   lpReturnedString.Capacity, lpFileName)
                lRetStr = lpReturnedString.ToString
                IniJalribex_InitialValues = lRetStr
            Case "JalribexFileName"
                lpKeyName = "JalribexFileName"
                lResultLength = GetPrivateProfileString("Startup", lpKeyName, "c:\jalribex2004\jalribex2004.mdb", lpReturnedString, _
                   lpReturnedString.Capacity, lpFileName)
                lRetStr = lpReturnedString.ToString
                IniJalribex_InitialValues = lRetStr
            Case "GenzaiFileName"
                lpKeyName = "GenzaiFileName"
                lResultLength = GetPrivateProfileString("Startup", lpKeyName, "c:\jalribex2004\Genzai2004.mdb", lpReturnedString, _
                   lpReturnedString.Capacity, lpFileName)
                lRetStr = lpReturnedString.ToString
                IniJalribex_InitialValues = lRetStr
            Case "RDate"
                lpKeyName = "RDate"
                lResultLength = GetPrivateProfileString("Startup", lpKeyName, "", lpReturnedString, _
                   lpReturnedString.Capacity, lpFileName)
                lRetStr = lpReturnedString.ToString
                IniJalribex_InitialValues = lRetStr
            Case "RKingaku1"
                lpKeyName = "RKingaku1"
                lResultLength = GetPrivateProfileString("Startup", lpKeyName, "", lpReturnedString, _
                   lpReturnedString.Capacity, lpFileName)
                lRetStr = lpReturnedString.ToString
                IniJalribex_InitialValues = lRetStr
            Case "RKingaku2"
                lpKeyName = "RKingaku2"
                lResultLength = GetPrivateProfileString("Startup", lpKeyName, "", lpReturnedString, _
                   lpReturnedString.Capacity, lpFileName)
                lRetStr = lpReturnedString.ToString
                IniJalribex_InitialValues = lRetStr
            Case "RName"
                lpKeyName = "RName"
                lResultLength = GetPrivateProfileString("Startup", lpKeyName, "", lpReturnedString, _
                   lpReturnedString.Capacity, lpFileName)
                lRetStr = lpReturnedString.ToString
                IniJalribex_InitialValues = lRetStr
            Case "RUchiwake1"
                lpKeyName = "RUchiwake1"
                lResultLength = GetPrivateProfileString("Startup", lpKeyName, "", lpReturnedString, _
                   lpReturnedString.Capacity, lpFileName)
                lRetStr = lpReturnedString.ToString
                IniJalribex_InitialValues = lRetStr
            Case "RUchiwake2"
                lpKeyName = "RUchiwake2"
                lResultLength = GetPrivateProfileString("Startup", lpKeyName, "", lpReturnedString, _
                   lpReturnedString.Capacity, lpFileName)
                lRetStr = lpReturnedString.ToString
                IniJalribex_InitialValues = lRetStr
            Case "RUchiwake3"
                lpKeyName = "RUchiwake3"
                lResultLength = GetPrivateProfileString("Startup", lpKeyName, "", lpReturnedString, _
                   lpReturnedString.Capacity, lpFileName)
                lRetStr = lpReturnedString.ToString
                IniJalribex_InitialValues = lRetStr
            Case "RUchiwake4"
                lpKeyName = "RUchiwake4"
                lResultLength = GetPrivateProfileString("Startup", lpKeyName, "", lpReturnedString, _
                   lpReturnedString.Capacity, lpFileName)
                lRetStr = lpReturnedString.ToString
                IniJalribex_InitialValues = lRetStr
            Case "RUchiwake5"
                lpKeyName = "RUchiwake5"
                lResultLength = GetPrivateProfileString("Startup", lpKeyName, "", lpReturnedString, _
                   lpReturnedString.Capacity, lpFileName)
                lRetStr = lpReturnedString.ToString
                IniJalribex_InitialValues = lRetStr
            Case "RUchiwake6"
                lpKeyName = "RUchiwake6"
                lResultLength = GetPrivateProfileString("Startup", lpKeyName, "", lpReturnedString, _
                   lpReturnedString.Capacity, lpFileName)
                lRetStr = lpReturnedString.ToString
                IniJalribex_InitialValues = lRetStr
            Case "RYakushoku"
                lpKeyName = "RYakushoku"
                lResultLength = GetPrivateProfileString("Startup", lpKeyName, "", lpReturnedString, _
                   lpReturnedString.Capacity, lpFileName)
                lRetStr = lpReturnedString.ToString
                IniJalribex_InitialValues = lRetStr
            ' The only case that returns a Boolean instead of a String, so the result must not be
            ' cast to String by callers expecting text.
            Case "RChiku"
                lpKeyName = "RChiku"
                ' CType(True, String) gives "True", so a missing key parses back to True.
                lResultLength = GetPrivateProfileString("Startup", lpKeyName, CType(True, String), lpReturnedString, _
                   lpReturnedString.Capacity, lpFileName)
                ' CBool takes "True" or "False" in any letter case and numeric text, so "0" gives
                ' False and "1" gives True; other text throws InvalidCastException, which is not
                ' caught here.
                lbReturn = CBool(lpReturnedString.ToString)
                IniJalribex_InitialValues = lbReturn
            Case "KyounenName"
                lpKeyName = "KyounenName"
                lResultLength = GetPrivateProfileString("Startup", lpKeyName, "享年", lpReturnedString, _
                   lpReturnedString.Capacity, lpFileName)
                lRetStr = lpReturnedString.ToString
                IniJalribex_InitialValues = lRetStr
            Case "MeinichiName"
                lpKeyName = "MeinichiName"
                lResultLength = GetPrivateProfileString("Startup", lpKeyName, "命日", lpReturnedString, _
                   lpReturnedString.Capacity, lpFileName)
                lRetStr = lpReturnedString.ToString
                IniJalribex_InitialValues = lRetStr
            Case "AtenaFileName"
                lpKeyName = "AtenaFileName"
                ' The fallback is whatever BriteVan.ini holds for AtenaFileName, or its own
                ' default path, so that file is read on every call even when this key exists; the
                ' empty strings around it add nothing.
                lResultLength = GetPrivateProfileString("Startup", lpKeyName, "" & Ini_InitialValues("AtenaFileName").ToString & "", lpReturnedString, _
                   lpReturnedString.Capacity, lpFileName)
                lRetStr = lpReturnedString.ToString
                IniJalribex_InitialValues = lRetStr
            Case "CSVFileName"
                lpKeyName = "CSVFileName"
                ' This key is independent of CSVFileName in BriteVan.ini; the two files can name
                ' different databases, and the fallbacks already differ.
                lResultLength = GetPrivateProfileString("Startup", lpKeyName, "c:\jalribex2004\csv.mdb", lpReturnedString, _
                   lpReturnedString.Capacity, lpFileName)
                lRetStr = lpReturnedString.ToString
                IniJalribex_InitialValues = lRetStr
            Case "DataDir"
                lpKeyName = "DataDir"
                lResultLength = GetPrivateProfileString("Startup", lpKeyName, "c:\jalribex2004", lpReturnedString, _
                   lpReturnedString.Capacity, lpFileName)
                lRetStr = lpReturnedString.ToString
                IniJalribex_InitialValues = lRetStr
            ' These two names return fixed paths without reading any INI file, so changing an INI
            ' file cannot move them.
            Case "otobaFileName"
                lRetStr = "C:\Program Files\otoba3\otoba.mdb"
                IniJalribex_InitialValues = lRetStr
            Case "otobaReName"
                lRetStr = "C:\Program Files\otoba3\otoba3.exe"
                IniJalribex_InitialValues = lRetStr
            Case Else
                lpReturnedString = Nothing
                lResultLength = Nothing

        End Select
    End Function
End Class

''' <summary>
''' Each method builds a fresh connection from the INI settings, runs the SQL it receives, and
''' closes the connection before returning; no connection, adapter or DataSet outlives a call. The
''' data-changing methods return False on success and True on failure.
''' </summary>
Public Class CommandDataSet

    ''' <summary>
    ''' RegisterSearchCreate runs SelectText into a throwaway table named SearchTableName and then
    ''' RegisterText as a non-query. An error in either step shows a warning box and returns True,
    ''' so the insert never runs when the select fails.
    ''' </summary>
    Public Shared Function RegisterSearchCreate(ByVal RegisterText As String, ByVal SelectText As String, _
                            ByVal SearchTableName As String, ByVal MDBName As String) As Boolean

        'INIファイルからデータを変数に格納
        Dim OleDbConnection1 As OleDbConnection
        ' "Genzai", "Jalribex" and "otoba" pick those databases; any other value uses EchoFileName
        ' from BriteVan.ini. The Jet 4.0 provider is only available to 32-bit processes.
        Select Case MDBName
            Case "Genzai"
                OleDbConnection1 = New OleDbConnection("Provider=Microsoft.Jet.OLEDB.4.0;Data Source = " & CType(InitialValues.IniJalribex_InitialValues("GenzaiFileName"), String) & ";")
            Case "Jalribex"
                OleDbConnection1 = New OleDbConnection("Provider=Microsoft.Jet.OLEDB.4.0;Data Source =  " & CType(InitialValues.IniJalribex_InitialValues("JalribexFileName"), String) & ";")
            Case "otoba"
                OleDbConnection1 = New OleDbConnection("Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & CType(InitialValues.IniJalribex_InitialValues("otobaFileName"), String) & ";")

            Case Else
                OleDbConnection1 = New OleDbConnection("Provider=Microsoft.Jet.OLEDB.4.0;Data Source = " & InitialValues.Ini_InitialValues("EchoFileName").ToString & ";")
        End Select
        Dim OleDbDataAdapter1 As OleDbDataAdapter
        Dim OleDbDataSet1 As DataSet

        Try
            OleDbDataSet1 = New DataSet
            ' The adapter carries SelectText and the connection; only Fill below uses it.
            OleDbDataAdapter1 = New OleDbDataAdapter(SelectText, OleDbConnection1)


            ' RegisterText is attached as InsertCommand only to share the connection; it is
            ' executed directly below, not through adapter Update, so no DataSet row changes are
            ' involved.
            OleDbDataAdapter1.InsertCommand = _
                        New OleDbCommand(RegisterText, OleDbConnection1)

            OleDbDataAdapter1.InsertCommand.CommandType = CommandType.Text
            ' Opening before Fill keeps the connection open afterwards; if Fill opened it itself
            ' it would close it again, and ExecuteNonQuery would then fail on a closed connection.
            OleDbConnection1.Open()
            ' The filled table is never read; this step only runs SelectText, so an error in that
            ' query stops the insert before it executes.
            OleDbDataAdapter1.Fill(OleDbDataSet1, SearchTableName)

            ' The affected-row count is discarded, so a statement that touches no rows still ends
            ' with a False result.
            OleDbDataAdapter1.InsertCommand.ExecuteNonQuery()

            OleDbConnection1.Close()
            RegisterSearchCreate = False

            ' Disposal only happens on this path; the Catch branch closes the connection but
            ' leaves the adapter to the garbage collector.
            OleDbDataAdapter1.Dispose()

        Catch ex As Exception
            MessageBox.Show(ex.Message, "新規登録", _
                            MessageBoxButtons.OK, MessageBoxIcon.Warning)
            ' Close does nothing when the connection never opened, so this line runs whichever
            ' step threw, including a failure in Open itself.
            OleDbConnection1.Close()
            RegisterSearchCreate = True
        End Try

    End Function

    ''' <summary>
    ''' Same sequence as RegisterSearchCreate, with RegisterText run as the update statement: Open,
    ''' Fill with SelectText, then ExecuteNonQuery. Returns False on success and True after showing
    ''' a warning box.
    ''' </summary>
    Public Shared Function UpdateSearchCreate(ByVal RegisterText As String, ByVal SelectText As String, _
                        ByVal SearchTableName As String, ByVal MDBName As String) As Boolean

        'INIファイルからデータを変数に格納
        Dim OleDbConnection1 As OleDbConnection
        ' There is no "otoba" case here, unlike the insert and delete methods, so "otoba" falls
        ' through to the EchoFileName database.
        Select Case MDBName
            Case "Genzai"
                OleDbConnection1 = New OleDbConnection("Provider=Microsoft.Jet.OLEDB.4.0;Data Source = " & CType(InitialValues.IniJalribex_InitialValues("GenzaiFileName"), String) & ";")
            Case "Jalribex"
                OleDbConnection1 = New OleDbConnection("Provider=Microsoft.Jet.OLEDB.4.0;Data Source =  " & CType(InitialValues.IniJalribex_InitialValues("JalribexFileName"), String) & ";")
            Case Else
                OleDbConnection1 = New OleDbConnection("Provider=Microsoft.Jet.OLEDB.4.0;Data Source = " & InitialValues.Ini_InitialValues("EchoFileName").ToString & ";")
        End Select
        Dim OleDbDataAdapter1 As OleDbDataAdapter
        Dim OleDbDataSet1 As DataSet

        Try
            OleDbDataSet1 = New DataSet
            OleDbDataAdapter1 = New OleDbDataAdapter(SelectText, OleDbConnection1)

            ' Stored as UpdateCommand only to bind it to the connection; it runs by direct
            ' ExecuteNonQuery, not adapter Update.
            OleDbDataAdapter1.UpdateCommand = New OleDbCommand(RegisterText, OleDbConnection1)

            OleDbDataAdapter1.UpdateCommand.CommandType = CommandType.Text

            ' Open must come before Fill for the same reason as in RegisterSearchCreate: the
            ' connection has to stay open for the ExecuteNonQuery that follows.
            OleDbConnection1.Open()
            OleDbDataAdapter1.Fill(OleDbDataSet1, SearchTableName)


            OleDbDataAdapter1.UpdateCommand.ExecuteNonQuery()

            OleDbConnection1.Close()
            UpdateSearchCreate = False
            OleDbDataAdapter1.Dispose()

        Catch ex As Exception
            MessageBox.Show(ex.Message, "更新処理", _
                            MessageBoxButtons.OK, MessageBoxIcon.Warning)
            OleDbConnection1.Close()
            UpdateSearchCreate = True
        End Try
    End Function


    ''' <summary>
    ''' Same sequence as the insert and update methods, with RegisterText run as the delete
    ''' statement; the "otoba" tag is mapped here as in RegisterSearchCreate.
    ''' </summary>
    Public Shared Function DeleteSearchCreate(ByVal RegisterText As String, ByVal SelectText As String, _
                        ByVal SearchTableName As String, ByVal MDBName As String) As Boolean

        'INIファイルからデータを変数に格納
        Dim OleDbConnection1 As OleDbConnection
        Select Case MDBName
            Case "Genzai"
                OleDbConnection1 = New OleDbConnection("Provider=Microsoft.Jet.OLEDB.4.0;Data Source = " & CType(InitialValues.IniJalribex_InitialValues("GenzaiFileName"), String) & ";")
            Case "Jalribex"
                OleDbConnection1 = New OleDbConnection("Provider=Microsoft.Jet.OLEDB.4.0;Data Source =  " & CType(InitialValues.IniJalribex_InitialValues("JalribexFileName"), String) & ";")
            Case "otoba"
                OleDbConnection1 = New OleDbConnection("Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & CType(InitialValues.IniJalribex_InitialValues("otobaFileName"), String) & ";")
            Case Else
                OleDbConnection1 = New OleDbConnection("Provider=Microsoft.Jet.OLEDB.4.0;Data Source = " & InitialValues.Ini_InitialValues("EchoFileName").ToString & ";")
        End Select

        Dim OleDbDataAdapter1 As OleDbDataAdapter
        Dim OleDbDataSet1 As DataSet

        Try
            OleDbDataSet1 = New DataSet

            OleDbDataAdapter1 = New OleDbDataAdapter(SelectText, OleDbConnection1)

            OleDbDataAdapter1.DeleteCommand = New OleDbCommand(RegisterText, OleDbConnection1)

            OleDbDataAdapter1.DeleteCommand.CommandType = CommandType.Text

            OleDbConnection1.Open()

            ' The select result is discarded; a failing SelectText still blocks the delete because
            ' the exception skips ExecuteNonQuery.
            OleDbDataAdapter1.Fill(OleDbDataSet1, SearchTableName)

            ' Rows affected are not checked, so deleting nothing still counts as success.
            OleDbDataAdapter1.DeleteCommand.ExecuteNonQuery()

            OleDbConnection1.Close()
            DeleteSearchCreate = False

            OleDbDataAdapter1.Dispose()

        Catch ex As Exception
            MessageBox.Show(ex.Message, "削除処理", _
                            MessageBoxButtons.OK, MessageBoxIcon.Warning)
            OleDbConnection1.Close()
            DeleteSearchCreate = True
        End Try
    End Function

    '-------------------------------------------------------------------------------
    '   機能      : フォームロード時のSQL
    '   返り値    : データを取得
    '   機能説明  : 
    '   備考      : 
    '   更新history:
    '   2005/03/18 編集
    '-------------------------------------------------------------------------------
    Public Shared Function FormInitRMaxID(ByVal SQLText As String, ByVal MasterName As String, ByVal MDBName As String) As Long

        'INIファイルからデータを変数に格納
        Dim OleDbConnection1 As OleDbConnection
        ' Only "Genzai" and "Jalribex" are mapped; "otoba" and every other name use the EchoFileName
        ' database.
        Select Case MDBName
            Case "Genzai"
                OleDbConnection1 = New OleDbConnection("Provider=Microsoft.Jet.OLEDB.4.0;Data Source = " & CType(InitialValues.IniJalribex_InitialValues("GenzaiFileName"), String) & ";")
            Case "Jalribex"
                OleDbConnection1 = New OleDbConnection("Provider=Microsoft.Jet.OLEDB.4.0;Data Source =  " & CType(InitialValues.IniJalribex_InitialValues("JalribexFileName"), String) & ";")
            Case Else
                OleDbConnection1 = New OleDbConnection("Provider=Microsoft.Jet.OLEDB.4.0;Data Source = " & InitialValues.Ini_InitialValues("EchoFileName").ToString & ";")
        End Select
        Dim OleDbDataAdapter1 As OleDbDataAdapter
        Dim OleDbDataSet1 As DataSet

        ' FormInitRMaxID returns the first row's TotalCount plus one, for use as the next ID; an
        ' empty result or an unusable count gives 1, and a failed query gives 0.
        Try
            ' There is no explicit Open here: Fill opens the closed connection itself and closes
            ' it again when it finishes.
            OleDbDataAdapter1 = New OleDbDataAdapter(SQLText, OleDbConnection1)
            OleDbDataSet1 = New DataSet
            OleDbDataAdapter1.Fill(OleDbDataSet1, MasterName)

            ' No rows means nothing has been counted yet, so the next value starts at 1.
            If OleDbDataSet1.Tables(MasterName).DefaultView.Count = 0 Then
                FormInitRMaxID = 1
            Else
                Try
                    ' For a TotalCount of 41 the result is 42. IIf evaluates both branches, so a
                    ' DBNull count throws in the Long conversion before the empty-string test can
                    ' choose 1, and the inner Catch supplies the 1 instead.
                    FormInitRMaxID = CType(IIf(OleDbDataSet1.Tables(MasterName).DefaultView(0).Item("TotalCount").ToString = "", 1, _
                                            CType(OleDbDataSet1.Tables(MasterName).DefaultView(0).Item("TotalCount"), Long) + 1), Long)
                Catch ex As Exception
                    ' Also covers SQL that returns no TotalCount column or a non-numeric value in
                    ' it.
                    FormInitRMaxID = 1
                End Try
            End If
            OleDbConnection1.Close()
            OleDbDataAdapter1.Dispose()
        Catch ex As Exception
            MessageBox.Show(ex.Message, "DataSet", _
                            MessageBoxButtons.OK, MessageBoxIcon.Error)
            OleDbConnection1.Close()
            ' Exit Function leaves the Long result at its default of 0, which is how a failed
            ' query differs from the empty-table value 1.
            Exit Function
        End Try
    End Function

    '-------------------------------------------------------------------------------
    '   機能      : 項目選択
    '   返り値    : データを取得
    '   機能説明  : 
    '   備考      : 
    '   更新history:
    '   2005/03/18 編集
    '-------------------------------------------------------------------------------
    Public Shared Function FormInitSelectData(ByVal SQLText As String, ByVal MasterName As String, ByVal FieldName As String, _
    ByVal MDBName As String) As String

        ' Set first so an empty result, or the Exit Function in the Catch, returns an empty string
        ' rather than Nothing.
        FormInitSelectData = ""

        'INIファイルからデータを変数に格納
        Dim OleDbConnection1 As OleDbConnection
        Select Case MDBName
            Case "Genzai"
                OleDbConnection1 = New OleDbConnection("Provider=Microsoft.Jet.OLEDB.4.0;Data Source = " & CType(InitialValues.IniJalribex_InitialValues("GenzaiFileName"), String) & ";")
            Case "Jalribex"
                OleDbConnection1 = New OleDbConnection("Provider=Microsoft.Jet.OLEDB.4.0;Data Source =  " & CType(InitialValues.IniJalribex_InitialValues("JalribexFileName"), String) & ";")
            Case Else
                OleDbConnection1 = New OleDbConnection("Provider=Microsoft.Jet.OLEDB.4.0;Data Source = " & InitialValues.Ini_InitialValues("EchoFileName").ToString & ";")
        End Select
        Dim OleDbDataAdapter1 As OleDbDataAdapter
        Dim OleDbDataSet1 As DataSet

        Try
            OleDbDataAdapter1 = New OleDbDataAdapter(SQLText, OleDbConnection1)
            OleDbDataSet1 = New DataSet

            ' Fill opens and closes the connection by itself, as in FormInitRMaxID.
            OleDbDataAdapter1.Fill(OleDbDataSet1, MasterName)

            If OleDbDataSet1.Tables(MasterName).DefaultView.Count = 0 Then
            Else
                ' Only the first row is used; a DBNull field becomes an empty string through
                ' ToString, and a FieldName not in the result throws into the Catch below.
                FormInitSelectData = OleDbDataSet1.Tables(MasterName).DefaultView(0).Item(FieldName).ToString
            End If

            OleDbConnection1.Close()
            OleDbDataAdapter1.Dispose()
        Catch ex As Exception

            ' After the message box the method still returns the empty string set at the start, so
            ' callers cannot tell an error from a missing value by the result alone.
            MessageBox.Show(ex.Message, "DataSet", _
                            MessageBoxButtons.OK, MessageBoxIcon.Error)
            OleDbConnection1.Close()
            Exit Function

        End Try

    End Function


End Class

''' <summary>
''' Shared lookup from numeric codes to fixed Japanese user messages; it holds no state.
''' </summary>
Friend Class ERRORMSG

    Public Shared Function InitErrorMsg(ByVal ERMsg As Long) As String
        ' Codes 1 to 6 and 8 to 14 have messages; 7 has none. Code 1 asks for a yyyy/MM/dd date,
        ' code 4 states a 255-character limit, and code 14 is a yes/no confirmation prompt rather
        ' than an error.
        Select Case ERMsg
            Case 1
                InitErrorMsg = "『 yyyy/MM/dd 』形式で入力して下さい。"
            Case 2
                InitErrorMsg = "数値で入力して下さい。"
            Case 3
                InitErrorMsg = "入力内容が不正です。"
            Case 4
                InitErrorMsg = "255文字以内で入力して下さい。"
            Case 5
                InitErrorMsg = "実施日が入力されていません。"
            Case 6
                InitErrorMsg = "登録データがありません。"
            Case 8
                InitErrorMsg = "金額が入力されていません。"
            Case 9
                InitErrorMsg = "必須選択項目です。"
            Case 10
                InitErrorMsg = "年号を確認して下さい。"
            Case 11
                InitErrorMsg = "必須入力項目です。"
            Case 12
                InitErrorMsg = "削除対象となるデータがありません。"
            Case 13
                InitErrorMsg = "施主を入力して下さい。"
            Case 14
                InitErrorMsg = "表示設定を初期化します。よろしいですか？"
            ' Nothing is assigned in this branch, so any unlisted code returns Nothing, not an
            ' empty string.
            Case Else
        End Select

    End Function

End Class
