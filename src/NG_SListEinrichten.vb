''' <summary>
''' Sets up a Sammelliste (li): title, date, its parts with title and weight, and which students of
''' the class belong to it.
''' </summary>
Public Class NG_SListEinrichten
    Public li As NG_SListe

    Private Sub NG_SListEinrichten_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Dim kl As KGData = li.top.top
        TextBox1.Text = li.titel
        TextBox2.Text = li.datum
        DataGridView1.Rows.Clear()
        For t = 0 To li.steile - 1
            DataGridView1.Rows.Add(li.teiltitel(t), li.tgewicht(t))
        Next
        NumericUpDown1.Value = li.steile
        CheckedListBox1.Items.Clear()
        For i = 0 To kl.Schuelerzahl - 1
            CheckedListBox1.Items.Add(kl.Schuelername(i), li.IstSchueler(kl.SchuelerSID(i)))
        Next
    End Sub

    ''' <summary>
    ''' One row per part; new parts start with weight 1.
    ''' </summary>
    Private Sub NumericUpDown1_ValueChanged(sender As Object, e As EventArgs) Handles NumericUpDown1.ValueChanged
        Do While DataGridView1.Rows.Count < NumericUpDown1.Value
            DataGridView1.Rows.Add("", 1)
        Loop
        Do While DataGridView1.Rows.Count > NumericUpDown1.Value
            DataGridView1.Rows.RemoveAt(DataGridView1.Rows.Count - 1)
        Loop
    End Sub

    Private Sub OK_Button_Click(sender As Object, e As EventArgs) Handles OK_Button.Click
        Dim kl As KGData = li.top.top
        If TextBox1.Text <> li.titel Then li.setname(TextBox1.Text)
        li.datum = TextBox2.Text
        ' The count first: titles can only be set for parts below it.
        li.steile = NumericUpDown1.Value
        For t = 0 To li.steile - 1
            li.teiltitel(t) = DataGridView1.Rows(t).Cells(0).Value & ""
            If IsNumeric(DataGridView1.Rows(t).Cells(1).Value) Then li.tgewicht(t, False) = CDbl(DataGridView1.Rows(t).Cells(1).Value)
        Next
        For i = 0 To kl.Schuelerzahl - 1
            If CheckedListBox1.GetItemChecked(i) And Not li.IstSchueler(kl.SchuelerSID(i)) Then li.schuelerdazu(kl.SchuelerSID(i))
            If Not CheckedListBox1.GetItemChecked(i) And li.IstSchueler(kl.SchuelerSID(i)) Then li.schuelerentf(li.SchuelerIndex(kl.SchuelerSID(i)))
        Next
        mw.ischanged = True
    End Sub
End Class
