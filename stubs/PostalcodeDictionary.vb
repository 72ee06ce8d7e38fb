' Stand-in for the PostalcodeDictionary library (postal code and address lookup): only the
' four cached objects of its modData module that clsPostalcode clears.
Namespace Global.PostalcodeDictionary
    Public Module modData
        Public cmdPostalCode As Object
        Public cmdAddress As Object
        Public PostalCodeAcquisition As Object
        Public AddressAcquisition As Object
    End Module
End Namespace
