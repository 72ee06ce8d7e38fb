' Stand-in for DAO (the Jet engine's COM library, early bound as DAO.DBEngine).
' It works on the SQLite files that stand for the .mdb files (see OleDb.vb), through
' Mono.Data.Sqlite, and has only the members the programs call.
Imports System.Collections.Generic
Imports Mono.Data.Sqlite

Namespace Global.DAO

    Public Class DBEngine

        ''' <summary>
        ''' Opens an existing database file; a missing file fails, as DAO's error 3024 does.
        ''' </summary>
        Public Function OpenDatabase(ByVal Name As String) As Database
            Return New Database(System.Data.OleDb.OleDbConnection.OpenFile(Name))
        End Function

        ''' <summary>
        ''' Writes a compacted copy of SrcName to DstName, which must not exist yet.
        ''' </summary>
        Public Sub CompactDatabase(ByVal SrcName As String, ByVal DstName As String, Optional ByVal DstLocale As Object = Nothing, Optional ByVal Options As Object = Nothing, Optional ByVal SrcLocale As Object = Nothing)
            If IO.File.Exists(DstName) Then
                Throw New IO.IOException("データベース '" & DstName & "' は既に存在します。")
            End If
            Using con As SqliteConnection = System.Data.OleDb.OleDbConnection.OpenFile(SrcName)
                Using cmd As New SqliteCommand("VACUUM INTO ?", con)
                    cmd.Parameters.Add(New SqliteParameter With {.Value = DstName})
                    cmd.ExecuteNonQuery()
                End Using
            End Using
        End Sub
    End Class

    Public Class Database
        Private con As SqliteConnection

        Friend Sub New(ByVal connection As SqliteConnection)
            con = connection
        End Sub

        Public ReadOnly Property TableDefs() As TableDefs
            Get
                Return New TableDefs(con)
            End Get
        End Property

        Public Sub Close()
            con.Close()
        End Sub
    End Class

    Public Class TableDefs
        Private con As SqliteConnection

        Friend Sub New(ByVal connection As SqliteConnection)
            con = connection
        End Sub

        ''' <summary>
        ''' The table's columns as DAO fields; an unknown table fails as DAO's error 3265 does.
        ''' </summary>
        Default Public ReadOnly Property Item(ByVal Name As String) As TableDef
            Get
                Dim list As New List(Of Field)
                Using cmd As New SqliteCommand("PRAGMA table_info([" & Name & "])", con)
                    Using rd As SqliteDataReader = cmd.ExecuteReader()
                        While rd.Read()
                            list.Add(New Field(rd("type").ToString()))
                        End While
                    End Using
                End Using
                If list.Count = 0 Then
                    Throw New ArgumentException("この名前に対応する項目がコレクションにありません。 (" & Name & ")")
                End If
                Return New TableDef(New Fields(list))
            End Get
        End Property
    End Class

    Public Class TableDef
        Private fieldsValue As Fields

        Friend Sub New(ByVal tableFields As Fields)
            fieldsValue = tableFields
        End Sub

        Public ReadOnly Property Fields() As Fields
            Get
                Return fieldsValue
            End Get
        End Property
    End Class

    Public Class Fields
        Private list As List(Of Field)

        Friend Sub New(ByVal fieldList As List(Of Field))
            list = fieldList
        End Sub

        Public ReadOnly Property Count() As Short
            Get
                Return CShort(list.Count)
            End Get
        End Property

        Default Public ReadOnly Property Item(ByVal Index As Integer) As Field
            Get
                Return list(Index)
            End Get
        End Property
    End Class

    Public Class Field
        Private fieldType As Short
        Private zeroLength As Boolean

        ''' <summary>
        ''' Maps the declared type to DAO's type codes: 1 yes/no, 4 long, 8 date, 10 text.
        ''' SQLite text columns take '' always, so AllowZeroLength starts True for them.
        ''' </summary>
        Friend Sub New(ByVal declaredType As String)
            Dim t As String = declaredType.ToUpperInvariant()
            If t.Contains("CHAR") OrElse t.Contains("TEXT") OrElse t.Contains("MEMO") Then
                fieldType = 10
                zeroLength = True
            ElseIf t.Contains("DATE") OrElse t.Contains("TIME") Then
                fieldType = 8
            ElseIf t.Contains("BIT") OrElse t.Contains("YESNO") OrElse t.Contains("BOOL") Then
                fieldType = 1
            Else
                fieldType = 4
            End If
        End Sub

        Public ReadOnly Property Type() As Short
            Get
                Return fieldType
            End Get
        End Property

        Public Property AllowZeroLength() As Boolean
            Get
                Return zeroLength
            End Get
            Set(ByVal value As Boolean)
                zeroLength = value
            End Set
        End Property
    End Class

End Namespace
