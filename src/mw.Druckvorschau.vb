' Opens print previews for NG lists, choosing the page-drawing handler by list type, and draws a
' six-column stacked bar chart on print pages and on screen surfaces. NG_PrintVorschau stores the
' list, its parent (top) and its grandparent (top.top) in form fields. It then attaches one
' PrintPage handler to the shared FastPrint document, shows PrintPreviewDialog2 modally and
' detaches the handler again. Print_Graph and Paint_Graph draw the same chart from a 16-element
' Integer array scaled by max; they differ only in the event-args type that supplies the Graphics.
Imports System.Data.OleDb
Imports System.Drawing.Printing
Partial Public Class mw
    Inherits System.Windows.Forms.Form

#Region "NG"

    ''' <summary>
    ''' Does nothing unless the drucken flag is set and typenr is 11, 12, 13 or 14; any other typenr
    ''' falls through the Select with no preview. Each case fills nggr and ngfa the same way, and
    ''' puts li into a different field (nghl, ngel, ngsl or ngal) depending on the type.
    ''' </summary>
    Sub NG_PrintVorschau(li As NG_Unterliste, Optional Node As Integer = 0) ' Hier soll der allgemeine Druck entstehen für für die Druckvorschau
        If drucken Then
            Select Case li.typenr
                Case 11
                    ' With the default Node of 0, or a Node equal to li.Node, the
                    ' NG_HauptlisteDrucken handler is used; any other Node value selects
                    ' NG_PHauptlisteDrucken instead.
                    If Node = 0 Or Node = li.Node Then
                        nggr = li.top.top
                        ngfa = li.top
                        nghl = li
                        AddHandler FastPrint.PrintPage, AddressOf NG_HauptlisteDrucken
                        PrintPreviewDialog2.Document = FastPrint
                        PrintPreviewDialog2.ShowDialog()
                        ' ShowDialog is modal, so the handler is removed only after the preview
                        ' closes. If it stayed attached, the next call would add a second handler
                        ' to the same FastPrint, and every page would be drawn by both handlers.
                        RemoveHandler FastPrint.PrintPage, AddressOf NG_HauptlisteDrucken
                    Else
                        nggr = li.top.top
                        ngfa = li.top
                        nghl = li
                        AddHandler FastPrint.PrintPage, AddressOf NG_PHauptlisteDrucken
                        PrintPreviewDialog2.Document = FastPrint
                        PrintPreviewDialog2.ShowDialog()
                        RemoveHandler FastPrint.PrintPage, AddressOf NG_PHauptlisteDrucken
                    End If
                Case 12
                    nggr = li.top.top
                    ngfa = li.top
                    ngel = li
                    AddHandler FastPrint.PrintPage, AddressOf NG_ELPrint
                    ' Cases 12 to 14 also point PrintDialog1 at FastPrint; case 11 leaves
                    ' PrintDialog1.Document unchanged.
                    PrintDialog1.Document = FastPrint
                    PrintPreviewDialog2.Document = FastPrint
                    PrintPreviewDialog2.ShowDialog()
                    RemoveHandler FastPrint.PrintPage, AddressOf NG_ELPrint
                    Exit Sub
                Case 13
                    nggr = li.top.top
                    ngfa = li.top
                    ngsl = li
                    AddHandler FastPrint.PrintPage, AddressOf NG_SLPrint
                    PrintDialog1.Document = FastPrint
                    PrintPreviewDialog2.Document = FastPrint
                    PrintPreviewDialog2.ShowDialog()
                    RemoveHandler FastPrint.PrintPage, AddressOf NG_SLPrint
                    Exit Sub
                Case 14
                    nggr = li.top.top
                    ngfa = li.top
                    ngal = li
                    AddHandler FastPrint.PrintPage, AddressOf NG_ArbeitlisteDrucken
                    PrintDialog1.Document = FastPrint
                    PrintPreviewDialog2.Document = FastPrint
                    PrintPreviewDialog2.ShowDialog()
                    RemoveHandler FastPrint.PrintPage, AddressOf NG_ArbeitlisteDrucken
            End Select
        End If
    End Sub
    ''' <summary>
    ''' Plot area is 140 units high and 200 wide, with its top-left at (x+10, y). Bar heights are
    ''' value / max * 140, so data needs at least 16 entries. None of the ByRef arguments is
    ''' assigned here, so callers see no change.
    ''' </summary>
    Sub Print_Graph(e As PrintPageEventArgs, ByRef max As Integer, ByRef x As Integer, ByRef y As Integer, ByRef data() As Integer)
        'Graph zeichnen
        e.Graphics.DrawLine(Pens.Black, x + 10, y, x + 10, y + 140)
        ' Vertical axis from y to y+140 at x+10, then the baseline at y+140 from x+10 to x+210;
        ' these are drawn even when max is 0 or negative.
        e.Graphics.DrawLine(Pens.Black, x + 10, y + 140, x + 210, y + 140)
        ' Skipping all bars and ticks when max is not positive keeps the divisions by max from
        ' running with zero.
        If max > 0 Then
            ' Each segment's top is the baseline minus the scaled running sum, and its height is
            ' its own scaled value. For example, with max=20, data(13)=5 and data(14)=10, red is
            ' 35 high at y+105, and orange starts at y+140-105=y+35 and is 70 high, so it sits on
            ' red.
            e.Graphics.FillRectangle(Brushes.Red, x + 15, y + 140 - CInt(data(13) / max * 140), 20, CInt(data(13) / max * 140))
            e.Graphics.FillRectangle(Brushes.Orange, x + 15, y + 140 - CInt((data(13) + data(14)) / max * 140), 20, CInt(data(14) / max * 140))
            e.Graphics.FillRectangle(Brushes.Yellow, x + 15, y + 140 - CInt((data(13) + data(14) + data(15)) / max * 140), 20, CInt(data(15) / max * 140))

            ' Columns are 30 apart and 20 wide. From left to right they stack data(13..15),
            ' (10..12), (7..9), (4..6), (1..3), so the array is read from its high end.
            e.Graphics.FillRectangle(Brushes.Red, x + 45, y + 140 - CInt(data(10) / max * 140), 20, CInt(data(10) / max * 140))
            e.Graphics.FillRectangle(Brushes.Orange, x + 45, y + 140 - CInt((data(10) + data(11)) / max * 140), 20, CInt(data(11) / max * 140))
            e.Graphics.FillRectangle(Brushes.Yellow, x + 45, y + 140 - CInt((data(10) + data(11) + data(12)) / max * 140), 20, CInt(data(12) / max * 140))

            e.Graphics.FillRectangle(Brushes.Red, x + 75, y + 140 - CInt(data(7) / max * 140), 20, CInt(data(7) / max * 140))
            e.Graphics.FillRectangle(Brushes.Orange, x + 75, y + 140 - CInt((data(7) + data(8)) / max * 140), 20, CInt(data(8) / max * 140))
            e.Graphics.FillRectangle(Brushes.Yellow, x + 75, y + 140 - CInt((data(7) + data(8) + data(9)) / max * 140), 20, CInt(data(9) / max * 140))

            e.Graphics.FillRectangle(Brushes.Red, x + 105, y + 140 - CInt(data(4) / max * 140), 20, CInt(data(4) / max * 140))
            e.Graphics.FillRectangle(Brushes.Orange, x + 105, y + 140 - CInt((data(4) + data(5)) / max * 140), 20, CInt(data(5) / max * 140))
            e.Graphics.FillRectangle(Brushes.Yellow, x + 105, y + 140 - CInt((data(4) + data(5) + data(6)) / max * 140), 20, CInt(data(6) / max * 140))

            e.Graphics.FillRectangle(Brushes.Red, x + 135, y + 140 - CInt(data(1) / max * 140), 20, CInt(data(1) / max * 140))
            e.Graphics.FillRectangle(Brushes.Orange, x + 135, y + 140 - CInt((data(1) + data(2)) / max * 140), 20, CInt(data(2) / max * 140))
            e.Graphics.FillRectangle(Brushes.Yellow, x + 135, y + 140 - CInt((data(1) + data(2) + data(3)) / max * 140), 20, CInt(data(3) / max * 140))

            ' The sixth column shows only data(0), as a single red bar.
            e.Graphics.FillRectangle(Brushes.Red, x + 165, y + 140 - CInt(data(0) / max * 140), 20, CInt(data(0) / max * 140))
            ' Labels 1 to 6 sit one unit below the baseline, 7 units right of each column's left
            ' edge.
            e.Graphics.DrawString("1", FONT_A06N, Brushes.Black, x + 22, y + 141)
            e.Graphics.DrawString("2", FONT_A06N, Brushes.Black, x + 52, y + 141)
            e.Graphics.DrawString("3", FONT_A06N, Brushes.Black, x + 82, y + 141)
            e.Graphics.DrawString("4", FONT_A06N, Brushes.Black, x + 112, y + 141)
            e.Graphics.DrawString("5", FONT_A06N, Brushes.Black, x + 142, y + 141)
            e.Graphics.DrawString("6", FONT_A06N, Brushes.Black, x + 172, y + 141)

            ' Tick spacing grows with max. For max=20 the step is 1+CInt(2)=3, giving ticks at 1,
            ' 4, 7 … 19, each 7 units apart per value step. For max=25, CInt(2.5) rounds to even
            ' 2, so the step is also 3.
            For i = 1 To max Step 1 + CInt(max / 10)
                e.Graphics.DrawLine(Pens.Black, x + 8, CInt(y + 140 - 140 / max * i), x + 12, CInt(y + 140 - 140 / max * i))
                ' The value text is drawn at x, left of the axis, and 5 units above its tick.
                e.Graphics.DrawString(CStr(i), FONT_A06I, Brushes.Black, x, CInt(y + 135 - 140 / max * i))
            Next
        End If
    End Sub
    ''' <summary>
    ''' Draws the same chart as Print_Graph line for line, but from a PaintEventArgs; a change to
    ''' one must be copied to the other, or screen and print will differ.
    ''' </summary>
    Sub Paint_Graph(e As PaintEventArgs, ByRef max As Integer, ByRef x As Integer, ByRef y As Integer, ByRef data() As Integer)
        'Graph zeichnen
        e.Graphics.DrawLine(Pens.Black, x + 10, y, x + 10, y + 140)
        e.Graphics.DrawLine(Pens.Black, x + 10, y + 140, x + 210, y + 140)
        ' Same zero guard as in Print_Graph: only the axes appear when max is not positive.
        If max > 0 Then
            e.Graphics.FillRectangle(Brushes.Red, x + 15, y + 140 - CInt(data(13) / max * 140), 20, CInt(data(13) / max * 140))
            e.Graphics.FillRectangle(Brushes.Orange, x + 15, y + 140 - CInt((data(13) + data(14)) / max * 140), 20, CInt(data(14) / max * 140))
            e.Graphics.FillRectangle(Brushes.Yellow, x + 15, y + 140 - CInt((data(13) + data(14) + data(15)) / max * 140), 20, CInt(data(15) / max * 140))

            e.Graphics.FillRectangle(Brushes.Red, x + 45, y + 140 - CInt(data(10) / max * 140), 20, CInt(data(10) / max * 140))
            e.Graphics.FillRectangle(Brushes.Orange, x + 45, y + 140 - CInt((data(10) + data(11)) / max * 140), 20, CInt(data(11) / max * 140))
            e.Graphics.FillRectangle(Brushes.Yellow, x + 45, y + 140 - CInt((data(10) + data(11) + data(12)) / max * 140), 20, CInt(data(12) / max * 140))

            e.Graphics.FillRectangle(Brushes.Red, x + 75, y + 140 - CInt(data(7) / max * 140), 20, CInt(data(7) / max * 140))
            e.Graphics.FillRectangle(Brushes.Orange, x + 75, y + 140 - CInt((data(7) + data(8)) / max * 140), 20, CInt(data(8) / max * 140))
            e.Graphics.FillRectangle(Brushes.Yellow, x + 75, y + 140 - CInt((data(7) + data(8) + data(9)) / max * 140), 20, CInt(data(9) / max * 140))

            e.Graphics.FillRectangle(Brushes.Red, x + 105, y + 140 - CInt(data(4) / max * 140), 20, CInt(data(4) / max * 140))
            e.Graphics.FillRectangle(Brushes.Orange, x + 105, y + 140 - CInt((data(4) + data(5)) / max * 140), 20, CInt(data(5) / max * 140))
            e.Graphics.FillRectangle(Brushes.Yellow, x + 105, y + 140 - CInt((data(4) + data(5) + data(6)) / max * 140), 20, CInt(data(6) / max * 140))

            e.Graphics.FillRectangle(Brushes.Red, x + 135, y + 140 - CInt(data(1) / max * 140), 20, CInt(data(1) / max * 140))
            e.Graphics.FillRectangle(Brushes.Orange, x + 135, y + 140 - CInt((data(1) + data(2)) / max * 140), 20, CInt(data(2) / max * 140))
            e.Graphics.FillRectangle(Brushes.Yellow, x + 135, y + 140 - CInt((data(1) + data(2) + data(3)) / max * 140), 20, CInt(data(3) / max * 140))

            e.Graphics.FillRectangle(Brushes.Red, x + 165, y + 140 - CInt(data(0) / max * 140), 20, CInt(data(0) / max * 140))
            e.Graphics.DrawString("1", FONT_A06N, Brushes.Black, x + 22, y + 141)
            e.Graphics.DrawString("2", FONT_A06N, Brushes.Black, x + 52, y + 141)
            e.Graphics.DrawString("3", FONT_A06N, Brushes.Black, x + 82, y + 141)
            e.Graphics.DrawString("4", FONT_A06N, Brushes.Black, x + 112, y + 141)
            e.Graphics.DrawString("5", FONT_A06N, Brushes.Black, x + 142, y + 141)
            e.Graphics.DrawString("6", FONT_A06N, Brushes.Black, x + 172, y + 141)

            ' Same tick rule as in Print_Graph; for max=5, CInt(0.5) rounds to 0, so every value
            ' from 1 to 5 gets a tick.
            For i = 1 To max Step 1 + CInt(max / 10)
                e.Graphics.DrawLine(Pens.Black, x + 8, CInt(y + 140 - 140 / max * i), x + 12, CInt(y + 140 - 140 / max * i))
                e.Graphics.DrawString(CStr(i), FONT_A06I, Brushes.Black, x, CInt(y + 135 - 140 / max * i))
            Next
        End If
    End Sub

#End Region

End Class
