Imports System.Drawing.Printing
''' <summary>
''' The cover sheet (Mantelbogen) of a work list, SListe or EListe (mw.ListenOeffnen.vb and the list tabs):
''' fuellen shows the list's cover-sheet texts, Drucken keeps the edited texts in the list and
''' prints them with the list's grade distribution on one portrait page.
''' </summary>
Public Class NG_Manteldrucken
    Private li As NG_Unterliste

    Public Sub fuellen(ByVal liste As NG_Unterliste)
        li = liste
        Text = "Mantelbogen drucken: " & li.titel
        Geschriebenbox.Text = li.geschrieben
        Arbeitszeitbox.Text = li.arbeitszeit
        Zurueckbox.Text = li.zurueck
        Lehrstoffbox.Text = li.lehrstoff
        Schuelerbox.Text = li.gesamtschueler
        Fehlendbox.Text = li.fehlend
        Vorgelegt1box.Text = li.vorgelegt1
        Vorgelegt2box.Text = li.vorgelegt2
        Eingetragenbox.Text = li.eingetragen
    End Sub

    Private Sub OK_Button_Click(sender As Object, e As EventArgs) Handles OK_Button.Click
        ' The list's setters mark the data as changed only where a text really differs.
        li.geschrieben = Geschriebenbox.Text
        li.arbeitszeit = Arbeitszeitbox.Text
        li.zurueck = Zurueckbox.Text
        li.lehrstoff = Lehrstoffbox.Text
        li.gesamtschueler = Schuelerbox.Text
        li.fehlend = Fehlendbox.Text
        li.vorgelegt1 = Vorgelegt1box.Text
        li.vorgelegt2 = Vorgelegt2box.Text
        li.eingetragen = Eingetragenbox.Text
        ' FastPrint is shared, so the handler is attached only for this print (as in mw.NG_PrintRes).
        AddHandler mw.FastPrint.PrintPage, AddressOf mantelPrint
        mw.FastPrint.DefaultPageSettings.Landscape = False
        mw.PrintDialog1.Document = mw.FastPrint
        If mw.PrintDialog1.ShowDialog = DialogResult.OK Then
            mw.FastPrint.DefaultPageSettings.Landscape = False
            mw.FastPrint.Print()
        End If
        RemoveHandler mw.FastPrint.PrintPage, AddressOf mantelPrint
    End Sub

    Private Sub mantelPrint(ByVal sender As Object, ByVal e As PrintPageEventArgs)
        Dim g As Graphics = e.Graphics
        Dim kl As KGData = li.top.top
        Dim fa As FData = li.top
        Dim punktlinie As New Pen(Color.Black) : punktlinie.DashPattern = New Single() {1, 1, 1}
        Dim s As String
        Dim i As Integer
        ' Display units are hundredths of an inch on a printer, the unit of MarginBounds.
        g.PageUnit = GraphicsUnit.Display
        Dim x As Integer = e.MarginBounds.Left
        Dim y As Integer = e.MarginBounds.Top
        Dim b As Integer = e.MarginBounds.Width

        ' Header band as on the Respizienz form (mw.ListenOeffnen.vb resprint).
        g.FillRectangle(Brushes.WhiteSmoke, x, y, b, 60)
        g.DrawString(mw.config.Schule, FONT_A11B, Brushes.Black, x + (b - g.MeasureString(mw.config.Schule, FONT_A11B).Width) / 2, y + 1)
        If kl.IstKlasse Then s = "Klasse : " & kl.Klasse Else s = "Gruppe : " & kl.Klasse
        g.DrawString(s, FONT_A11B, Brushes.Black, x + 1, y + 16)
        s = "Fach : " & fa.Fach
        g.DrawString(s, FONT_A11B, Brushes.Black, x + (b - g.MeasureString(s, FONT_A11B).Width) / 2, y + 16)
        s = "Stand : " & li.datum
        g.DrawString(s, FONT_A11B, Brushes.Black, x - 2 + b - g.MeasureString(s, FONT_A11B).Width, y + 16)
        g.DrawString(li.titel, FONT_A11B, Brushes.Black, x + 1, y + 37)
        s = "Schuljahr " & mw.hauptdaten.Schuljahr
        g.DrawString(s, FONT_A11B, Brushes.Black, x + (b - g.MeasureString(s, FONT_A11B).Width) / 2, y + 37)
        s = "Lehrer : " & fa.Fachlehrer
        g.DrawString(s, FONT_A11B, Brushes.Black, x - 1 + b - g.MeasureString(s, FONT_A11B).Width, y + 37)

        s = "Mantelbogen"
        g.DrawString(s, FONT_A16B, Brushes.Black, x + (b - g.MeasureString(s, FONT_A16B).Width) / 2, y + 90)
        s = li.titel & " im Fach " & fa.Fach & If(kl.IstKlasse, ", Klasse ", ", Gruppe ") & kl.Klasse
        g.DrawString(s, FONT_A14B, Brushes.Black, x + (b - g.MeasureString(s, FONT_A14B).Width) / 2, y + 130)

        ' One line per text: label, the text on a dotted line.
        Dim zeilen(,) As String = {{"geschrieben am", li.geschrieben}, {"Arbeitszeit", li.arbeitszeit},
                                   {"zurückgegeben am", li.zurueck}, {"Schülerzahl", li.gesamtschueler},
                                   {"es fehlten", li.fehlend}}
        Dim yz As Integer = y + 190
        For i = 0 To 4
            g.DrawString(zeilen(i, 0) & ":", FONT_A11B, Brushes.Black, x + 20, yz)
            g.DrawString(zeilen(i, 1), FONT_A11B, Brushes.Black, x + 230, yz)
            g.DrawLine(punktlinie, x + 225, yz + 18, x + b - 20, yz + 18)
            yz = yz + 30
        Next
        ' The subject matter may run over several lines, wrapped within a box of four lines.
        g.DrawString("Lehrstoff:", FONT_A11B, Brushes.Black, x + 20, yz)
        g.DrawString(li.lehrstoff, FONT_A11B, Brushes.Black, New RectangleF(x + 230, yz, b - 250, 80))
        g.DrawRectangle(Pens.Black, x + 225, yz - 3, b - 245, 86)
        yz = yz + 110

        ' Grade distribution: each grade counts its three point values (0 points alone give 6).
        g.DrawString("Notenverteilung", FONT_A11B, Brushes.Black, x + 20, yz)
        yz = yz + 25
        Dim sp As Integer = (b - 160) \ 6
        Dim kopf() As String = {"Note", "Punkte", "Anzahl"}
        For i = 0 To 2
            g.DrawRectangle(Pens.Black, x + 20, yz + i * 22, 120, 22)
            g.DrawString(kopf(i), FONT_A10B, Brushes.Black, x + 24, yz + i * 22 + 3)
        Next
        For i = 1 To 6
            Dim anzahl As Integer
            If i = 6 Then
                s = "0"
                anzahl = li.anzpunkt(0)
            Else
                s = (18 - 3 * i) & "-" & (16 - 3 * i)
                anzahl = li.anzpunkt(18 - 3 * i) + li.anzpunkt(17 - 3 * i) + li.anzpunkt(16 - 3 * i)
            End If
            Dim xs As Integer = x + 140 + (i - 1) * sp
            g.DrawRectangle(Pens.Black, xs, yz, sp, 22)
            g.DrawRectangle(Pens.Black, xs, yz + 22, sp, 22)
            g.DrawRectangle(Pens.Black, xs, yz + 44, sp, 22)
            g.DrawString(CStr(i), FONT_A10B, Brushes.Black, xs + (sp - g.MeasureString(CStr(i), FONT_A10B).Width) / 2, yz + 3)
            g.DrawString(s, FONT_A10B, Brushes.Black, xs + (sp - g.MeasureString(s, FONT_A10B).Width) / 2, yz + 25)
            g.DrawString(CStr(anzahl), FONT_A10B, Brushes.Black, xs + (sp - g.MeasureString(CStr(anzahl), FONT_A10B).Width) / 2, yz + 47)
        Next
        yz = yz + 80
        g.DrawString("Teilnehmer: " & li.teilnehmerstr, FONT_A11B, Brushes.Black, x + 20, yz)
        g.DrawString("Schnitt: " & li.noschnittstr & " ( " & li.puschnittstr & " Punkte )", FONT_A11B, Brushes.Black, x + 230, yz)
        yz = yz + 25
        g.DrawString("Anteil der Noten 5 und 6 " & li.prozent56str, FONT_A11B, Brushes.Black, x + 20, yz)
        yz = yz + 50

        Dim vorgelegt(,) As String = {{"dem Fachbetreuer vorgelegt am", li.vorgelegt1}, {"dem Schulleiter vorgelegt am", li.vorgelegt2},
                                      {"in den Notenbogen eingetragen am", li.eingetragen}}
        For i = 0 To 2
            g.DrawString(vorgelegt(i, 0) & ":", FONT_A11B, Brushes.Black, x + 20, yz)
            g.DrawString(vorgelegt(i, 1), FONT_A11B, Brushes.Black, x + 330, yz)
            g.DrawLine(punktlinie, x + 325, yz + 18, x + b - 20, yz + 18)
            yz = yz + 30
        Next

        ' Signature lines, each with its label beneath.
        yz = yz + 50
        Dim unterschrift() As String = {"Lehrkraft", "Fachbetreuer", "Schulleiter"}
        For i = 0 To 2
            Dim xs As Integer = x + 20 + i * ((b - 40) \ 3)
            g.DrawLine(punktlinie, xs, yz, xs + (b - 40) \ 3 - 30, yz)
            g.DrawString(unterschrift(i), FONT_A08N, Brushes.Black, xs, yz + 3)
        Next

        ' Footer as on the other prints, placed from the page bounds.
        g.DrawString(My.Resources.Copystring, FONT_A06I, Brushes.Black,
                     e.PageBounds.Width - 50 - g.MeasureString(My.Resources.Copystring, FONT_A06I).Width, e.PageBounds.Height - 61)
        g.DrawString(My.Resources.printtext1 & " Version " & My.Application.Info.Version.ToString(), FONT_A06I, Brushes.Black,
                     e.PageBounds.Left + 35, e.PageBounds.Height - 61)
        punktlinie.Dispose()
    End Sub
End Class
