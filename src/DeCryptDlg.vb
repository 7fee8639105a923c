''' <summary>
''' Asks for the name and code of an encrypted data file when it is opened (mw.3.vb HauptdatenLaden).
''' </summary>
Public Class DeCryptDlg
    Private Sub DeCryptDlg_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ' The code is typed anew each time; the name stays from the last time.
        Codebox.Text = ""
    End Sub
End Class
