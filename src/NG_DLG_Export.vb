''' <summary>
''' Export options for a class with all its subjects (alle) or for one subject fa of class kl:
''' encrypt with a password (CheckBox1, TextBox1) and remove the data after writing (CheckBox2).
''' The caller writes the file.
''' </summary>
Public Class NG_DLG_Export
    ''' <summary>
    ''' Set by the caller before ShowDialog.
    ''' </summary>
    Public kl As KGData
    Public fa As FData
    Public alle As Boolean

    Private Sub NG_DLG_Export_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        If alle Then
            Label1.Text = "Export der Klasse/Gruppe " & kl.Klasse & " mit allen Fächern"
        Else
            Label1.Text = "Export des Fachs " & fa.Fach & " der Klasse/Gruppe " & kl.Klasse
        End If
        CheckBox1.Checked = False
        TextBox1.Text = ""
        CheckBox2.Checked = False
    End Sub

    Private Sub CheckBox1_CheckedChanged(sender As Object, e As EventArgs) Handles CheckBox1.CheckedChanged
        TextBox1.Enabled = CheckBox1.Checked
    End Sub
End Class
