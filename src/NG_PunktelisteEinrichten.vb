''' <summary>
''' Sets up a work list (li): title, date, number of tasks, how points are entered and summed,
''' the subtotals and which students of the class belong to it. Task titles and maximum points are
''' entered in the list's own tab. A list without a points key gets the usual one ("abi").
''' </summary>
Public Class NG_PunktelisteEinrichten
    Public li As NG_Arbeitliste

    Private Sub NG_PunktelisteEinrichten_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Dim kl As KGData = li.top.top
        TextBox1.Text = li.titel
        TextBox2.Text = li.datum
        NumericUpDown1.Value = li.aufgaben
        CheckBox1.Checked = li.halbeBE
        CheckBox2.Checked = li.miBE
        CheckBox3.Checked = li.aufr
        ' A subtotal follows task zspos and adds up the tasks it counts; shown here as the first
        ' and last of them, numbered from 1.
        DataGridView1.Rows.Clear()
        For k = 0 To li.zws - 1
            Dim von As Integer = -1, bis As Integer = -1
            For j = 0 To 139
                If li.zscount(k, j) Then
                    If von < 0 Then von = j
                    bis = j
                End If
            Next
            DataGridView1.Rows.Add(li.zstitel(k), li.zspos(k) + 1, von + 1, bis + 1)
        Next
        CheckedListBox1.Items.Clear()
        For i = 0 To kl.Schuelerzahl - 1
            CheckedListBox1.Items.Add(kl.Schuelername(i), li.IstSchueler(kl.SchuelerSID(i)))
        Next
    End Sub

    Private Sub OK_Button_Click(sender As Object, e As EventArgs) Handles OK_Button.Click
        Dim kl As KGData = li.top.top
        Dim k As Integer = 0
        If TextBox1.Text <> li.titel Then li.setname(TextBox1.Text)
        li.datum = TextBox2.Text
        li.setaufgaben(NumericUpDown1.Value)
        li.halbeBE = CheckBox1.Checked
        li.miBE = CheckBox2.Checked
        li.aufr = CheckBox3.Checked
        For Each r As DataGridViewRow In DataGridView1.Rows
            If Not r.IsNewRow Then
                li.zstitel(k) = r.Cells(0).Value & ""
                li.zspos(k) = Val(r.Cells(1).Value) - 1
                For j = 0 To 139
                    li.zscount(k, j) = (j >= Val(r.Cells(2).Value) - 1 And j <= Val(r.Cells(3).Value) - 1)
                Next
                k = k + 1
            End If
        Next
        li.zws = k
        If li.spkey(15) < 0 Then
            For p = 0 To 15
                li.spkey(p) = NG_DLG_AL_SkalierungAendern.abi(p)
            Next
            li.keyname = "abi"
        End If
        ' Students are added in name order and removed with their points.
        For i = 0 To kl.Schuelerzahl - 1
            If CheckedListBox1.GetItemChecked(i) And Not li.IstSchueler(kl.SchuelerSID(i)) Then li.schuelerdazu(kl.SchuelerSID(i))
            If Not CheckedListBox1.GetItemChecked(i) And li.IstSchueler(kl.SchuelerSID(i)) Then li.schuelerentf(li.SchuelerIndex(kl.SchuelerSID(i)))
        Next
        mw.ischanged = True
    End Sub
End Class
