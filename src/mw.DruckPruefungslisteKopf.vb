' Draws the two-row column header of a printed list onto a page during a print event, starting at
' the page's left margin and at a caller-given y. The top row puts group captions over the
' semester, exam and influence column blocks. The second row labels each single column, and its
' semester cells depend on the year value of one student reached through nghl.top.top. Every cell
' is filled and outlined with NG_Farben colours for the current farbTheme, and each caption is
' centred by subtracting half its measured width from the cell's middle. The header occupies y to
' y + 30.
Option Strict Off
Option Explicit On


Partial Public Class mw
    Inherits System.Windows.Forms.Form
#Region "Drucken"

    ''' <summary>
    ''' y is the top of the header. Nothing is returned, so the caller must move its own y past the
    ''' 30 units drawn here.
    ''' </summary>
    Private Sub Print_PrL_Top(ByVal e As System.Drawing.Printing.PrintPageEventArgs, ByVal y As Integer)
        Dim li As Integer
        ' li holds the left margin. Every column x below is a fixed offset from it, so widening
        ' one cell means shifting every later offset.
        With e.MarginBounds : li = .Left : End With

        ' First row, height 15: the "Halbjahre" box spans li+200 to li+290, covering all the
        ' semester cells that the second row can draw beneath it.
        e.Graphics.FillRectangle(NG_Farben.FuellFarben(farbTheme, 4), li + 200, y, 90, CSng(15))
        e.Graphics.DrawRectangle(NG_Farben.LinienFarben(farbTheme, 5), li + 200, y, 90, CSng(15)) ' Gruppengroesse

        ' Centring: x is the cell middle minus half the measured text width. Here the middle is
        ' li+245 = li+200 + 90/2.
        e.Graphics.DrawString("Halbjahre", FONT_A08N, NG_Farben.FuellFarben(farbTheme, 5), CSng(li + 245) - e.Graphics.MeasureString("Halbjahre", FONT_A08N).Width / 2, CSng(y + 2))

        e.Graphics.FillRectangle(NG_Farben.FuellFarben(farbTheme, 4), li + 290, y, 90, CSng(15))
        e.Graphics.DrawRectangle(NG_Farben.LinienFarben(farbTheme, 5), li + 290, y, 90, CSng(15)) ' Gruppengroesse

        e.Graphics.DrawString("Prüfung", FONT_A08N, NG_Farben.FuellFarben(farbTheme, 5), CSng(li + 335) - e.Graphics.MeasureString("Prüfung", FONT_A08N).Width / 2, CSng(y + 2))

        ' This box spans 16 cells of 20, which is 320, matching the cells drawn in the loop below.
        ' The strip from li+380 to li+410 above AZ gets no top-row box.
        e.Graphics.FillRectangle(NG_Farben.FuellFarben(farbTheme, 4), li + 410, y, 320, CSng(15))
        e.Graphics.DrawRectangle(NG_Farben.LinienFarben(farbTheme, 5), li + 410, y, 320, CSng(15)) ' Gruppengroesse

        e.Graphics.DrawString("Einfluss mündliche Prüfung", FONT_A08N, NG_Farben.FuellFarben(farbTheme, 5), CSng(li + 570) - e.Graphics.MeasureString("Einfluss mündliche Prüfung", FONT_A08N).Width / 2, CSng(y + 2))

        ' Second row at y+15: one fill covers Nr and Name (200 wide), then two outlines split it
        ' into a 20-wide Nr cell and a 180-wide Name cell.
        e.Graphics.FillRectangle(NG_Farben.FuellFarben(farbTheme, 4), li, CSng(y + 15), 200, CSng(15))
        e.Graphics.DrawRectangle(NG_Farben.LinienFarben(farbTheme, 5), li, CSng(y + 15), 20, CSng(15)) ' Gruppengroesse

        e.Graphics.DrawRectangle(NG_Farben.LinienFarben(farbTheme, 5), li + 20, CSng(y + 15), 180, CSng(15)) ' Gruppengroesse
        e.Graphics.DrawString("Nr", FONT_A08N, NG_Farben.FuellFarben(farbTheme, 5), CSng(li + 10) - e.Graphics.MeasureString("Nr", FONT_A08N).Width / 2, CSng(y + 17))
        ' Name is left-aligned with a 2-unit inset, not centred.
        e.Graphics.DrawString("Name", FONT_A08N, NG_Farben.FuellFarben(farbTheme, 5), CSng(li + 22), CSng(y + 17))

        ' The JS value of the student at index 1 of SchuelerSID decides the semester labels for
        ' the whole header. A value of 12 gives three cells (11/2, 12/1, 12/2); any other value
        ' gives two (13/1, 13/2).
        If hauptdaten.SchuelerVonId(nghl.top.top.SchuelerSID(1)).JS = 12 Then
            e.Graphics.FillRectangle(NG_Farben.FuellFarben(farbTheme, 4), li + 200, CSng(y + 15), 30, CSng(15))
            e.Graphics.DrawRectangle(NG_Farben.LinienFarben(farbTheme, 5), li + 200, CSng(y + 15), 30, CSng(15)) ' Gruppengroesse
            e.Graphics.DrawString("11/2", FONT_A08N, NG_Farben.FuellFarben(farbTheme, 5), CSng(li + 215) - e.Graphics.MeasureString("11/2", FONT_A08N).Width / 2, CSng(y + 17))


            e.Graphics.FillRectangle(NG_Farben.FuellFarben(farbTheme, 4), li + 230, CSng(y + 15), 30, CSng(15))
            e.Graphics.DrawRectangle(NG_Farben.LinienFarben(farbTheme, 5), li + 230, CSng(y + 15), 30, CSng(15)) ' Gruppengroesse
            e.Graphics.DrawString("12/1", FONT_A08N, NG_Farben.FuellFarben(farbTheme, 5), CSng(li + 245) - e.Graphics.MeasureString("12/1", FONT_A08N).Width / 2, CSng(y + 17))

            e.Graphics.FillRectangle(NG_Farben.FuellFarben(farbTheme, 4), li + 260, CSng(y + 15), 30, CSng(15))
            e.Graphics.DrawRectangle(NG_Farben.LinienFarben(farbTheme, 5), li + 260, CSng(y + 15), 30, CSng(15)) ' Gruppengroesse
            e.Graphics.DrawString("12/2", FONT_A08N, NG_Farben.FuellFarben(farbTheme, 5), CSng(li + 275) - e.Graphics.MeasureString("12/2", FONT_A08N).Width / 2, CSng(y + 17))

        Else
            ' In this branch the cell from li+200 to li+230 is neither filled nor outlined, so the
            ' two cells stay under the right end of the Halbjahre box.
            e.Graphics.FillRectangle(NG_Farben.FuellFarben(farbTheme, 4), li + 230, CSng(y + 15), 30, CSng(15))
            e.Graphics.DrawRectangle(NG_Farben.LinienFarben(farbTheme, 5), li + 230, CSng(y + 15), 30, CSng(15)) ' Gruppengroesse
            e.Graphics.DrawString("13/1", FONT_A08N, NG_Farben.FuellFarben(farbTheme, 5), CSng(li + 245) - e.Graphics.MeasureString("13/1", FONT_A08N).Width / 2, CSng(y + 17))

            e.Graphics.FillRectangle(NG_Farben.FuellFarben(farbTheme, 4), li + 260, CSng(y + 15), 30, CSng(15))
            e.Graphics.DrawRectangle(NG_Farben.LinienFarben(farbTheme, 5), li + 260, CSng(y + 15), 30, CSng(15)) ' Gruppengroesse
            e.Graphics.DrawString("13/2", FONT_A08N, NG_Farben.FuellFarben(farbTheme, 5), CSng(li + 275) - e.Graphics.MeasureString("13/2", FONT_A08N).Width / 2, CSng(y + 17))
        End If

        ' Four 30-wide cells at offsets 290, 320, 350 and 380 end exactly where the numbered cells
        ' start at li+410.
        e.Graphics.FillRectangle(NG_Farben.FuellFarben(farbTheme, 4), li + 290, CSng(y + 15), 30, CSng(15))
        e.Graphics.DrawRectangle(NG_Farben.LinienFarben(farbTheme, 5), li + 290, CSng(y + 15), 30, CSng(15)) ' Gruppengroesse

        e.Graphics.DrawString("sP", FONT_A08N, NG_Farben.FuellFarben(farbTheme, 5), CSng(li + 305) - e.Graphics.MeasureString("sP", FONT_A08N).Width / 2, CSng(y + 17))

        e.Graphics.FillRectangle(NG_Farben.FuellFarben(farbTheme, 4), li + 320, CSng(y + 15), 30, CSng(15))
        e.Graphics.DrawRectangle(NG_Farben.LinienFarben(farbTheme, 5), li + 320, CSng(y + 15), 30, CSng(15)) ' Gruppengroesse
        e.Graphics.DrawString("mP", FONT_A08N, NG_Farben.FuellFarben(farbTheme, 5), CSng(li + 335) - e.Graphics.MeasureString("mP", FONT_A08N).Width / 2, CSng(y + 17))

        e.Graphics.FillRectangle(NG_Farben.FuellFarben(farbTheme, 4), li + 350, CSng(y + 15), 30, CSng(15))
        e.Graphics.DrawRectangle(NG_Farben.LinienFarben(farbTheme, 5), li + 350, CSng(y + 15), 30, CSng(15)) ' Gruppengroesse
        e.Graphics.DrawString("Pr", FONT_A08N, NG_Farben.FuellFarben(farbTheme, 5), CSng(li + 365) - e.Graphics.MeasureString("Pr", FONT_A08N).Width / 2, CSng(y + 17))

        e.Graphics.FillRectangle(NG_Farben.FuellFarben(farbTheme, 4), li + 380, CSng(y + 15), 30, CSng(15))
        e.Graphics.DrawRectangle(NG_Farben.LinienFarben(farbTheme, 5), li + 380, CSng(y + 15), 30, CSng(15)) ' Gruppengroesse
        e.Graphics.DrawString("AZ", FONT_A08N, NG_Farben.FuellFarben(farbTheme, 5), CSng(li + 395) - e.Graphics.MeasureString("AZ", FONT_A08N).Width / 2, CSng(y + 17))

        ' Sixteen 20-wide cells with labels counting down from 15 to 0. For i = 15 the cell runs
        ' from li+710 to li+730, the right edge of the group box above.
        For i = 0 To 15
            e.Graphics.FillRectangle(NG_Farben.FuellFarben(farbTheme, 4), li + 410 + (20 * i), CSng(y + 15), 20, CSng(15))
            e.Graphics.DrawRectangle(NG_Farben.LinienFarben(farbTheme, 5), li + 410 + (20 * i), CSng(y + 15), 20, CSng(15)) ' Code

            ' The label is centred at the cell middle, li+420+20*i. For i = 0, "15" is centred
            ' on li+420.
            e.Graphics.DrawString(CStr(15 - i), FONT_A08N, NG_Farben.FuellFarben(farbTheme, 5), CSng((li + 420) + (20 * i)) - e.Graphics.MeasureString(CStr(15 - i), FONT_A08N).Width / 2, CSng(y + 17))
        Next i

    End Sub
#End Region ' Methoden zu Drucken

End Class
