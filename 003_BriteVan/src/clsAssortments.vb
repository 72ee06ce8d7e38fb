''' <summary>
''' Immutable pair of a name and an integer ID, both set by the constructor and then exposed only
''' through the read-only properties AName and AID.
''' </summary>
Public Class clsAssortments
    Private strAssortmentName As String
    Private intID As Integer

    Sub New(ByVal AName As String, _
            ByVal AID As Integer)
        strAssortmentName = AName
        intID = AID
    End Sub

    ReadOnly Property AName() As String
        Get
            Return strAssortmentName
        End Get
    End Property

    ReadOnly Property AID() As Integer
        Get
            Return intID
        End Get
    End Property
End Class
