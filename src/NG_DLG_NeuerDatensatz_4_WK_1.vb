''' <summary>
''' This is step 4 of a new dataset. Groups that do not follow a class (courses, class parts) are
''' created here, one per click, through step 5; Fertig ends the wizard.
''' </summary>
Public Class NG_DLG_NeuerDatensatz_4_WK_1
    Private Sub Gruppe_Button_Click(sender As Object, e As EventArgs) Handles Gruppe_Button.Click
        NG_DLG_NeuerDatensatz_5_Gruppen.ShowDialog()
    End Sub

    Private Sub OK_Button_Click(sender As Object, e As EventArgs) Handles OK_Button.Click
        DialogResult = DialogResult.OK
        Me.Close()
    End Sub
End Class
