''' <summary>
''' Creates a subject in the class or group klasse, with its main list, as the new-dataset wizard
''' does.
''' </summary>
Public Class NG_DLG_FachAnlegen
    ''' <summary>
    ''' Set by the caller before ShowDialog.
    ''' </summary>
    Public klasse As KGData

    Private Sub NG_DLG_FachAnlegen_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ' The instance is reused, so the fields are cleared for each new subject.
        Label1.Text = "Neues Fach für " & klasse.Klasse
        Fachname.Text = ""
        Fachkurz.Text = ""
        Schulaufgaben.Value = 0
        Pruefungsfach.Checked = False
    End Sub

    Private Sub OK_Button_Click(sender As Object, e As EventArgs) Handles OK_Button.Click
        ' An empty name creates nothing. neuesFach refuses a name the class already has, so the
        ' main list is only added when the count has grown.
        If Fachname.Text <> "" Then
            Dim n As Integer = klasse.Faecherzahl
            klasse.neuesFach(Fachname.Text, Fachkurz.Text, Schulaufgaben.Value, Pruefungsfach.Checked)
            If klasse.Faecherzahl > n Then klasse.Fach(n).HauptlisteAnlegen("Hauptliste")
        End If
    End Sub
End Class
