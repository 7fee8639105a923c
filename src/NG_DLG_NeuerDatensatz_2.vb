Public Class NG_DLG_NeuerDatensatz_2
    Private Sub OK_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OK_Button.Click
        For i = 0 To ListBox1.SelectedItems.Count - 1
            mw.hauptdaten.GruppeAnlegen(ListBox1.SelectedItems(i).ToString, True)

            ' The group just created is taken as the last one, so each is configured before the
            ' next is created.
            NG_DLG_NeuerDatensatz_3_KFach.NG_DLG_PreStart(mw.hauptdaten(mw.hauptdaten.Gruppenzahl - 1))
            NG_DLG_NeuerDatensatz_3_KFach.ShowDialog()
        Next
        DialogResult = DialogResult.OK
        Me.Close()
        NG_DLG_NeuerDatensatz_4_WK_1.ShowDialog()
    End Sub


    Private Sub NG_DLG_NeuerDatensatz_2_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        '/* hier wird die Listbox mit Klassen gefüllt -> soltle befüllt werden -> */
        ListBox1.Items.Clear()
        For i = 0 To mw.hauptdaten.KlassenInSchuelerDaten - 1
            Dim vorhanden As Boolean = False
            For j = 0 To mw.hauptdaten.Gruppenzahl - 1
                ' vorhanden turns True when a group for this class already exists, which keeps the
                ' class out of the list.
                If mw.hauptdaten(j).Klasse = mw.hauptdaten.DKlasse(i) Then
                    '' nicht doppelt hinzufügen 
                    vorhanden = True
                End If
            Next
            If Not vorhanden Then ListBox1.Items.Add(mw.hauptdaten.DKlasse(i))
        Next
    End Sub
End Class
