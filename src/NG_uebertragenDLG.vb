''' <summary>
''' Transfers the results of a list (pl.ergebnis) into one column of the subject's main list. The
''' column is kept in pl.Trans_nummer: 1 to 3 and 4 to 6 are the exams (sa 0 to 5) of half-year 1
''' and 2, 11 to 16 and 31 the other marks of half-year 1 (mn 0 to 6), 21 to 26 and 32 those of
''' half-year 2 (mn 7 to 13), 41 the written and 42 the oral exam. Trans_radio names the group.
''' </summary>
Public Class NG_uebertragenDLG
    Public kl As KGData
    Public fa As FData
    Public pl As NG_Unterliste
    ''' <summary>
    ''' The transfer code of each entry in ListBox1.
    ''' </summary>
    Private codes As New List(Of Integer)

    Private Sub NG_uebertragenDLG_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Label1.Text = "Ergebnisse der Liste """ & pl.titel & """ in die Hauptliste " & kl.Klasse & " - " & fa.Fach & " übertragen nach:"
        RadioButton3.Enabled = fa.hatpruefung
        ' The last target is offered again; spalten fills the list whenever a group is checked.
        RadioButton1.Checked = False
        RadioButton2.Checked = False
        RadioButton3.Checked = False
        Select Case pl.Trans_radio
            Case 2
                RadioButton2.Checked = True
            Case 3
                RadioButton3.Checked = fa.hatpruefung
        End Select
        If Not (RadioButton2.Checked Or RadioButton3.Checked) Then RadioButton1.Checked = True
    End Sub

    Private Sub spalten(sender As Object, e As EventArgs) Handles RadioButton1.CheckedChanged, RadioButton2.CheckedChanged, RadioButton3.CheckedChanged
        Dim hl As NG_Hauptliste = fa.HauptlisteSenden
        Dim hj As Integer
        ListBox1.Items.Clear()
        codes.Clear()
        If RadioButton3.Checked Then
            codes.AddRange({41, 42})
            ListBox1.Items.AddRange({"Schriftliche Prüfung", "Mündliche Prüfung"})
        ElseIf RadioButton1.Checked Or RadioButton2.Checked Then
            If RadioButton2.Checked Then hj = 1 Else hj = 0
            ' Only the exam columns that the half-year result counts (see SchnittSA).
            For n = 0 To fa.Schulaufgabenzahl / 2 - 1
                codes.Add(n + 1 + 3 * hj)
                ListBox1.Items.Add((n + 1) & ". Schulaufgabe " & hl.ssa(n + 3 * hj))
            Next
            For n = 0 To 6
                If n < 6 Then codes.Add(11 + 10 * hj + n) Else codes.Add(31 + hj)
                ListBox1.Items.Add((n + 1) & ". sonstige Note (" & hl.ma(n + 7 * hj) & ")")
            Next
        End If
        ListBox1.SelectedIndex = codes.IndexOf(pl.Trans_nummer)
        OK_Button.Enabled = ListBox1.SelectedIndex >= 0
    End Sub

    Private Sub ListBox1_SelectedIndexChanged(sender As Object, e As EventArgs) Handles ListBox1.SelectedIndexChanged
        OK_Button.Enabled = ListBox1.SelectedIndex >= 0
    End Sub

    ''' <summary>
    ''' Students without a result leave the main list as it is; the main list asks before it
    ''' overwrites a different mark.
    ''' </summary>
    Private Sub OK_Button_Click(sender As Object, e As EventArgs) Handles OK_Button.Click
        Dim hl As NG_Hauptliste = fa.HauptlisteSenden
        Dim code As Integer = codes(ListBox1.SelectedIndex)
        Dim id, wert As Integer
        pl.Trans_nummer = code
        For i = 0 To pl.AnzSchueler - 1
            id = pl.SchuelerId(i)
            wert = pl.ergebnis(i)
            If wert >= 0 Then
                Select Case code
                    Case 1 To 6
                        hl.sabyid(id, code - 1, True) = wert
                    Case 11 To 16
                        hl.mnbyid(id, code - 11, True) = wert
                    Case 21 To 26
                        hl.mnbyid(id, code - 14, True) = wert
                    Case 31, 32
                        hl.mnbyid(id, 6 + 7 * (code - 31), True) = wert
                    Case 41
                        hl.SPruefbyid(id, True) = wert
                    Case 42
                        hl.MPruefbyid(id, True) = wert
                End Select
            End If
        Next
        ' The list counts as transferred, so closing its tab does not offer the transfer again.
        pl.relich()
        mw.ischanged = True
    End Sub
End Class
