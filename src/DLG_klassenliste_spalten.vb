''' <summary>
''' Edits the column titles of the class list: the caller fills ListBox1 with the current titles
''' and reads them back on OK.
''' </summary>
Public Class DLG_klassenliste_spalten

    Private Sub ListBox1_SelectedIndexChanged(sender As Object, e As EventArgs) Handles ListBox1.SelectedIndexChanged
        If ListBox1.SelectedIndex >= 0 Then TextBox1.Text = ListBox1.SelectedItem.ToString
    End Sub

    Private Sub Hinzufuegen_Click(sender As Object, e As EventArgs) Handles Hinzufuegen.Click
        If TextBox1.Text <> "" Then ListBox1.Items.Add(TextBox1.Text)
    End Sub

    Private Sub Aendern_Click(sender As Object, e As EventArgs) Handles Aendern.Click
        If ListBox1.SelectedIndex >= 0 Then ListBox1.Items(ListBox1.SelectedIndex) = TextBox1.Text
    End Sub

    Private Sub Entfernen_Click(sender As Object, e As EventArgs) Handles Entfernen.Click
        If ListBox1.SelectedIndex >= 0 Then ListBox1.Items.RemoveAt(ListBox1.SelectedIndex)
    End Sub
End Class
