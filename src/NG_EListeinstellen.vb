''' <summary>
''' Sets up a simple list (NG_Data_EListe): title, date and which students of the class belong
''' to it. The caller hands the list over with vorbereiten before ShowDialog.
''' </summary>
Public Class NG_EListeinstellen
    Private li As NG_Data_EListe

    Public Sub vorbereiten(ByVal pl As NG_Data_EListe)
        Dim kl As KGData = pl.top.top
        li = pl
        TextBox1.Text = li.titel
        TextBox2.Text = li.datum
        CheckedListBox1.Items.Clear()
        For i = 0 To kl.Schuelerzahl - 1
            CheckedListBox1.Items.Add(kl.Schuelername(i), li.IstSchueler(kl.SchuelerSID(i)))
        Next
    End Sub

    Private Sub OK_Button_Click(sender As Object, e As EventArgs) Handles OK_Button.Click
        Dim kl As KGData = li.top.top
        If TextBox1.Text <> li.titel Then li.setname(TextBox1.Text)
        li.datum = TextBox2.Text
        For i = 0 To kl.Schuelerzahl - 1
            If CheckedListBox1.GetItemChecked(i) And Not li.IstSchueler(kl.SchuelerSID(i)) Then li.schuelerdazu(kl.SchuelerSID(i))
            If Not CheckedListBox1.GetItemChecked(i) And li.IstSchueler(kl.SchuelerSID(i)) Then li.schuelerentf(li.SchuelerIndex(kl.SchuelerSID(i)))
        Next
        mw.ischanged = True
    End Sub
End Class
