' Stand-in for the Crystal Reports viewer and its parameter classes (the report renderer is not
' rebuilt). The viewer shows the report file's name and each parameter's name and value(s).
Imports System.Collections.Generic

Namespace Global.CrystalDecisions.Shared

    Public Class ParameterDiscreteValue
        Public Property Value() As Object
    End Class

    Public Class ParameterValues
        Inherits List(Of ParameterDiscreteValue)
    End Class

    Public Class ParameterField
        Public Property ParameterFieldName() As String
        Public ReadOnly Property CurrentValues() As New ParameterValues
    End Class

    Public Class ParameterFields
        Inherits List(Of ParameterField)
    End Class

End Namespace

Namespace Global.CrystalDecisions.Windows.Forms

    Public Class CrystalReportViewer
        Inherits System.Windows.Forms.TextBox

        Private source As Object
        Private parameters As CrystalDecisions.Shared.ParameterFields

        Public Sub New()
            Multiline = True
            [ReadOnly] = True
            ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        End Sub

        ''' <summary>
        ''' ActiveViewIndex and DisplayGroupTree are only stored in this stub. In the Crystal
        ''' Reports viewer, DisplayGroupTree shows or hides the group tree pane.
        ''' </summary>
        Public Property ActiveViewIndex() As Integer
        Public Property DisplayGroupTree() As Boolean

        Public Property ReportSource() As Object
            Get
                Return source
            End Get
            Set(ByVal value As Object)
                source = value
                ShowReport()
            End Set
        End Property

        Public Property ParameterFieldInfo() As CrystalDecisions.Shared.ParameterFields
            Get
                Return parameters
            End Get
            Set(ByVal value As CrystalDecisions.Shared.ParameterFields)
                parameters = value
                ShowReport()
            End Set
        End Property

        ''' <summary>
        ''' One line for the report file, then one line per parameter: name = value(s).
        ''' </summary>
        Private Sub ShowReport()
            Dim lines As New List(Of String)
            lines.Add("レポート: " & If(source Is Nothing, "", source.ToString()))
            If parameters IsNot Nothing Then
                For Each field As CrystalDecisions.Shared.ParameterField In parameters
                    Dim values As New List(Of String)
                    For Each v As CrystalDecisions.Shared.ParameterDiscreteValue In field.CurrentValues
                        values.Add(If(v.Value Is Nothing, "", v.Value.ToString()))
                    Next
                    lines.Add(field.ParameterFieldName & " = " & String.Join(", ", values))
                Next
            End If
            Text = String.Join(Environment.NewLine, lines)
        End Sub
    End Class

End Namespace
