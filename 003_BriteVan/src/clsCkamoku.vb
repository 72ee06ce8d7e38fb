''' <summary>
''' Holds a CName string and an integer CId, both set once in the constructor; with no setters, an
''' instance never changes after it is created.
''' </summary>
Public Class clsCkamoku
    Private strCName As String
    Private intCId As Integer

    Sub New(ByVal CName As String, _
            ByVal CId As Integer)
        strCName = CName
        intCId = CId
    End Sub

    ReadOnly Property CName() As String
        Get
            Return strCName
        End Get
    End Property

    ReadOnly Property CId() As Integer
        Get
            Return intCId
        End Get
    End Property
End Class
