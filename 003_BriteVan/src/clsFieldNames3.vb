''' <summary>
''' Third variant of the same pattern, storing FName3 and FID3 as strings; the values can only come
''' from the constructor because neither property has a setter.
''' </summary>
Public Class clsFieldNames3
    Private strFieldName3 As String
    Private strFieldID3 As String

    Sub New(ByVal FName3 As String, _
            ByVal FID3 As String)
        strFieldName3 = FName3
        strFieldID3 = FID3
    End Sub

    ReadOnly Property FName3() As String
        Get
            Return strFieldName3
        End Get
    End Property

    ReadOnly Property FID3() As String
        Get
            Return strFieldID3
        End Get
    End Property
End Class
