'Dialogfeld zur Bearbeitung von Gruppenmitgliedern

Public Class NG_DLG_GruppenMitgliederBearbeiten
    ' Gruppe in der die Schüler die Mitglied sind bzw werden sollen
    ' wird beim aufruf mitgegeben
    Public Gruppe As KGData


    ' Form laden
    Private Sub NG_DLG_GruppenMitgliederBearbeiten_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ' Set while scanning the Ausbildungsrichtung entries so that each direction is added only
        ' once.
        Dim vorhanden As Boolean

        ' Klassen eintragen
        Klasse.Items.Clear()
        ' "Alle" at index 0 means no filter. Setting SelectedIndex below fires
        ' SelectedIndexChanged, which already refills ListBox1 while the other combo boxes are
        ' still empty.
        Klasse.Items.Add("Alle")
        For i = 0 To mw.hauptdaten.KlassenInSchuelerDaten - 1
            Klasse.Items.Add(mw.hauptdaten.DKlasse(i))
        Next
        Klasse.SelectedIndex = 0

        ' AR eintragen
        Ausbildungsrichtung.Items.Clear()
        Ausbildungsrichtung.Items.Add("Alle")

        ' Collects the distinct AR values in the order they first appear among the students, using
        ' a linear search through the items already added.
        For i = 0 To mw.hauptdaten.Schuelerzahl - 1
            vorhanden = False
            For j = 0 To Ausbildungsrichtung.Items.Count - 1
                If Ausbildungsrichtung.Items(j).ToString = mw.hauptdaten.Schueler(i).AR Then
                    vorhanden = True
                End If
            Next
            If vorhanden = False Then
                Ausbildungsrichtung.Items.Add(mw.hauptdaten.Schueler(i).AR)
            End If
        Next
        Ausbildungsrichtung.SelectedIndex = 0

        ' JS eintragen
        Jahrgangsstufe.Items.Clear()
        Jahrgangsstufe.Items.Add("Alle")
        ' Grades 10 to 13 end up at indices 1 to 4. ListBox1Füllen relies on this layout when it
        ' turns an index back into a grade.
        For i = 10 To 13
            Jahrgangsstufe.Items.Add(i)
        Next
        Jahrgangsstufe.SelectedIndex = 0

        ListBox1Füllen()

        ' Gruppendaten in ListBox2
        ListBox2Füllen()
    End Sub
    Private Sub ListBox1Füllen()
        ListBox1.Items.Clear()

        For i = 0 To mw.hauptdaten.Schuelerzahl - 1
            ' The SelectedIndex >= 0 checks skip all students while a combo box has no selection,
            ' as happens during Load. The grade test maps an index to a grade by adding 9, so
            ' index 2 matches JS 11.
            If ((Klasse.SelectedIndex >= 0 And Jahrgangsstufe.SelectedIndex >= 0 And Ausbildungsrichtung.SelectedIndex >= 0 _
                AndAlso (Klasse.SelectedIndex = 0 Or Klasse.SelectedItem.ToString = mw.hauptdaten.Schueler(i).Klasse) _
                AndAlso (Ausbildungsrichtung.SelectedIndex = 0 Or Ausbildungsrichtung.SelectedItem.ToString = mw.hauptdaten.Schueler(i).AR) _
                AndAlso (Jahrgangsstufe.SelectedIndex = 0 Or (mw.hauptdaten.Schueler(i).JS = Jahrgangsstufe.SelectedIndex + 9)))) Then
                ' Entries have the form "ID: Name". The add button later parses the number before
                ' the colon.
                ListBox1.Items.Add(mw.hauptdaten.Schueler(i).ID & ": " & mw.hauptdaten.Schueler(i).Schuelername)
            End If
        Next
    End Sub
    Private Sub ListBox2Füllen()
        ' With no Gruppe assigned, ListBox2 keeps its current contents.
        If Gruppe IsNot Nothing Then
            ListBox2.Items.Clear()
            For i = 0 To Gruppe.Schuelerzahl - 1
                ListBox2.Items.Add(Gruppe.SchuelerSID(i) & ": " & Gruppe.Schuelername(i))
            Next
        End If
    End Sub

    Private Sub Klasse_SelectedIndexChanged(sender As Object, e As EventArgs) Handles Klasse.SelectedIndexChanged, _
        Ausbildungsrichtung.SelectedIndexChanged, Jahrgangsstufe.SelectedIndexChanged
        ListBox1Füllen()
    End Sub

    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click
        Dim eing As String()

        ReDim eing(3)
        If ListBox1.SelectedItems.Count > 0 Then
            For i = 0 To ListBox1.SelectedItems.Count - 1
                ' Split at ":" gives the ID text in element 0. For "17: Name", CInt("17") is 17.
                eing = Split(ListBox1.SelectedItems(i).ToString, ":")
                ' Uses the Gruppe set by the caller. The list entry only supplies the student ID.
                Gruppe.neuerSchueler(CInt(eing(0)), False, False)
            Next
        End If
        ListBox2Füllen()
    End Sub

    Private Sub Button2_Click(sender As Object, e As EventArgs) Handles Button2.Click
        Dim eing As String()

        ReDim eing(3)
        If ListBox2.SelectedItems.Count > 0 Then
            ' The loop changes only Gruppe. ListBox2 is rebuilt afterwards, so its selection stays
            ' intact while the loop runs.
            For i = ListBox2.SelectedItems.Count - 1 To 0 Step -1
                eing = Split(ListBox2.SelectedItems(i).ToString, ":")
                Gruppe.schuelerentf(CInt(eing(0)))
            Next
        End If
        ListBox2Füllen()
    End Sub

    Private Sub Button3_Click(sender As Object, e As EventArgs) Handles Button3.Click
        Me.Close()
    End Sub

    Private Sub Button4_Click(sender As Object, e As EventArgs) Handles Button4.Click
        ' Selects every student that passes the current filter.
        ListBox1.SelectedItems.Clear()
        For i = 0 To ListBox1.Items.Count - 1
            ListBox1.SelectedItems.Add(ListBox1.Items(i))
        Next
    End Sub

    ''' <summary>
    ''' Inverts the selection. Each index is tested before only that index is changed, so later
    ''' checks are not affected.
    ''' </summary>
    Private Sub Button5_Click(sender As Object, e As EventArgs) Handles Button5.Click
        For i = 0 To ListBox1.Items.Count - 1
            If ListBox1.SelectedIndices.Contains(i) = True Then
                ListBox1.SelectedItems.Remove(ListBox1.Items(i))
            Else
                ListBox1.SelectedItems.Add(ListBox1.Items(i))
            End If
        Next
    End Sub
End Class
