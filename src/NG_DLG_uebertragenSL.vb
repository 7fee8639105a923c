''' <summary>
''' Transfers the results of a list (ul.ergebnis) into one part of a Sammelliste of the same
''' subject (fa.Sammelliste, the collective lists that have parts).
''' </summary>
Public Class NG_DLG_uebertragenSL
    Public kl As KGData
    Public fa As FData
    Public ul As NG_Unterliste

    Private Sub NG_DLG_uebertragenSL_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Label1.Text = "Ergebnisse der Liste """ & ul.titel & """ (" & kl.Klasse & " - " & fa.Fach & ") übertragen in Sammelliste und Teil:"
        ComboBox1.Items.Clear()
        ListBox1.Items.Clear()
        For i = 0 To fa.numSammel - 1
            ComboBox1.Items.Add(fa.Sammelliste(i).titel)
        Next
        If ComboBox1.Items.Count > 0 Then ComboBox1.SelectedIndex = 0
        OK_Button.Enabled = False
    End Sub

    Private Sub ComboBox1_SelectedIndexChanged(sender As Object, e As EventArgs) Handles ComboBox1.SelectedIndexChanged
        Dim sl As NG_SListe = fa.Sammelliste(ComboBox1.SelectedIndex)
        ListBox1.Items.Clear()
        For t = 0 To sl.steile - 1
            ListBox1.Items.Add("Teil " & (t + 1) & " " & sl.teiltitel(t))
        Next
    End Sub

    Private Sub ListBox1_SelectedIndexChanged(sender As Object, e As EventArgs) Handles ListBox1.SelectedIndexChanged
        OK_Button.Enabled = ListBox1.SelectedIndex >= 0
    End Sub

    ''' <summary>
    ''' Students of the Sammelliste without a result in ul keep their entry.
    ''' </summary>
    Private Sub OK_Button_Click(sender As Object, e As EventArgs) Handles OK_Button.Click
        Dim sl As NG_SListe = fa.Sammelliste(ComboBox1.SelectedIndex)
        For i = 0 To ul.AnzSchueler - 1
            If ul.ergebnis(i) >= 0 Then sl.teilergID(ul.SchuelerId(i), ListBox1.SelectedIndex) = ul.ergebnis(i)
        Next
        mw.ischanged = True
    End Sub
End Class
