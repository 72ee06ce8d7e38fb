''' <summary>
''' Converts a numeric string to kanji numerals by splitting its digits into four-digit groups, each
''' spelled by Num2Kanji4 with a group unit appended.
''' </summary>
Public Class clsKanjiConversion
#Region "漢数字に変換する"

    Public Shared Function Num2Kanji(ByVal aNum As String) As String
        Dim i As Long

        Num2Kanji = ""
        If IsNumeric(aNum) = False Then   '数値でない場合
        ElseIf CDbl(aNum) = 0 Then      '数値=0の場合
            Num2Kanji = "〇"
        Else
            Dim s As String, str As String
            ' Reversing lets each four-character slice start at the ones digit, e.g. "12345" gives
            ' "5432" then "1", producing 二千三百四十五 and 一万.
            s = StrReverse(aNum)
            For i = 1 To Len(s) Step 4
                str = Mid(s, i, 4)
                ' All-zero groups add neither digits nor a unit.
                If CDbl(str) > 0 Then
                    Num2Kanji = Num2Kanji4(str) & LTrim$(Mid$(" 万億兆", i \ 4 + 1, 1)) & Num2Kanji
                End If
            Next
        End If
    End Function

    Private Shared Function Num2Kanji4(ByVal num4 As String) As String
        Dim s1 As String
        Dim s2 As String
        Dim i As Long, q As Long
        Num2Kanji4 = ""
        For q = 1 To Len(num4)
            i = CLng(Mid(num4, q, 1))
            If i <> 0 Then
                ' One is omitted before 十, 百 and 千, so 10 becomes 十.
                If i = 1 And q >= 2 Then s1 = "" Else s1 = Mid("一二三四五六七八九", i, 1)
                s2 = s1 & LTrim$(Mid$(" 十百千", q, 1))
                Num2Kanji4 = s2 & Num2Kanji4
            End If
        Next
    End Function
#End Region
End Class
