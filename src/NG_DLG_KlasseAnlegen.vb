''' <summary>
''' Asks for a new class (one of the classes found in the student data) or a new group (a free
''' name). The caller reads Klasse, KlassenName and GruppenName and creates it.
''' </summary>
Public Class NG_DLG_KlasseAnlegen

    Private Sub NG_DLG_KlasseAnlegen_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ' The class names are read from the students each time, so newly imported classes appear.
        KlassenName.Items.Clear()
        For i = 0 To mw.hauptdaten.KlassenInSchuelerDaten - 1
            KlassenName.Items.Add(mw.hauptdaten.DKlasse(i))
        Next
    End Sub

    Private Sub KlassenName_SelectedIndexChanged(sender As Object, e As EventArgs) Handles KlassenName.SelectedIndexChanged
        If KlassenName.SelectedIndex >= 0 Then Klasse.Checked = True
    End Sub

    Private Sub GruppenName_TextChanged(sender As Object, e As EventArgs) Handles GruppenName.TextChanged
        If GruppenName.Text <> "" Then Gruppe.Checked = True
    End Sub
End Class
