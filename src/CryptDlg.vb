''' <summary>
''' Asks for the name and code that encrypt the data file when it is saved (mw.Dateien.vb save, saveAs).
''' </summary>
Public Class CryptDlg
    Private Sub CryptDlg_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ' The code is typed anew each time; the name stays from the last time.
        Codebox.Text = ""
    End Sub
End Class
