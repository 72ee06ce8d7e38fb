''' <summary>
''' On load, asks the user to pick a .rpt file and shows it in the report viewer, or closes the form
''' if the dialog is cancelled.
''' </summary>
Public Class frmPrintFile

    Private Sub frmPrintFile_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        Dim resultstream As IO.Stream
        Dim diag As New OpenFileDialog
        diag.InitialDirectory = "c:\BriteVan\reports\"
        diag.Filter = "印刷ファイル (*.rpt)|*.rpt"
        diag.FilterIndex = 2
        diag.RestoreDirectory = True
        If diag.ShowDialog() = DialogResult.OK Then
            diag.Dispose()
            ' The file is opened only to confirm it can be read; the viewer receives the path
            ' rather than the stream.
            resultstream = diag.OpenFile
            If resultstream IsNot Nothing Then
                Me.CrystalReportViewer1.ReportSource = diag.FileName
                resultstream.Close()
            End If
        Else
            Me.Close()
        End If
    End Sub

End Class
