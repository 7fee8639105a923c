''' <summary>
''' Asks where a changed header entry of the main list (task name or weight) is copied to; the
''' caller (NG_TAB_Hauptliste.ArtAendernEvent, GewichtungAendernEvent) puts the old entry into inhalt.
''' wahl 1: every shown row, 2: only rows still holding the old entry, 3: only rows without a mark.
''' </summary>
Public Class DLG_Aendern1
    Public inhalt As String
    Public wahl As Integer = 2

    Private Sub DLG_Aendern1_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        RadioButton1.Checked = (wahl = 1)
        RadioButton2.Checked = (wahl = 2)
        RadioButton3.Checked = (wahl = 3)
        RadioButton2.Text = "Nur in Zeilen mit dem bisherigen Eintrag """ & inhalt & """"
    End Sub

    Private Sub OK_Button_Click(sender As Object, e As EventArgs) Handles OK_Button.Click
        If RadioButton1.Checked Then
            wahl = 1
        ElseIf RadioButton3.Checked Then
            wahl = 3
        Else
            wahl = 2
        End If
    End Sub
End Class
