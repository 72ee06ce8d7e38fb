''' <summary>
''' Pairs two strings, FName and FID, that are fixed at construction; unlike the classes with
''' integer IDs, FID is a String, so non-numeric codes fit.
''' </summary>
Public Class clsFieldNames
    Private strFieldName As String
    Private strFieldID As String

    Sub New(ByVal FName As String, _
            ByVal FID As String)
        strFieldName = FName
        strFieldID = FID
    End Sub

    ReadOnly Property FName() As String
        Get
            Return strFieldName
        End Get
    End Property

    ReadOnly Property FID() As String
        Get
            Return strFieldID
        End Get
    End Property
End Class
