' Holds process-wide state and small helpers: a kernel32 import for writing INI entries, Public
' fields that any form or report code can read and overwrite, fixed folder paths, three shared
' OleDb connection slots, a converter from numeric text to kanji numerals, and a lookup of the
' executable's folder. Members of a VB Module are implicitly Shared, so each field exists once per
' process and keeps its value until some code reassigns it. Nothing here resets them, so a field
' must be set before the code that reads it runs. Option Strict Off lets code in this file use
' implicit narrowing conversions and late binding.
Option Strict Off
Option Explicit On
Module Module1
    ''' <summary>
    ''' Declared without Ansi or Unicode, so strings are marshaled as ANSI, which matches the A
    ''' alias. It writes lpKeyName=lpString under section lpApplicationName in file lpFileName,
    ''' creating the file or section as needed, and returns zero on failure. Passing Nothing for
    ''' lpString removes the key, and Nothing for lpKeyName removes the whole section, so an unset
    ''' String field passed by accident deletes data.
    ''' </summary>
    Public Declare Function WritePrivateProfileString Lib "kernel32" Alias "WritePrivateProfileStringA" (<MarshalAs(UnmanagedType.LPTStr)> ByVal lpApplicationName As String, <MarshalAs(UnmanagedType.LPTStr)> ByVal lpKeyName As String, <MarshalAs(UnmanagedType.LPTStr)> ByVal lpString As String, <MarshalAs(UnmanagedType.LPTStr)> ByVal lpFileName As String) As Integer
    ''' <summary>
    ''' These fields have no locking and no reset, so a value set for one form or report stays
    ''' visible to the next reader until it is overwritten.
    ''' </summary>
    Public ReferenceText As String
    Public FormName As String
    Public FormName2 As String
    Public KB As Boolean
    ''' <summary>
    ''' Long is a 64-bit integer here; assigning it to an Integer is a narrowing conversion, which
    ''' Option Strict Off allows without a cast but which fails at run time if the value is out of
    ''' range.
    ''' </summary>
    Public ID As Long
    Public GyoujiID As String
    Public GyoujiName As String
    Public Touba1 As String
    Public Touba2 As String
    Public Touba3 As String
    Public Touba4 As String
    Public JisshiDate1 As String
    Public JisshiDate2 As String
    Public JisshiDate3 As String
    Public KoumokuName1 As String
    Public KoumokuName2 As String
    Public SearchMstName As String
    Public PrintChuuinFileName As String
    Public PrintfromFG As String '出力帳票データグリッドオブジェクト名
    Public PrintfromFormName As String
    Public PrintfromTekiyou As String
    Public PrintfromKana As Boolean
    Public PrintfromTukiHi As String
    Public PrintfromSubTitle As String '表タイトルサブ

    'チェックリストレポート
    Public TeraTel As String
    Public JPTeraTel As String
    Public TeraPost As String
    Public TeraAddress As String
    Public Sangou As String
    Public CultShuuha As String
    Public RDate As String
    ''' <summary>
    ''' Amounts are held as text, so any arithmetic on them needs a numeric conversion, and
    ''' non-numeric text raises a conversion error at that point rather than here.
    ''' </summary>
    Public RKingaku1 As String
    Public RKingaku2 As String
    Public RName As String
    Public RUchiwake1 As String
    Public RUchiwake2 As String
    Public RUchiwake3 As String
    Public RUchiwake4 As String
    Public RUchiwake5 As String
    Public RUchiwake6 As String
    Public RYakushoku As String
    Public RChiku As Boolean
    Public TanzakuAtena As String
    '塔照会マスタ更新状態
    Public UpdateKB As Boolean
    '俸養対象者一覧報告
    Public HouyouTaisho As String
    Public SortFormName As String
    Public SortSelectText As String

    'フォルダの場所指定変数
    Public MainPath As String = "C:\BriteVan"
    Public ReportsPath As String = "C:\BriteVan\Reports" 'レポート用フォルダ
    ''' <summary>
    ''' Sits under the bin folder, unlike ReportsPath, although both are commented as report
    ''' folders, so the two are not interchangeable.
    ''' </summary>
    Public ReportsXMLPath As String = "C:\BriteVan\bin\Reports" 'レポート用フォルダ
    Public tdbXMLPath As String = "C:\BriteVan\xml"
    Public ImagesPath As String = "C:\BriteVan\images"
    Public ReportsXlsPath As String = "C:\BriteVan\xls" 'レポート用フォルダ
    Public xml_backupFilePath As String = "C:\BriteVan\xml_backup" 'バックアップフォルダ
    ''' <summary>
    ''' Uses a different root folder from every other path here, so relocating C:\BriteVan does not
    ''' move this one.
    ''' </summary>
    Public ReportsxmlFilePath As String = "C:\JALRIBEX2004\bin\Reports" 'レポート用フォルダ

    ''' <summary>
    ''' Maps the exact text of a whole number from 0 to 130 to kanji numerals by direct lookup, with
    ''' no parsing. K is ByRef but is never assigned, so the caller's variable is left unchanged.
    ''' </summary>
    Public Function kanji(ByRef K As String) As String
        Select Case K
            ' Zero to ten get two leading half-width spaces before a single kanji, so "5" gives "
            ' 五" (three characters) while "15" gives "十五"; ten is "  十", not "一十". From twenty-one
            ' up, results grow to three or four characters with no padding, as "125" gives "百二十五".
            Case "0"
                kanji = "  〇"
            Case "1"
                kanji = "  一"
            Case "2"
                kanji = "  二"
            Case "3"
                kanji = "  三"
            Case "4"
                kanji = "  四"
            Case "5"
                kanji = "  五"
            Case "6"
                kanji = "  六"
            Case "7"
                kanji = "  七"
            Case "8"
                kanji = "  八"
            Case "9"
                kanji = "  九"
            Case "10"
                kanji = "  十"
            Case "11"
                kanji = "十一"
            Case "12"
                kanji = "十二"
            Case "13"
                kanji = "十三"
            Case "14"
                kanji = "十四"
            Case "15"
                kanji = "十五"
            Case "16"
                kanji = "十六"
            Case "17"
                kanji = "十七"
            Case "18"
                kanji = "十八"
            Case "19"
                kanji = "十九"
            Case "20"
                kanji = "二十"
            Case "21"
                kanji = "二十一"
            Case "22"
                kanji = "二十二"
            Case "23"
                kanji = "二十三"
            Case "24"
                kanji = "二十四"
            Case "25"
                kanji = "二十五"
            Case "26"
                kanji = "二十六"
            Case "27"
                kanji = "二十七"
            Case "28"
                kanji = "二十八"
            Case "29"
                kanji = "二十九"
            Case "30"
                kanji = "三十"
            Case "31"
                kanji = "三十一"
            Case "32"
                kanji = "三十二"
            Case "33"
                kanji = "三十三"
            Case "34"
                kanji = "三十四"
            Case "35"
                kanji = "三十五"
            Case "36"
                kanji = "三十六"
            Case "37"
                kanji = "三十七"
            Case "38"
                kanji = "三十八"
            Case "39"
                kanji = "三十九"
            Case "40"
                kanji = "四十"
            Case "41"
                kanji = "四十一"
            Case "42"
                kanji = "四十二"
            Case "43"
                kanji = "四十三"
            Case "44"
                kanji = "四十四"
            Case "45"
                kanji = "四十五"
            Case "46"
                kanji = "四十六"
            Case "47"
                kanji = "四十七"
            Case "48"
                kanji = "四十八"
            Case "49"
                kanji = "四十九"
            Case "50"
                kanji = "五十"
            Case "51"
                kanji = "五十一"
            Case "52"
                kanji = "五十二"
            Case "53"
                kanji = "五十三"
            Case "54"
                kanji = "五十四"
            Case "55"
                kanji = "五十五"
            Case "56"
                kanji = "五十六"
            Case "57"
                kanji = "五十七"
            Case "58"
                kanji = "五十八"
            Case "59"
                kanji = "五十九"
            Case "60"
                kanji = "六十"
            Case "61"
                kanji = "六十一"
            Case "62"
                kanji = "六十二"
            Case "63"
                kanji = "六十三"
            Case "64"
                kanji = "六十四"
            Case "65"
                kanji = "六十五"
            Case "66"
                kanji = "六十六"
            Case "67"
                kanji = "六十七"
            Case "68"
                kanji = "六十八"
            Case "69"
                kanji = "六十九"
            Case "70"
                kanji = "七十"
            Case "71"
                kanji = "七十一"
            Case "72"
                kanji = "七十二"
            Case "73"
                kanji = "七十三"
            Case "74"
                kanji = "七十四"
            Case "75"
                kanji = "七十五"
            Case "76"
                kanji = "七十六"
            Case "77"
                kanji = "七十七"
            Case "78"
                kanji = "七十八"
            Case "79"
                kanji = "七十九"
            Case "80"
                kanji = "八十"
            Case "81"
                kanji = "八十一"
            Case "82"
                kanji = "八十二"
            Case "83"
                kanji = "八十三"
            Case "84"
                kanji = "八十四"
            Case "85"
                kanji = "八十五"
            Case "86"
                kanji = "八十六"
            Case "87"
                kanji = "八十七"
            Case "88"
                kanji = "八十八"
            Case "89"
                kanji = "八十九"
            Case "90"
                kanji = "九十"
            Case "91"
                kanji = "九十一"
            Case "92"
                kanji = "九十二"
            Case "93"
                kanji = "九十三"
            Case "94"
                kanji = "九十四"
            Case "95"
                kanji = "九十五"
            Case "96"
                kanji = "九十六"
            Case "97"
                kanji = "九十七"
            Case "98"
                kanji = "九十八"
            Case "99"
                kanji = "九十九"
            Case "100"
                kanji = "百"
            Case "101"
                kanji = "百一"
            Case "102"
                kanji = "百二"
            Case "103"
                kanji = "百三"
            Case "104"
                kanji = "百四"
            Case "105"
                kanji = "百五"
            Case "106"
                kanji = "百六"
            Case "107"
                kanji = "百七"
            Case "108"
                kanji = "百八"
            Case "109"
                kanji = "百九"
            Case "110"
                kanji = "百十"
            Case "111"
                kanji = "百十一"
            Case "112"
                kanji = "百十二"
            Case "113"
                kanji = "百十三"
            Case "114"
                kanji = "百十四"
            Case "115"
                kanji = "百十五"
            Case "116"
                kanji = "百十六"
            Case "117"
                kanji = "百十七"
            Case "118"
                kanji = "百十八"
            Case "119"
                kanji = "百十九"
            Case "120"
                kanji = "百二十"
            Case "121"
                kanji = "百二十一"
            Case "122"
                kanji = "百二十二"
            Case "123"
                kanji = "百二十三"
            Case "124"
                kanji = "百二十四"
            Case "125"
                kanji = "百二十五"
            Case "126"
                kanji = "百二十六"
            Case "127"
                kanji = "百二十七"
            Case "128"
                kanji = "百二十八"
            Case "129"
                kanji = "百二十九"
            Case "130"
                kanji = "百三十"
            ' Anything not written exactly like one of the cases above falls here and yields an
            ' empty string, such as "07", " 7", "7.0", "131" or Nothing. Callers therefore cannot
            ' tell bad input from a blank result.
            Case Else
                kanji = ""
        End Select
    End Function
    ''' <summary>
    ''' Declared without New, so each stays Nothing until other code assigns a connection. Nothing
    ''' in this module opens, closes or disposes them, and the single shared instance is seen by
    ''' every caller.
    ''' </summary>
    Public objOleDbconnection As OleDb.OleDbConnection
    Public GOleDbconnection As OleDb.OleDbConnection
    Public EOleDbconnection As OleDb.OleDbConnection

    Public BikouFormID As Long
    Public BikouNo As Long
    Public FreeNameSeshu As String

    ''' <summary>
    ''' Returns the folder of the running assembly rather than the current working directory, so the
    ''' result does not depend on where the program was started from. It is never derived from the
    ''' fixed C:\BriteVan paths above.
    ''' </summary>
    Public Function GetAppPath() As String
        Dim FI As System.IO.FileInfo

        ' Location is the assembly's file path, and DirectoryName strips the file name from it,
        ' e.g. "C:\BriteVan\bin\BriteVan.exe" gives "C:\BriteVan\bin".
        FI = New System.IO.FileInfo(System.Reflection.Assembly.GetExecutingAssembly.Location)
        ' DirectoryName has no trailing backslash unless the folder is a drive root, so append a
        ' separator or use Path.Combine when building file paths from the result.
        Return FI.DirectoryName
    End Function

End Module
