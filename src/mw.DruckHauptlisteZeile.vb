' Draws one row of a printed class overview onto the page supplied by a PrintPageEventArgs. Every
' x position is a fixed offset from the left margin, except the year box, which is aligned to the
' right margin. From left to right the row holds a name cell, optional test boxes, two mirrored
' half-year blocks of seven grade columns each, per-half-year averages and results, and a year
' result. Text comes from nghl and hauptdaten, and brushes and pens come from NG_Farben indexed by
' farbTheme. Rows only stay apart if the caller steps y by at least 50 between calls.
Imports System.Drawing.Printing

Partial Public Class mw
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Prints one class overview row, 50 units high, with its top at y for student SID. nr is the
    ''' running row number and drives the alternating shading.
    ''' </summary>
    Private Sub Print_HL_Schueler(ByVal e As System.Drawing.Printing.PrintPageEventArgs, ByVal y As Integer, ByVal SID As Integer, ByVal nr As Integer)
        Dim recmarginx, recmarginy, recmarginwidth, recmarginheight, recmarginright As Integer
        ' All drawing below is positioned from MarginBounds.Left, so changing the left margin
        ' moves the whole row except the year box.
        recmarginx = e.MarginBounds.Left
        recmarginwidth = e.MarginBounds.Right - e.MarginBounds.Left
        recmarginy = e.MarginBounds.Top
        recmarginheight = e.MarginBounds.Bottom - e.MarginBounds.Top
        ' recmarginright works out to MarginBounds.Right and is used only for the year result box
        ' at the end.
        recmarginright = recmarginx + recmarginwidth
        Dim recmarginmidx As Integer = recmarginx + recmarginwidth / 2

        ' (nr + 1) Mod 2 is 0 for odd and 1 for even rows. Headers therefore alternate between
        ' fill colors 2 and 3, and cell backgrounds between 0 and 1.
        e.Graphics.FillRectangle(NG_Farben.FuellFarben(farbTheme, 2 + (nr + 1) Mod 2), recmarginx, y, 200, 50)
        ' The name cell spans x+0 to x+200. The other blocks follow at fixed offsets: test boxes
        ' at 205 and 450, grade blocks 230–370 and 475–615, averages 370–400 and 615–645,
        ' half-year results 400–430 and 645–675.
        e.Graphics.DrawRectangle(NG_Farben.LinienFarben(farbTheme, 5), recmarginx, y, 200, 50)
        ' The row number is centred on x+10 by subtracting half its measured width. For example, a
        ' number 12 units wide starts at x+4.
        e.Graphics.DrawString(CStr(nr), FONT_A10B, NG_Farben.FuellFarben(farbTheme, 5), CSng(recmarginx + 10) - e.Graphics.MeasureString(CStr(nr), FONT_A10B).Width / 2, y + 8)
        ' The validity check only selects the name text. The SID and all grade values further down
        ' are still requested for an invalid SID.
        If hauptdaten.SchuelerIdgueltig(SID) Then
            ' Entries for which istschueler is true get FONT_A10B, and the others get FONT_A08I.
            If nghl.top.top.istschueler(SID) Then
                e.Graphics.DrawString(hauptdaten.SchuelerName(SID), FONT_A10B, NG_Farben.FuellFarben(farbTheme, 5), recmarginx + 22, y + 8)
            Else
                e.Graphics.DrawString(hauptdaten.SchuelerName(SID), FONT_A08I, NG_Farben.FuellFarben(farbTheme, 5), recmarginx + 22, y + 8)
            End If
        Else
            ' For an SID that fails the validity check, this fixed text replaces the name.
            e.Graphics.DrawString("Schüler nicht in Datensatz", FONT_A10B, NG_Farben.FuellFarben(farbTheme, 5), recmarginx + 22, y + 8)
        End If
        ' The SID is right-aligned by subtracting its full measured width from x+198, which leaves
        ' it 2 units inside the cell's right border, on the lower text line at y+32.
        e.Graphics.DrawString(CStr(SID), FONT_A08N, NG_Farben.FuellFarben(farbTheme, 5), CSng(recmarginx + 198) - e.Graphics.MeasureString(CStr(SID), FONT_A08N).Width, y + 32)

        ' The notice shares the lower line at y+32 with the SID. It uses fill color 7, the same
        ' color as failing results.
        If nghl.legastID(SID) Then
            e.Graphics.DrawString("Gewichtung 1:1 erzwungen!", FONT_A08N, NG_Farben.FuellFarben(farbTheme, 7), recmarginx + 10, y + 32)
        End If

        '-------------------------------------------------------
        If nghl.top.Schulaufgabenzahl > 0 Then

            ' With more than two tests, each half year gets two stacked boxes at y+3 and y+27,
            ' showing test indices 0 and 1 (first half) and 3 and 4 (second half). With one or two
            ' tests, a single centred box shows only index 0 or 3. Indices 2 and 5 are never drawn
            ' here.
            If nghl.top.Schulaufgabenzahl > 2 Then
                e.Graphics.FillRectangle(NG_Farben.FuellFarben(farbTheme, (nr + 1) Mod 2), recmarginx + 205, y + 3, 20, 20)
                e.Graphics.FillRectangle(NG_Farben.FuellFarben(farbTheme, (nr + 1) Mod 2), recmarginx + 205, y + 27, 20, 20)
                e.Graphics.FillRectangle(NG_Farben.FuellFarben(farbTheme, (nr + 1) Mod 2), recmarginx + 450, y + 3, 20, 20)
                e.Graphics.FillRectangle(NG_Farben.FuellFarben(farbTheme, (nr + 1) Mod 2), recmarginx + 450, y + 27, 20, 20)

                ' Outlines are drawn after all four fills, so no fill covers a border.
                e.Graphics.DrawRectangle(NG_Farben.LinienFarben(farbTheme, 5), recmarginx + 205, y + 3, 20, 20)
                e.Graphics.DrawRectangle(NG_Farben.LinienFarben(farbTheme, 5), recmarginx + 205, y + 27, 20, 20)
                e.Graphics.DrawRectangle(NG_Farben.LinienFarben(farbTheme, 5), recmarginx + 450, y + 3, 20, 20)
                e.Graphics.DrawRectangle(NG_Farben.LinienFarben(farbTheme, 5), recmarginx + 450, y + 27, 20, 20)

                ' The test and mark getters take the index from SchuelerIndex, while the
                ' average and result getters further down take SID itself.
                e.Graphics.DrawString(nghl.SaStr(nghl.SchuelerIndex(SID), 0, False), FONT_A08N, NG_Farben.FuellFarben(farbTheme, 5), CSng(recmarginx + 215) - e.Graphics.MeasureString(nghl.SaStr(nghl.SchuelerIndex(SID), 0, False), FONT_A08N).Width / 2, y + 6)
                e.Graphics.DrawString(nghl.SaStr(nghl.SchuelerIndex(SID), 1, False), FONT_A08N, NG_Farben.FuellFarben(farbTheme, 5), CSng(recmarginx + 215) - e.Graphics.MeasureString(nghl.SaStr(nghl.SchuelerIndex(SID), 1, False), FONT_A08N).Width / 2, y + 30)
                e.Graphics.DrawString(nghl.SaStr(nghl.SchuelerIndex(SID), 3, False), FONT_A08N, NG_Farben.FuellFarben(farbTheme, 5), CSng(recmarginx + 460) - e.Graphics.MeasureString(nghl.SaStr(nghl.SchuelerIndex(SID), 3, False), FONT_A08N).Width / 2, y + 6)
                e.Graphics.DrawString(nghl.SaStr(nghl.SchuelerIndex(SID), 4, False), FONT_A08N, NG_Farben.FuellFarben(farbTheme, 5), CSng(recmarginx + 460) - e.Graphics.MeasureString(nghl.SaStr(nghl.SchuelerIndex(SID), 4, False), FONT_A08N).Width / 2, y + 30)

            Else

                ' The single box runs from y+15 to y+35, centring it in the 50-high row, and its
                ' text at y+19 sits near the box's vertical middle.
                e.Graphics.FillRectangle(NG_Farben.FuellFarben(farbTheme, (nr + 1) Mod 2), recmarginx + 205, y + 15, 20, 20)
                e.Graphics.FillRectangle(NG_Farben.FuellFarben(farbTheme, (nr + 1) Mod 2), recmarginx + 450, y + 15, 20, 20)

                e.Graphics.DrawRectangle(NG_Farben.LinienFarben(farbTheme, 5), recmarginx + 205, y + 15, 20, 20)
                e.Graphics.DrawRectangle(NG_Farben.LinienFarben(farbTheme, 5), recmarginx + 450, y + 15, 20, 20)
                e.Graphics.DrawString(nghl.SaStr(nghl.SchuelerIndex(SID), 0, False), FONT_A08N, NG_Farben.FuellFarben(farbTheme, 5), CSng(recmarginx + 215) - e.Graphics.MeasureString(nghl.SaStr(nghl.SchuelerIndex(SID), 0, False), FONT_A08N).Width / 2, y + 19)
                e.Graphics.DrawString(nghl.SaStr(nghl.SchuelerIndex(SID), 3, False), FONT_A08N, NG_Farben.FuellFarben(farbTheme, 5), CSng(recmarginx + 460) - e.Graphics.MeasureString(nghl.SaStr(nghl.SchuelerIndex(SID), 3, False), FONT_A08N).Width / 2, y + 19)
            End If
        End If

        e.Graphics.FillRectangle(NG_Farben.FuellFarben(farbTheme, 2 + (nr + 1) Mod 2), recmarginx + 230, y, 140, 30) 'kastenüberschriften zur notenvergabe
        e.Graphics.FillRectangle(NG_Farben.FuellFarben(farbTheme, 2 + (nr + 1) Mod 2), recmarginx + 475, y, 140, 30)
        e.Graphics.FillRectangle(NG_Farben.FuellFarben(farbTheme, (nr + 1) Mod 2), recmarginx + 230, y + 30, 140, 20)   'kastenunterlegung hgliniothema zur notenvergabe
        e.Graphics.FillRectangle(NG_Farben.FuellFarben(farbTheme, (nr + 1) Mod 2), recmarginx + 475, y + 30, 140, 20)

        ' cnt 0 to 6 fills the first half-year block, and cnt + 7 fills the second, so per-student
        ' indices 0 to 13 are read. Column cnt starts at x+230+20*cnt with text centred at
        ' x+240+20*cnt. For example, cnt 3 spans 290–310 and is centred on 300.
        For cnt As Integer = 0 To 6
            ' The 30-unit header is split into two 15-high boxes: mnd's value goes in the upper
            ' one at y+2, and meg's in the lower one at y+17, both in FONT_A06N.
            e.Graphics.DrawRectangle(NG_Farben.LinienFarben(farbTheme, 5), recmarginx + 230 + 20 * cnt, y, 20, 15) 'kasten zu den versch. notenquartalen in überschrift
            e.Graphics.DrawRectangle(NG_Farben.LinienFarben(farbTheme, 5), recmarginx + 230 + 20 * cnt, y + 15, 20, 15)

            e.Graphics.DrawString(nghl.mnd(nghl.SchuelerIndex(SID), cnt), FONT_A06N, NG_Farben.FuellFarben(farbTheme, 5), CSng(recmarginx + 240 + cnt * 20) - e.Graphics.MeasureString(nghl.mnd(nghl.SchuelerIndex(SID), cnt), FONT_A06N).Width / 2, y + 2)
            e.Graphics.DrawString(nghl.meg(nghl.SchuelerIndex(SID), cnt, False), FONT_A06N, NG_Farben.FuellFarben(farbTheme, 5), CSng(recmarginx + 240 + cnt * 20) - e.Graphics.MeasureString(nghl.meg(nghl.SchuelerIndex(SID), cnt, False), FONT_A06N).Width / 2, y + 17)
            e.Graphics.DrawRectangle(NG_Farben.LinienFarben(farbTheme, 5), recmarginx + 230 + 20 * cnt, y + 30, 20, 20)
            e.Graphics.DrawString(nghl.MnStr(nghl.SchuelerIndex(SID), cnt, False), FONT_A08N, NG_Farben.FuellFarben(farbTheme, 5), CSng(recmarginx + 240 + cnt * 20) - e.Graphics.MeasureString(nghl.MnStr(nghl.SchuelerIndex(SID), cnt, False), FONT_A08N).Width / 2, y + 33)

            ' The second block repeats the first at x+475, shifted 245 units, with the same box
            ' heights and text offsets.
            e.Graphics.DrawRectangle(NG_Farben.LinienFarben(farbTheme, 5), recmarginx + 475 + 20 * cnt, y, 20, 15) 'kasten zu den versch. notenquartalen in überschrift
            e.Graphics.DrawRectangle(NG_Farben.LinienFarben(farbTheme, 5), recmarginx + 475 + 20 * cnt, y + 15, 20, 15)
            e.Graphics.DrawString(nghl.mnd(nghl.SchuelerIndex(SID), cnt + 7), FONT_A06N, NG_Farben.FuellFarben(farbTheme, 5), CSng(recmarginx + 485 + cnt * 20) - e.Graphics.MeasureString(nghl.mnd(nghl.SchuelerIndex(SID), cnt + 7), FONT_A06N).Width / 2, y + 2)
            e.Graphics.DrawString(nghl.meg(nghl.SchuelerIndex(SID), cnt + 7, False), FONT_A06N, NG_Farben.FuellFarben(farbTheme, 5), CSng(recmarginx + 485 + cnt * 20) - e.Graphics.MeasureString(nghl.meg(nghl.SchuelerIndex(SID), cnt + 7, False), FONT_A06N).Width / 2, y + 17)

            e.Graphics.DrawRectangle(NG_Farben.LinienFarben(farbTheme, 5), recmarginx + 475 + 20 * cnt, y + 30, 20, 20)
            e.Graphics.DrawString(nghl.MnStr(nghl.SchuelerIndex(SID), cnt + 7, False), FONT_A08N, NG_Farben.FuellFarben(farbTheme, 5), CSng(recmarginx + 485 + cnt * 20) - e.Graphics.MeasureString(nghl.MnStr(nghl.SchuelerIndex(SID), cnt + 7, False), FONT_A08N).Width / 2, y + 33)
        Next

        ' When printkomma is set, each half year gets an average box below the header band and a
        ' full-height result column showing the half-year average at the top and the result at
        ' y+27, with HalbjahresErgebnisStr called with False. Otherwise, only a 30x30 result box
        ' is drawn, with the flag True.
        If nghl.printkomma Then
            e.Graphics.FillRectangle(NG_Farben.FuellFarben(farbTheme, 2 + (nr + 1) Mod 2), recmarginx + 370, y + 30, 30, 20)
            e.Graphics.DrawRectangle(NG_Farben.LinienFarben(farbTheme, 5), recmarginx + 370, y + 30, 30, 20)
            ' SchnittSonstStr takes SID directly, and its second argument 0 or 1 selects the half
            ' year, as in the other SID-based getters here.
            e.Graphics.DrawString(nghl.SchnittSonstStr(SID, 0), FONT_A06N, NG_Farben.FuellFarben(farbTheme, 5), CSng(recmarginx + 385) - e.Graphics.MeasureString(nghl.SchnittSonstStr(SID, 0), FONT_A06N).Width / 2, y + 34)
            e.Graphics.FillRectangle(NG_Farben.FuellFarben(farbTheme, 2 + (nr + 1) Mod 2), recmarginx + 615, y + 30, 30, 20)
            e.Graphics.DrawRectangle(NG_Farben.LinienFarben(farbTheme, 5), recmarginx + 615, y + 30, 30, 20)
            e.Graphics.DrawString(nghl.SchnittSonstStr(SID, 1), FONT_A06N, NG_Farben.FuellFarben(farbTheme, 5), CSng(recmarginx + 630) - e.Graphics.MeasureString(nghl.SchnittSonstStr(SID, 1), FONT_A06N).Width / 2, y + 34)

            ' The result column covers the full row height (y to y+50) and sits right after the
            ' average box, at 400–430 and 645–675.
            e.Graphics.FillRectangle(NG_Farben.FuellFarben(farbTheme, 2 + (nr + 1) Mod 2), recmarginx + 400, y, 30, 50)
            e.Graphics.DrawRectangle(NG_Farben.LinienFarben(farbTheme, 5), recmarginx + 400, y, 30, 50)
            e.Graphics.DrawString(nghl.SchnittHalbjahrStr(SID, 0), FONT_A06N, NG_Farben.FuellFarben(farbTheme, 5), CSng(recmarginx + 415) - e.Graphics.MeasureString(nghl.SchnittHalbjahrStr(SID, 0), FONT_A06N).Width / 2, y + 4)
            e.Graphics.FillRectangle(NG_Farben.FuellFarben(farbTheme, 2 + (nr + 1) Mod 2), recmarginx + 645, y, 30, 50)
            e.Graphics.DrawRectangle(NG_Farben.LinienFarben(farbTheme, 5), recmarginx + 645, y, 30, 50)
            e.Graphics.DrawString(nghl.SchnittHalbjahrStr(SID, 1), FONT_A06N, NG_Farben.FuellFarben(farbTheme, 5), CSng(recmarginx + 660) - e.Graphics.MeasureString(nghl.SchnittHalbjahrStr(SID, 1), FONT_A06N).Width / 2, y + 4)

            ' Results from 0 to 3 are drawn in color 7 as failing, and negative results get the
            ' normal color. And evaluates both sides, so HalbjahresErgebnis is called twice.
            If nghl.HalbjahresErgebnis(SID, 0) >= 0 And nghl.HalbjahresErgebnis(SID, 0) < 4 Then
                ' In this branch, the result sits in the lower part of the tall column at y+27,
                ' below the average printed at y+4.
                e.Graphics.DrawString(nghl.HalbjahresErgebnisStr(SID, 0, False), FONT_A10B, NG_Farben.FuellFarben(farbTheme, 7), CSng(recmarginx + 415) - e.Graphics.MeasureString(nghl.HalbjahresErgebnisStr(SID, 0, False), FONT_A10B).Width / 2, y + 27)
            Else
                e.Graphics.DrawString(nghl.HalbjahresErgebnisStr(SID, 0, False), FONT_A10B, NG_Farben.FuellFarben(farbTheme, 5), CSng(recmarginx + 415) - e.Graphics.MeasureString(nghl.HalbjahresErgebnisStr(SID, 0, False), FONT_A10B).Width / 2, y + 27)
            End If
            If nghl.HalbjahresErgebnis(SID, 1) >= 0 And nghl.HalbjahresErgebnis(SID, 1) < 4 Then
                e.Graphics.DrawString(nghl.HalbjahresErgebnisStr(SID, 1, False), FONT_A10B, NG_Farben.FuellFarben(farbTheme, 7), CSng(recmarginx + 660) - e.Graphics.MeasureString(nghl.HalbjahresErgebnisStr(SID, 1, False), FONT_A10B).Width / 2, y + 27)
            Else
                e.Graphics.DrawString(nghl.HalbjahresErgebnisStr(SID, 1, False), FONT_A10B, NG_Farben.FuellFarben(farbTheme, 5), CSng(recmarginx + 660) - e.Graphics.MeasureString(nghl.HalbjahresErgebnisStr(SID, 1, False), FONT_A10B).Width / 2, y + 27)
            End If

        Else
            ' Without the average column, the result box is centred vertically, running from y+10
            ' to y+40, with text at y+17.
            e.Graphics.FillRectangle(NG_Farben.FuellFarben(farbTheme, 2 + (nr + 1) Mod 2), recmarginx + 400, y + 10, 30, 30)
            e.Graphics.FillRectangle(NG_Farben.FuellFarben(farbTheme, 2 + (nr + 1) Mod 2), recmarginx + 645, y + 10, 30, 30)
            ' The first box's outline and text are drawn before the second box's outline. Both
            ' fills are already done, so the order does not hide anything.
            e.Graphics.DrawRectangle(NG_Farben.LinienFarben(farbTheme, 5), recmarginx + 400, y + 10, 30, 30)

            If nghl.HalbjahresErgebnis(SID, 0) >= 0 And nghl.HalbjahresErgebnis(SID, 0) < 4 Then
                e.Graphics.DrawString(nghl.HalbjahresErgebnisStr(SID, 0, True), FONT_A10B, NG_Farben.FuellFarben(farbTheme, 7), CSng(recmarginx + 415) - e.Graphics.MeasureString(nghl.HalbjahresErgebnisStr(SID, 0, True), FONT_A10B).Width / 2, y + 17)
            Else
                e.Graphics.DrawString(nghl.HalbjahresErgebnisStr(SID, 0, True), FONT_A10B, NG_Farben.FuellFarben(farbTheme, 5), CSng(recmarginx + 415) - e.Graphics.MeasureString(nghl.HalbjahresErgebnisStr(SID, 0, True), FONT_A10B).Width / 2, y + 17)
            End If

            e.Graphics.DrawRectangle(NG_Farben.LinienFarben(farbTheme, 5), recmarginx + 645, y + 10, 30, 30)
            If nghl.HalbjahresErgebnis(SID, 1) >= 0 And nghl.HalbjahresErgebnis(SID, 1) < 4 Then
                e.Graphics.DrawString(nghl.HalbjahresErgebnisStr(SID, 1, True), FONT_A10B, NG_Farben.FuellFarben(farbTheme, 7), CSng(recmarginx + 660) - e.Graphics.MeasureString(nghl.HalbjahresErgebnisStr(SID, 1, True), FONT_A10B).Width / 2, y + 17)
            Else
                e.Graphics.DrawString(nghl.HalbjahresErgebnisStr(SID, 1, True), FONT_A10B, NG_Farben.FuellFarben(farbTheme, 5), CSng(recmarginx + 660) - e.Graphics.MeasureString(nghl.HalbjahresErgebnisStr(SID, 1, True), FONT_A10B).Width / 2, y + 17)
            End If

        End If

        ' recmarginright is the right margin edge, so this 20-wide year box sits flush right. The
        ' second half-year ends at recmarginx + 675, so the margin must be at least 695 wide or
        ' the boxes overlap.
        e.Graphics.FillRectangle(NG_Farben.FuellFarben(farbTheme, 2 + (nr + 1) Mod 2), recmarginright - 20, y + 10, 20, 30)
        ' The year box uses the same vertical placement as the result boxes in the branch without
        ' the average column, running from y+10 to y+40.
        e.Graphics.DrawRectangle(NG_Farben.LinienFarben(farbTheme, 5), recmarginright - 20, y + 10, 20, 30)
        ' JahresErgebnis uses the same 0 to 3 test as the half-year results to choose color 7. A
        ' negative value falls to the normal color.
        If nghl.JahresErgebnis(SID) >= 0 And nghl.JahresErgebnis(SID) < 4 Then
            e.Graphics.DrawString(nghl.JahresErgebnisStr(SID), FONT_A10B, NG_Farben.FuellFarben(farbTheme, 7), CSng(recmarginright - 10) - e.Graphics.MeasureString(nghl.JahresErgebnisStr(SID), FONT_A10B).Width / 2, y + 17)
        Else
            e.Graphics.DrawString(nghl.JahresErgebnisStr(SID), FONT_A10B, NG_Farben.FuellFarben(farbTheme, 5), CSng(recmarginright - 10) - e.Graphics.MeasureString(nghl.JahresErgebnisStr(SID), FONT_A10B).Width / 2, y + 17)
        End If
    End Sub

End Class
