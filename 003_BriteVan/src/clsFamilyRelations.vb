''' <summary>
''' Wraps a relation name and its integer ID; the constructor takes FRName and then FRID, and both
''' values come back unchanged through the read-only properties.
''' </summary>
Public Class clsFamilyRelations
    Private strFamilyRelation As String
    Private intFamilyRelationID As Integer

    Sub New(ByVal FRName As String, _
            ByVal FRID As Integer)
        strFamilyRelation = FRName
        intFamilyRelationID = FRID
    End Sub

    ReadOnly Property FRName() As String
        Get
            Return strFamilyRelation
        End Get
    End Property

    ReadOnly Property FRID() As Integer
        Get
            Return intFamilyRelationID
        End Get
    End Property
End Class
