''' <summary>
''' Pairs a JPYear string with an integer SYear; the two values are independent, because nothing
''' here checks one against the other or converts between them.
''' </summary>
Public Class clsYears
    Private strjpn As String
    Private intseireki As Integer

    ''' <summary>
    ''' 初期化
    ''' </summary>
    Sub New(ByVal JPYear As String, _
            ByVal SYear As Integer)
        strjpn = JPYear
        intseireki = SYear
    End Sub

    ReadOnly Property JPYear() As String
        Get
            Return strjpn
        End Get
    End Property
    ReadOnly Property SYear() As Integer
        Get
            Return intseireki
        End Get
    End Property
End Class
