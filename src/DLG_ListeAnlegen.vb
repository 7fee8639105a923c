''' <summary>
''' Creates a new list of one of the kinds FData knows (main list, points list, collective list,
''' simple list) in a subject.
''' </summary>
Public Class DLG_ListeAnlegen
    ''' <summary>
    ''' Asks for kind and title and creates the list in fa; the navigator is refilled afterwards.
    ''' </summary>
    Public Sub Listeanlegen(kl As KGData, fa As FData)
        Label1.Text = "Klasse " & kl.Klasse & "; Fach " & fa.Fach
        Listenname.Text = ""
        If ShowDialog() = DialogResult.OK AndAlso Listenname.Text <> "" Then
            ' HauptlisteAnlegen itself refuses a second main list.
            If RB_Hauptliste.Checked Then fa.HauptlisteAnlegen(Listenname.Text)
            If RB_Punkteliste.Checked Then fa.ArbeitlisteAnlegen(Listenname.Text)
            If RB_Sammelliste.Checked Then fa.SammellisteAnlegen(Listenname.Text)
            If RB_Einfacheliste.Checked Then fa.EinfachelisteAnlegen(Listenname.Text)
            mw.ischanged = True
            mw.Listenanzeigen(False)
        End If
    End Sub
End Class
