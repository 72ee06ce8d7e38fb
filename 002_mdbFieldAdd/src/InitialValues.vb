' Reads startup settings, mostly Access database file paths, from two fixed INI files through the
' kernel32 GetPrivateProfileString import declared in Module1. Each function maps a key name to a
' Select Case branch that supplies its own default, so a key can be read only if it has a branch
' here. The Jalribex lookup falls back to the BriteVan lookup for AtenaFileName, and
' CommandDataSet builds its connection string from the EchoFileName value returned here.
Imports System
Imports System.Text

Public Class InitialValues

    ''' <summary>
    ''' Looks up one key of the [Startup] section in C:\BriteVan\BriteVan.ini and returns it as a
    ''' String. A missing file or key gives the built-in default for that key. A key name not listed
    ''' below leaves the result as Nothing, so a caller's ToString on it then throws.
    ''' </summary>
    Public Shared Function Ini_InitialValues(ByVal IniName As String) As Object 'IniName iniファイルのキーの名前
        ' Moving the settings file means editing this constant; a missing file is not an error,
        ' because GetPrivateProfileString then copies the default instead.
        Dim IniFileText As String = "C:\BriteVan\BriteVan.ini" 'iniファイルでは汎用性に欠ける為、プログラム上に設定する
        ' The result text is taken from sbString, not from iRc, so an empty or truncated value is
        ' passed on as is.
        Dim iRc As UInteger
        Dim sbString As System.Text.StringBuilder
        Dim bUseDefault As Boolean
        Dim iStringSize As Integer
        Dim strKeyValue As String
        strKeyValue = ""
        iStringSize = 0
        bUseDefault = False

        ' Capacity 256 is passed as nSize, so at most 255 characters come back and a longer INI
        ' value is cut off silently; for example, a 300-character path returns only its first 255
        ' characters.
        sbString = New StringBuilder(256)
        ''パラメータで受け取ったキー名に一致する名称を探し取得する
        Select Case IniName
            Case Is = "Moji1"
                ' When the file or the key is missing, the default text 整理番号 is copied into
                ' sbString instead, so this key never yields Nothing.
                iRc = GetPrivateProfileString("Startup", "Moji1", "整理番号", sbString, sbString.Capacity, IniFileText)
                strKeyValue = sbString.ToString

                ' The String goes out through an Object result, so callers convert it back with
                ' ToString, as CommandDataSet does.
                Ini_InitialValues = strKeyValue
            Case Is = "Moji2"
                iRc = GetPrivateProfileString("Startup", "Moji2", "地区名", sbString, sbString.Capacity, IniFileText)
                strKeyValue = sbString.ToString

                Ini_InitialValues = strKeyValue
            Case Is = "SortSaveEcho"
                ' The default is one comma-separated string of three column references; it is
                ' returned unsplit, and any parsing is left to the caller.
                iRc = GetPrivateProfileString("Startup", "SortSaveEcho", "EchoList.ID, EchoList.ID, EchoList.ID", sbString, sbString.Capacity, IniFileText)
                strKeyValue = sbString.ToString

                Ini_InitialValues = strKeyValue
            Case Is = "EchoFileName"
                ' This path becomes the Data Source of the Jet connection in both CommandDataSet
                ' functions, so an EchoFileName entry redirects their updates and deletes.
                iRc = GetPrivateProfileString("Startup", "EchoFileName", "c:\BriteVan\BriteVan.mdb", sbString, sbString.Capacity, IniFileText)
                strKeyValue = sbString.ToString

                Ini_InitialValues = strKeyValue
            Case Is = "AtenaFileName"
                iRc = GetPrivateProfileString("Startup", "AtenaFileName", "c:\BriteVan\Atena.mdb", sbString, sbString.Capacity, IniFileText)
                strKeyValue = sbString.ToString

                Ini_InitialValues = strKeyValue
            Case Is = "CSVFileName"
                iRc = GetPrivateProfileString("Startup", "CSVFileName", "c:\BriteVan\csv.mdb", sbString, sbString.Capacity, IniFileText)
                strKeyValue = sbString.ToString

                Ini_InitialValues = strKeyValue
            Case Is = "DataDir"
                iRc = GetPrivateProfileString("Startup", "DataDir", "c:\BriteVan", sbString, sbString.Capacity, IniFileText)
                strKeyValue = sbString.ToString

                Ini_InitialValues = strKeyValue
            ' Unknown keys read nothing from disk; assigning Nothing to the UInteger iRc just
            ' makes it 0.
            Case Else
                sbString = Nothing
                iRc = Nothing
        End Select


    End Function


    ''' <summary>
    ''' Same lookup as Ini_InitialValues, but against C:\JALRIBEX2004\jalribex2004.ini, with its own set of
    ''' keys and defaults.
    ''' </summary>
    Public Shared Function IniJalribex_InitialValues(ByVal IniName As String) As Object
        ' Unlike BriteVan.ini, most keys here default to paths under c:\jalribex2004.
        Dim IniFileText As String = "C:\JALRIBEX2004\jalribex2004.ini" 'iniファイルでは汎用性に欠ける為、プログラム上に設定する
        Dim iRc As UInteger
        Dim sbString As System.Text.StringBuilder
        Dim bUseDefault As Boolean
        Dim iStringSize As Integer
        Dim strKeyValue As String
        strKeyValue = ""
        iStringSize = 0
        bUseDefault = False

        sbString = New StringBuilder(256)
        ''パラメータで受け取ったキー名に一致する名称を探し取得する
        Select Case IniName
            Case Is = "AppName"
                ' A Nothing default reaches the API as a null pointer, which it treats as an empty
                ' string, so a missing AppName or TeraName returns an empty String rather than
                ' Nothing.
                iRc = GetPrivateProfileString("Startup", "AppName", Nothing, sbString, sbString.Capacity, IniFileText)
                strKeyValue = sbString.ToString

                IniJalribex_InitialValues = strKeyValue
            Case Is = "TeraName"
                iRc = GetPrivateProfileString("Startup", "TeraName", Nothing, sbString, sbString.Capacity, IniFileText)
                strKeyValue = sbString.ToString

                IniJalribex_InitialValues = strKeyValue
            Case Is = "JalribexFileName"
                iRc = GetPrivateProfileString("Startup", "JalribexFileName", "c:\jalribex2004\jalribex2004.mdb", sbString, sbString.Capacity, IniFileText)
                strKeyValue = sbString.ToString

                IniJalribex_InitialValues = strKeyValue
            Case Is = "HoudicFileName"
                iRc = GetPrivateProfileString("Startup", "HoudicFileName", "c:\jalribex2004\houdic2004.mdb", sbString, sbString.Capacity, IniFileText)
                strKeyValue = sbString.ToString

                IniJalribex_InitialValues = strKeyValue
            Case Is = "GenzaiFileName"
                iRc = GetPrivateProfileString("Startup", "GenzaiFileName", "c:\jalribex2004\Genzai2004.mdb", sbString, sbString.Capacity, IniFileText)
                strKeyValue = sbString.ToString

                IniJalribex_InitialValues = strKeyValue
            Case Is = "KeiriAFileName"
                iRc = GetPrivateProfileString("Startup", "KeiriAFileName", "c:\jalribex2004\JalribexKeiriA.mdb", sbString, sbString.Capacity, IniFileText)
                strKeyValue = sbString.ToString

                IniJalribex_InitialValues = strKeyValue
            Case Is = "KeiriBFileName"
                iRc = GetPrivateProfileString("Startup", "KeiriBFileName", "c:\jalribex2004\JalribexKeiriB.mdb", sbString, sbString.Capacity, IniFileText)
                strKeyValue = sbString.ToString

                IniJalribex_InitialValues = strKeyValue
            Case Is = "KeiriFileName"
                iRc = GetPrivateProfileString("Startup", "KeiriFileName", "c:\jalribex2004\JalribexKeiri.mdb", sbString, sbString.Capacity, IniFileText)
                strKeyValue = sbString.ToString

                IniJalribex_InitialValues = strKeyValue
            Case Is = "IEFileName"
                iRc = GetPrivateProfileString("Startup", "IEFileName", "c:\jalribex2004\IE.mdb", sbString, sbString.Capacity, IniFileText)
                strKeyValue = sbString.ToString

                IniJalribex_InitialValues = strKeyValue
            Case Is = "ZaisanFileName"
                iRc = GetPrivateProfileString("Startup", "ZaisanFileName", "c:\jalribex2004\Zaisan.mdb", sbString, sbString.Capacity, IniFileText)
                strKeyValue = sbString.ToString

                IniJalribex_InitialValues = strKeyValue
            Case Is = "KaihiFileName"
                iRc = GetPrivateProfileString("Startup", "KaihiFileName", "c:\jalribex2004\Kaihi.mdb", sbString, sbString.Capacity, IniFileText)
                strKeyValue = sbString.ToString

                IniJalribex_InitialValues = strKeyValue
            Case Is = "AtenaFileName"
                ' The fallback comes from BriteVan.ini, which in turn falls back to
                ' c:\BriteVan\Atena.mdb. A path in jalribex2004.ini wins, then one in BriteVan.ini.
                ' The empty strings around it change nothing.
                iRc = GetPrivateProfileString("Startup", "AtenaFileName", "" & Ini_InitialValues("AtenaFileName").ToString & "", sbString, sbString.Capacity, IniFileText)
                strKeyValue = sbString.ToString

                IniJalribex_InitialValues = strKeyValue
            Case Is = "MiraiFileName"
                iRc = GetPrivateProfileString("Startup", "MiraiFileName", "c:\jalribex2004\Mirai.mdb", sbString, sbString.Capacity, IniFileText)
                strKeyValue = sbString.ToString

                IniJalribex_InitialValues = strKeyValue
            Case Is = "SqldataFileName"
                iRc = GetPrivateProfileString("Startup", "SqldataFileName", "c:\jalribex2004\Sqldata.mdb", sbString, sbString.Capacity, IniFileText)
                strKeyValue = sbString.ToString

                IniJalribex_InitialValues = strKeyValue
            Case Is = "CSVFileName"
                ' This CSVFileName is independent of the BriteVan key of the same name: the two
                ' live in different files and have different defaults.
                iRc = GetPrivateProfileString("Startup", "CSVFileName", "c:\jalribex2004\csv.mdb", sbString, sbString.Capacity, IniFileText)
                strKeyValue = sbString.ToString

                IniJalribex_InitialValues = strKeyValue
            Case Is = "UnPaymentFileName"
                ' UnPaymentFileName defaults to jalribex.mdb, not jalribex2004.mdb like
                ' JalribexFileName, so the two keys point at different files unless the INI sets
                ' them equal.
                iRc = GetPrivateProfileString("Startup", "UnPaymentFileName", "c:\jalribex2004\jalribex.mdb", sbString, sbString.Capacity, IniFileText)
                strKeyValue = sbString.ToString

                IniJalribex_InitialValues = strKeyValue
            Case Is = "DataDir"
                iRc = GetPrivateProfileString("Startup", "DataDir", "c:\jalribex2004", sbString, sbString.Capacity, IniFileText)
                strKeyValue = sbString.ToString

                IniJalribex_InitialValues = strKeyValue
            ' The otoba paths are constants: no INI entry is read, so editing jalribex2004.ini
            ' cannot change them.
            Case Is = "otobaFileName"
                strKeyValue = "C:\Program Files\otoba3\otoba.mdb"

                IniJalribex_InitialValues = strKeyValue
            Case Is = "otobaReName"
                strKeyValue = "C:\Program Files\otoba3\otoba3.exe"

                IniJalribex_InitialValues = strKeyValue
            ' Keys without a branch read nothing and return Nothing, and a caller applying
            ' ToString to that result throws.
            Case Else
                sbString = Nothing
                iRc = Nothing
        End Select

    End Function

End Class
