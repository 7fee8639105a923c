''' <summary>
''' Clones the points list al into a subject of any class or group: the new list gets the target
''' class's students and al's structure (tasks, key, layout, texts), but no points.
''' </summary>
Public Class NG_DLG_PunkteListeClonen
    ''' <summary>
    ''' Set by the caller before ShowDialog.
    ''' </summary>
    Public al As NG_Arbeitliste

    Private Sub NG_DLG_PunkteListeClonen_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Listenname.Text = al.titel
        Klassen.Items.Clear()
        For i = 0 To mw.hauptdaten.Gruppenzahl - 1
            Klassen.Items.Add(mw.hauptdaten(i).Klasse)
        Next
        ' The list's own class and subject are preselected.
        Klassen.SelectedItem = al.top.top.Klasse
        Faecher.SelectedItem = al.top.Fach
    End Sub

    Private Sub Klassen_SelectedIndexChanged(sender As Object, e As EventArgs) Handles Klassen.SelectedIndexChanged
        Faecher.Items.Clear()
        If Klassen.SelectedIndex < 0 Then Exit Sub
        For i = 0 To mw.hauptdaten(Klassen.SelectedIndex).Faecherzahl - 1
            Faecher.Items.Add(mw.hauptdaten(Klassen.SelectedIndex).Fach(i).Fach)
        Next
    End Sub

    Private Sub OK_Button_Click(sender As Object, e As EventArgs) Handles OK_Button.Click
        If Faecher.SelectedIndex < 0 Or Listenname.Text = "" Then Exit Sub
        Dim fa As FData = mw.hauptdaten(Klassen.SelectedIndex).Fach(Faecher.SelectedIndex)
        fa.ArbeitlisteAnlegen(Listenname.Text)
        ' Clone also takes al's title, so the chosen title is set again afterwards.
        Dim neu As NG_Arbeitliste = fa(fa.listenzahl - 1)
        neu.Clone(al)
        neu.setname(Listenname.Text)
        mw.Listenanzeigen(False)
    End Sub
End Class
