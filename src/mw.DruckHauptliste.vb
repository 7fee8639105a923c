' Prints the main grade list, one page per call of this PrintPage handler. Each call draws a
' header band and the column heading, then as many student rows as fit. Once a page has room left
' for the point-distribution table and its three bar graphs, those are drawn too, followed by a
' footer. Rows come from a name-sorted copy of the student ids, shown either as one flat list or
' grouped under alphabetically sorted class headings, depending on nghl.Sortierung. The fields
' LetzteZeile and dieSeite carry the resume position and page number from one call to the next,
' and are reset once the graphics page has been printed. The total page count shown in the footer
' is recomputed on each call from the row counts held in nghl.
Partial Public Class mw
    Inherits Form

    ''' <summary>
    ''' Student rows and class headings are all 50 units high and start at y1+100. Every placement
    ''' test below compares the remaining height Inhalt_H-100-50*rows against the space the next
    ''' item needs.
    ''' </summary>
    Private Sub NG_HauptlisteDrucken(sender As Object, e As System.Drawing.Printing.PrintPageEventArgs)
        Dim y1 As Integer                                                   ' Y-Koordinate linker oberer Eckpunkt
        Dim x1 As Integer                                                   ' X-Koordinate
        Dim x2 As Integer                                                   ' X-Koordinate rechter Rand
        Dim Inhalt_B As Integer                                             ' druckbare Breite
        Dim Inhalt_H As Integer                                             ' druckbare Höhe
        Dim x3 As Integer                                                   ' X-Mittelpunkt
        Dim WortBreite As Integer                                           ' ACHTUNG !
        Dim neueKlasse As Boolean                                           ' Klasse noch nicht in der Liste
        Dim i As Integer                                                    ' Z zur Zeilensteuerung
        ' Index is the point value 0 to 15, so each slot holds how many results got that many
        ' points.
        Dim PunkteProQuartal(15) As Integer                                 ' Punkteverteilung im Quartal
        ' Indices 0, 1 and 2 match the third argument of nghl.AnzahlPunkte: 1. Halbjahr, 2.
        ' Halbjahr and Schuljahr.
        Dim MaxProQuartal(3) As Integer                                     ' max. Punkteverteilung im Halbjahr
        Dim EinheitlichesMaximum As Integer                                 ' einheitl. Höhe im Graph
        ' Student ids in name order; holds at most 91 entries, indexed like nghl.SchuelerId.
        Dim liste(90) As Integer
        Dim i1, x As Integer                                                ' Laufvariablen
        Dim Sondz As Integer                                                ' Anzahl Klassenzeilen
        Dim anzKlasse As Integer
        ' Distinct class names of the listed students, at most 41, later sorted alphabetically.
        Dim Klasse(40) As String
        Dim Puffer As String
        Dim Bedingung As Boolean
        Dim zeilenposition As Integer

        ' For printer output the Display unit is 1/100 inch, the same unit as MarginBounds, so all
        ' the fixed offsets below are in hundredths of an inch.
        e.Graphics.PageUnit = GraphicsUnit.Display                          ' Pageunit auf Pixel setzen

        ' y1/x1 entspricht Top/Left von Margin-Bounds ! (links-oben)
        y1 = e.MarginBounds.Top
        x1 = e.MarginBounds.Left

        Inhalt_B = e.MarginBounds.Right - e.MarginBounds.Left               ' Inhalt_B entspricht Width Marginbounds
        Inhalt_H = e.MarginBounds.Bottom - e.MarginBounds.Top               ' Inhalt_H entspricht Heigth von Marginbounds

        x2 = x1 + Inhalt_B                                                  ' x1 ist X-Koordinate links, x2 ist x+w = rechts
        ' Inhalt_B / 2 is a floating division whose result is rounded into the Integer x3.
        x3 = x1 + (Inhalt_B / 2)                                            ' X-Mittelpunkt

        ' The page is laid out as portrait, and the remembered orientation is written back just
        ' before the handler returns.
        Dim querformat = e.PageSettings.Landscape                           ' Ausrichtung merken
        e.PageSettings.Landscape = False                                    ' und auf Hochformat setzen
        Dim nochmal = True                                                  ' Flag, das für mehrmaliges Drüberlaufen sorgt
        Dim letzteSeite As Boolean = False                                  ' Grafik gedruckt = letzte Seite
        Dim Seitenzahl As Integer = 1                                       ' Seitenzahl-Zähler
        ' Finds the smallest page count whose last page still leaves at least 250 units after its
        ' rows, using floor((Inhalt_H-100)/50) rows per full page. Example: Inhalt_H=1000 and 30
        ' rows gives 18 rows per page. One page leaves 900-1500<250, but two pages leave
        ' 900-12*50=300, so Seitenzahl=2.
        Do While nochmal
            nochmal = False
            If nghl.Sortierung = 1 Then                                     ' falls Sondergruppen vorangestellt werden sollen
                ' With class grouping, heading rows count alongside student rows.
                If Inhalt_H - 100 - (nghl.Schuelerzeilen + nghl.Klassenzeilen - Math.Floor((Inhalt_H - 100) / 50) * (Seitenzahl - 1)) * 50 < 250 Then
                    Seitenzahl = Seitenzahl + 1
                    nochmal = True
                End If
            Else
                If Inhalt_H - 100 - (nghl.Schuelerzeilen - Math.Floor((Inhalt_H - 100) / 50) * (Seitenzahl - 1)) * 50 < 250 Then
                    Seitenzahl = Seitenzahl + 1
                    nochmal = True
                End If
            End If
        Loop

        ' Kopfbereich hinterlegen
        e.Graphics.FillRectangle(NG_Farben.FuellFarben(farbTheme, 4), x1, y1, Inhalt_B, 60)
        ' Name Schule
        WortBreite = e.Graphics.MeasureString(config.Schule, Fonts_global.FONT_A14B).Width
        ' Centred by starting half the measured text width left of x3.
        e.Graphics.DrawString(config.Schule, Fonts_global.FONT_A14B, NG_Farben.FuellFarben(farbTheme, 5), x3 - (WortBreite / 2), y1 + 2)
        ' Name Gruppe
        e.Graphics.DrawString("Gruppe : " & nggr.Klasse, Fonts_global.FONT_A09B, NG_Farben.FuellFarben(farbTheme, 5), x1 + 1, y1 + 25)
        ' Name Fach
        WortBreite = e.Graphics.MeasureString("Fach : " & ngfa.Fach, Fonts_global.FONT_A09B).Width
        e.Graphics.DrawString("Fach : " & ngfa.Fach, Fonts_global.FONT_A09B, NG_Farben.FuellFarben(farbTheme, 5), x3 - (WortBreite / 2), y1 + 25)
        ' Datum
        WortBreite = e.Graphics.MeasureString("Stand : " & nghl.datum, Fonts_global.FONT_A09B).Width
        ' Right-aligned: the text ends 2 units inside the right margin.
        e.Graphics.DrawString("Stand : " & nghl.datum, Fonts_global.FONT_A09B, NG_Farben.FuellFarben(farbTheme, 5), x1 - 2 + Inhalt_B - WortBreite, y1 + 25)
        ' Titel
        e.Graphics.DrawString(nghl.titel, Fonts_global.FONT_A09B, NG_Farben.FuellFarben(farbTheme, 5), x1 + 1, y1 + 43)
        ' Schuljahr
        e.Graphics.DrawString("Schuljahr " & hauptdaten.Schuljahr, Fonts_global.FONT_A09B, NG_Farben.FuellFarben(farbTheme, 5), x3 - e.Graphics.MeasureString("Schuljahr " & hauptdaten.Schuljahr, Fonts_global.FONT_A09B).Width / 2, y1 + 43)
        ' Lehrer
        WortBreite = e.Graphics.MeasureString("Lehrer : " & ngfa.Fachlehrer, Fonts_global.FONT_A09B).Width
        e.Graphics.DrawString("Lehrer : " & ngfa.Fachlehrer, Fonts_global.FONT_A09B, NG_Farben.FuellFarben(farbTheme, 5), x2 - WortBreite - 1, y1 + 43)
        ' Column heading at y1+70; the first row follows at y1+100.
        Print_HL_Top(e, y1 + 70)

        ' Z E I L E N E I N T R A G E N
        Dim uebergabe, X1Wert, M As Integer

        ' Sorting works on this copy, so the order in nghl.SchuelerId stays as it was.
        For uebergabe = 0 To nghl.AnzSchueler - 1
            liste(uebergabe) = nghl.SchuelerId(uebergabe)
        Next
        ' Bubble sort by student name: each pass walks from the end to the front, swapping
        ' neighbours in the wrong order, until a pass makes no swap. Equal names are never
        ' swapped, so they keep their original order.
        If nghl.AnzSchueler > 1 Then
            Do
                Bedingung = False
                For i = nghl.AnzSchueler - 1 To 1 Step -1
                    If String.Compare(hauptdaten.SchuelerName(liste(i)), hauptdaten.SchuelerName(liste(i - 1))) < 0 Then
                        M = liste(i)
                        liste(i) = liste(i - 1)
                        liste(i - 1) = M
                        M = -1
                        Bedingung = True
                    End If
                Next
            Loop Until Bedingung = False
        End If

        ' ischueler counts student rows printed on this page; Sondz counts class headings printed
        ' on this page.
        Dim ischueler As Integer = 0
        Select Case nghl.Sortierung
            Case 0

                ' Flat list without class headings.
                Sondz = 0
                For i = 0 To nghl.AnzSchueler - 1
                    ' i counts hidden students too, so LetzteZeile from the previous page is an
                    ' index into liste, not a count of printed rows. The row numbers go on from
                    ' zeilenposition, the listed students before it.
                    If (nghl.top.top.istschueler(liste(i)) Or nghl.anzeigenAlle = True) AndAlso i >= LetzteZeile Then
                        ' A row needs 50 units. Example: with Inhalt_H=1000, rows 0 to 17 fit
                        ' (900-850=50), and the 19th row gives 0<50 and ends the page. That is 18
                        ' rows, as in the page-count formula.
                        If Inhalt_H - 100 - (50 * ischueler) < 50 Then
                            Exit For
                        Else
                            If i >= LetzteZeile Then
                                ' The printed row number continues from the visible students on
                                ' earlier pages.
                                Print_HL_Schueler(e, y1 + 100 + ischueler * 50, liste(i), ischueler + 1 + zeilenposition)
                            End If
                            ischueler = ischueler + 1
                        End If
                    ElseIf nghl.top.top.istschueler(liste(i)) Or nghl.anzeigenAlle = True Then
                        ' A visible student before the resume index was printed on an earlier page
                        ' and only advances the numbering.
                        zeilenposition = zeilenposition + 1
                    End If

                Next

            ' Grouped by class. Here zeilenposition counts every visible student handled so far,
            ' on earlier pages and this one, and is compared with LetzteZeile as a count rather
            ' than an index.
            Case 1
                anzKlasse = 0
                Sondz = 0
                zeilenposition = 0

                ' Classes are collected in the name order of liste; the inner search keeps each
                ' class only once.
                For i = 0 To nghl.AnzSchueler - 1
                    neueKlasse = True
                    For x = 0 To anzKlasse - 1
                        If Klasse(x) = hauptdaten.SchuelerVonId(liste(i)).Klasse Then
                            neueKlasse = False
                            Exit For
                        End If
                    Next


                    If neueKlasse = True Then
                        Klasse(anzKlasse) = hauptdaten.SchuelerVonId(liste(i)).Klasse
                        anzKlasse = anzKlasse + 1
                    End If

                Next

                ' Same bubble sort as for the names, applied to the class names.
                If anzKlasse > 1 Then
                    Do
                        Bedingung = False
                        For i = anzKlasse - 1 To 1 Step -1
                            If String.Compare(Klasse(i), Klasse(i - 1)) < 0 Then
                                Puffer = Klasse(i)
                                Klasse(i) = Klasse(i - 1)
                                Klasse(i - 1) = Puffer
                                Bedingung = True
                            End If
                        Next
                    Loop Until Bedingung = False
                End If

                ' Without anzeigenAlle a class is only shown if at least one of its students
                ' passes istschueler.
                For x = 0 To anzKlasse - 1
                    Bedingung = False
                    If Not nghl.anzeigenAlle Then
                        For i = 0 To nghl.AnzSchueler - 1
                            If hauptdaten.SchuelerVonId(liste(i)).Klasse = Klasse(x) Then
                                If nghl.top.top.istschueler(liste(i)) Then Bedingung = True
                            End If
                        Next
                    End If

                    If nghl.anzeigenAlle Or Bedingung = True Then
                        ' A heading needs room for itself plus one student row (100 units), so a
                        ' page never ends on a lone heading. This leaves the whole class loop.
                        If Inhalt_H - 100 - (50 * (ischueler + Sondz)) < 100 Then Exit For
                        ' The heading is only drawn when the class starts at or after the resume
                        ' point, so a class split across pages gets no second heading on the
                        ' continuation page.
                        If zeilenposition >= LetzteZeile Then
                            ' The band is 49 high starting one unit below the row top, leaving a
                            ' one-unit gap between rows.
                            e.Graphics.FillRectangle(NG_Farben.FuellFarben(farbTheme, 6), x1, y1 + 101 + ((ischueler + Sondz) * 50), Inhalt_B, 49)
                            e.Graphics.DrawString(Klasse(x), Fonts_global.FONT_A11B, NG_Farben.FuellFarben(farbTheme, 5), x1 + 20, y1 + 115 + ((ischueler + Sondz) * 50))
                            Sondz = Sondz + 1
                        End If

                        For i = 0 To nghl.AnzSchueler - 1
                            If hauptdaten.SchuelerVonId(liste(i)).Klasse = Klasse(x) Then
                                If nghl.top.top.istschueler(liste(i)) Or nghl.anzeigenAlle Then

                                    ' This leaves only the student loop. The unprinted students
                                    ' stay uncounted and start the next page. The next shown class
                                    ' then fails the 100-unit test above.
                                    If Inhalt_H - 100 - (50 * (ischueler + Sondz)) < 50 Then Exit For
                                    If zeilenposition >= LetzteZeile Then
                                        ' Numbering continues from LetzteZeile, the count of rows
                                        ' printed on earlier pages.
                                        Print_HL_Schueler(e, y1 + 100 + ((ischueler + Sondz) * 50), liste(i), ischueler + 1 + LetzteZeile)
                                        ischueler = ischueler + 1
                                    End If

                                    ' Counted whether the student was printed now or on an earlier
                                    ' page, so the count matches LetzteZeile on the next call.
                                    zeilenposition = zeilenposition + 1
                                End If
                            End If
                        Next
                    End If

                Next

        End Select

        ' falls der ganze Seiteninhalt oberhalb von (y1+100) entfällt
        If ischueler + Sondz = 0 Then
            ' A page without rows covers the column heading drawn at y1+70 in white and moves y1
            ' up 30 units, so the graphics block starts where the heading was.
            e.Graphics.FillRectangle(Brushes.White, x1 - 1, y1 + 69, Inhalt_B + 2, 32)
            y1 = y1 - 30
        End If

        ' G R A F I K E N____________________________________________________________________________________________________________________

        If Inhalt_H - 100 - 50 * (ischueler + Sondz) >= (50 * 4 + 30) Then       ' Fläche groß genug?

            ' The graphics block needs 230 units after the last row, and only a page that prints
            ' it ends the job. Example: with Inhalt_H=1000 this allows at most 13 rows
            ' (900-650=250).
            X1Wert = x1
            ' Table width 480 = 80 for labels + 16 point cells of 20 + two 40-unit average
            ' columns, centred in the printable width.
            x1 = x1 + (Inhalt_B - 480) / 2                                       ' Tabelle NOTENDATEN mittig
            ' Four 15-unit rows at +110, +125, +140 and +155 alternate fill colours 1 and 0. The
            ' framed 80-unit box holds the row label.
            e.Graphics.FillRectangle(NG_Farben.FuellFarben(farbTheme, 1), x1, y1 + 110 + (50 * (ischueler + Sondz)), 480, 15)      ' große Balken
            e.Graphics.DrawRectangle(NG_Farben.LinienFarben(farbTheme, 5), x1, y1 + 110 + (50 * (ischueler + Sondz)), 80, 15)
            e.Graphics.FillRectangle(NG_Farben.FuellFarben(farbTheme, 0), x1, y1 + 125 + (50 * (ischueler + Sondz)), 480, 15)
            e.Graphics.DrawRectangle(NG_Farben.LinienFarben(farbTheme, 5), x1, y1 + 125 + (50 * (ischueler + Sondz)), 80, 15)
            e.Graphics.FillRectangle(NG_Farben.FuellFarben(farbTheme, 1), x1, y1 + 140 + (50 * (ischueler + Sondz)), 480, 15)
            e.Graphics.DrawRectangle(NG_Farben.LinienFarben(farbTheme, 5), x1, y1 + 140 + (50 * (ischueler + Sondz)), 80, 15)
            e.Graphics.FillRectangle(NG_Farben.FuellFarben(farbTheme, 0), x1, y1 + 155 + (50 * (ischueler + Sondz)), 480, 15)
            e.Graphics.DrawRectangle(NG_Farben.LinienFarben(farbTheme, 5), x1, y1 + 155 + (50 * (ischueler + Sondz)), 80, 15)
            e.Graphics.DrawString("Punkte", Fonts_global.FONT_A08B, NG_Farben.FuellFarben(farbTheme, 5), x1 + 2, y1 + 111 + (50 * (ischueler + Sondz)))
            e.Graphics.DrawString("1. Halbjahr", Fonts_global.FONT_A08B, NG_Farben.FuellFarben(farbTheme, 5), x1 + 2, y1 + 126 + (50 * (ischueler + Sondz)))
            e.Graphics.DrawString("2. Halbjahr", Fonts_global.FONT_A08B, NG_Farben.FuellFarben(farbTheme, 5), x1 + 2, y1 + 141 + (50 * (ischueler + Sondz)))
            e.Graphics.DrawString("Schuljahr", Fonts_global.FONT_A08B, NG_Farben.FuellFarben(farbTheme, 5), x1 + 2, y1 + 156 + (50 * (ischueler + Sondz)))

            ' i1=0 is the 15-point cell at x1+80 and i1=15 is the 0-point cell at x1+380. Texts
            ' are centred on x1+90+20*i1. The second argument 0, 1 or 2 of AnzahlPunkteStr selects
            ' the row.
            For i1 = 0 To 15
                e.Graphics.DrawRectangle(NG_Farben.LinienFarben(farbTheme, 5), x1 + 80 + (i1 * 20), y1 + 110 + (50 * (ischueler + Sondz)), 20, 15)
                e.Graphics.DrawString(CStr(15 - i1), Fonts_global.FONT_A08N, NG_Farben.FuellFarben(farbTheme, 5), (x1 + 90 + (i1 * 20)) - e.Graphics.MeasureString(CStr(15 - i1), Fonts_global.FONT_A08N).Width / 2, y1 + 111 + (50 * (ischueler + Sondz)))
                e.Graphics.DrawRectangle(NG_Farben.LinienFarben(farbTheme, 5), x1 + 80 + (i1 * 20), y1 + 125 + (50 * (ischueler + Sondz)), 20, 15)
                e.Graphics.DrawString(nghl.AnzahlPunkteStr(15 - i1, 0), Fonts_global.FONT_A08N, NG_Farben.FuellFarben(farbTheme, 5), (x1 + 90 + (i1 * 20)) - e.Graphics.MeasureString(nghl.AnzahlPunkteStr(15 - i1, 0), Fonts_global.FONT_A08N).Width / 2, y1 + 126 + (50 * (ischueler + Sondz)))
                e.Graphics.DrawRectangle(NG_Farben.LinienFarben(farbTheme, 5), x1 + 80 + (i1 * 20), y1 + 140 + (50 * (ischueler + Sondz)), 20, 15)
                e.Graphics.DrawString(nghl.AnzahlPunkteStr(15 - i1, 1), Fonts_global.FONT_A08N, NG_Farben.FuellFarben(farbTheme, 5), (x1 + 90 + (i1 * 20)) - e.Graphics.MeasureString(nghl.AnzahlPunkteStr(15 - i1, 1), Fonts_global.FONT_A08N).Width / 2, y1 + 141 + (50 * (ischueler + Sondz)))
                e.Graphics.DrawRectangle(NG_Farben.LinienFarben(farbTheme, 5), x1 + 80 + (i1 * 20), y1 + 155 + (50 * (ischueler + Sondz)), 20, 15)
                e.Graphics.DrawString(nghl.AnzahlPunkteStr(15 - i1, 2), Fonts_global.FONT_A08N, NG_Farben.FuellFarben(farbTheme, 5), (x1 + 90 + (i1 * 20)) - e.Graphics.MeasureString(nghl.AnzahlPunkteStr(15 - i1, 2), Fonts_global.FONT_A08N).Width / 2, y1 + 156 + (50 * (ischueler + Sondz)))

            Next
            ' Column at x1+400 holds the grade averages from NotenSchnittStr, one per row.
            e.Graphics.DrawRectangle(NG_Farben.LinienFarben(farbTheme, 5), x1 + 400, y1 + 110 + (50 * (ischueler + Sondz)), 40, 15)
            e.Graphics.DrawString("F", Fonts_global.FONT_Sy08N, NG_Farben.FuellFarben(farbTheme, 5), (x1 + 420) - e.Graphics.MeasureString("F", Fonts_global.FONT_Sy08N).Width / 2, y1 + 110 + (50 * (ischueler + Sondz)))      ' F
            e.Graphics.DrawRectangle(NG_Farben.LinienFarben(farbTheme, 5), x1 + 400, y1 + 125 + (50 * (ischueler + Sondz)), 40, 15)
            e.Graphics.DrawString(nghl.NotenSchnittStr(0), Fonts_global.FONT_A08N, NG_Farben.FuellFarben(farbTheme, 5), (x1 + 420) - e.Graphics.MeasureString(nghl.NotenSchnittStr(0), Fonts_global.FONT_A08N).Width / 2, y1 + 126 + (50 * (ischueler + Sondz)))
            e.Graphics.DrawRectangle(NG_Farben.LinienFarben(farbTheme, 5), x1 + 400, y1 + 140 + (50 * (ischueler + Sondz)), 40, 15)
            e.Graphics.DrawString(nghl.NotenSchnittStr(1), Fonts_global.FONT_A08N, NG_Farben.FuellFarben(farbTheme, 5), (x1 + 420) - e.Graphics.MeasureString(nghl.NotenSchnittStr(1), Fonts_global.FONT_A08N).Width / 2, y1 + 141 + (50 * (ischueler + Sondz)))
            e.Graphics.DrawRectangle(NG_Farben.LinienFarben(farbTheme, 5), x1 + 400, y1 + 155 + (50 * (ischueler + Sondz)), 40, 15)
            e.Graphics.DrawString(nghl.NotenSchnittStr(2), Fonts_global.FONT_A08N, NG_Farben.FuellFarben(farbTheme, 5), (x1 + 420) - e.Graphics.MeasureString(nghl.NotenSchnittStr(2), Fonts_global.FONT_A08N).Width / 2, y1 + 156 + (50 * (ischueler + Sondz)))

            ' Column at x1+440 holds the point averages from PunkteSchnittStr.
            e.Graphics.DrawRectangle(NG_Farben.LinienFarben(farbTheme, 5), x1 + 440, y1 + 110 + (50 * (ischueler + Sondz)), 40, 15)
            e.Graphics.DrawString("F", Fonts_global.FONT_Sy08N, NG_Farben.FuellFarben(farbTheme, 5), x1 + 450, y1 + 110 + (50 * (ischueler + Sondz)))      ' F
            e.Graphics.DrawString("Pu", Fonts_global.FONT_A06N, NG_Farben.FuellFarben(farbTheme, 5), x1 + 458, y1 + 116 + (50 * (ischueler + Sondz)))
            e.Graphics.DrawRectangle(NG_Farben.LinienFarben(farbTheme, 5), x1 + 440, y1 + 125 + (50 * (ischueler + Sondz)), 40, 15)
            e.Graphics.DrawString(nghl.PunkteSchnittStr(0), Fonts_global.FONT_A08N, NG_Farben.FuellFarben(farbTheme, 5), (x1 + 460) - e.Graphics.MeasureString(nghl.PunkteSchnittStr(0), Fonts_global.FONT_A08N).Width / 2, y1 + 126 + (50 * (ischueler + Sondz)))
            e.Graphics.DrawRectangle(NG_Farben.LinienFarben(farbTheme, 5), x1 + 440, y1 + 140 + (50 * (ischueler + Sondz)), 40, 15)
            e.Graphics.DrawString(nghl.PunkteSchnittStr(1), Fonts_global.FONT_A08N, NG_Farben.FuellFarben(farbTheme, 5), (x1 + 460) - e.Graphics.MeasureString(nghl.PunkteSchnittStr(1), Fonts_global.FONT_A08N).Width / 2, y1 + 141 + (50 * (ischueler + Sondz)))
            e.Graphics.DrawRectangle(NG_Farben.LinienFarben(farbTheme, 5), x1 + 440, y1 + 155 + (50 * (ischueler + Sondz)), 40, 15)
            e.Graphics.DrawString(nghl.PunkteSchnittStr(2), Fonts_global.FONT_A08N, NG_Farben.FuellFarben(farbTheme, 5), (x1 + 460) - e.Graphics.MeasureString(nghl.PunkteSchnittStr(2), Fonts_global.FONT_A08N).Width / 2, y1 + 156 + (50 * (ischueler + Sondz)))

            ' Graphs are laid out from the left margin, not from the centred table.
            x1 = X1Wert

            ' get Punkteverteilung für Notengraph
            For x = 2 To 0 Step -1
                ' The outer loop runs from 2 down to 0, so afterwards PunkteProQuartal still holds
                ' the 1. Halbjahr counts used by the first graph.
                For i1 = 0 To 15
                    PunkteProQuartal(i1) = nghl.AnzahlPunkte(i1, x)
                Next
                ' The maximum is taken over six groups: 0 points alone, then 1-3, 4-6, 7-9, 10-12
                ' and 13-15 (i1=1,4,7,10,13). Example: counts 2 at 0 and 1,0,2 at 1-3 give a
                ' maximum of at least 3.
                MaxProQuartal(x) = PunkteProQuartal(0)
                For i1 = 1 To 13 Step 3
                    If PunkteProQuartal(i1) + PunkteProQuartal(i1 + 1) + PunkteProQuartal(i1 + 2) > MaxProQuartal(x) Then
                        MaxProQuartal(x) = PunkteProQuartal(i1) + PunkteProQuartal(i1 + 1) + PunkteProQuartal(i1 + 2)
                    End If
                Next
            Next

            ' Each graph uses its own maximum unless config.einheit is set. Then all three share
            ' the largest maximum and are drawn to one scale.
            EinheitlichesMaximum = MaxProQuartal(0)
            If config.einheit Then
                For i1 = 0 To 2
                    If MaxProQuartal(i1) > EinheitlichesMaximum Then EinheitlichesMaximum = MaxProQuartal(i1)
                Next
            End If

            e.Graphics.DrawString("1. Halbjahr", Fonts_global.FONT_A08N, NG_Farben.FuellFarben(farbTheme, 5), x1 + 10, y1 + 172 + (50 * (ischueler + Sondz)))

            ' The three graphs sit at x1, x1+230 and x1+460, below labels at y1+172.
            Call Print_Graph(e, EinheitlichesMaximum, x1, y1 + 185 + (50 * (ischueler + Sondz)), PunkteProQuartal)


            For i1 = 0 To 15
                ' The array is refilled for the 2. Halbjahr before the second graph.
                PunkteProQuartal(i1) = nghl.AnzahlPunkte(i1, 1)
            Next

            EinheitlichesMaximum = MaxProQuartal(1)
            If config.einheit Then
                For i1 = 0 To 2
                    If MaxProQuartal(i1) > EinheitlichesMaximum Then EinheitlichesMaximum = MaxProQuartal(i1)
                Next
            End If

            e.Graphics.DrawString("2. Halbjahr", Fonts_global.FONT_A08N, NG_Farben.FuellFarben(farbTheme, 5), x1 + 240, y1 + 172 + (50 * (ischueler + Sondz)))

            Call Print_Graph(e, EinheitlichesMaximum, x1 + 230, y1 + 185 + (50 * (ischueler + Sondz)), PunkteProQuartal)


            For i1 = 0 To 15
                ' The array is refilled for the Schuljahr before the third graph.
                PunkteProQuartal(i1) = nghl.AnzahlPunkte(i1, 2)
            Next

            EinheitlichesMaximum = MaxProQuartal(2)
            If config.einheit Then
                For i1 = 0 To 2
                    If MaxProQuartal(i1) > EinheitlichesMaximum Then EinheitlichesMaximum = MaxProQuartal(i1)
                Next
            End If

            e.Graphics.DrawString("Jahresergebnis", Fonts_global.FONT_A08N, NG_Farben.FuellFarben(farbTheme, 5), x1 + 470, y1 + 172 + (50 * (ischueler + Sondz)))
            Call Print_Graph(e, EinheitlichesMaximum, x1 + 460, y1 + 185 + (50 * (ischueler + Sondz)), PunkteProQuartal)

            ' This is the only place the page is marked as last, so printing continues until a
            ' page has room for the graphics.
            letzteSeite = True

        End If
        ' G R A F I K E N____________________________________________________________________________________________________________________

        e.Graphics.DrawString(My.Resources.Copystring, Fonts_global.FONT_A06I, Brushes.Black, e.PageBounds.Width - 50 - e.Graphics.MeasureString(My.Resources.Copystring, Fonts_global.FONT_A06I).Width, e.PageBounds.Height - 45)

        ' Versionsnummer unten links
        e.Graphics.DrawString(My.Resources.printtext1 & " Version " & My.Application.Info.Version.ToString, Fonts_global.FONT_A06I, Brushes.Black, e.PageBounds.Left + 35, e.PageBounds.Height - 45)

        ' dieSeite is the page being printed; Seitenzahl is the total from the loop at the top.
        e.Graphics.DrawString("Seite " & dieSeite & " von " & Seitenzahl, Fonts_global.FONT_A10B, Brushes.Black, x3 - e.Graphics.MeasureString("Seite " & dieSeite & " von " & Seitenzahl, Fonts_global.FONT_A10B).Width / 2, e.PageBounds.Height - 45)

        e.PageSettings.Landscape = querformat                               ' ausgeschaltete Ausrichtung zurück in Objekt kippen
        If letzteSeite = True Then                                          ' Druck beenden, falls letzte Seite gedruckt
            ' The resume fields go back to their start values so the next print job begins on page
            ' 1 with the first row.
            e.HasMorePages = False
            DurchgangEins = True
            LetzteZeile = 0
            dieSeite = 1
        Else                                                                ' sonst weitere Seite anfordern
            e.HasMorePages = True
            DurchgangEins = False                                           ' aber nur, wenn wir nicht grade beim Ende sind !
            If nghl.Sortierung = 0 Then
                ' In flat mode, i is the liste index where the row loop stopped. If the loop ran
                ' through without Exit For, i equals AnzSchueler, and the next page prints no
                ' rows, only the graphics.
                LetzteZeile = i
            Else
                ' In grouped mode the resume point is the count of visible students already
                ' printed.
                LetzteZeile = zeilenposition
            End If

            dieSeite += 1
        End If

    End Sub

End Class
