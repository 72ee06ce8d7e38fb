''' <summary>
''' Keeps a RyakushouName string with an integer RyakushouId; both come from the constructor in that
''' order and are read-only afterwards, so an instance cannot be altered once built.
''' </summary>
Public Class clsRyakushou
    Private strRyakushouName As String
    Private intRyakushouId As Integer

    Sub New(ByVal RyakushouName As String, _
            ByVal RyakushouId As Integer)
        strRyakushouName = RyakushouName
        intRyakushouId = RyakushouId
    End Sub

    ReadOnly Property RyakushouName() As String
        Get
            Return strRyakushouName
        End Get
    End Property

    ReadOnly Property RyakushouId() As Integer
        Get
            Return intRyakushouId
        End Get
    End Property
End Class
