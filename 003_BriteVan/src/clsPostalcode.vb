' Resets the shared postal-code and address commands in modData, together with their two
' dictionaries, to Nothing in one call.
Imports PostalcodeDictionary

Public Class clsPostalcode
    ''' <summary>
    ''' Shared, so callers need no instance.
    ''' </summary>
    Public Shared Function modClear() As Boolean
        '郵便コード
        modData.cmdPostalCode = Nothing
        '住所
        modData.cmdAddress = Nothing
        '郵便コード用辞書
        modData.PostalCodeAcquisition = Nothing
        '住所用辞書
        modData.AddressAcquisition = Nothing
    End Function
End Class
