''' <summary>
''' Runs a job that ends the process with End in a process of its own (DataFolder.RunJob):
''' Tests.exe JOB ANSWER... in the data folder. Answers are DialogResult names or file paths, as
''' for Dialogs; each message shown is written out, and DONE when the job returns without End.
''' </summary>
Module Host
    Sub Main(ByVal args As String())
        Dialogs.Echo = True
        Console.OutputEncoding = Text.Encoding.UTF8
        Dim answers As Object() = args.Skip(1).Select(Function(a) If([Enum].IsDefined(GetType(DialogResult), a), CObj([Enum].Parse(GetType(DialogResult), a)), a)).ToArray()
        Using d As New Dialogs(answers)
            Select Case args(0)
                Case "dataconv"
                    Dim f As New dataconv.Form1
                    f.Show()
                    f.Button1.PerformClick()
                Case "mdbFieldAdd"
                    mdbFieldAdd.Form1.Main()
                Case "restore"
                    ' Clicked again when the screen stays after the first restore.
                    Dim f As New BriteVan.frmFukugen
                    f.Show()
                    f.Button1.PerformClick()
                    f.Button1.PerformClick()
            End Select
        End Using
        Console.WriteLine("DONE")
    End Sub
End Module
