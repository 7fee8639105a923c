' Opens list views for an NG_Unterliste, prints its cover sheet and draws a one-page review
' summary for printing on the form mw. NG_ListeOeffnen first searches My_Tabs for a tab already
' showing the same list object, then asks the user whether to reopen it or switch to the existing
' view. The menu handler walks the active tree node up two levels to find the group and subject
' that hold the list, then fills the Manteldrucken dialog. NG_PrintRes puts the list, its subject
' and its group into the form fields ngul, ngfa and nggr before printing, because resprint gets
' only the PrintPage arguments and reads those fields. resprint lays out header, date rows, grade
' table and signature lines at fixed offsets from the page margins.
Partial Public Class mw
    Inherits System.Windows.Forms.Form


#Region "Handle Functions"


    ''' <summary>
    ''' typenr picks the kind of view to open (11 to 14); any other value falls through the Select
    ''' and opens nothing. For typenr 11, node chooses between the main list and the check list. An
    ''' existing tab counts as a duplicate only if it holds the same list object, compared by
    ''' reference.
    ''' </summary>
    Public Sub NG_ListeOeffnen(liste As NG_Unterliste, ByRef node As Integer)
        Select Case liste.typenr
            Case 11
                For index As Integer = 0 To My_Tabs_count - 1
                    If My_Tabs(index).NGListe Is liste Then
                        ' Under typenr 11 one list can appear in two tabs: the main list (tab type
                        ' 102), opened with node = liste.Node, and the check list (tab type 110),
                        ' opened with node = liste.Node + 1. Only a tab of the matching type makes
                        ' the user choose.
                        If node = liste.Node Then
                            If My_Tabs(index).Type = 102 Then
                                ' Any answer other than No leaves the loop and falls through to
                                ' create a second view. No brings the existing view forward and
                                ' ends the method without creating one.
                                If MsgBox("Diese Liste ist bereits geöffnet." & vbCrLf & "Trotzdem neu öffnen?",
                                          vbYesNo, My.Resources.progname) <> vbNo Then
                                    Exit For
                                Else
                                    ' A freed tab lives in its own form, so that form is brought
                                    ' to the front; otherwise the tab is selected inside
                                    ' TabAnsichten.
                                    If My_Tabs(index).TAB_isfree Then
                                        My_Tabs(index).TAB_Form.BringToFront()
                                    Else
                                        TabAnsichten.SelectTab(My_Tabs(index))
                                    End If
                                    Exit Sub
                                End If
                            End If
                        ElseIf node = liste.Node + 1 Then
                            If My_Tabs(index).Type = 110 Then
                                If MsgBox("Diese Liste ist bereits geöffnet." & vbCrLf & "Trotzdem neu öffnen?",
                                          vbYesNo, My.Resources.progname) <> vbNo Then
                                    Exit For
                                Else
                                    If My_Tabs(index).TAB_isfree Then
                                        My_Tabs(index).TAB_Form.BringToFront()
                                    Else
                                        TabAnsichten.SelectTab(My_Tabs(index))
                                    End If
                                    Exit Sub
                                End If
                            End If
                        End If
                    End If
                Next
                ' Any node other than liste.Node opens the check list, even though the duplicate
                ' check above matched only liste.Node + 1.
                If node = liste.Node Then
                    ' The new view is not kept in a variable here; this method only constructs it.
                    Dim ul As New NG_TAB_Hauptliste(liste)
                Else
                    Dim ul As New NG_TAB_Pruefungsliste(liste)
                End If
            Case 12
                ' For typenr 12, 13 and 14 there is a single view per list, so any tab holding
                ' this list object triggers the question, whatever its tab type or node.
                For index As Integer = 0 To My_Tabs_count - 1
                    If My_Tabs(index).NGListe Is liste Then
                        If MsgBox("Diese Liste ist bereits geöffnet." & vbCrLf & "Trotzdem neu öffnen?",
                                  vbYesNo, My.Resources.progname) <> vbNo Then
                            Exit For
                        Else
                            If My_Tabs(index).TAB_isfree Then
                                My_Tabs(index).TAB_Form.BringToFront()
                            Else
                                TabAnsichten.SelectTab(My_Tabs(index))
                            End If
                            Exit Sub
                        End If
                    End If
                Next
                Dim ul As New NG_TAB_EL(liste)
            Case 13
                For index As Integer = 0 To My_Tabs_count - 1
                    If My_Tabs(index).NGListe Is liste Then
                        If MsgBox("Diese Liste ist bereits geöffnet." & vbCrLf & "Trotzdem neu öffnen?",
                                  vbYesNo, My.Resources.progname) <> vbNo Then
                            Exit For
                        Else
                            If My_Tabs(index).TAB_isfree Then
                                My_Tabs(index).TAB_Form.BringToFront()
                            Else
                                TabAnsichten.SelectTab(My_Tabs(index))
                            End If
                            Exit Sub
                        End If
                    End If
                Next
                Dim ul As New NG_TAB_SL(liste)
            Case 14
                For index As Integer = 0 To My_Tabs_count - 1
                    If My_Tabs(index).NGListe Is liste Then
                        If MsgBox("Diese Liste ist bereits geöffnet." & vbCrLf & "Trotzdem neu öffnen?",
                                  vbYesNo, My.Resources.progname) <> vbNo Then
                            Exit For
                        Else
                            If My_Tabs(index).TAB_isfree Then
                                My_Tabs(index).TAB_Form.BringToFront()
                            Else
                                TabAnsichten.SelectTab(My_Tabs(index))
                            End If
                            Exit Sub
                        End If
                    End If
                Next
                Dim ul As New NG_Punkteliste(liste)
        End Select
    End Sub

    ''' <summary>
    ''' Prints the cover sheet for the list selected in the tree. Only a level-2 node is a list: its
    ''' grandparent's index selects the group, its parent's index the subject, and its own index the
    ''' list.
    ''' </summary>
    Private Sub MantelbogenDruckenToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles _
 MantelbogenDruckenToolStripMenuItem.Click
        ' Each lookup is tested for Nothing before its result is used, so a node without matching
        ' data leaves the menu click with no effect.
        If aktivNode IsNot Nothing AndAlso aktivNode.Level = 2 AndAlso hauptdaten.GfromNode(aktivNode.Parent.Parent.Index) IsNot Nothing Then
            Dim gr As KGData = hauptdaten.GfromNode(aktivNode.Parent.Parent.Index)
            If gr.FfromNode(aktivNode.Parent.Index) IsNot Nothing Then
                Dim fa As FData = gr.FfromNode(aktivNode.Parent.Index)
                If fa.LfromNode(aktivNode.Index) IsNot Nothing Then
                    Dim li As NG_Unterliste = fa.LfromNode(aktivNode.Index)
                    ' The dialog is filled with the chosen list before ShowDialog, so it opens
                    ' with that list's data.
                    NG_Manteldrucken.fuellen(li)
                    NG_Manteldrucken.ShowDialog()
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Does nothing while drucken is False.
    ''' </summary>
    Public Sub NG_PrintRes(li As NG_Unterliste)
        If drucken Then
            ' li.top is the subject and li.top.top the group; resprint draws class, subject and
            ' teacher from these fields.
            nggr = li.top.top
            ngfa = li.top
            ngul = li

            ' The handler is attached only for this one print and removed afterwards, so other
            ' printouts sent through FastPrint do not also draw this page.
            AddHandler FastPrint.PrintPage, AddressOf resprint
            FastPrint.DefaultPageSettings.Landscape = False
            PrintDialog1.Document = FastPrint
            Dim dc As DialogResult = PrintDialog1.ShowDialog()
            ' Portrait is set again after the dialog, so the page prints in portrait even if the
            ' user picked landscape.
            FastPrint.DefaultPageSettings.Landscape = False
            If dc = DialogResult.OK Then
                FastPrint.Print()
            End If

            RemoveHandler FastPrint.PrintPage, AddressOf resprint
        End If
    End Sub

    ''' <summary>
    ''' Draws the whole review sheet on one page; HasMorePages is never set, so printing ends after
    ''' this page. All positions are fixed offsets from the top-left margin.
    ''' </summary>
    Private Sub resprint(ByVal sender As Object, ByVal e As System.Drawing.Printing.PrintPageEventArgs)

        Dim y_start As Integer    'Position des oberen Randes'
        Dim x_start As Integer    'Position des linken Randes'
        Dim x_breite As Integer    'Breite des druckbaren Bereiches'
        Dim x_mitte As Integer    'Mitte des druckbaren Bereiches'
        Dim w As Integer    'Breite eines Strings'
        Dim s As String
        Dim anzahlJeNote As Integer()

        Dim punktlinie As New System.Drawing.Pen(Drawing.Color.Black) : punktlinie.DashPattern = New Single() {1, 1, 1}

        Dim i As Integer

        ' Indexes 1 to 6 hold the counts per grade; index 0 stays unused.
        anzahlJeNote = New Integer(6) {}

        ' With the Display unit a printer page is measured in hundredths of an inch, the same unit
        ' as MarginBounds, so offsets such as 650 come out as 6.5 inches.
        e.Graphics.PageUnit = GraphicsUnit.Display

        y_start = e.MarginBounds.Top
        x_start = e.MarginBounds.Left
        x_breite = e.MarginBounds.Right - e.MarginBounds.Left

        e.PageSettings.Landscape = False

        Dim x_rechts As Integer = x_start + x_breite    'Position des rechten Randes'
        ' The division returns a Double that is rounded to Integer on assignment, e.g. a width of
        ' 651 gives a centre 326 to the right of x_start (325.5 rounded to even).
        x_mitte = x_start + x_breite / 2

        ' A grey header band 60 units high; its three text rows start 1, 16 and 37 units below the
        ' top margin.
        e.Graphics.FillRectangle(Brushes.WhiteSmoke, x_start, y_start, x_breite, 60)
        'Ueberschrift des Programms'
        w = e.Graphics.MeasureString(config.Schule, FONT_A11B).Width
        e.Graphics.DrawString(config.Schule, FONT_A11B, Brushes.Black, x_start + ((x_breite - w) / 2), y_start + 1)
        If nggr.IstKlasse Then
            e.Graphics.DrawString("Klasse : " & nggr.Klasse, FONT_A11B, Brushes.Black, x_start + 1, y_start + 16)
        Else
            e.Graphics.DrawString("Gruppe : " & nggr.Klasse, FONT_A11B, Brushes.Black, x_start + 1, y_start + 16)
        End If
        w = e.Graphics.MeasureString("Fach : " & (ngfa.Fach), FONT_A11B).Width
        e.Graphics.DrawString("Fach : " & (ngfa.Fach), FONT_A11B, Brushes.Black, x_start + ((x_breite - w) / 2), y_start + 16)
        w = e.Graphics.MeasureString("Stand : " & (ngul.datum), FONT_A11B).Width
        ' Right-aligned: the measured width is subtracted from the right margin, e.g. margin 750
        ' and width 120 give x = 628 after the 2-unit inset.
        e.Graphics.DrawString("Stand : " & (ngul.datum), FONT_A11B, Brushes.Black, x_start - 2 + x_breite - w, y_start + 16)

        e.Graphics.DrawString(ngul.titel, FONT_A11B, Brushes.Black, x_start + 1, y_start + 37)
        e.Graphics.DrawString("Schuljahr " & hauptdaten.Schuljahr, FONT_A11B, Brushes.Black, x_start + ((x_breite - e.Graphics.MeasureString("Schuljahr " & hauptdaten.Schuljahr, FONT_A11B).Width) / 2), y_start + 37)
        w = e.Graphics.MeasureString("Lehrer : " & (ngfa.Fachlehrer), FONT_A11B).Width
        e.Graphics.DrawString("Lehrer : " & ngfa.Fachlehrer, FONT_A11B, Brushes.Black, x_start - 1 + x_breite - w, y_start + 37)
        'ENDE Kopfzeile'
        w = e.Graphics.MeasureString(config.Schule, FONT_A14B).Width
        e.Graphics.DrawString(config.Schule, FONT_A14B, Brushes.Black, x_start + ((x_breite - w) / 2), y_start + 80)
        w = e.Graphics.MeasureString("Respizienz der", FONT_A14B).Width
        e.Graphics.DrawString("Respizienz der", FONT_A14B, Brushes.Black, x_start + ((x_breite - w) / 2), y_start + 120)
        If nggr.IstKlasse Then
            s = ngul.titel & " im Fach " & (ngfa.Fach) & ", Klasse " & nggr.Klasse
        Else
            s = ngul.titel & " im Fach " & (ngfa.Fach) & ", Gruppe " & nggr.Klasse
        End If
        w = e.Graphics.MeasureString(s, FONT_A16B).Width
        e.Graphics.DrawString(s, FONT_A16B, Brushes.Black, x_start + ((x_breite - w) / 2), y_start + 160)
        'Ueberschrift

        'Datumszeile'
        s = "gehalten am "
        w = e.Graphics.MeasureString(s, FONT_A11B).Width

        e.Graphics.DrawString(s, FONT_A11B, Brushes.Black, x_start + 140, y_start + 220)
        e.Graphics.DrawLine(punktlinie, x_start + 145 + w, y_start + 240, x_mitte + 100, y_start + 240)
        e.Graphics.DrawString(ngul.geschrieben, FONT_A11B, Brushes.Black, x_mitte - 20, y_start + 220)

        s = "herausgegeben am "
        w = e.Graphics.MeasureString(s, FONT_A11B).Width

        e.Graphics.DrawString(s, FONT_A11B, Brushes.Black, x_start + 140, y_start + 250)
        e.Graphics.DrawLine(punktlinie, x_start + 145 + w, y_start + 270, x_mitte + 100, y_start + 270)
        e.Graphics.DrawString(ngul.zurueck, FONT_A11B, Brushes.Black, x_mitte - 20, y_start + 250)

        s = "vorgelegt am "
        w = e.Graphics.MeasureString(s, FONT_A11B).Width

        e.Graphics.DrawString(s, FONT_A11B, Brushes.Black, x_start + 140, y_start + 280)
        e.Graphics.DrawLine(punktlinie, x_start + 145 + w, y_start + 300, x_mitte + 100, y_start + 300)
        e.Graphics.DrawString(ngul.vorgelegt1, FONT_A11B, Brushes.Black, x_mitte - 20, y_start + 280)

        'ENDE Datumszeile'
        e.Graphics.DrawRectangle(Pens.Black, x_start + 20, y_start + 330, 650, 420)

        ' The table frame spans y 330 to 750. The line at 110 stops at 710 so the label in the
        ' bottom row, centred on x 110, can cross it. The line at 245 splits the count column only
        ' across the 15 point rows, 370 to 670.
        e.Graphics.DrawLine(Pens.Black, x_start + 110, y_start + 330, x_start + 110, y_start + 710)
        e.Graphics.DrawLine(Pens.Black, x_start + 200, y_start + 330, x_start + 200, y_start + 750)
        e.Graphics.DrawLine(Pens.Black, x_start + 290, y_start + 330, x_start + 290, y_start + 750)
        e.Graphics.DrawLine(Pens.Black, x_start + 245, y_start + 370, x_start + 245, y_start + 670)

        ' Points map to grades in groups of three: 13 to 15 become grade 1, 10 to 12 grade 2, down
        ' to 1 to 3 for grade 5, and 0 alone for grade 6. For example, counts of 2, 3 and 1 at 15,
        ' 14 and 13 points give 6 for grade 1.
        anzahlJeNote(1) = ngul.anzpunkt(15) + ngul.anzpunkt(14) + ngul.anzpunkt(13)
        anzahlJeNote(2) = ngul.anzpunkt(12) + ngul.anzpunkt(11) + ngul.anzpunkt(10)
        anzahlJeNote(3) = ngul.anzpunkt(9) + ngul.anzpunkt(8) + ngul.anzpunkt(7)
        anzahlJeNote(4) = ngul.anzpunkt(6) + ngul.anzpunkt(5) + ngul.anzpunkt(4)
        anzahlJeNote(5) = ngul.anzpunkt(3) + ngul.anzpunkt(2) + ngul.anzpunkt(1)
        anzahlJeNote(6) = ngul.anzpunkt(0)
        ' Missing papers are the students not counted under any grade, e.g. 25 students with 22
        ' counted give 3. A negative value results if the counts exceed Schuelerzahl.
        Dim fehlend As Integer = nggr.Schuelerzahl - (anzahlJeNote(1) + anzahlJeNote(2) + anzahlJeNote(3) + anzahlJeNote(4) + anzahlJeNote(5) + anzahlJeNote(6))

        s = "Note"
        w = e.Graphics.MeasureString(s, FONT_A11B).Width
        e.Graphics.DrawString(s, FONT_A11B, Brushes.Black, x_start + 65 - (w / 2), y_start + 340)
        s = "Punkte"
        w = e.Graphics.MeasureString(s, FONT_A11B).Width
        e.Graphics.DrawString(s, FONT_A11B, Brushes.Black, x_start + 155 - (w / 2), y_start + 340)
        s = "Anzahl"
        w = e.Graphics.MeasureString(s, FONT_A11B).Width
        e.Graphics.DrawString(s, FONT_A11B, Brushes.Black, x_start + 245 - (w / 2), y_start + 340)
        e.Graphics.DrawString("gesehen:", FONT_A11B, Brushes.Black, x_start + 295, y_start + 340)

        ' Each of grades 1 to 5 takes a 60-unit band (three 20-unit point rows). The line at 310 +
        ' 60·i is the top of band i, so grade 1 starts at 370 and grade 5 at 610.
        For i = 1 To 5
            e.Graphics.DrawLine(Pens.Black, x_start + 20, y_start + 310 + (i * 60), x_start + 670, y_start + 310 + (i * 60))

            s = CStr(i)
            w = e.Graphics.MeasureString(s, FONT_A11B).Width
            e.Graphics.DrawString(s, FONT_A11B, Brushes.Black, x_start + 65 - (w / 2), y_start + 330 + (i * 60))

            s = CStr(anzahlJeNote(i))
            w = e.Graphics.MeasureString(s, FONT_A11B).Width
            ' The grade total is centred at 223, in the left half of the count column (200 to
            ' 245), next to the per-point counts in the right half.
            e.Graphics.DrawString(s, FONT_A11B, Brushes.Black, x_start + 223 - (w / 2), y_start + 330 + (i * 60))
        Next

        ' The point rows run downward from 15 to 1. Row i shows 15 - i points at y 373 + 20·i,
        ' e.g. i = 14 shows 1 point at 653, the last row before grade 6 starts at 670.
        For i = 0 To 14
            e.Graphics.DrawLine(Pens.Black, x_start + 110, y_start + 370 + (i * 20), x_start + 200, y_start + 370 + (i * 20))
            e.Graphics.DrawLine(Pens.Black, x_start + 245, y_start + 370 + (i * 20), x_start + 290, y_start + 370 + (i * 20))

            s = CStr(15 - i)
            w = e.Graphics.MeasureString(s, FONT_A08B).Width
            e.Graphics.DrawString(s, FONT_A08B, Brushes.Black, x_start + 155 - (w / 2), y_start + 373 + (i * 20))

            ' anzpunktstr supplies the per-point count as a ready-made string, centred in the
            ' right half of the count column (245 to 290).
            s = ngul.anzpunktstr(15 - i)
            w = e.Graphics.MeasureString(s, FONT_A08B).Width
            e.Graphics.DrawString(s, FONT_A08B, Brushes.Black, x_start + 268 - (w / 2), y_start + 373 + (i * 20))
        Next

        ' Grade 6 has a single row (0 points, 670 to 710), so its grade, points and count are
        ' drawn separately instead of in the loops.
        e.Graphics.DrawLine(Pens.Black, x_start + 20, y_start + 670, x_start + 670, y_start + 670)
        w = e.Graphics.MeasureString("6", FONT_A11B).Width
        e.Graphics.DrawString("6", FONT_A11B, Brushes.Black, x_start + 65 - (w / 2), y_start + 680)
        w = e.Graphics.MeasureString("0", FONT_A11B).Width
        e.Graphics.DrawString("0", FONT_A11B, Brushes.Black, x_start + 155 - (w / 2), y_start + 680)
        s = CStr(anzahlJeNote(6))
        w = e.Graphics.MeasureString(s, FONT_A11B).Width
        e.Graphics.DrawString(s, FONT_A11B, Brushes.Black, x_start + 245 - (w / 2), y_start + 680)

        ' The last row (710 to 750) holds the missing papers; its count is centred on the 245
        ' column line because the split line stops at 670.
        e.Graphics.DrawLine(Pens.Black, x_start + 20, y_start + 710, x_start + 670, y_start + 710)

        s = "fehlende Arbeiten"
        w = e.Graphics.MeasureString(s, FONT_A11B).Width
        e.Graphics.DrawString(s, FONT_A11B, Brushes.Black, x_start + 110 - (w / 2), y_start + 720)
        s = CStr(fehlend)
        w = e.Graphics.MeasureString(s, FONT_A11B).Width
        e.Graphics.DrawString(s, FONT_A11B, Brushes.Black, x_start + 245 - (w / 2), y_start + 720)
        ' The average is shown as a grade and in points, using the strings supplied by the list.
        s = "Schnitt: " & ngul.noschnittstr & " ( " & ngul.puschnittstr & " Punkte )"
        e.Graphics.DrawString(s, FONT_A11B, Brushes.Black, x_start + 295, y_start + 720)

        ' The attachments are printed with empty brackets at x_start + 340 to be ticked by hand.
        e.Graphics.DrawString("Anlagen:", FONT_A11B, Brushes.Black, x_start + 140, y_start + 800)
        e.Graphics.DrawString("Punkteliste", FONT_A11B, Brushes.Black, x_start + 160, y_start + 830)
        e.Graphics.DrawString("(  )", FONT_A11B, Brushes.Black, x_start + 340, y_start + 830)
        e.Graphics.DrawString("Angabenblatt", FONT_A11B, Brushes.Black, x_start + 160, y_start + 860)
        e.Graphics.DrawString("(  )", FONT_A11B, Brushes.Black, x_start + 340, y_start + 860)
        e.Graphics.DrawString("Lösungserwartung", FONT_A11B, Brushes.Black, x_start + 160, y_start + 890)
        e.Graphics.DrawString("(  )", FONT_A11B, Brushes.Black, x_start + 340, y_start + 890)

        ' The signature line runs from 50 units left of the label to the right margin, and the
        ' date line spans 300 to 200 units left of it. Both lines sit at 968, just above their
        ' labels at 970.
        s = "Respizient"
        e.Graphics.DrawString(s, FONT_A11B, Brushes.Black, x_rechts - 50 - e.Graphics.MeasureString(s, FONT_A11B).Width,
                              y_start + 970)
        e.Graphics.DrawLine(punktlinie, x_rechts - 100 - e.Graphics.MeasureString(s, FONT_A11B).Width, y_start + 968,
                            x_rechts, y_start + 968)
        s = "Datum"
        e.Graphics.DrawString(s, FONT_A11B, Brushes.Black, x_rechts - 250 - (e.Graphics.MeasureString(s, FONT_A11B).Width / 2),
                              y_start + 970)

        e.Graphics.DrawLine(punktlinie, x_rechts - 300, y_start + 968, x_rechts - 200, y_start + 968)


        e.Graphics.DrawString(My.Resources.Copystring, FONT_A06I, Brushes.Black,
                        e.PageBounds.Width - 50 - e.Graphics.MeasureString(My.Resources.Copystring, FONT_A06I).Width,
                        e.PageBounds.Height - 61)
        e.Graphics.DrawString(My.Resources.printtext1 & " Version " & My.Application.Info.Version.ToString(), FONT_A06I, Brushes.Black,
                        e.PageBounds.Left + 35, e.PageBounds.Height - 61)
        ' The dotted pen is created on every page call, so it is disposed here once drawing is
        ' done.
        punktlinie.Dispose()

    End Sub

#End Region


End Class
