''' <summary>
''' Asks for the name and code of an encrypted data file when it is opened (mw.Dateien.vb HauptdatenLaden):
''' the dialog of CryptDlg with its own texts.
''' </summary>
Public Class DeCryptDlg
    Inherits CryptDlg

    Public Sub New()
        Label1.Text = "Die Datei ist verschlüsselt. Name und Code eingeben:"
        Text = "Verschlüsselte Datei öffnen"
    End Sub
End Class
