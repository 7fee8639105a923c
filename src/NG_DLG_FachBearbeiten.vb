''' <summary>
''' Changes the properties of the subject fa that FData lets change: number of exams, teacher and
''' exam subject. Name and short name are shown only, since FData keeps them read-only.
''' </summary>
Public Class NG_DLG_FachBearbeiten
    ''' <summary>
    ''' Set by the caller before ShowDialog.
    ''' </summary>
    Public fa As FData

    Private Sub NG_DLG_FachBearbeiten_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Label1.Text = "Fach " & fa.Fach & " (" & fa.Fachk & ") der Klasse/Gruppe " & fa.top.Klasse
        Schulaufgaben.Value = fa.Schulaufgabenzahl
        Fachlehrer.Text = fa.Fachlehrer
        Pruefungsfach.Checked = fa.IsPrFach
    End Sub

    Private Sub OK_Button_Click(sender As Object, e As EventArgs) Handles OK_Button.Click
        fa.Schulaufgabenzahl = Schulaufgaben.Value
        fa.Fachlehrer = Fachlehrer.Text
        fa.IsPrFach = Pruefungsfach.Checked
        mw.ischanged = True
    End Sub
End Class
