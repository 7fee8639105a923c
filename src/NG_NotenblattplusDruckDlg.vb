Imports System.Drawing.Printing
''' <summary>
''' Prints point strips for the students of a work list (NG_Punkteliste.schuelerblatt): for each
''' chosen student a strip with name, class, subject and list, then per task its title, the
''' maximum and the student's points, followed by the sum and the resulting points (grade). The
''' strips follow each other down the page, separated by dotted cutting lines.
''' </summary>
Public Class NG_NotenblattplusDruckDlg
    Private li As NG_Arbeitliste
    Private kl As KGData
    Private fa As FData
    ' Position in the chosen students where the next page resumes.
    Private naechster As Integer = 0

    Public Sub vorbereiten(ByVal liste As NG_Arbeitliste, ByVal klasse As KGData, ByVal fach As FData)
        li = liste
        kl = klasse
        fa = fach
        naechster = 0
        Text = "Punktestreifen drucken: " & li.titel
        Schuelerliste.Items.Clear()
        For i As Integer = 0 To li.AnzSchueler - 1
            Schuelerliste.Items.Add(li.names(i), True)
        Next
    End Sub

    Private Sub Drucken_Click(sender As Object, e As EventArgs) Handles Drucken.Click
        ' FastPrint is shared, so the handler is attached only for this print.
        AddHandler mw.FastPrint.PrintPage, AddressOf streifenPrint
        mw.FastPrint.DefaultPageSettings.Landscape = False
        mw.PrintDialog1.Document = mw.FastPrint
        If mw.PrintDialog1.ShowDialog = DialogResult.OK Then
            mw.FastPrint.DefaultPageSettings.Landscape = False
            mw.FastPrint.Print()
        End If
        RemoveHandler mw.FastPrint.PrintPage, AddressOf streifenPrint
        Close()
    End Sub

    Private Sub Schliessen_Click(sender As Object, e As EventArgs) Handles Schliessen.Click
        Close()
    End Sub

    ''' <summary>
    ''' Height of one strip: a name line of 20, then a block of three rows (15 each) plus a gap of 5
    ''' for every block of columns that fits the width, then 15 before the cutting line.
    ''' </summary>
    Private Function streifenHoehe(ByVal bloecke As Integer) As Integer
        Return 20 + bloecke * 50 + 15
    End Function

    Private Sub streifenPrint(ByVal sender As Object, ByVal e As PrintPageEventArgs)
        Dim g As Graphics = e.Graphics
        Dim punktlinie As New Pen(Color.Black) : punktlinie.DashPattern = New Single() {1, 1, 1}
        ' Display units are hundredths of an inch on a printer, the unit of MarginBounds.
        g.PageUnit = GraphicsUnit.Display
        Dim x As Integer = e.MarginBounds.Left
        Dim y As Integer = e.MarginBounds.Top
        Dim b As Integer = e.MarginBounds.Width
        ' Columns of 40 after a label column of 100: the tasks, then Summe and Punkte.
        Dim spalten As Integer = li.aufgaben + 2
        Dim jeBlock As Integer = (b - 100) \ 40
        Dim bloecke As Integer = (spalten + jeBlock - 1) \ jeBlock
        Dim gewaehlt = Schuelerliste.CheckedIndices
        Dim kopf As String = kl.Klasse & " – " & fa.Fach & " – " & li.titel & If(li.datum <> "", " (" & li.datum & ")", "")

        Do While naechster < gewaehlt.Count AndAlso y + streifenHoehe(bloecke) <= e.MarginBounds.Bottom
            Dim s As Integer = gewaehlt(naechster)
            g.DrawString(li.names(s), FONT_A10B, Brushes.Black, x, y)
            g.DrawString(kopf, FONT_A08N, Brushes.Black, x + b - g.MeasureString(kopf, FONT_A08N).Width, y + 2)
            Dim yb As Integer = y + 20
            For bl As Integer = 0 To bloecke - 1
                g.FillRectangle(Brushes.WhiteSmoke, x, yb, 100, 45)
                g.DrawRectangle(Pens.Black, x, yb, 100, 15)
                g.DrawRectangle(Pens.Black, x, yb + 15, 100, 15)
                g.DrawRectangle(Pens.Black, x, yb + 30, 100, 15)
                g.DrawString("Aufgabe", FONT_A08B, Brushes.Black, x + 2, yb + 1)
                g.DrawString("max. Punkte", FONT_A08B, Brushes.Black, x + 2, yb + 16)
                g.DrawString("erreicht", FONT_A08B, Brushes.Black, x + 2, yb + 31)
                For k As Integer = bl * jeBlock To Math.Min(spalten, (bl + 1) * jeBlock) - 1
                    Dim zelle() As String
                    If k < li.aufgaben Then
                        zelle = {li.etitel(k), li.mpunktStr(k, False), li.eintragstr(s, k, False, False)}
                    ElseIf k = li.aufgaben Then
                        zelle = {"Summe", li.SummeStr(-1), li.SummeStr(s)}
                    Else
                        zelle = {"Punkte", "", li.ergebnisStr(s)}
                    End If
                    Dim xs As Integer = x + 100 + (k - bl * jeBlock) * 40
                    For r As Integer = 0 To 2
                        If r = 0 Then g.FillRectangle(Brushes.WhiteSmoke, xs, yb, 40, 15)
                        g.DrawRectangle(Pens.Black, xs, yb + r * 15, 40, 15)
                        g.DrawString(zelle(r), If(r = 2, FONT_A08B, FONT_A08N), Brushes.Black, xs + (40 - g.MeasureString(zelle(r), FONT_A08N).Width) / 2, yb + r * 15 + 1)
                    Next
                Next
                yb = yb + 50
            Next
            y = y + streifenHoehe(bloecke)
            g.DrawLine(punktlinie, x, y - 8, x + b, y - 8)
            naechster = naechster + 1
        Loop

        ' Resetting naechster lets the next print run start again with the first student.
        e.HasMorePages = naechster < gewaehlt.Count
        If Not e.HasMorePages Then naechster = 0
        punktlinie.Dispose()
    End Sub
End Class
