' Prints a points table for one class and subject as a PrintPage handler, one page per call. Each
' page gets a header band, then a grid with one row per student and one column per task, with
' subtotal, sum and result columns. After the last row it adds a statistics block with a point
' distribution and a chart. A table too wide or too long is split into horizontal and vertical
' page strips. The position reached (last row, last column, subtotal state, page number and page
' count) lives in form fields between calls, so pages must be produced in order. firstprint starts
' a fresh job and is set again once HasMorePages becomes False.
Partial Public Class mw
    Inherits System.Windows.Forms.Form

    Private Sub NG_ArbeitlisteDrucken(sender As Object, e As System.Drawing.Printing.PrintPageEventArgs)



        Dim top As Integer ' Rand oben in 1/100 " , also pixel
        Dim left As Integer ' Rand links in 1/100 "
        Dim w As Integer ' Breite der Seite
        Dim h As Integer ' Höhe der Seite
        Dim querformat As Boolean ' momentane Orientierung des Ausdruckes
        Dim zentrum As Integer ' zentrum der seite in horizontaler Richtung für die Zentrierungen Überschriften etc.
        ' Count of entries for each point value 0 to 15. It is filled in the statistics loop and
        ' passed to Print_Graph.
        Dim Punkte(15) As Integer
        ' Only indices 1 to 6 are used, one per group of point values; index 0 stays unused.
        Dim anzbe(6) As Integer
        ' Has two uses: first the subtotal state p_lz as it was at page start, later the largest
        ' group count for the chart.
        Dim akteller As Integer
        Dim x As Integer
        Dim y As Integer
        Dim xm As Integer
        Dim xa As Integer
        Dim xr As Integer
        Dim al As Integer
        Dim za As Integer
        Dim ii As Integer
        Dim i As Integer
        Dim p_lu As Integer
        Dim printzeile As Boolean
        Dim fb1 As Brush
        Dim fb2 As Brush
        Dim xmstr As String
        Dim grafikX As Integer
        Dim grafikY As Integer
        Dim r As Integer
        Dim m As Integer
        Dim rest As Integer

        ' On a printer, Display units are 1/100 inch, the same unit as MarginBounds, so margin
        ' values can be used directly as drawing coordinates.
        e.Graphics.PageUnit = GraphicsUnit.Display   '<== HERE YOU SET THE UNIT
        Dim prn As NG_Arbeitliste
        prn = ngal

        ' Only the first call of a job copies FastPrint's default orientation, margins and paper
        ' size onto the page settings.
        If firstprint Then
            e.PageSettings.Landscape = FastPrint.DefaultPageSettings.Landscape
            e.PageSettings.Margins = FastPrint.DefaultPageSettings.Margins
            e.PageSettings.PaperSize = FastPrint.DefaultPageSettings.PaperSize
        End If

        Dim scale As Double
        top = e.MarginBounds.Top
        left = e.MarginBounds.Left
        w = e.MarginBounds.Right - e.MarginBounds.Left
        h = e.MarginBounds.Bottom - e.MarginBounds.Top
        ' w / 2 is a Double and is rounded back to Integer on assignment.
        zentrum = left + w / 2
        querformat = e.PageSettings.Landscape ' Abfrage ob die Seite im Hoch- oder Querformat gedruckt wird
        scale = 1
        Dim ganzelinie As Boolean
        Dim verschoben As Boolean = False
        ' Job setup runs once per print job: it chooses the scale, counts horizontal and vertical
        ' strips and plans the page total.
        If firstprint Then
            p_lu = 0
            ' The table width reported by prn is compared with the printable width w. Only a
            ' mismatch within 20% is scaled. Example: width 1100 and w 1000 gives scale 1.1; width
            ' 1300 gives 1.3, which is rejected and leaves scale at 1.
            If (prn.h_size(180, 90) / w) < 1.2 AndAlso (prn.h_size(180, 90) / w > 0.8) Then
                scale = prn.h_size(180, 90) / w
            End If
            all_end = False
            xr = 0
            al = 80
            x = 0
            xm = 0
            p_sx = prn.h_seiten(w, 180, 90)
            y = 90
            ' The third argument differs by orientation: 180 in landscape and 240 in portrait, the
            ' same heights the statistics block needs at the end. h - 80 leaves out the header
            ' band.
            If querformat Then
                p_sy = prn.v_seiten(h - 80, 30, 180)
                p_is = prn.infoseite(h - 80, 30, 180)
            Else
                p_sy = prn.v_seiten(h - 80, 30, 240)
                p_is = prn.infoseite(h - 80, 30, 240)

            End If
            ' With an info page, the last vertical strip is one page instead of a full row.
            ' Example: p_sx 2, p_sy 3 gives 2 * 2 + 1 = 5 pages, against 6 without it.
            If p_is Then
                p_sz = p_sx * (p_sy - 1) + 1
            Else
                p_sz = p_sx * p_sy
            End If
            ' Scaling is kept only when the table fits in one vertical strip; the whole table then
            ' goes on one page. In every other case scale goes back to 1, so the grid is printed
            ' unscaled.
            If (scale <> 1) And (p_sy = 1) Then
                p_sx = 1
                p_sz = 1
            Else
                scale = 1
            End If
            p_sn = 1
            ' -1 makes the first page start at row 0 and column 0, because rows resume at p_ls + 1
            ' and columns at p_la + 1.
            p_ls = -1
            p_la = -1
            ' p_lz 0 means the subtotal columns due before the next task column have not been
            ' drawn yet; 1 means they have.
            p_lz = 0

            firstprint = False
            tab_end = False
        End If
        ' y is always 90 from here on. Below it only serves as the width needed for the Summe (50)
        ' and Punkte (40) columns.
        y = 90
        Dim prfont As Font
        ' printmult also multiplies every cell width and height below, so font and grid grow
        ' together.
        Select Case prn.printmult
            Case 2
                prfont = FONT_A11B
            Case 3
                prfont = FONT_A14B
            Case Else
                prfont = FONT_A08B
        End Select
        ' The band is 20 units taller on multi-page jobs to make room for the page label drawn at
        ' top + 66.
        If p_sz > 1 Then
            e.Graphics.FillRectangle(NG_Farben.FuellFarben(farbTheme, 4), left, top, w, 80)
        Else
            e.Graphics.FillRectangle(NG_Farben.FuellFarben(farbTheme, 4), left, top, w, 60)
        End If
        xm = e.Graphics.MeasureString(config.Schule, FONT_A11B).Width
        ' Centred text starts at left + (w - text width) / 2.
        e.Graphics.DrawString(config.Schule, FONT_A11B, NG_Farben.FuellFarben(farbTheme, 5), left + (w - xm) / 2, top + 1)
        e.Graphics.DrawString("Klasse : " & nggr.Klasse, FONT_A11B, NG_Farben.FuellFarben(farbTheme, 5), left + 1, top + 22)
        xm = e.Graphics.MeasureString("Fach : " & ngfa.Fach, FONT_A11B).Width
        e.Graphics.DrawString("Fach : " & ngfa.Fach, FONT_A11B, NG_Farben.FuellFarben(farbTheme, 5), left + (w - xm) / 2, top + 22)
        xm = e.Graphics.MeasureString("Stand : " & prn.datum, FONT_A11B).Width
        e.Graphics.DrawString("Stand : " & prn.datum, FONT_A11B, NG_Farben.FuellFarben(farbTheme, 5), left - 2 + w - xm, top + 22)
        e.Graphics.DrawString(prn.titel, FONT_A11B, NG_Farben.FuellFarben(farbTheme, 5), left + 1, top + 42)
        e.Graphics.DrawString("Schuljahr " & hauptdaten.Schuljahr, FONT_A11B, NG_Farben.FuellFarben(farbTheme, 5), left + (w - e.Graphics.MeasureString("Schuljahr " & hauptdaten.Schuljahr, FONT_A11B).Width) / 2, top + 42)
        xm = e.Graphics.MeasureString("Lehrer : " & ngfa.Fachlehrer, FONT_A11B).Width
        e.Graphics.DrawString("Lehrer : " & ngfa.Fachlehrer, FONT_A11B, NG_Farben.FuellFarben(farbTheme, 5), left - 1 + w - xm, top + 42)
        ' Any page numbered beyond the planned count is labelled as a comment page, counted from
        ' p_sz.
        If (p_sn <= p_sz) And (p_sz > 1) Then
            e.Graphics.DrawString("Seite " & p_sn & " von " & p_sz, FONT_A08B, NG_Farben.FuellFarben(farbTheme, 5), zentrum - e.Graphics.MeasureString("Seite " & p_sn & " von " & p_sz, FONT_A08B).Width / 2, top + 66)
        ElseIf p_sz > 1 Then
            e.Graphics.DrawString("Seite " & p_sn - p_sz & " Kommentar", FONT_A08B, NG_Farben.FuellFarben(farbTheme, 5), zentrum - e.Graphics.MeasureString("Seite " & p_sn - p_sz & " Kommentar", FONT_A08B).Width / 2, top + 66)
        End If
        al = 80
        ' Each student row restores p_lz from this saved value. Rows then repeat the header's
        ' subtotal decisions and their cells line up under the header.
        akteller = p_lz
        If (scale <> 1) Then
            ' Scaling affects only x, so row heights and the height checks stay the same. w
            ' becomes the full table width, so the column width checks below pass in the scaled
            ' coordinates.
            e.Graphics.ScaleTransform(1 / scale, 1)
            w = prn.h_size(180, 90) + 1
        End If
        If Not all_end Then
            If Not tab_end Then
                ' The four blocks form the 2 x 2 top-left corner: an empty cell above "Nr" and
                ' "Name" above "max. Punkte". Together they are 180 * printmult wide, where the
                ' task columns begin.
                printblock(e, xr, al, 20 * prn.printmult, 15 * prn.printmult, "", NG_Farben.FuellFarben(farbTheme, 4), NG_Farben.AFarben(farbTheme, 5), 0, prfont, NG_Farben.FuellFarben(farbTheme, 5))
                printblock(e, xr + 20 * prn.printmult, al, 160 * prn.printmult, 15 * prn.printmult, "Name", NG_Farben.FuellFarben(farbTheme, 4), NG_Farben.AFarben(farbTheme, 5), 2, prfont, NG_Farben.FuellFarben(farbTheme, 5))
                printblock(e, xr, al + 15 * prn.printmult, 20 * prn.printmult, 15 * prn.printmult, "Nr", NG_Farben.FuellFarben(farbTheme, 4), NG_Farben.AFarben(farbTheme, 5), 2, prfont, NG_Farben.FuellFarben(farbTheme, 5))
                printblock(e, xr + 20 * prn.printmult, al + 15 * prn.printmult, 160 * prn.printmult, 15 * prn.printmult, "max. Punkte", NG_Farben.FuellFarben(farbTheme, 4), NG_Farben.AFarben(farbTheme, 5), 0, prfont, NG_Farben.FuellFarben(farbTheme, 5))
                xr = 180 * prn.printmult
                ' Columns resume right after the last column printed on the previous page.
                za = p_la + 1
                Do While za <= prn.aufgaben
                    ' Subtotal columns whose zspos equals za - 1 are drawn after task za - 1 and
                    ' before task za. p_lz = 1 stops them being drawn twice.
                    If (za > 0) And (p_lz = 0) Then
                        xa = prn.zs_spalten(za - 1, za - 1)

                        ' The check covers all subtotal columns at once. Example: xa 2, printmult
                        ' 1, xr 900, w 960 gives 980 > 960, so the page breaks here, and p_lz 0
                        ' makes the next page draw them first.
                        If w < xr + xa * 40 * prn.printmult Then

                            p_lz = 0

                            Exit Do
                        End If

                        For i = 0 To prn.zws - 1
                            If prn.zspos(i) = za - 1 Then
                                printblock(e, xr, al, 40 * prn.printmult, 15 * prn.printmult, prn.zstitel(i), NG_Farben.FuellFarben(farbTheme, 4), NG_Farben.AFarben(farbTheme, 5), 2, prfont, NG_Farben.FuellFarben(farbTheme, 5))
                                printblock(e, xr, al + 15 * prn.printmult, 40 * prn.printmult, 15 * prn.printmult, prn.ZWSummeStr(-1, i), NG_Farben.FuellFarben(farbTheme, 4), NG_Farben.AFarben(farbTheme, 5), 2, prfont, NG_Farben.FuellFarben(farbTheme, 5))
                                xr = xr + 40 * prn.printmult
                            End If
                        Next i
                        p_lz = 1
                    End If
                    ' Index aufgaben has no task column of its own; it only triggers the trailing
                    ' subtotals. Stepping past it marks all columns as done for the test after the
                    ' loop.
                    If za = prn.aufgaben Then
                        za = za + 1
                        Exit Do
                    End If
                    ' A value of 0 or more is the gap before the column. The first column on a
                    ' page gets no gap and no width check, so every page shows at least one
                    ' column.
                    If prn.habstand(za) >= 0 Then
                        If za = (p_la + 1) Then
                            printblock(e, xr, al, 40 * prn.printmult, 15 * prn.printmult, prn.etitel(za), NG_Farben.FuellFarben(farbTheme, 4), NG_Farben.AFarben(farbTheme, 5), 2, prfont, NG_Farben.FuellFarben(farbTheme, 5))
                            printblock(e, xr, al + 15 * prn.printmult, 40 * prn.printmult, 15 * prn.printmult, prn.mpunktStr(za, False), NG_Farben.FuellFarben(farbTheme, 4), NG_Farben.AFarben(farbTheme, 5), 2, prfont, NG_Farben.FuellFarben(farbTheme, 5))
                            xr = xr + 40 * prn.printmult
                            p_lz = 0
                        Else
                            If (w < xr + 40 * prn.printmult + prn.habstand(za)) Then Exit Do
                            xr = xr + prn.habstand(za)
                            printblock(e, xr, al, 40 * prn.printmult, 15 * prn.printmult, prn.etitel(za), NG_Farben.FuellFarben(farbTheme, 4), NG_Farben.AFarben(farbTheme, 5), 2, prfont, NG_Farben.FuellFarben(farbTheme, 5))
                            printblock(e, xr, al + 15 * prn.printmult, 40 * prn.printmult, 15 * prn.printmult, prn.mpunktStr(za, False), NG_Farben.FuellFarben(farbTheme, 4), NG_Farben.AFarben(farbTheme, 5), 2, prfont, NG_Farben.FuellFarben(farbTheme, 5))
                            xr = xr + 40 * prn.printmult
                            p_lz = 0
                        End If
                    End If
                    ' -1 ends the page's columns here, unless this is the first column on the
                    ' page.
                    If prn.habstand(za) = -1 Then
                        If za <> (p_la + 1) Then
                            Exit Do
                        Else
                            printblock(e, xr, al, 40 * prn.printmult, 15 * prn.printmult, prn.etitel(za), NG_Farben.FuellFarben(farbTheme, 4), NG_Farben.AFarben(farbTheme, 5), 2, prfont, NG_Farben.FuellFarben(farbTheme, 5))
                            printblock(e, xr, al + 15 * prn.printmult, 40 * prn.printmult, 15 * prn.printmult, prn.mpunktStr(za, False), NG_Farben.FuellFarben(farbTheme, 4), NG_Farben.AFarben(farbTheme, 5), 2, prfont, NG_Farben.FuellFarben(farbTheme, 5))
                            xr = xr + 40 * prn.printmult
                            p_lz = 0
                        End If
                    End If
                    ' Values below -1 draw no column for za; they only clear p_lz.
                    If prn.habstand(za) < -1 Then p_lz = 0
                    za = za + 1
                Loop
                ' Summe and Punkte are added only after the last task column, and only if 90 *
                ' printmult still fits. Example: printmult 1, xr 850, w 960 gives 960 > 940, so
                ' they are drawn.
                If (za > prn.aufgaben) AndAlso (w > xr + y * prn.printmult) Then
                    printblock(e, xr, al, 50 * prn.printmult, 15 * prn.printmult, "Summe", NG_Farben.FuellFarben(farbTheme, 4), NG_Farben.AFarben(farbTheme, 5), 2, prfont, NG_Farben.FuellFarben(farbTheme, 5))
                    printblock(e, xr, al + 15 * prn.printmult, 50 * prn.printmult, 15 * prn.printmult, prn.SummeStr(-1), NG_Farben.FuellFarben(farbTheme, 4), NG_Farben.AFarben(farbTheme, 5), 2, prfont, NG_Farben.FuellFarben(farbTheme, 5))
                    xr = xr + 50 * prn.printmult
                    printblock(e, xr, al, 40 * prn.printmult, 15 * prn.printmult, "Punkte", NG_Farben.FuellFarben(farbTheme, 4), NG_Farben.AFarben(farbTheme, 5), 2, prfont, NG_Farben.FuellFarben(farbTheme, 5))
                    printblock(e, xr, al + 15 * prn.printmult, 40 * prn.printmult, 15 * prn.printmult, "", NG_Farben.FuellFarben(farbTheme, 4), NG_Farben.AFarben(farbTheme, 5), 0, prfont, NG_Farben.FuellFarben(farbTheme, 5))
                    xr = xr + 40 * prn.printmult
                End If
                ' The row pass restarts x at the task columns and moves al to the second header
                ' row. Rows resume after the last row finished on an earlier page.
                xr = 180 * prn.printmult
                al = al + 15 * prn.printmult
                ii = 0
                p_lu = p_ls + 1
                ganzelinie = False
                Do While p_lu < prn.AnzSchueler
                    printzeile = False
                    ' vabstand works per row like habstand per column: 0 or more is a gap, then a
                    ' height check.
                    If prn.vabstand(p_lu) >= 0 Then
                        If p_lu > p_ls Then al = al + prn.vabstand(p_lu)
                        ' The height check comes after adding the gap, so a row that would
                        ' overflow the page is left for the next vertical strip.
                        If h < al + 15 * prn.printmult Then Exit Do
                        printzeile = True
                    End If
                    If prn.vabstand(p_lu) = -1 Then
                        ' -1 breaks to a new page unless this is the first row of the page.
                        If p_lu > p_ls + 1 Then Exit Do
                        printzeile = True
                    End If
                    If printzeile Then
                        za = p_la + 1
                        ' ii runs 1, 2, 0, 1, … so every second row gets the other pair of
                        ' brushes. fb2 colours number, name, subtotal and sum cells; fb1 colours
                        ' entries and the result.
                        ii = ii + 1
                        fb1 = NG_Farben.FuellFarben(farbTheme, 0)
                        fb2 = NG_Farben.FuellFarben(farbTheme, 2)
                        If ii = 2 Then
                            ii = 0
                            fb1 = NG_Farben.FuellFarben(farbTheme, 1)
                            fb2 = NG_Farben.FuellFarben(farbTheme, 3)
                        End If
                        xr = 0
                        ' Rows are drawn at al + 15 * printmult because al still points at the
                        ' second header row; each row then moves al down by one row height.
                        printblock(e, xr, al + 15 * prn.printmult, 20 * prn.printmult, 15 * prn.printmult, p_lu + 1, fb2, NG_Farben.AFarben(farbTheme, 5), 2, prfont, NG_Farben.FuellFarben(farbTheme, 5))
                        xr = xr + 20 * prn.printmult
                        printblock(e, xr, al + 15 * prn.printmult, 160 * prn.printmult, 15 * prn.printmult, prn.names(p_lu), fb2, NG_Farben.AFarben(farbTheme, 5), 0, prfont, NG_Farben.FuellFarben(farbTheme, 5))
                        xr = xr + 160 * prn.printmult
                        p_lz = akteller
                        ' This loop must follow the header loop step for step (same breaks, gaps
                        ' and subtotal placement); any difference would shift cells away from
                        ' their headings.
                        Do While za <= prn.aufgaben
                            If (za > 0) And (p_lz = 0) Then
                                xa = prn.zs_spalten(za - 1, za - 1)

                                If w < xr + xa * 40 * prn.printmult Then
                                    p_lz = 0
                                    Exit Do
                                End If
                                For i = 0 To prn.zws - 1
                                    If prn.zspos(i) = za - 1 Then

                                        printblock(e, xr, al + 15 * prn.printmult, 40 * prn.printmult, 15 * prn.printmult, prn.ZWSummeStr(p_lu, i), fb2, NG_Farben.AFarben(farbTheme, 5), 2, prfont, NG_Farben.FuellFarben(farbTheme, 5))
                                        xr = xr + 40 * prn.printmult
                                    End If
                                Next i
                                p_lz = 1
                            End If
                            If za = prn.aufgaben Then
                                za = za + 1
                                Exit Do
                            End If
                            If prn.habstand(za) >= 0 Then
                                If za = (p_la + 1) Then
                                    printblock(e, xr, al + 15 * prn.printmult, 40 * prn.printmult, 15 * prn.printmult, prn.eintragstr(p_lu, za, False, False), fb1, NG_Farben.AFarben(farbTheme, 5), 2, prfont, NG_Farben.FuellFarben(farbTheme, 5))
                                    xr = xr + 40 * prn.printmult
                                    p_lz = 0
                                Else
                                    If (w < xr + 40 * prn.printmult + prn.habstand(za)) Then Exit Do
                                    xr = xr + prn.habstand(za)
                                    printblock(e, xr, al + 15 * prn.printmult, 40 * prn.printmult, 15 * prn.printmult, prn.eintragstr(p_lu, za, False, False), fb1, NG_Farben.AFarben(farbTheme, 5), 2, prfont, NG_Farben.FuellFarben(farbTheme, 5))
                                    xr = xr + 40 * prn.printmult
                                    p_lz = 0
                                End If
                            End If
                            If prn.habstand(za) = -1 Then
                                If za <> (p_la + 1) Then
                                    Exit Do
                                Else
                                    printblock(e, xr, al + 15 * prn.printmult, 40 * prn.printmult, 15 * prn.printmult, prn.eintragstr(p_lu, za, False, False), fb1, NG_Farben.AFarben(farbTheme, 5), 2, prfont, NG_Farben.FuellFarben(farbTheme, 5))
                                    xr = xr + 40 * prn.printmult
                                    p_lz = 0
                                End If
                            End If
                            If prn.habstand(za) < -1 Then p_lz = 0
                            za = za + 1
                        Loop
                        ganzelinie = False
                        ' ganzelinie records whether the row reached its sum columns. The value
                        ' left by the last printed row decides the next page below.
                        If (za > prn.aufgaben) AndAlso (w > xr + y * prn.printmult) Then
                            ganzelinie = True
                            printblock(e, xr, al + 15 * prn.printmult, 50 * prn.printmult, 15 * prn.printmult, prn.SummeStr(p_lu), fb2, NG_Farben.AFarben(farbTheme, 5), 2, prfont, NG_Farben.FuellFarben(farbTheme, 5))
                            xr = xr + 50 * prn.printmult
                            printblock(e, xr, al + 15 * prn.printmult, 40 * prn.printmult, 15 * prn.printmult, prn.ergebnisStr(p_lu), fb1, NG_Farben.AFarben(farbTheme, 5), 2, prfont, NG_Farben.FuellFarben(farbTheme, 5))
                            xr = xr + 40 * prn.printmult
                        End If
                        al = al + 15 * prn.printmult
                    End If
                    p_lu = p_lu + 1
                Loop
            End If

            ' A completed row means the right edge was reached. The next page goes down to the
            ' following rows and starts again from column 0.
            If ganzelinie Then
                p_ls = p_lu - 1
                p_la = -1
                If (p_lu >= prn.AnzSchueler) Then tab_end = True
            Else
                ' Otherwise the same rows are printed again on the next page, starting at column
                ' za where this page stopped.
                p_la = za - 1
            End If

            ' Skips the last row's offset plus a 10-unit gap before the statistics block.
            al = al + 15 * prn.printmult + 10
            ' And binds tighter than Or, so landscape needs 180 units of space left and portrait
            ' 240; a landscape page with 240 free passes too.
            If ((p_lu >= prn.AnzSchueler) Or tab_end) And ((h - al >= 180) And querformat Or (h - al >= 240)) Then
                e.Graphics.FillRectangle(NG_Farben.FuellFarben(farbTheme, 4), left, top + al, 620, 45)
                e.Graphics.DrawRectangle(NG_Farben.LinienFarben(farbTheme, 5), left, top + al, 60, 15)
                e.Graphics.DrawRectangle(NG_Farben.LinienFarben(farbTheme, 5), left, top + al + 15, 60, 15)
                e.Graphics.DrawRectangle(NG_Farben.LinienFarben(farbTheme, 5), left, top + al + 30, 60, 15)
                e.Graphics.DrawString("Punkte", FONT_A08B, NG_Farben.FuellFarben(farbTheme, 5), left + 1, top + al + 1)
                e.Graphics.DrawString("BEs", FONT_A08B, NG_Farben.FuellFarben(farbTheme, 5), left + 1, top + al + 16)
                e.Graphics.DrawString("Anzahl", FONT_A08B, NG_Farben.FuellFarben(farbTheme, 5), left + 1, top + al + 31)
                ' Sixteen 35-wide columns, point values 15 down to 0 from left to right. The text
                ' centre left + 77 + i * 35 sits about mid-column (60 + 17.5).
                For i = 0 To 15
                    e.Graphics.DrawRectangle(NG_Farben.LinienFarben(farbTheme, 5), left + 60 + i * 35, top + al, 35, 15)
                    e.Graphics.DrawRectangle(NG_Farben.LinienFarben(farbTheme, 5), left + 60 + i * 35, top + al + 15, 35, 15)
                    e.Graphics.DrawRectangle(NG_Farben.LinienFarben(farbTheme, 5), left + 60 + i * 35, top + al + 30, 35, 15)
                    e.Graphics.DrawString(15 - i, FONT_A08B, NG_Farben.FuellFarben(farbTheme, 5), left + 77 + i * 35 - e.Graphics.MeasureString(15 - i, FONT_A08B).Width / 2, top + al + 1)
                    ' The BE row shows a range "max - min" when the two differ, and the single
                    ' value otherwise.
                    If prn.mini(15 - i) < prn.maxi(15 - i) Then
                        xmstr = prn.maxistr(15 - i) & " - " & prn.ministr(15 - i)
                    Else
                        xmstr = prn.maxistr(15 - i)
                    End If
                    ' In this case only the lower bound is shown, in the larger font and a few
                    ' units lower.
                    If (Not prn.aufr) And (prn.halbeBE) Then
                        xmstr = prn.ministr(15 - i)
                        e.Graphics.DrawString(xmstr, FONT_A08B, NG_Farben.FuellFarben(farbTheme, 5), left + 77 + i * 35 - e.Graphics.MeasureString(xmstr, FONT_A08B).Width / 2, top + al + 19)
                    Else
                        e.Graphics.DrawString(xmstr, FONT_A06B, NG_Farben.FuellFarben(farbTheme, 5), left + 77 + i * 35 - e.Graphics.MeasureString(xmstr, FONT_A06B).Width / 2, top + al + 16)
                    End If
                    e.Graphics.DrawString(prn.anzpunktstr(15 - i), FONT_A08B, NG_Farben.FuellFarben(farbTheme, 5), left + 77 + i * 35 - e.Graphics.MeasureString(prn.anzpunktstr(15 - i), FONT_A08B).Width / 2, top + al + 31)
                    Punkte(15 - i) = prn.anzpunkt(15 - i)

                Next i
                e.Graphics.FillRectangle(NG_Farben.FuellFarben(farbTheme, 4), left, top + al + 45, 80, 90)

                e.Graphics.DrawRectangle(NG_Farben.LinienFarben(farbTheme, 5), left, top + al + 45, 80, 15)
                e.Graphics.DrawRectangle(NG_Farben.LinienFarben(farbTheme, 5), left, top + al + 60, 80, 15)
                e.Graphics.DrawRectangle(NG_Farben.LinienFarben(farbTheme, 5), left, top + al + 75, 80, 15)
                e.Graphics.DrawRectangle(NG_Farben.LinienFarben(farbTheme, 5), left, top + al + 90, 80, 15)
                e.Graphics.DrawRectangle(NG_Farben.LinienFarben(farbTheme, 5), left, top + al + 105, 80, 15)
                e.Graphics.DrawRectangle(NG_Farben.LinienFarben(farbTheme, 5), left, top + al + 120, 80, 15)

                e.Graphics.DrawString("Teilnehmer", FONT_A08B, NG_Farben.FuellFarben(farbTheme, 5), left + 40 - e.Graphics.MeasureString("Teilnehmer", FONT_A08B).Width / 2, top + al + 46)
                e.Graphics.DrawString(prn.teilnehmerstr, FONT_A08B, NG_Farben.FuellFarben(farbTheme, 5), left + 40 - e.Graphics.MeasureString(prn.teilnehmerstr, FONT_A08B).Width / 2, top + al + 61)
                e.Graphics.DrawString("Schnitt Note", FONT_A08B, NG_Farben.FuellFarben(farbTheme, 5), left + 40 - e.Graphics.MeasureString("Schnitt Note", FONT_A08B).Width / 2, top + al + 76)
                e.Graphics.DrawString(prn.noschnittstr, FONT_A08B, NG_Farben.FuellFarben(farbTheme, 5), left + 40 - e.Graphics.MeasureString(prn.noschnittstr, FONT_A08B).Width / 2, top + al + 91)
                e.Graphics.DrawString("Schnitt", FONT_A08B, NG_Farben.FuellFarben(farbTheme, 5), left + 40 - e.Graphics.MeasureString("Schnitt", FONT_A08B).Width / 2, top + al + 106)
                e.Graphics.DrawString(prn.puschnittstr, FONT_A08B, NG_Farben.FuellFarben(farbTheme, 5), left + 40 - e.Graphics.MeasureString(prn.puschnittstr, FONT_A08B).Width / 2, top + al + 121)
                ' The boxes end at left + 620, the right edge of the 16-column distribution table
                ' (60 + 16 * 35).
                e.Graphics.FillRectangle(NG_Farben.FuellFarben(farbTheme, 4), left + 480, top + al + 45, 140, 15)

                e.Graphics.DrawRectangle(NG_Farben.LinienFarben(farbTheme, 5), left + 480, top + al + 45, 140, 15)
                e.Graphics.DrawString(prn.prozent56str, FONT_A08B, NG_Farben.FuellFarben(farbTheme, 5), left + 550 - e.Graphics.MeasureString(prn.prozent56str, FONT_A08B).Width / 2, top + al + 46)
                e.Graphics.FillRectangle(NG_Farben.FuellFarben(farbTheme, 6), left + 480, top + al + 60, 140, 15)
                e.Graphics.DrawRectangle(NG_Farben.LinienFarben(farbTheme, 5), left + 480, top + al + 60, 140, 15)
                e.Graphics.DrawString("Skala: " & prn.keyname, FONT_A08B, NG_Farben.FuellFarben(farbTheme, 5), left + 550 - e.Graphics.MeasureString("Skala: " & prn.keyname, FONT_A08B).Width / 2, top + al + 61)

                ' Portrait places the chart below the distribution, between the 80-wide summary
                ' column and the boxes at 480. Landscape places it right of the 620-wide block.
                If Not querformat Then
                    grafikX = left + 100
                    grafikY = top + al + 50
                Else
                    grafikX = left + 640
                    grafikY = top + al + 5
                End If
                ' Point values are grouped in threes from 15 downwards, with 0 alone as the sixth
                ' group.
                anzbe(1) = Punkte(15) + Punkte(14) + Punkte(13)
                anzbe(2) = Punkte(12) + Punkte(11) + Punkte(10)
                anzbe(3) = Punkte(9) + Punkte(8) + Punkte(7)
                anzbe(4) = Punkte(6) + Punkte(5) + Punkte(4)
                anzbe(5) = Punkte(3) + Punkte(2) + Punkte(1)
                anzbe(6) = Punkte(0)
                ' akteller now holds the largest group count; the chart is skipped when every
                ' group is empty.
                akteller = 0
                For i = 1 To 6
                    If anzbe(i) > akteller Then akteller = anzbe(i)
                Next i
                If akteller > 0 Then Print_Graph(e, akteller, grafikX, grafikY, Punkte)
                ' verschoben keeps the page map drawn on this final page, even though all_end is
                ' now True.
                If tab_end Then all_end = True : verschoben = True
            End If
        End If
        ' Removes the horizontal scaling so the footer and page map are drawn at true size.
        e.Graphics.ResetTransform()

        e.Graphics.DrawString(My.Resources.Copystring, FONT_A06I, Brushes.Black, e.PageBounds.Width - 50 - e.Graphics.MeasureString(My.Resources.Copystring, FONT_A06I).Width, e.PageBounds.Height - 45)
        e.Graphics.DrawString(My.Resources.Resources.printtext1 & " Version " & My.Application.Info.Version.ToString, FONT_A06I, Brushes.Black, e.PageBounds.Left + 35, e.PageBounds.Height - 45)
        ' Draws a small map of the page grid, p_sx cells across and p_sy down, with the current
        ' page filled grey.
        If (Not all_end) Or verschoben Then
            ' Keeps DivRem from dividing by zero.
            If (p_sx = 0) Then p_sx = 1
            r = zentrum - 2 * p_sx
            m = e.PageBounds.Height - 41 - 2 * p_sy
            ' Pages are numbered row by row. Example: p_sx 3, p_sn 5 gives xm 1 and rest 1, the
            ' middle cell of the second row.
            xm = Math.DivRem(p_sn - 1, p_sx, rest)
            ' With an info page, the map starts 2 units higher.
            If p_is Then
                m = m - 2
            End If
            If querformat Then
                If p_is Then
                    For xr = 0 To p_sx - 1
                        For x = 0 To p_sy - 2
                            If (rest = xr) And (xm = x) Then e.Graphics.FillRectangle(Brushes.Gray, (r + xr * 4), m + (x) * 3, 4, 3)
                            e.Graphics.DrawRectangle(Pens.Black, (r + xr * 4), m + (x) * 3, 4, 3)
                        Next
                    Next

                    ' The info page is a single cell at the left of the last map row.
                    e.Graphics.DrawRectangle(Pens.Black, (r), m + (p_sy - 1) * 3, 4, 3)
                    If (xm = p_sy - 1) Then e.Graphics.FillRectangle(Brushes.Gray, (r), m + (p_sy - 1) * 3, 4, 3)


                Else
                    For xr = 0 To p_sx - 1
                        For x = 0 To p_sy - 1
                            If (rest = xr) And (xm = x) Then e.Graphics.FillRectangle(Brushes.Gray, (r + xr * 4), m + (x) * 3, 4, 3)
                            e.Graphics.DrawRectangle(Pens.Black, (r + xr * 4), m + (x) * 3, 4, 3)
                        Next
                    Next
                End If
            Else
                If p_is Then
                    For xr = 0 To p_sx - 1
                        For x = 0 To p_sy - 2
                            If (rest = xr) And (xm = x) Then e.Graphics.FillRectangle(Brushes.Gray, (r + xr * 3), m + (x) * 4, 3, 4)
                            e.Graphics.DrawRectangle(Pens.Black, (r + xr * 3), m + (x) * 4, 3, 4)
                        Next
                    Next
                    If (xm = p_sy - 1) Then e.Graphics.FillRectangle(Brushes.Gray, r, m + (p_sy - 1) * 4, 3, 4)
                    e.Graphics.DrawRectangle(Pens.Black, (r), (m + (p_sy - 1) * 4), 3, 4)
                Else

                    For xr = 0 To p_sx - 1
                        For x = 0 To p_sy - 1
                            If (rest = xr) And (xm = x) Then e.Graphics.FillRectangle(Brushes.Gray, (r + xr * 3), m + (x) * 4, 3, 4)
                            e.Graphics.DrawRectangle(Pens.Black, (r + xr * 3), m + (x) * 4, 3, 4)
                        Next
                    Next


                End If
            End If
        End If
        ' On the last horizontal strip, a row that still did not reach its sum columns means the
        ' width estimate was too small. One more strip is added and the total recomputed.
        If (p_sn = p_sx) And Not ganzelinie Then
            p_sx = p_sx + 1
            If p_is Then
                p_sz = p_sx * (p_sy - 1) + 1
            Else
                p_sz = p_sx * p_sy
            End If

        End If
        If (p_sn = p_sz) And Not all_end Then p_sz = p_sz + 1 ' letzte Seite ist Seite mit abschließender Übersicht
        ' Ending the job sets firstprint again, so the next print run recomputes its layout from
        ' scratch.
        If p_sn < p_sz Then
            e.HasMorePages = True
            p_sn += 1
        Else
            e.HasMorePages = False
            firstprint = True
        End If
    End Sub

End Class
