' Prints one page of an exam list as a PrintPage handler: a coloured header band, the table head
' from Print_PrL_Top, student rows sorted by name either as one flat list or grouped under class
' headings, and finally a points statistics table with three graphs. Each call draws as many rows
' as fit and sets HasMorePages, so the print run calls it again until the statistics block has fit
' on a page. Progress between calls lives in the shared fields LetzteZeile (where the previous
' page stopped) and dieSeite (current page number). Both are reset, and DurchgangEins set, once
' the statistics are drawn, so the next print job starts at row 0 on page 1. The page is laid out
' in portrait and the caller's orientation is put back before returning.
Partial Public Class mw
    Inherits Form

    Private Sub NG_PHauptlisteDrucken(ByVal sender As Object, ByVal e As Printing.PrintPageEventArgs)
        'Startkoordinaten
        Dim y, x, dx, dy As Integer
        Dim rand, letzteX As Integer
        Dim Mitte As Integer
        Dim querformat As Boolean
        ' NotenSumme holds one largest group count per result set 0 to 2. Klassenarbeiten holds
        ' one count per point value 0 to 15. SchuelerID receives the sorted IDs and has room for
        ' indices 0 to 90, so AnzSchueler must stay at or below 91.
        Dim NotenSumme(3), Klassenarbeiten(15), MaxInGruppe, SchuelerID(90) As Integer
        Dim Zeiger, IDtemp, s, KLASSE_Zeile_Zeiger, Index_Klasse, PR_Zeiger As Integer 'Laufvariable
        Dim Klasse_Nr As Integer 'Laufvariable
        ' Holds the distinct class names found in grouped mode, indices 0 to 40.
        Dim Klassen(40) As String
        Dim Klassentemp As String 'Variable zum sortieren
        Dim Getauscht As Boolean 'Laufsteuerung der Sortierschleife
        Dim Bedingung As Boolean
        Dim MaxSeite As Integer 'Anzahl der Drucksetiten

        ' Every offset and height below (30 per student row, 50 per class row, 15 per statistics
        ' row) is in display units measured from the margin box.
        e.Graphics.PageUnit = GraphicsUnit.Display
        y = e.MarginBounds().Top
        x = e.MarginBounds().Left
        ' dx and dy are the width and height of the printable area. rand is its right edge and is
        ' used to right-align the teacher line.
        dx = e.MarginBounds().Right - e.MarginBounds().Left
        dy = e.MarginBounds().Bottom - e.MarginBounds().Top
        rand = x + dx

        'Rahmen zeichnen..
        Mitte = x + (dx / 2)
        ' The orientation is saved here and restored before the handler returns, so the layout
        ' below always assumes portrait.
        querformat = e.PageSettings.Landscape
        e.PageSettings.Landscape = False

        'Berechnung wie viele Seiten sein werden

        Dim nochmal As Boolean = True
        Dim Komplett As Boolean = False
        ' Estimates the total page count for the "Seite n von m" footer; it is worked out again on
        ' every page from the same inputs.
        MaxSeite = 1

        While nochmal
            nochmal = False
            If nghl.Sortierung = 1 Then
                ' Each earlier page is assumed to hold a full dy - 100 of content; the count grows
                ' until the last page keeps 250 free. Example, dy = 1000 with 20 students and 2
                ' classes: 600 + 100 = 700, 900 - 700 = 200 < 250 gives 2 pages; then 900 - (700 -
                ' 900) = 1100 stops the loop.
                If dy - 100 - (nghl.Schuelerzeilen * 30 + nghl.Klassenzeilen * 50 - Math.Floor(dy - 100) * (MaxSeite - 1)) < 250 Then
                    MaxSeite = MaxSeite + 1
                    nochmal = True
                End If
            Else
                ' Flat mode counts whole rows, floor((dy - 100) / 30) per page. Example, dy = 1000
                ' with 25 students: 30 rows fit, 900 - 750 = 150 < 250 gives 2 pages; then 900 -
                ' (25 - 30) * 30 = 1050 stops it.
                If dy - 100 - (nghl.Schuelerzeilen - Math.Floor((dy - 100) / 30) * (MaxSeite - 1)) * 30 < 250 Then
                    MaxSeite = MaxSeite + 1
                    nochmal = True
                End If
            End If
        End While


        ' Header band 60 high; its three text lines sit at y + 2, y + 25 and y + 43, and the table
        ' head follows at y + 70.
        e.Graphics.FillRectangle(NG_Farben.FuellFarben(farbTheme, 4), x, y, dx, 60)

        ' s is an Integer, so the measured width is rounded before it is halved to centre the text
        ' on Mitte.
        s = e.Graphics.MeasureString(config.Schule, Fonts_global.FONT_A14B).Width
        e.Graphics.DrawString(config.Schule, Fonts_global.FONT_A14B, NG_Farben.FuellFarben(farbTheme, 5), ((Mitte) - (s / 2)), y + 2)
        e.Graphics.DrawString("Gruppe : " & nggr.Klasse, Fonts_global.FONT_A09B, NG_Farben.FuellFarben(farbTheme, 5), x + 1, y + 25)
        s = e.Graphics.MeasureString("Fach : " & ngfa.Fach, Fonts_global.FONT_A09B).Width
        e.Graphics.DrawString("Fach : " & ngfa.Fach, Fonts_global.FONT_A09B, NG_Farben.FuellFarben(farbTheme, 5), ((Mitte) - (s / 2)), y + 25)
        s = e.Graphics.MeasureString("Stand : " & nghl.datum, Fonts_global.FONT_A09B).Width
        ' Right-aligns the date by starting it one text width before the right edge, 2 units
        ' inside.
        e.Graphics.DrawString("Stand : " & nghl.datum, Fonts_global.FONT_A09B, NG_Farben.FuellFarben(farbTheme, 5), x - 2 + dx - s, y + 25)

        e.Graphics.DrawString("Prüfungsliste", Fonts_global.FONT_A09B, NG_Farben.FuellFarben(farbTheme, 5), (x + 1), y + 43)
        e.Graphics.DrawString("Schuljahr " & hauptdaten.Schuljahr, Fonts_global.FONT_A09B, NG_Farben.FuellFarben(farbTheme, 5), (Mitte) - (e.Graphics.MeasureString("Schuljahr " & hauptdaten.Schuljahr, Fonts_global.FONT_A09B).Width / 2), y + 43)

        s = e.Graphics.MeasureString("Lehrer : " & ngfa.Fachlehrer, Fonts_global.FONT_A09B).Width
        e.Graphics.DrawString("Lehrer : " & ngfa.Fachlehrer, Fonts_global.FONT_A09B, NG_Farben.FuellFarben(farbTheme, 5), (rand) - s - 1, y + 43)

        'Druck der Tabellenik
        Print_PrL_Top(e, y + 70)

        ' Sortierung der abhängig von der gewählten Auswahl
        For s = 0 To nghl.AnzSchueler - 1
            ' Copies the IDs into a local array so the sort below reorders only this page's copy.
            SchuelerID(s) = nghl.SchuelerId(s)
        Next
        'Schülerarray anhand der namen sortieren
        If nghl.AnzSchueler > 1 Then
            ' Bubble sort by student name with String.Compare; each pass runs from the end to the
            ' front and passes repeat until one makes no swap, so equal names keep their relative
            ' order.
            Do
                Getauscht = False
                For s = nghl.AnzSchueler - 1 To 1 Step -1
                    If String.Compare(hauptdaten.SchuelerName(SchuelerID(s)), hauptdaten.SchuelerName(SchuelerID(s - 1))) < 0 Then
                        IDtemp = SchuelerID(s)
                        SchuelerID(s) = SchuelerID(s - 1)
                        SchuelerID(s - 1) = IDtemp
                        IDtemp = -1
                        Getauscht = True
                    End If
                Next s
            Loop Until Getauscht = False
        End If

        ' Zeiger counts the student rows drawn on this page and drives every vertical offset from
        ' here on.
        Zeiger = 0
        Select Case nghl.Sortierung
            Case 0
                KLASSE_Zeile_Zeiger = 0
                For s = 0 To nghl.AnzSchueler - 1
                    If nghl.top.top.istschueler(SchuelerID(s)) Or nghl.anzeigenAlle Then
                        ' LetzteZeile is a position in the sorted list and includes students that
                        ' are not shown, because the stop index s is stored as it is. The row
                        ' numbers go on from PR_Zeiger, the listed students before it.
                        If s >= LetzteZeile Then
                            ' Rows start at y + 100 and are 30 high. With dy = 1000 the rows
                            ' Zeiger 0 to 29 fit, and at Zeiger 30 the page ends with s still at
                            ' the first student not printed.
                            If dy - 100 - 30 * Zeiger < 30 Then Exit For
                            If s >= LetzteZeile Then Print_PrL_Schueler(e, y + 100 + (Zeiger * 30), SchuelerID(s), Zeiger + 1 + PR_Zeiger)
                            ' Counts only rows drawn on this page; together with PR_Zeiger it
                            ' makes the printed row number.
                            Zeiger = Zeiger + 1
                        Else
                            PR_Zeiger = PR_Zeiger + 1
                        End If
                    End If
                Next s
            Case 1
                ' Grouped mode: Index_Klasse counts the distinct classes, and PR_Zeiger counts
                ' listed students in class order across all pages.
                Index_Klasse = 0
                KLASSE_Zeile_Zeiger = 0
                PR_Zeiger = 0
                For s = 0 To nghl.AnzSchueler - 1
                    ' Bedingung means "class not yet in the list" here.
                    Bedingung = True
                    For Klasse_Nr = 0 To Index_Klasse - 1
                        ' A student whose record lookup returns Nothing is put in a class bucket
                        ' named "Gelöscht"; the same test repeats wherever a student is matched to
                        ' a class.
                        If Not hauptdaten.SchuelerVonId(SchuelerID(s)) Is Nothing Then
                            If Klassen(Klasse_Nr) = hauptdaten.SchuelerVonId(SchuelerID(s)).Klasse Then
                                Bedingung = False
                                Exit For
                            End If
                        Else
                            If Klassen(Klasse_Nr) = "Gelöscht" Then
                                Bedingung = False
                                Exit For
                            End If
                        End If
                    Next Klasse_Nr
                    If Bedingung Then
                        If Not hauptdaten.SchuelerVonId(SchuelerID(s)) Is Nothing Then
                            ' New classes are appended in the order their first student turns up
                            ' in the sorted list; they are sorted afterwards.
                            Klassen(Index_Klasse) = hauptdaten.SchuelerVonId(SchuelerID(s)).Klasse
                            Index_Klasse = Index_Klasse + 1
                        Else
                            Klassen(Index_Klasse) = "Gelöscht"
                            Index_Klasse = Index_Klasse + 1
                        End If
                    End If
                Next s
                ' Same bubble sort as for the students, here ordering class names with
                ' String.Compare.
                If Index_Klasse > 1 Then
                    Do
                        Getauscht = False
                        For s = Index_Klasse - 1 To 1 Step -1
                            If String.Compare(Klassen(s), Klassen(s - 1)) < 0 Then
                                Klassentemp = Klassen(s)
                                Klassen(s) = Klassen(s - 1)
                                Klassen(s - 1) = Klassentemp
                                Getauscht = True
                            End If
                        Next s
                    Loop Until Getauscht = False
                End If

                For Klasse_Nr = 0 To Index_Klasse - 1
                    ' Bedingung now means "class has at least one listed student". When
                    ' anzeigenAlle is set, every class counts.
                    Bedingung = False
                    ' With anzeigenAlle off, the loop scans all students to find out whether this
                    ' class has anyone listed; otherwise the class is taken as it is.
                    If nghl.anzeigenAlle = False Then
                        For s = 0 To nghl.AnzSchueler - 1
                            If Not hauptdaten.SchuelerVonId(SchuelerID(s)) Is Nothing Then
                                If hauptdaten.SchuelerVonId(SchuelerID(s)).Klasse = Klassen(Klasse_Nr) Then
                                    If nghl.top.top.istschueler(SchuelerID(s)) Then
                                        Bedingung = True
                                    End If
                                End If
                            Else
                                If Klassen(Klasse_Nr) = "Gelöscht" Then
                                    If nghl.top.top.istschueler(SchuelerID(s)) Then
                                        Bedingung = True
                                    End If
                                End If
                            End If

                        Next s

                    End If
                    If nghl.anzeigenAlle Or Bedingung = True Then
                        ' A class needs 100 free, for its header and a first student row. That is
                        ' more than the student check below needs, so after the inner Exit For the
                        ' next class also ends the page.
                        If dy - 100 - (Zeiger * 30) - (KLASSE_Zeile_Zeiger * 50) < 100 Then Exit For
                        ' The heading is drawn only when the class starts at or after the resume
                        ' point. A class cut off by a page break therefore goes on at the top of
                        ' the next page without its heading again.
                        If PR_Zeiger >= LetzteZeile Then
                            ' The heading band is 49 high inside a 50 unit class row and starts
                            ' one unit below the row edge.
                            e.Graphics.FillRectangle(NG_Farben.FuellFarben(farbTheme, 6), x, y + 101 + (Zeiger * 30) + (KLASSE_Zeile_Zeiger * 50), dx, 49)
                            e.Graphics.DrawString(Klassen(Klasse_Nr), Fonts_global.FONT_A11B, NG_Farben.FuellFarben(farbTheme, 5), (x) + 20, y + 115 + (Zeiger * 30) + (KLASSE_Zeile_Zeiger * 50))
                            KLASSE_Zeile_Zeiger = KLASSE_Zeile_Zeiger + 1
                        End If
                        For s = 0 To nghl.AnzSchueler - 1

                            If Not hauptdaten.SchuelerVonId(SchuelerID(s)) Is Nothing Then
                                If hauptdaten.SchuelerVonId(SchuelerID(s)).Klasse = Klassen(Klasse_Nr) Then
                                    If nghl.top.top.istschueler(SchuelerID(s)) Or nghl.anzeigenAlle Then
                                        ' Stops the class once less than one 30 unit row is left;
                                        ' PR_Zeiger is not raised for the student that did not
                                        ' fit, so the next page starts with that student.
                                        If dy - 100 - (Zeiger * 30) - (KLASSE_Zeile_Zeiger * 50) < 30 Then Exit For
                                        If PR_Zeiger >= LetzteZeile Then
                                            ' Row numbers continue from the listed students
                                            ' already printed on earlier pages, given by
                                            ' LetzteZeile.
                                            Print_PrL_Schueler(e, y + 100 + (Zeiger * 30) + (KLASSE_Zeile_Zeiger * 50), SchuelerID(s), Zeiger + 1 + LetzteZeile)
                                            Zeiger = Zeiger + 1
                                        End If
                                        ' Raised for every listed student, printed or skipped, so
                                        ' it stays comparable with LetzteZeile on each page.
                                        PR_Zeiger = PR_Zeiger + 1
                                    End If
                                End If
                            Else
                                If Klassen(Klasse_Nr) = "Gelöscht" Then
                                    If nghl.top.top.istschueler(SchuelerID(s)) Or nghl.anzeigenAlle Then
                                        If dy - 100 - (Zeiger * 30) - (KLASSE_Zeile_Zeiger * 50) < 30 Then Exit For
                                        If PR_Zeiger >= LetzteZeile Then
                                            Print_PrL_Schueler(e, y + 100 + (Zeiger * 30) + (KLASSE_Zeile_Zeiger * 50), SchuelerID(s), Zeiger + 1 + LetzteZeile)
                                            Zeiger = Zeiger + 1
                                        End If
                                        PR_Zeiger = PR_Zeiger + 1
                                    End If
                                End If
                            End If

                        Next s
                    End If
                Next Klasse_Nr
        End Select

        ' When nothing was listed on this page, the table head from Print_PrL_Top (y + 69 to y +
        ' 101) is painted over in white and the statistics block moves up 30.
        If Zeiger + KLASSE_Zeile_Zeiger = 0 Then
            e.Graphics.FillRectangle(Brushes.White, x - 1, y + 69, dx + 2, 32)
            y = y - 30
        End If

        ' The statistics need at least 230 free below the last row. Example, dy = 1000 with 20
        ' rows and 2 class rows: 900 - 600 - 100 = 200, so it goes to the next page instead.
        If dy - 100 - (Zeiger * 30) - (KLASSE_Zeile_Zeiger * 50) >= 230 Then
            letzteX = x
            ' Centres the 480-wide table: an 80 label column, 16 point columns of 20, then two 40
            ' average columns.
            x = x + ((dx - 480) / 2)

            ' Four rows 15 high alternate fill colours 1 and 0, each with an 80-wide label cell
            ' drawn on top.
            e.Graphics.FillRectangle(NG_Farben.FuellFarben(farbTheme, 1), x, y + 110 + (Zeiger * 30) + (KLASSE_Zeile_Zeiger * 50), 480, 15)
            e.Graphics.DrawRectangle(NG_Farben.LinienFarben(farbTheme, 5), x, y + 110 + (Zeiger * 30) + (KLASSE_Zeile_Zeiger * 50), 80, 15)

            e.Graphics.FillRectangle(NG_Farben.FuellFarben(farbTheme, 0), x, y + 125 + (Zeiger * 30) + (KLASSE_Zeile_Zeiger * 50), 480, 15)
            e.Graphics.DrawRectangle(NG_Farben.LinienFarben(farbTheme, 5), x, y + 125 + (Zeiger * 30) + (KLASSE_Zeile_Zeiger * 50), 80, 15)

            e.Graphics.FillRectangle(NG_Farben.FuellFarben(farbTheme, 1), x, y + 140 + (Zeiger * 30) + (KLASSE_Zeile_Zeiger * 50), 480, 15)
            e.Graphics.DrawRectangle(NG_Farben.LinienFarben(farbTheme, 5), x, y + 140 + (Zeiger * 30) + (KLASSE_Zeile_Zeiger * 50), 80, 15)

            e.Graphics.FillRectangle(NG_Farben.FuellFarben(farbTheme, 0), x, y + 155 + (Zeiger * 30) + (KLASSE_Zeile_Zeiger * 50), 480, 15)
            e.Graphics.DrawRectangle(NG_Farben.LinienFarben(farbTheme, 5), x, y + 155 + (Zeiger * 30) + (KLASSE_Zeile_Zeiger * 50), 80, 15)

            e.Graphics.DrawString("Punkte", Fonts_global.FONT_A08B, NG_Farben.FuellFarben(farbTheme, 5), x + 2, y + 111 + (Zeiger * 30) + (KLASSE_Zeile_Zeiger * 50))
            e.Graphics.DrawString("Halbjahre", Fonts_global.FONT_A08B, NG_Farben.FuellFarben(farbTheme, 5), x + 2, y + 126 + (Zeiger * 30) + (KLASSE_Zeile_Zeiger * 50))
            e.Graphics.DrawString("Prüfung", Fonts_global.FONT_A08B, NG_Farben.FuellFarben(farbTheme, 5), x + 2, y + 141 + (Zeiger * 30) + (KLASSE_Zeile_Zeiger * 50))
            e.Graphics.DrawString("Abschluss", Fonts_global.FONT_A08B, NG_Farben.FuellFarben(farbTheme, 5), x + 2, y + 156 + (Zeiger * 30) + (KLASSE_Zeile_Zeiger * 50))

            ' Column s shows point value 15 - s, so the points run from 15 on the left down to 0
            ' on the right.
            For s = 0 To 15
                e.Graphics.DrawRectangle(NG_Farben.LinienFarben(farbTheme, 5), x + 80 + (s * 20), y + 110 + (Zeiger * 30) + (KLASSE_Zeile_Zeiger * 50), 20, 15)
                e.Graphics.DrawString(CStr(15 - s), Fonts_global.FONT_A08N, NG_Farben.FuellFarben(farbTheme, 5), x + 90 + (s * 20) - (e.Graphics.MeasureString(CStr(15 - s), Fonts_global.FONT_A08N).Width / 2), y + 111 + (Zeiger * 30) + (KLASSE_Zeile_Zeiger * 50))
                e.Graphics.DrawRectangle(NG_Farben.LinienFarben(farbTheme, 5), x + 80 + (s * 20), y + 125 + (Zeiger * 30) + (KLASSE_Zeile_Zeiger * 50), 20, 15)
                ' The second index 0, 1 and 2 selects the Halbjahre, Prüfung and Abschluss rows,
                ' matching the labels above.
                e.Graphics.DrawString(nghl.AnzahlPunktePrStr(15 - s, 0), Fonts_global.FONT_A08N, NG_Farben.FuellFarben(farbTheme, 5), x + 90 + (s * 20) - (e.Graphics.MeasureString(nghl.AnzahlPunktePrStr(15 - s, 0), Fonts_global.FONT_A08N).Width / 2), y + 126 + (Zeiger * 30) + (KLASSE_Zeile_Zeiger * 50))
                e.Graphics.DrawRectangle(NG_Farben.LinienFarben(farbTheme, 5), x + 80 + (s * 20), y + 140 + (Zeiger * 30) + (KLASSE_Zeile_Zeiger * 50), 20, 15)
                e.Graphics.DrawString(nghl.AnzahlPunktePrStr(15 - s, 1), Fonts_global.FONT_A08N, NG_Farben.FuellFarben(farbTheme, 5), x + 90 + (s * 20) - (e.Graphics.MeasureString(nghl.AnzahlPunktePrStr(15 - s, 1), Fonts_global.FONT_A08N).Width / 2), y + 141 + (Zeiger * 30) + (KLASSE_Zeile_Zeiger * 50))
                e.Graphics.DrawRectangle(NG_Farben.LinienFarben(farbTheme, 5), x + 80 + (s * 20), y + 155 + (Zeiger * 30) + (KLASSE_Zeile_Zeiger * 50), 20, 15)
                e.Graphics.DrawString(nghl.AnzahlPunktePrStr(15 - s, 2), Fonts_global.FONT_A08N, NG_Farben.FuellFarben(farbTheme, 5), x + 90 + (s * 20) - (e.Graphics.MeasureString(nghl.AnzahlPunktePrStr(15 - s, 2), Fonts_global.FONT_A08N).Width / 2), y + 156 + (Zeiger * 30) + (KLASSE_Zeile_Zeiger * 50))
            Next s

            ' The two columns at x + 400 and x + 440 show NotenSchnittPrStr and PunkteSchnittPrStr
            ' for the same three result sets, under headings in the symbol font.
            e.Graphics.DrawRectangle(NG_Farben.LinienFarben(farbTheme, 5), x + 400, y + 110 + (Zeiger * 30) + (KLASSE_Zeile_Zeiger * 50), 40, 15)
            e.Graphics.DrawString("F", Fonts_global.FONT_Sy08N, NG_Farben.FuellFarben(farbTheme, 5), x + 420 - (e.Graphics.MeasureString("F", Fonts_global.FONT_Sy08N).Width / 2), y + 110 + (Zeiger * 30) + (KLASSE_Zeile_Zeiger * 50))

            e.Graphics.DrawRectangle(NG_Farben.LinienFarben(farbTheme, 5), x + 400, y + 125 + (Zeiger * 30) + (KLASSE_Zeile_Zeiger * 50), 40, 15)
            e.Graphics.DrawString(nghl.NotenSchnittPrStr(0), Fonts_global.FONT_A08N, NG_Farben.FuellFarben(farbTheme, 5), x + 420 - (e.Graphics.MeasureString(nghl.NotenSchnittPrStr(0), Fonts_global.FONT_A08N).Width / 2), y + 126 + (Zeiger * 30) + (KLASSE_Zeile_Zeiger * 50))

            e.Graphics.DrawRectangle(NG_Farben.LinienFarben(farbTheme, 5), x + 400, y + 140 + (Zeiger * 30) + (KLASSE_Zeile_Zeiger * 50), 40, 15)
            e.Graphics.DrawString(nghl.NotenSchnittPrStr(1), Fonts_global.FONT_A08N, NG_Farben.FuellFarben(farbTheme, 5), x + 420 - (e.Graphics.MeasureString(nghl.NotenSchnittPrStr(1), Fonts_global.FONT_A08N).Width / 2), y + 141 + (Zeiger * 30) + (KLASSE_Zeile_Zeiger * 50))

            e.Graphics.DrawRectangle(NG_Farben.LinienFarben(farbTheme, 5), x + 400, y + 155 + (Zeiger * 30) + (KLASSE_Zeile_Zeiger * 50), 40, 15)
            e.Graphics.DrawString(nghl.NotenSchnittPrStr(2), Fonts_global.FONT_A08N, NG_Farben.FuellFarben(farbTheme, 5), x + 420 - (e.Graphics.MeasureString(nghl.NotenSchnittPrStr(2), Fonts_global.FONT_A08N).Width / 2), y + 156 + (Zeiger * 30) + (KLASSE_Zeile_Zeiger * 50))

            e.Graphics.DrawRectangle(NG_Farben.LinienFarben(farbTheme, 5), x + 440, y + 110 + (Zeiger * 30) + (KLASSE_Zeile_Zeiger * 50), 40, 15)
            e.Graphics.DrawString("F", Fonts_global.FONT_Sy08N, NG_Farben.FuellFarben(farbTheme, 5), x + 450, y + 110 + (Zeiger * 30) + (KLASSE_Zeile_Zeiger * 50))
            e.Graphics.DrawString("Pu", Fonts_global.FONT_A06N, NG_Farben.FuellFarben(farbTheme, 5), x + 458, y + 116 + (Zeiger * 30) + (KLASSE_Zeile_Zeiger * 50))

            e.Graphics.DrawRectangle(NG_Farben.LinienFarben(farbTheme, 5), x + 440, y + 125 + (Zeiger * 30) + (KLASSE_Zeile_Zeiger * 50), 40, 15)
            e.Graphics.DrawString(nghl.PunkteSchnittPrStr(0), Fonts_global.FONT_A08N, NG_Farben.FuellFarben(farbTheme, 5), x + 460 - (e.Graphics.MeasureString(nghl.PunkteSchnittPrStr(0), Fonts_global.FONT_A08N).Width / 2), y + 126 + (Zeiger * 30) + (KLASSE_Zeile_Zeiger * 50))

            e.Graphics.DrawRectangle(NG_Farben.LinienFarben(farbTheme, 5), x + 440, y + 140 + (Zeiger * 30) + (KLASSE_Zeile_Zeiger * 50), 40, 15)
            e.Graphics.DrawString(nghl.PunkteSchnittPrStr(1), Fonts_global.FONT_A08N, NG_Farben.FuellFarben(farbTheme, 5), x + 460 - (e.Graphics.MeasureString(nghl.PunkteSchnittPrStr(1), Fonts_global.FONT_A08N).Width / 2), y + 141 + (Zeiger * 30) + (KLASSE_Zeile_Zeiger * 50))

            e.Graphics.DrawRectangle(NG_Farben.LinienFarben(farbTheme, 5), x + 440, y + 155 + (Zeiger * 30) + (KLASSE_Zeile_Zeiger * 50), 40, 15)
            e.Graphics.DrawString(nghl.PunkteSchnittPrStr(2), Fonts_global.FONT_A08N, NG_Farben.FuellFarben(farbTheme, 5), x + 460 - (e.Graphics.MeasureString(nghl.PunkteSchnittPrStr(2), Fonts_global.FONT_A08N).Width / 2), y + 156 + (Zeiger * 30) + (KLASSE_Zeile_Zeiger * 50))
            ' x returns to the left margin so the three graphs start at the full page width.
            x = letzteX

            ' dy is reused as a loop index here and no longer holds the page height. The sets run
            ' from 2 down to 0 so Klassenarbeiten ends up holding set 0, the data the first graph
            ' draws.
            For s = 2 To 0 Step -1
                For dy = 0 To 15
                    Klassenarbeiten(dy) = nghl.AnzahlPunktePr(dy, s)
                Next dy
                NotenSumme(s) = Klassenarbeiten(0)
                ' The largest bar is the count for point 0 alone or the sum of one of the triples
                ' 1-3, 4-6, 7-9, 10-12 and 13-15. Example, counts 2, 3 and 1 for 13 to 15 give 6
                ' if no other group is larger.
                For dy = 1 To 13 Step 3
                    If Klassenarbeiten(dy) + Klassenarbeiten(dy + 1) + Klassenarbeiten(dy + 2) > NotenSumme(s) Then
                        NotenSumme(s) = Klassenarbeiten(dy) + Klassenarbeiten(dy + 1) + Klassenarbeiten(dy + 2)
                    End If
                Next dy
            Next s
            ' Each graph gets its own group maximum; with config.einheit all three get the largest
            ' of the three, so they share one scale.
            MaxInGruppe = NotenSumme(0)
            If config.einheit Then
                For s = 0 To 2
                    If NotenSumme(s) > MaxInGruppe Then MaxInGruppe = NotenSumme(s)
                Next s
            End If

            e.Graphics.DrawString("Halbjahre", Fonts_global.FONT_A08N, NG_Farben.FuellFarben(farbTheme, 5), x + 10, y + 172 + (Zeiger * 30) + (KLASSE_Zeile_Zeiger * 50))
            ' The three graphs sit at x, x + 230 and x + 460, each with its caption 13 units
            ' above.
            Call Print_Graph(e, MaxInGruppe, x, y + 185 + (Zeiger * 30) + (KLASSE_Zeile_Zeiger * 50), Klassenarbeiten)

            For dy = 0 To 15
                Klassenarbeiten(dy) = nghl.AnzahlPunktePr(dy, 1)
            Next dy
            MaxInGruppe = NotenSumme(1)
            If config.einheit Then
                For s = 0 To 2
                    If NotenSumme(s) > MaxInGruppe Then MaxInGruppe = NotenSumme(s)
                Next s
            End If
            e.Graphics.DrawString("Prüfung", Fonts_global.FONT_A08N, NG_Farben.FuellFarben(farbTheme, 5), x + 240, y + 172 + (Zeiger * 30) + (KLASSE_Zeile_Zeiger * 50))
            Call Print_Graph(e, MaxInGruppe, x + 230, y + 185 + (Zeiger * 30) + (KLASSE_Zeile_Zeiger * 50), Klassenarbeiten)

            For dy = 0 To 15
                Klassenarbeiten(dy) = nghl.AnzahlPunktePr(dy, 2)
            Next dy
            MaxInGruppe = NotenSumme(2)
            If config.einheit Then
                For s = 0 To 2
                    If NotenSumme(s) > MaxInGruppe Then MaxInGruppe = NotenSumme(s)
                Next s
            End If
            e.Graphics.DrawString("Abschlussergebnis", Fonts_global.FONT_A08N, NG_Farben.FuellFarben(farbTheme, 5), x + 470, y + 172 + (Zeiger * 30) + (KLASSE_Zeile_Zeiger * 50))
            Call Print_Graph(e, MaxInGruppe, x + 460, y + 185 + (Zeiger * 30) + (KLASSE_Zeile_Zeiger * 50), Klassenarbeiten)
            ' Only this flag ends the print run; a page without room for the statistics always
            ' asks for another page.
            Komplett = True
        End If


        e.Graphics.DrawString(My.Resources.Copystring, Fonts_global.FONT_A06I, Brushes.Black, e.PageBounds.Width - 50 - e.Graphics.MeasureString(My.Resources.Copystring, Fonts_global.FONT_A06I).Width, e.PageBounds.Height - 45)
        e.Graphics.DrawString(My.Resources.printtext1 & " Version " & My.Application.Info.Version.ToString(), Fonts_global.FONT_A06I, Brushes.Black, e.PageBounds.Left + 35, e.PageBounds.Height - 45)
        e.Graphics.DrawString("Seite " & dieSeite & " von " & MaxSeite, Fonts_global.FONT_A10B, Brushes.Black, Mitte - (e.Graphics.MeasureString("Seite " & dieSeite & " von " & MaxSeite, Fonts_global.FONT_A10B).Width / 2), e.PageBounds.Height - 45)
        e.PageSettings.Landscape = querformat
        ' Resetting LetzteZeile, dieSeite and DurchgangEins here makes the next print job start
        ' from the first student on page 1.
        If Komplett Then
            e.HasMorePages = False
            DurchgangEins = True
            LetzteZeile = 0
            dieSeite = 1
        Else
            e.HasMorePages = True
            DurchgangEins = False
            If nghl.Sortierung = 0 Then
                ' In flat mode s is the sorted-list index where the loop stopped. After a loop
                ' that finished without a break it equals AnzSchueler, so the next page has no
                ' rows and prints only the statistics.
                LetzteZeile = s
            Else
                ' In grouped mode the resume point is a count of listed students instead of a list
                ' position, matching the PR_Zeiger comparisons above.
                LetzteZeile = PR_Zeiger
            End If

            dieSeite += 1
        End If
    End Sub

End Class
