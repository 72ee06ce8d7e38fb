''' <summary>
''' Same shape as clsCkamoku: a DName string and an integer DId are assigned in the constructor and
''' can then only be read through the properties.
''' </summary>
Public Class clsDkamoku
    Private strDName As String
    Private intDId As Integer

    Sub New(ByVal DName As String, _
            ByVal DId As Integer)
        strDName = DName
        intDId = DId
    End Sub

    ReadOnly Property DName() As String
        Get
            Return strDName
        End Get
    End Property

    ReadOnly Property DId() As Integer
        Get
            Return intDId
        End Get
    End Property
End Class
