''' <summary>
''' Pairs an SName string with an integer SCD code; the constructor arguments map straight onto the
''' private fields, which the two read-only properties return unchanged.
''' </summary>
Public Class clsSections
    Private strSectionName As String
    Private intSectionCD As Integer

    Sub New(ByVal SName As String, _
            ByVal SCD As Integer)
        strSectionName = SName
        intSectionCD = SCD
    End Sub

    ReadOnly Property SName() As String
        Get
            Return strSectionName
        End Get
    End Property

    ReadOnly Property SCD() As Integer
        Get
            Return intSectionCD
        End Get
    End Property
End Class
