' Prints a one-page list for a class and subject. The page holds a header band, a numbered table
' of student names with their point results, and a table counting how many results fell on each
' point value from 15 down to 0. Below those come a chart drawn by Print_Graph, a box of summary
' figures and a footer. The data comes from ngel, together with nggr, ngfa and hauptdaten. Every
' position is a fixed offset from the margin rectangle, so the layout moves with the margins but
' does not scale with them.
Imports System.Drawing.Printing

Partial Public Class mw
    Inherits Form


    ''' <summary>
    ''' Handles one PrintPage event and never sets HasMorePages, so printing ends after this page
    ''' however many students there are; rows are placed at fixed 20-unit steps without checking the
    ''' bottom margin.
    ''' </summary>
    Private Sub NG_ELPrint(ByVal sender As Object, ByVal e As PrintPageEventArgs)

        'Einstellungen der Seite
        Dim i As Integer
        Dim AnzahlNote(6) As Integer
        'Ab hier kommen die Informationen für einen bestimmten Lauf.
        Dim einenErgebnis As String

        '' Allgemeine Variablen
        Dim oben As Integer
        Dim Links As Integer
        Dim Breite, Hoehe As Integer
        Dim Mitte, Ende As Integer
        Dim Schriftbreite As Integer

        Dim Anzahl(15) As Integer
        ' With the Display unit a printer's coordinates are hundredths of an inch, so each 20-unit
        ' row is one fifth of an inch tall.
        e.Graphics.PageUnit = GraphicsUnit.Display
        With ngel
            ' Einstellen der richtigen Startwerte für den Ausdruck
            With e.MarginBounds
                oben = .Top
                Links = .Left
            End With
            With e.MarginBounds
                Breite = .Right - .Left
                Hoehe = .Bottom - .Top
            End With



            '' Unterscheidung zwischen Hoch- und Querformat wird beim Graphikausdruck benötigt
            e.PageSettings.Landscape = False


            Ende = Links + Breite
            Mitte = Links + Breite / 2

            ' The 45-unit header band holds two text lines, at offsets 1 and 22. On each line the
            ' left text starts at Links and the right text ends at the right margin. The middle
            ' text is centred at Links + (Breite - width) / 2, so Breite 650 and a measured width
            ' of 150 put it at Links + 250.
            e.Graphics.FillRectangle(NG_Farben.FuellFarben(farbTheme, 4), Links, oben, Breite, 45)
            e.Graphics.DrawString("Klasse : " & nggr.Klasse, FONT_A11B, NG_Farben.FuellFarben(farbTheme, 5), Links + 1, oben + 1)
            Schriftbreite = e.Graphics.MeasureString("Fach : " & ngfa.Fach, FONT_A11B).Width
            e.Graphics.DrawString("Fach : " & ngfa.Fach, FONT_A11B, NG_Farben.FuellFarben(farbTheme, 5), Links + (Breite - Schriftbreite) / 2, oben + 1)

            Schriftbreite = e.Graphics.MeasureString("Stand : " & .datum, FONT_A11B).Width
            e.Graphics.DrawString("Stand : " & .datum, FONT_A11B, NG_Farben.FuellFarben(farbTheme, 5), Links - 2 + Breite - Schriftbreite, oben + 1)


            e.Graphics.DrawString(.titel, FONT_A11B, NG_Farben.FuellFarben(farbTheme, 5), Links + 1, oben + 22)
            e.Graphics.DrawString("Schuljahr " & hauptdaten.Schuljahr, FONT_A11B, NG_Farben.FuellFarben(farbTheme, 5), Links + (Breite - e.Graphics.MeasureString("Schuljahr " & hauptdaten.Schuljahr, FONT_A11B).Width) / 2, oben + 22)
            Schriftbreite = e.Graphics.MeasureString("Lehrer : " & ngfa.Fachlehrer, FONT_A11B).Width
            e.Graphics.DrawString("Lehrer : " & ngfa.Fachlehrer, FONT_A11B, NG_Farben.FuellFarben(farbTheme, 5), Links - 1 + Breite - Schriftbreite, oben + 22)

            'Alternierende Farben der einzelnen Teilnehmer
            e.Graphics.FillRectangle(NG_Farben.FuellFarben(farbTheme, 6), Links, oben + 45, 240, 20)
            e.Graphics.DrawRectangle(NG_Farben.LinienFarben(farbTheme, 5), Links, oben + 45, 180, 20)
            e.Graphics.DrawString("Name", FONT_A08B, NG_Farben.FuellFarben(farbTheme, 5), Links + 30, oben + 47)
            e.Graphics.DrawRectangle(NG_Farben.LinienFarben(farbTheme, 5), Links + 180, oben + 45, 60, 20)
            e.Graphics.DrawString("Punkte", FONT_A08B, NG_Farben.FuellFarben(farbTheme, 5), Links + 210 - e.Graphics.MeasureString("Punkte", FONT_A08B).Width / 2, oben + 47)


            '5. Die Noten
            Dim zeilenfarbe As Integer = 0

            For i = 0 To .AnzSchueler - 1

                ' Row i spans oben + 65 + i * 20 to 20 units lower, just under the column header,
                ' and its text sits 3 units lower still; the third student (i = 2) starts at oben
                ' + 105. The score column runs from Links + 180 to Links + 240, so every score is
                ' centred on Links + 210.
                e.Graphics.FillRectangle(NG_Farben.FuellFarben(farbTheme, zeilenfarbe), Links, oben + 65 + i * 20, 180, 20)
                e.Graphics.DrawRectangle(NG_Farben.LinienFarben(farbTheme, 5), Links, oben + 65 + i * 20, 20, 20)
                e.Graphics.DrawString(i + 1, FONT_A08B, NG_Farben.FuellFarben(farbTheme, 5), Links + 10 - e.Graphics.MeasureString(i + 1, FONT_A08B).Width / 2, oben + 68 + i * 20)


                e.Graphics.DrawRectangle(NG_Farben.LinienFarben(farbTheme, 5), Links + 20, oben + 65 + i * 20, 160, 20)
                e.Graphics.DrawString(.names(i), FONT_A08B, NG_Farben.FuellFarben(farbTheme, 5), Links + 21, oben + 68 + i * 20)

                e.Graphics.FillRectangle(NG_Farben.FuellFarben(farbTheme, zeilenfarbe), Links + 180, oben + 65 + i * 20, 60, 20)
                e.Graphics.DrawRectangle(NG_Farben.LinienFarben(farbTheme, 5), Links + 180, oben + 65 + i * 20, 60, 20)
                einenErgebnis = .ergebnisStr(i)
                ' Numeric results below 4 use fill colour 7 instead of text colour 5, so "3" is
                ' highlighted and "10" is not; non-numeric text is drawn in colour 5 without
                ' conversion.
                If IsNumeric(einenErgebnis) Then
                    If CInt(einenErgebnis) < 4 Then
                        e.Graphics.DrawString(einenErgebnis, FONT_A08B, NG_Farben.FuellFarben(farbTheme, 7), Links + 210 - e.Graphics.MeasureString(einenErgebnis, FONT_A08B).Width / 2, oben + 68 + i * 20)
                    Else
                        e.Graphics.DrawString(einenErgebnis, FONT_A08B, NG_Farben.FuellFarben(farbTheme, 5), Links + 210 - e.Graphics.MeasureString(einenErgebnis, FONT_A08B).Width / 2, oben + 68 + i * 20)
                    End If
                Else
                    e.Graphics.DrawString(einenErgebnis, FONT_A08B, NG_Farben.FuellFarben(farbTheme, 5), Links + 210 - e.Graphics.MeasureString(einenErgebnis, FONT_A08B).Width / 2, oben + 68 + i * 20)
                End If
                ' zeilenfarbe switches between 0 and 1, so the rows alternate between the first two fill
                ' colours.
                zeilenfarbe = zeilenfarbe + 1
                If zeilenfarbe = 2 Then
                    zeilenfarbe = 0
                End If


            Next

            'Ausgabe der GesamtPunkte
            e.Graphics.FillRectangle(NG_Farben.FuellFarben(farbTheme, 4), Ende - 340, oben + 45, 120, 255)
            ' The frequency table has 17 rows of 15 units, which matches the 255-unit fill above
            ' it. Row 0 carries the headings, and row i shows point value 16 - i, so i = 1 shows
            ' 15 at oben + 60 and i = 16 shows 0 at oben + 285.
            For i = 0 To 16
                e.Graphics.DrawRectangle(NG_Farben.LinienFarben(farbTheme, 5), Ende - 340, oben + 45 + i * 15, 60, 15)
                e.Graphics.DrawRectangle(NG_Farben.LinienFarben(farbTheme, 5), Ende - 280, oben + 45 + i * 15, 60, 15)
                If i = 0 Then
                    e.Graphics.DrawString("Punkte", FONT_A08B, NG_Farben.FuellFarben(farbTheme, 5), Ende - 310 - e.Graphics.MeasureString("Punkte", FONT_A08B).Width / 2, oben + 47)
                    e.Graphics.DrawString("Anzahl", FONT_A08B, NG_Farben.FuellFarben(farbTheme, 5), Ende - 250 - e.Graphics.MeasureString("Anzahl", FONT_A08B).Width / 2, oben + 47)
                Else
                    e.Graphics.DrawString(16 - i, FONT_A08B, NG_Farben.FuellFarben(farbTheme, 5), Ende - 310 - e.Graphics.MeasureString(16 - i, FONT_A08B).Width / 2, oben + 47 + i * 15)
                    ' Only this loop fills Anzahl, so the grade sums below depend on it running
                    ' first; the printed count comes from the parallel .anzpunktstr.
                    Anzahl(16 - i) = .anzpunkt(16 - i)
                    e.Graphics.DrawString(.anzpunktstr(16 - i), FONT_A08B, NG_Farben.FuellFarben(farbTheme, 5), Ende - 240 - e.Graphics.MeasureString(.anzpunktstr(16 - i), FONT_A08B).Width / 2, oben + 47 + i * 15)


                End If
            Next

            ' Groups the point counts into grades, three point values each: 15 to 13 make grade 1
            ' and 3 to 1 make grade 5. Zero points alone make grade 6. The index of AnzahlNote is the
            ' grade, and AnzahlNote(0) stays unused.
            AnzahlNote(1) = Anzahl(15) + Anzahl(14) + Anzahl(13)
            AnzahlNote(2) = Anzahl(12) + Anzahl(11) + Anzahl(10)
            AnzahlNote(3) = Anzahl(9) + Anzahl(8) + Anzahl(7)
            AnzahlNote(4) = Anzahl(6) + Anzahl(5) + Anzahl(4)
            AnzahlNote(5) = Anzahl(3) + Anzahl(2) + Anzahl(1)
            AnzahlNote(6) = Anzahl(0)

            ' maxAnz is the largest grade total, and the chart is skipped when it is 0.
            ' Print_Graph receives that maximum together with the per-point counts in Anzahl, not
            ' the grade totals. It draws at Ende - 205, oben + 50, between the frequency table and
            ' the statistics box.
            Dim maxAnz As Integer = 0
            For i = 1 To 6
                If AnzahlNote(i) > maxAnz Then
                    maxAnz = AnzahlNote(i)
                End If
            Next

            If maxAnz > 0 Then
                Print_Graph(e, maxAnz, Ende - 205, oben + 50, Anzahl)
            End If


            'Die statistischen Angaben
            e.Graphics.FillRectangle(NG_Farben.FuellFarben(farbTheme, 4), Ende - 220, oben + 240, 220, 60)
            ' The statistics box sits at oben + 240, right of the frequency table. Its 70-unit
            ' left cell holds .prozent56str, and its 150-unit right cell centres three lines on
            ' Ende - 75.
            e.Graphics.DrawRectangle(NG_Farben.LinienFarben(farbTheme, 5), Ende - 220, oben + 240, 70, 60)
            e.Graphics.DrawRectangle(NG_Farben.LinienFarben(farbTheme, 5), Ende - 150, oben + 240, 150, 60)
            e.Graphics.DrawString("Teilnehmer: " & .teilnehmerstr, FONT_A08B, NG_Farben.FuellFarben(farbTheme, 5), Ende - 75 - e.Graphics.MeasureString("Teilnehmer: " & .teilnehmerstr, FONT_A08B).Width / 2, oben + 247)
            e.Graphics.DrawString("Schnitt " & .noschnittstr, FONT_A08B, NG_Farben.FuellFarben(farbTheme, 5), Ende - 75 - e.Graphics.MeasureString("Schnitt " & .noschnittstr, FONT_A08B).Width / 2, oben + 262)
            e.Graphics.DrawString(.puschnittstr & " Punkte", FONT_A08B, NG_Farben.FuellFarben(farbTheme, 5), Ende - 75 - e.Graphics.MeasureString(.puschnittstr & " Punkte", FONT_A08B).Width / 2, oben + 277)
            e.Graphics.DrawString(.prozent56str, FONT_A08B, NG_Farben.FuellFarben(farbTheme, 5), Ende - 175 - e.Graphics.MeasureString(.prozent56str, FONT_A08B).Width / 2, oben + 263)

            e.Graphics.DrawString(My.Resources.Copystring, FONT_A06I, Brushes.Black, e.PageBounds.Width - 50 - e.Graphics.MeasureString(My.Resources.Copystring, FONT_A06I).Width, e.PageBounds.Height - 61)
            e.Graphics.DrawString(My.Resources.printtext1 & " Version " & My.Application.Info.Version.ToString(), FONT_A06I, Brushes.Black, e.PageBounds.Left + 35, e.PageBounds.Height - 61)

        End With
    End Sub



End Class
