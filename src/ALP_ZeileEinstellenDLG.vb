''' <summary>
''' Print settings of one row of a work list (NG_Punkteliste: double click or context menu
''' on a student's name): a page break before it, a gap before it, or left out of the print.
''' The caller reads RadioButton1 to 3 and TextBox1 (the gap in mm, stored times four).
''' </summary>
Public Class ALP_ZeileEinstellenDLG
    ''' <summary>
    ''' Shows the current setting: -1 is a page break, below -1 not printed, otherwise the gap.
    ''' </summary>
    Public Overridable Sub einrichten(ByVal abstand As Integer, ByVal titel As String)
        Label1.Text = "Zeile: " & titel
        RadioButton1.Checked = (abstand = -1)
        RadioButton3.Checked = (abstand < -1)
        RadioButton2.Checked = (abstand >= 0)
        If abstand >= 0 Then TextBox1.Text = abstand / 4 Else TextBox1.Text = "0"
    End Sub
End Class
