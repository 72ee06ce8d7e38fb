''' <summary>
''' Repeats the clsFieldNames layout as a separate type: two strings, FName2 and FID2, are assigned
''' once in the constructor and exposed read-only afterwards.
''' </summary>
Public Class clsFieldNames2
    Private strFieldName2 As String
    Private strFieldID2 As String

    Sub New(ByVal FName2 As String, _
            ByVal FID2 As String)
        strFieldName2 = FName2
        strFieldID2 = FID2
    End Sub

    ReadOnly Property FName2() As String
        Get
            Return strFieldName2
        End Get
    End Property

    ReadOnly Property FID2() As String
        Get
            Return strFieldID2
        End Get
    End Property
End Class
