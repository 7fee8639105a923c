' Draws a multi-page grade list for a print job through a PrintPage handler. Each page repeats a
' coloured header with school, class, subject, date, title, school year and teacher, then the
' part-column header, then as many student rows as fit. The last page adds a points table, summary
' cells and a chart drawn by Print_Graph. The field SL_Zeile carries the next student row from one
' PrintPage call to the next, so pages must be printed in order within one job. Text and data come
' from ngsl, nggr, ngfa, config and hauptdaten, and colours come from NG_Farben for farbTheme.
Partial Class mw
    Inherits Form

    ''' <summary>
    ''' The first student row that NG_SLPrint has not printed yet. It carries over to the next page
    ''' and is 0 again once the last page is printed.
    ''' </summary>
    Dim SL_Zeile As Integer = 0

    ''' <summary>
    ''' Rows that run past the page bottom, and the statistics with the chart below them, go on
    ''' another page (e.HasMorePages), which repeats the header.
    ''' </summary>
    Public Sub NG_SLPrint(sender As Object, e As Drawing.Printing.PrintPageEventArgs)

        Dim rand, s, t, i, j, oben, Breite, Hoehe, rechts, mitte As Integer
        ' Only indices 1 to 6 are filled below, so entries 0 and 7 stay 0.
        Dim AnzahlNote() As Integer = New Integer(7) {}
        ' Entries 0 to 15 hold the count for each point value, and entry 16 stays 0.
        Dim drpkt() As Integer = New Integer(16) {}

        MWprint.DefaultPageSettings.Landscape = False
        ' For a printer the Display unit is 1/100 inch, the same unit as MarginBounds and
        ' PageBounds, so margin values can be used directly as drawing coordinates.
        e.Graphics.PageUnit = GraphicsUnit.Display

        ' Members written with a leading dot and those written as ngsl. are the same object.
        With ngsl
            oben = e.MarginBounds.Top
            rand = e.MarginBounds.Left
            Breite = e.MarginBounds.Right - e.MarginBounds.Left
            Hoehe = e.MarginBounds.Bottom - e.MarginBounds.Top

            e.PageSettings.Landscape = False

            rechts = rand + Breite
            mitte = rand + Breite / 2

            ' Drucke Kopfdaten
            e.Graphics.FillRectangle(NG_Farben.FuellFarben(farbTheme, 4), rand, oben, Breite, 60)

            '  Drucke Schule
            s = e.Graphics.MeasureString(config.Schule, Fonts_global.FONT_A11B).Width
            ' Centring: x = rand + (Breite - s) / 2, e.g. Breite = 650 and s = 200 give rand + 225.
            e.Graphics.DrawString(config.Schule, Fonts_global.FONT_A11B, NG_Farben.FuellFarben(farbTheme, 5), rand + (Breite - s) / 2, oben + 1)

            ' Drucke Daten in Kopfdaten
            e.Graphics.DrawString("Klasse : " & nggr.Klasse, Fonts_global.FONT_A11B, NG_Farben.FuellFarben(farbTheme, 5), rand + 1, oben + 21)
            s = e.Graphics.MeasureString("Fach : " & ngfa.Fach, Fonts_global.FONT_A11B).Width
            e.Graphics.DrawString("Fach : " & ngfa.Fach, Fonts_global.FONT_A11B, NG_Farben.FuellFarben(farbTheme, 5), rand + (Breite - s) / 2, oben + 21)
            ' Right alignment: x = rand - 2 + Breite - s, so the text ends 2 units inside the
            ' right margin; Breite = 650 and s = 120 give rand + 528.
            s = e.Graphics.MeasureString("Stand : " & .datum, Fonts_global.FONT_A11B).Width
            e.Graphics.DrawString("Stand : " & .datum, Fonts_global.FONT_A11B, NG_Farben.FuellFarben(farbTheme, 5), rand - 2 + Breite - s, oben + 21)
            e.Graphics.DrawString(.Titel, Fonts_global.FONT_A11B, NG_Farben.FuellFarben(farbTheme, 5), rand + 1, oben + 42)
            ' Same centring as the school line, with the width measured inline.
            e.Graphics.DrawString("Schuljahr " & hauptdaten.Schuljahr, Fonts_global.FONT_A11B, NG_Farben.FuellFarben(farbTheme, 5), rand + (Breite - e.Graphics.MeasureString("Schuljahr " & hauptdaten.Schuljahr, Fonts_global.FONT_A11B).Width) / 2, oben + 42)
            s = e.Graphics.MeasureString("Lehrer : " & ngfa.Fachlehrer, Fonts_global.FONT_A11B).Width
            ' Right-aligned like the date line, but 1 unit inside the margin and always in black.
            e.Graphics.DrawString("Lehrer : " & ngfa.Fachlehrer, Fonts_global.FONT_A11B, Brushes.Black, rand - 1 + Breite - s, oben + 42)


            ' After this shift, oben + 45 is the original top plus 60, so the column header starts
            ' directly below the 60-high header band.
            oben = oben + 15

            ' Drucke Kopfzeile
            'erster Teil
            e.Graphics.FillRectangle(NG_Farben.FuellFarben(farbTheme, 6), rand, oben + 45, 200 + ngsl.steile * 40, 20)
            'zweiter Teil
            e.Graphics.FillRectangle(NG_Farben.FuellFarben(farbTheme, 6), rand, oben + 65, 280 + ngsl.steile * 40, 20)
            ' Rahmen zeichnen
            e.Graphics.DrawRectangle(NG_Farben.LinienFarben(farbTheme, 5), rand, oben + 45, 200, 20)
            'Beginne mit Einleseteil
            e.Graphics.DrawString("Gewicht", Fonts_global.FONT_A08B, NG_Farben.FuellFarben(farbTheme, 5), rand + 197 - e.Graphics.MeasureString("Gewicht", Fonts_global.FONT_A08B).Width, oben + 47)
            ' Zeichnen des Rahmens Nummern-Spalte
            e.Graphics.DrawRectangle(NG_Farben.LinienFarben(farbTheme, 5), rand, oben + 65, 20, 20)
            ' Namens-Spalte
            e.Graphics.DrawString("Nr", Fonts_global.FONT_A08B, NG_Farben.FuellFarben(farbTheme, 5), rand + 2, oben + 67)
            e.Graphics.DrawRectangle(NG_Farben.LinienFarben(farbTheme, 5), rand + 20, oben + 65, 180, 20)
            ' Ausgabe des Schülernamens
            e.Graphics.DrawString("Name", Fonts_global.FONT_A08B, NG_Farben.FuellFarben(farbTheme, 5), rand + 30, oben + 67)
            ' Drucke Kopfzeile für Eintragsnummern
            e.Graphics.DrawString("Teil", Fonts_global.FONT_A08B, NG_Farben.FuellFarben(farbTheme, 5), rand + 197 - e.Graphics.MeasureString("Teil", Fonts_global.FONT_A08B).Width, oben + 67)
            ' Part column i spans rand + 200 + 40i to rand + 240 + 40i and text is centred on rand
            ' + 220 + 40i; i = 2 gives rand + 280 to rand + 320, centred at rand + 300.
            For i = 0 To ngsl.steile - 1
                e.Graphics.DrawRectangle(NG_Farben.LinienFarben(farbTheme, 5), rand + 200 + i * 40, oben + 45, 40, 20)
                e.Graphics.DrawString(ngsl.tgewicht(i, True), Fonts_global.FONT_A08B, NG_Farben.FuellFarben(farbTheme, 5), rand + 220 + i * 40 - e.Graphics.MeasureString(ngsl.tgewicht(i, True), Fonts_global.FONT_A08B).Width / 2, oben + 47)
                e.Graphics.DrawRectangle(NG_Farben.LinienFarben(farbTheme, 5), rand + 200 + i * 40, oben + 65, 40, 20)
                e.Graphics.DrawString(ngsl.teiltitel(i), Fonts_global.FONT_A08B, NG_Farben.FuellFarben(farbTheme, 5), rand + 220 + i * 40 - e.Graphics.MeasureString(ngsl.teiltitel(i), Fonts_global.FONT_A08B).Width / 2, oben + 67)
            Next
            'Drucke Ergebnisse
            e.Graphics.DrawRectangle(NG_Farben.LinienFarben(farbTheme, 5), rand + 200 + ngsl.steile * 40, oben + 65, 40, 20)
            ' The Zw. column shows DergebnisStr and the Erg. column shows ergebnisStr,
            ' whatever the row comments below call them.
            e.Graphics.DrawString("Zw.", Fonts_global.FONT_A08B, NG_Farben.FuellFarben(farbTheme, 5), rand + 220 + ngsl.steile * 40 - e.Graphics.MeasureString("Zw.", Fonts_global.FONT_A08B).Width / 2, oben + 67)
            ' The two result columns follow the part columns; with steile = 5, Zw. spans rand +
            ' 400 to rand + 440 and Erg. spans rand + 440 to rand + 480.
            e.Graphics.DrawRectangle(NG_Farben.LinienFarben(farbTheme, 5), rand + 240 + ngsl.steile * 40, oben + 65, 40, 20)
            e.Graphics.DrawString("Erg.", Fonts_global.FONT_A08B, NG_Farben.FuellFarben(farbTheme, 5), rand + 260 + ngsl.steile * 40 - e.Graphics.MeasureString("Erg.", Fonts_global.FONT_A08B).Width / 2, oben + 67)

            ' Drucke Schülerdaten
            t = 0
            ' Row j spans oben + 85 + j * 20 to oben + 105 + j * 20, and its text sits 3 units below the
            ' row top. oben moves up by the rows of earlier pages, so this page starts with SL_Zeile.
            ' Each page takes at least one row.
            oben = oben - 20 * SL_Zeile
            ' If the loop runs to the end, j leaves it as .AnzSchueler, and the paging test below
            ' depends on that.
            For j = SL_Zeile To .AnzSchueler - 1
                ' Example: top margin 100 makes oben 115, and row j ends at 220 + 20j; with bottom
                ' margin 1069, row 42 ends at 1060 and is printed, and row 43 would end at 1080,
                ' so the loop exits with j = 43. The j > SL_Zeile test keeps a page from printing
                ' no rows.
                If j > SL_Zeile And oben + 105 + j * 20 > e.MarginBounds.Bottom Then Exit For

                ' Drucke Spalte für fortlaufende Nummer und Name
                e.Graphics.FillRectangle(NG_Farben.FuellFarben(farbTheme, t + 2), rand, oben + 85 + j * 20, 200, 20)
                ' t is 0 or 1, so the name and result cells use fills 2 and 3 and the part cells
                ' use fills 0 and 1, giving alternating row shading.
                e.Graphics.FillRectangle(NG_Farben.FuellFarben(farbTheme, t + 2), rand + 200 + .steile * 40, oben + 85 + j * 20, 80, 20)
                'Drucke Feld für Verlauf farbig TEIL100
                e.Graphics.FillRectangle(NG_Farben.FuellFarben(farbTheme, t), rand + 200, oben + 85 + j * 20, .steile * 40, 20)
                e.Graphics.DrawRectangle(NG_Farben.LinienFarben(farbTheme, 5), rand, oben + 85 + j * 20, 20, 20)
                ' The number is centred in the 20-wide column at rand + 10.
                e.Graphics.DrawString(CStr(j + 1), Fonts_global.FONT_A08B, Brushes.Black, rand + 10 - e.Graphics.MeasureString(CStr(j + 1), Fonts_global.FONT_A08B).Width / 2, oben + 88 + j * 20)
                e.Graphics.DrawRectangle(NG_Farben.LinienFarben(farbTheme, 5), rand + 20, oben + 85 + j * 20, 180, 20)
                e.Graphics.DrawString(.names(j), Fonts_global.FONT_A08B, NG_Farben.FuellFarben(farbTheme, 5), rand + 21, oben + 88 + j * 20)
                ' Drucke Eintragstabelle
                For i = 0 To .steile - 1
                    e.Graphics.DrawRectangle(NG_Farben.LinienFarben(farbTheme, 5), rand + 200 + i * 40, oben + 85 + j * 20, 40, 20)
                    ' Each entry is centred in its part column with the same x formula as the
                    ' header.
                    e.Graphics.DrawString(.eintragstr(j, i, True), Fonts_global.FONT_A08N, NG_Farben.FuellFarben(farbTheme, 5), rand + 220 + i * 40 - e.Graphics.MeasureString(.eintragstr(j, i, True), Fonts_global.FONT_A08N).Width / 2, oben + 88 + j * 20)
                Next
                ' Drucke Ergebnisfeld für das Ergebnis (Teil 100)
                e.Graphics.DrawRectangle(NG_Farben.LinienFarben(farbTheme, 5), rand + 200 + .steile * 40, oben + 85 + j * 20, 40, 20)
                e.Graphics.DrawString(.DergebnisStr(j), Fonts_global.FONT_A08N, NG_Farben.FuellFarben(farbTheme, 5), rand + 220 + .steile * 40 - e.Graphics.MeasureString(.DergebnisStr(j), Fonts_global.FONT_A08N).Width / 2, oben + 88 + j * 20)
                ' Drucke Ergebnisfeld für das Ergebnis (Teil Zwischensumme)
                e.Graphics.DrawRectangle(NG_Farben.LinienFarben(farbTheme, 5), rand + 240 + .steile * 40, oben + 85 + j * 20, 40, 20)
                ' Results from 0 up to but not including 4 are drawn with fill colour 7 and all
                ' others with colour 5.
                If .ergebnis(j) >= 0 And .ergebnis(j) < 4 Then
                    ' After the inner loop i equals .steile, so rand + 260 + i * 40 is the centre
                    ' of the Erg. column.
                    e.Graphics.DrawString(.ergebnisStr(j), Fonts_global.FONT_A08B, NG_Farben.FuellFarben(farbTheme, 7), rand + 260 + i * 40 - e.Graphics.MeasureString(.ergebnisStr(j), Fonts_global.FONT_A08B).Width / 2, oben + 88 + j * 20)
                Else
                    e.Graphics.DrawString(.ergebnisStr(j), Fonts_global.FONT_A08B, NG_Farben.FuellFarben(farbTheme, 5), rand + 260 + i * 40 - e.Graphics.MeasureString(.ergebnisStr(j), Fonts_global.FONT_A08B).Width / 2, oben + 88 + j * 20)
                End If

                ' Toggles t between 0 and 1 so that the next row gets the other shading.
                t = t + 1
                If t = 2 Then t = 0

            Next
            ' The statistics and the chart end at oben + 290 + 20 * .AnzSchueler. If rows are left or
            ' these do not fit below this page's rows, they go on the next page.
            e.HasMorePages = j > SL_Zeile And oben + 290 + 20 * .AnzSchueler > e.MarginBounds.Bottom
            ' Resetting to 0 makes the next print job start again at the first student.
            SL_Zeile = If(e.HasMorePages, j, 0)
            ' A page that continues shows only rows and the footer.
            If e.HasMorePages Then GoTo Fusszeile

            'Drücke Klammer: Teilnehmer u. Noten
            e.Graphics.FillRectangle(NG_Farben.FuellFarben(farbTheme, 4), rand, oben + 90 + 20 * .AnzSchueler, 700, 40)
            ' The statistics block starts 5 units below the last student row, since row N - 1 ends
            ' at oben + 85 + 20 * N.
            e.Graphics.FillRectangle(NG_Farben.FuellFarben(farbTheme, 4), rand, oben + 130 + 20 * .AnzSchueler, 100, 120)
            ' Drucke Balken vor der Notenskala
            e.Graphics.FillRectangle(NG_Farben.FuellFarben(farbTheme, 4), rand + 540, oben + 130 + 20 * .AnzSchueler, 160, 20)
            ' Drucke Zelle Teilnehmeranzahl
            e.Graphics.DrawRectangle(NG_Farben.LinienFarben(farbTheme, 5), rand, oben + 90 + 20 * .AnzSchueler, 60, 20)
            ' The label column is 60 wide; its upper row labels the point values and its lower row
            ' labels the counts.
            e.Graphics.DrawString("Punkte", Fonts_global.FONT_A08B, NG_Farben.FuellFarben(farbTheme, 5), rand + 5, oben + 92 + .AnzSchueler * 20)
            e.Graphics.DrawRectangle(NG_Farben.LinienFarben(farbTheme, 5), rand, oben + 110 + 20 * .AnzSchueler, 60, 20)
            e.Graphics.DrawString("Anzahl", Fonts_global.FONT_A08B, NG_Farben.FuellFarben(farbTheme, 5), rand + 5, oben + 112 + .AnzSchueler * 20)
            ' Drucke Notenrahmen
            For i = 0 To 15
                ' Column i shows point value 15 - i, so 15 is at the left and 0 is in the
                ' rightmost column at rand + 660.
                e.Graphics.DrawRectangle(NG_Farben.LinienFarben(farbTheme, 5), rand + 60 + 40 * i, oben + 90 + .AnzSchueler * 20, 40, 20)
                e.Graphics.DrawRectangle(NG_Farben.LinienFarben(farbTheme, 5), rand + 60 + 40 * i, oben + 110 + .AnzSchueler * 20, 40, 20)
                'Drucken von 15-i als Punktzahl

                e.Graphics.DrawString(CStr(15 - i), Fonts_global.FONT_A08B, NG_Farben.FuellFarben(farbTheme, 5), rand + 80 + 40 * i - e.Graphics.MeasureString(CStr(15 - i), Fonts_global.FONT_A08B).Width / 2, oben + 92 + .AnzSchueler * 20)
                ' The count string is looked up by point value, the same index as the label above
                ' it.
                e.Graphics.DrawString(.anzpunktstr(15 - i), Fonts_global.FONT_A08B, NG_Farben.FuellFarben(farbTheme, 5), rand + 80 + 40 * i - e.Graphics.MeasureString(.anzpunktstr(15 - i), Fonts_global.FONT_A08B).Width / 2, oben + 112 + .AnzSchueler * 20)
            Next
            'Drucke Bereich für Ergebnis  statistik
            e.Graphics.DrawRectangle(NG_Farben.LinienFarben(farbTheme, 5), rand, oben + 130 + 20 * .AnzSchueler, 100, 40)
            ' The three stacked 40-high cells fill the 120-high band drawn above, and each holds a
            ' label in its top half and a value in its bottom half.
            e.Graphics.DrawRectangle(NG_Farben.LinienFarben(farbTheme, 5), rand, oben + 170 + 20 * .AnzSchueler, 100, 40)
            e.Graphics.DrawRectangle(NG_Farben.LinienFarben(farbTheme, 5), rand, oben + 210 + 20 * .AnzSchueler, 100, 40)
            e.Graphics.DrawRectangle(NG_Farben.LinienFarben(farbTheme, 5), rand + 540, oben + 130 + 20 * .AnzSchueler, 160, 20)
            ' Bereich für Teilnehmer
            e.Graphics.DrawString("Teilnehmer:", Fonts_global.FONT_A08B, NG_Farben.FuellFarben(farbTheme, 5), rand + 50 - e.Graphics.MeasureString("Teilnehmer:", Fonts_global.FONT_A08B).Width / 2, oben + 132 + 20 * .AnzSchueler)
            e.Graphics.DrawString(.teilnehmerstr, Fonts_global.FONT_A08B, NG_Farben.FuellFarben(farbTheme, 5), rand + 50 - e.Graphics.MeasureString(.teilnehmerstr, Fonts_global.FONT_A08B).Width / 2, oben + 152 + 20 * .AnzSchueler)
            e.Graphics.DrawString("Schnitt:", Fonts_global.FONT_A08B, NG_Farben.FuellFarben(farbTheme, 5), rand + 50 - e.Graphics.MeasureString("Schnitt:", Fonts_global.FONT_A08B).Width / 2, oben + 172 + 20 * .AnzSchueler)
            e.Graphics.DrawString(.noschnittstr, Fonts_global.FONT_A08B, NG_Farben.FuellFarben(farbTheme, 5), rand + 50 - e.Graphics.MeasureString(.noschnittstr, Fonts_global.FONT_A08B).Width / 2, oben + 192 + 20 * .AnzSchueler)
            e.Graphics.DrawString("Punkte:", Fonts_global.FONT_A08B, NG_Farben.FuellFarben(farbTheme, 5), rand + 50 - e.Graphics.MeasureString("Punkte:", Fonts_global.FONT_A08B).Width / 2, oben + 212 + 20 * .AnzSchueler)
            e.Graphics.DrawString(.puschnittstr, Fonts_global.FONT_A08B, NG_Farben.FuellFarben(farbTheme, 5), rand + 50 - e.Graphics.MeasureString(.puschnittstr, Fonts_global.FONT_A08B).Width / 2, oben + 232 + 20 * .AnzSchueler)
            ' Centred at rand + 620, the middle of the 160-wide bar.
            e.Graphics.DrawString(.prozent56str, Fonts_global.FONT_A08B, NG_Farben.FuellFarben(farbTheme, 5), rand + 620 - e.Graphics.MeasureString(.prozent56str, Fonts_global.FONT_A08B).Width / 2, oben + 132 + 20 * .AnzSchueler)

            'Drucke grafische Darstellung des Notenspiegels!
            For i = 1 To 6
                ' The grade counts are copied into a local array so that the highest count can be
                ' found.
                AnzahlNote(i) = .anznote(i)
            Next

            For i = 0 To 15
                ' The point counts are copied into drpkt, which is passed to Print_Graph.
                drpkt(i) = .anzpunkt(i)
            Next
            'höchste Anzahl bestimmen
            t = 0
            ' t becomes the largest of the six grade counts and is 0 when every count is 0.
            For i = 1 To 6
                If AnzahlNote(i) > t Then t = AnzahlNote(i)
            Next

            ' The chart starts at rand + 115, right of the 100-wide statistics cells, and 5 units
            ' below the top of the block; with all counts zero nothing is drawn.
            If t > 0 Then Print_Graph(e, t, rand + 115, oben + 135 + 20 * .AnzSchueler, drpkt)

' Continuing pages jump here and the last page falls through, so every page gets the footer.
Fusszeile:
            'Copyright-Zeilen drucken
            e.Graphics.DrawString(My.Resources.Copystring, Fonts_global.FONT_A06I, Brushes.Black, e.PageBounds.Width - 50 - e.Graphics.MeasureString(My.Resources.Copystring, Fonts_global.FONT_A06I).Width, e.PageBounds.Height - 61)
            ' The left footer line is placed 35 units from the left page edge.
            e.Graphics.DrawString(My.Resources.printtext1 & " Version " & My.Application.Info.Version.ToString(), Fonts_global.FONT_A06I, Brushes.Black, e.PageBounds.Left + 35, e.PageBounds.Height - 61)

        End With

    End Sub


End Class
