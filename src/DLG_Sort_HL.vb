''' <summary>
''' Chooses the row order of the main list and the exam list: sortval 0 lists the pupils by name,
''' 1 groups them under their classes (NG_TAB_Hauptliste/NG_TAB_Pruefungsliste.BuildList).
''' </summary>
Public Class DLG_Sort_HL
    Public sortval As Integer

    Private Sub DLG_Sort_HL_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ' The caller sets sortval before ShowDialog; the choice starts from it.
        RadioButton1.Checked = (sortval = 0)
        RadioButton2.Checked = (sortval = 1)
    End Sub

    Private Sub OK_Button_Click(sender As Object, e As EventArgs) Handles OK_Button.Click
        If RadioButton2.Checked Then sortval = 1 Else sortval = 0
    End Sub
End Class
