' Draws one student's row of a printed result table into a PrintPageEventArgs page, with every
' cell placed at a fixed offset from the left margin and y. A 200-wide shaded cell holds the row
' number and the name. Seven 30×30 boxes follow for a first value, two half-year results, two exam
' strings, the exam result and the final result. Sixteen split cells then show paired per-index
' results. Each cell's text comes from nghl or hauptdaten, and each row fills a 30-unit-high band
' starting at y.
Imports System.Drawing.Printing
Partial Public Class mw
    Inherits Form

    ''' <summary>
    ''' nr sets both the printed number and the row shade, and SID may be an ID that is no longer
    ''' valid.
    ''' </summary>
    Private Sub Print_PrL_Schueler(e As PrintPageEventArgs, y As Integer, SID As Integer, nr As Integer) 'Gibt die Zeile eines Schülers in der Druckvorschau aus
        Dim m As Rectangle = e.MarginBounds 'Gibt die Druckbereichsgrenzen als Rechteck an
        Dim left As Integer = m.Left 'Übernimmt die linke Druckbereichsgrenze
        Dim Width As Integer = m.Right - m.Left 'Gibt die Breite des Bereichs an
        Dim Height As Integer = m.Bottom - m.Top 'Gibt die Höhe an
        Dim right As Integer = left + Width 'Gibt die rechte Bereichsgrenze an
        Dim center As Integer = left + (Width / 2) 'Gibt die x-Koordinate des Zentrums des Druckbereichs an

        ' (nr + 1) Mod 2 alternates the row shade: nr 1 uses fill 2 and nr 2 uses fill 3.
        e.Graphics.FillRectangle(FuellFarben(farbTheme, 2 + ((nr + 1) Mod 2)), left, y, 200, 30)
        e.Graphics.DrawRectangle(LinienFarben(farbTheme, 5), left, y, 200, 30)

        ' Centers the number on x = left+10 by subtracting half its measured width, so one- and
        ' two-digit numbers both sit over the same point.
        e.Graphics.DrawString(nr, FONT_A10B, FuellFarben(farbTheme, 5), left + 10 - (e.Graphics.MeasureString(nr, FONT_A10B).Width / 2), y + 8)

        ' There are three cases: an invalid ID prints a placeholder that still shows the number, a
        ' valid ID that passes istschueler uses bold 10, and any other valid ID uses italic 8.
        If hauptdaten.SchuelerIdgueltig(SID) Then
            If nghl.top.top.istschueler(SID) Then
                e.Graphics.DrawString(hauptdaten.SchuelerName(SID), FONT_A10B, FuellFarben(farbTheme, 5), left + 22, y + 8)
            Else
                e.Graphics.DrawString(hauptdaten.SchuelerName(SID), FONT_A08I, FuellFarben(farbTheme, 5), left + 22, y + 8)
            End If
        Else
            e.Graphics.DrawString("gelöschter Schüler (" & SID & ")", FONT_A10B, FuellFarben(farbTheme, 5), left + 22, y + 8)
        End If

        ' Shades left+201 to left+410, behind all seven 30-wide boxes (7 × 30 = 210), so columns
        ' that draw no border still get the row shade.
        e.Graphics.FillRectangle(FuellFarben(farbTheme, 2 + ((nr + 1) Mod 2)), left + 201, y, 209, 30)
        ' A negative value skips this box completely, leaving only the shading with no border and
        ' no text.
        If nghl.Leistung11byid(SID, False) >= 0 Then
            e.Graphics.DrawRectangle(LinienFarben(farbTheme, 5), left + 200, y, 30, 30)

            ' The box spans left+200 to left+230, so its text centers on 215. If EinbringenHj is
            ' false for index 0, the text is drawn smaller and in parentheses.
            If nghl.EinbringenHj(SID, 0) Then
                e.Graphics.DrawString(nghl.Leistung11ByIdStr(SID, False), FONT_A10B, FuellFarben(farbTheme, 5), left + 215 - (e.Graphics.MeasureString(nghl.Leistung11ByIdStr(SID, False), FONT_A10B).Width / 2), y + 8)
            Else
                e.Graphics.DrawString("(" & nghl.Leistung11ByIdStr(SID, False) & ")", FONT_A08B, FuellFarben(farbTheme, 5), left + 215 - (e.Graphics.MeasureString("(" & nghl.Leistung11ByIdStr(SID, False) & ")", FONT_A08B).Width / 2), y + 8)
            End If
        End If

        e.Graphics.DrawRectangle(LinienFarben(farbTheme, 5), left + 230, y, 30, 30)

        ' EinbringenHj index 1 pairs with HalbjahresErgebnisStr index 0, and the next box uses 2
        ' with 1, so the two indexes are offset by one.
        If nghl.EinbringenHj(SID, 1) Then
            e.Graphics.DrawString(nghl.HalbjahresErgebnisStr(SID, 0, False), FONT_A10B, FuellFarben(farbTheme, 5), left + 245 - (e.Graphics.MeasureString(nghl.HalbjahresErgebnisStr(SID, 0, False), FONT_A10B).Width / 2), y + 8)
        Else
            e.Graphics.DrawString("(" & nghl.HalbjahresErgebnisStr(SID, 0, False) & ")", FONT_A08B, FuellFarben(farbTheme, 5), left + 245 - (e.Graphics.MeasureString("(" & nghl.HalbjahresErgebnisStr(SID, 0, False) & ")", FONT_A08B).Width / 2), y + 8)
        End If

        e.Graphics.DrawRectangle(LinienFarben(farbTheme, 5), left + 260, y, 30, 30)

        If nghl.EinbringenHj(SID, 2) Then
            e.Graphics.DrawString(nghl.HalbjahresErgebnisStr(SID, 1, False), FONT_A10B, FuellFarben(farbTheme, 5), left + 275 - (e.Graphics.MeasureString(nghl.HalbjahresErgebnisStr(SID, 1, False), FONT_A10B).Width / 2), y + 8)
        Else
            e.Graphics.DrawString("(" & nghl.HalbjahresErgebnisStr(SID, 1, False) & ")", FONT_A08B, FuellFarben(farbTheme, 5), left + 275 - (e.Graphics.MeasureString("(" & nghl.HalbjahresErgebnisStr(SID, 1, False) & ")", FONT_A08B).Width / 2), y + 8)
        End If

        e.Graphics.DrawRectangle(LinienFarben(farbTheme, 5), left + 290, y, 30, 30)

        ' Unlike the boxes before it, this box and the next draw their strings plainly, with no
        ' parenthesis variant.
        e.Graphics.DrawString(nghl.SPruefByIdStr(SID, False, False), FONT_A10B, FuellFarben(farbTheme, 5), left + 305 - (e.Graphics.MeasureString(nghl.SPruefByIdStr(SID, False, False), FONT_A10B).Width / 2), y + 8)

        e.Graphics.DrawRectangle(LinienFarben(farbTheme, 5), left + 320, y, 30, 30)
        e.Graphics.DrawString(nghl.MPruefByIdStr(SID, False, False), FONT_A10B, FuellFarben(farbTheme, 5), left + 335 - (e.Graphics.MeasureString(nghl.MPruefByIdStr(SID, False, False), FONT_A10B).Width / 2), y + 8)

        e.Graphics.DrawRectangle(LinienFarben(farbTheme, 5), left + 350, y, 30, 30)

        ' Results from 0 to 3 are drawn in fill colour 7 and all others in colour 5. Because And
        ' does not short-circuit, Pruefungsergebnis is called twice.
        If nghl.Pruefungsergebnis(SID) >= 0 And nghl.Pruefungsergebnis(SID) < 4 Then
            e.Graphics.DrawString(nghl.PruefungsergebnisStr(SID), FONT_A10B, FuellFarben(farbTheme, 7), left + 365 - (e.Graphics.MeasureString(nghl.PruefungsergebnisStr(SID), FONT_A10B).Width / 2), y + 8)
        Else
            e.Graphics.DrawString(nghl.PruefungsergebnisStr(SID), FONT_A10B, FuellFarben(farbTheme, 5), left + 365 - (e.Graphics.MeasureString(nghl.PruefungsergebnisStr(SID), FONT_A10B).Width / 2), y + 8)
        End If

        e.Graphics.DrawRectangle(LinienFarben(farbTheme, 5), left + 380, y, 30, 30)

        If nghl.Abschlussergebnis(SID) >= 0 And nghl.Abschlussergebnis(SID) < 4 Then
            e.Graphics.DrawString(nghl.AbschlussergebnisStr(SID), FONT_A10B, FuellFarben(farbTheme, 7), left + 395 - (e.Graphics.MeasureString(nghl.AbschlussergebnisStr(SID), FONT_A10B).Width / 2), y + 8)
        Else
            e.Graphics.DrawString(nghl.AbschlussergebnisStr(SID), FONT_A10B, FuellFarben(farbTheme, 5), left + 395 - (e.Graphics.MeasureString(nghl.AbschlussergebnisStr(SID), FONT_A10B).Width / 2), y + 8)
        End If

        ' Sixteen 20-wide cells run from left+410 to left+730 in reverse index order. For example,
        ' i = 0 shows index 15 at left+410 and i = 15 shows index 0 at left+710.
        For i As Integer = 0 To 15
            ' The top half of the cell, from y to y+15, holds the exam result, with its text
            ' centered at left+420+20·i.
            e.Graphics.FillRectangle(nghl.WWPEBrush(SID, 15 - i), left + 410 + 20 * i, y, 20, 15)
            e.Graphics.DrawRectangle(LinienFarben(farbTheme, 5), left + 410 + 20 * i, y, 20, 15)
            e.Graphics.DrawString(nghl.WWPruefungsergebnisStr(SID, 15 - i), FONT_A06N, FuellFarben(farbTheme, 5), left + 420 + 20 * i - (e.Graphics.MeasureString(nghl.WWPruefungsergebnisStr(SID, 15 - i), FONT_A06N).Width / 2), y + 4)

            ' The bottom half, from y+15 to y+30, holds the final result with its own brush.
            e.Graphics.FillRectangle(nghl.WWAEBrush(SID, 15 - i), left + 410 + 20 * i, y + 15, 20, 15)
            e.Graphics.DrawRectangle(LinienFarben(farbTheme, 5), left + 410 + 20 * i, y + 15, 20, 15)
            e.Graphics.DrawString(nghl.WWAbschlussergebnisStr(SID, 15 - i), FONT_A06N, FuellFarben(farbTheme, 5), left + 420 + 20 * i - (e.Graphics.MeasureString(nghl.WWAbschlussergebnisStr(SID, 15 - i), FONT_A06N).Width / 2), y + 19)
        Next
    End Sub
End Class
