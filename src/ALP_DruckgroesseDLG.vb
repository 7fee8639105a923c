''' <summary>
''' Chooses the print size of a work list (NG_Punkteliste.druckgroesse): printmult 1, 2 or 3
''' multiplies every cell and picks the font of the print (mw.DruckArbeitsliste.vb NG_ArbeitlisteDrucken).
''' </summary>
Public Class ALP_DruckgroesseDLG
    ''' <summary>
    ''' Checks the button of the list's present size; any other value counts as 1.
    ''' </summary>
    Public Sub einrichten(ByVal printmult As Integer)
        RadioButton2.Checked = (printmult = 2)
        RadioButton3.Checked = (printmult = 3)
        RadioButton1.Checked = Not (RadioButton2.Checked Or RadioButton3.Checked)
    End Sub
End Class
