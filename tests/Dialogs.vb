Imports System.Collections.Generic
Imports System.Reflection

''' <summary>
''' Answers the modal dialogs a job shows, from a timer on the job's own thread, so that a test can
''' run a job from its button to its result; a click or check runs after the tick, so that the
''' dialogs it opens are answered too. Answers are taken in order: a DialogResult presses
''' that button of a message box (or cancels a file dialog), a String is typed into a file dialog's
''' name box and confirmed, and a Sub(f As Form) is given the next other form that opens (it
''' should close the form). Forms open before the answers were given are left alone. The text of
''' every message box shown is kept in Messages.
''' </summary>
Public Class Dialogs
    Implements IDisposable

    Public ReadOnly Messages As New List(Of String)
    ''' <summary>Set in a job's own process: each message is written out as it is shown.</summary>
    Public Shared Echo As Boolean
    Private ReadOnly answers As Queue(Of Object)
    Private ReadOnly seen As New HashSet(Of Form)
    Private WithEvents timer As New Timer With {.Interval = 50}

    Public Sub New(ParamArray answerList As Object())
        answers = New Queue(Of Object)(answerList)
        seen.UnionWith(Application.OpenForms.Cast(Of Form)())
        timer.Start()
    End Sub

    Public Shared Function Field(ByVal target As Object, ByVal name As String) As Object
        Dim t As Type = target.GetType()
        While t IsNot Nothing
            Dim f As FieldInfo = t.GetField(name, BindingFlags.Instance Or BindingFlags.NonPublic Or BindingFlags.Public)
            If f IsNot Nothing Then Return f.GetValue(target)
            t = t.BaseType
        End While
        Throw New MissingFieldException(target.GetType().Name, name)
    End Function

    Public Sub Add(ParamArray answerList As Object())
        For Each a As Object In answerList
            answers.Enqueue(a)
        Next
    End Sub

    Private Function NextAnswer() As Object
        If answers.Count = 0 Then Return DialogResult.Cancel
        Return answers.Dequeue()
    End Function

    Private Sub Answer(ByVal sender As Object, ByVal e As EventArgs) Handles timer.Tick
        Dim forms As New List(Of Form)(Application.OpenForms.Cast(Of Form)())
        forms.Reverse()
        ' A dialog hidden and shown again (Mono reuses a file dialog's form) is a new one.
        seen.RemoveWhere(Function(x) Not x.Visible)
        For Each f As Form In forms
            If seen.Contains(f) OrElse Not f.Visible Then Continue For
            Select Case f.GetType().Name
                Case "MessageBoxForm"
                    seen.Add(f)
                    Dim text As String = CStr(Field(f, "msgbox_text"))
                    Messages.Add(text)
                    If Echo Then Console.WriteLine("MESSAGE " & text.Replace(vbCr, " ").Replace(vbLf, " "))
                    f.DialogResult = CType(NextAnswer(), DialogResult)
                Case "DialogForm"
                    seen.Add(f)
                    Dim fileDialog As Object = Field(f, "owner")
                    Dim path As Object = NextAnswer()
                    Dim button As Button = CType(Field(fileDialog, If(TypeOf path Is String, "openSaveButton", "cancelButton")), Button)
                    If TypeOf path Is String Then CType(Field(fileDialog, "fileNameComboBox"), ComboBox).Text = CStr(path)
                    f.BeginInvoke(New MethodInvoker(AddressOf button.PerformClick))
                Case Else
                    If answers.Count = 0 OrElse Not TypeOf answers.Peek() Is [Delegate] Then Continue For
                    seen.Add(f)
                    Dim action As [Delegate] = CType(answers.Dequeue(), [Delegate])
                    f.BeginInvoke(New MethodInvoker(Sub() action.DynamicInvoke(f)))
            End Select
            Return
        Next
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        timer.Dispose()
    End Sub
End Class
