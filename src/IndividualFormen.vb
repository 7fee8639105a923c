' Two tab pages built on TAB_Master fill their TAB_layer with controls in code. TAB_Pruefen lists
' every class–subject pair from mw.hauptdaten and, for a chosen half-year, checks each student of
' the selected pairs for too few written-exam entries, too few other grades and an average near a
' .5 boundary. Findings are appended to a text box that can be previewed or printed across pages
' through the shared mw.FastPrint document. TAB_Info shows program details and settings controls
' whose handlers write straight into mw and mw.config. The ready flags keep refresh routines idle
' until the constructors have built their controls.
Imports System.Drawing.Printing
Imports System.Windows.Forms.ListView

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Public Class TAB_Pruefen
    Inherits TAB_Master
    Dim tl(6) As System.Windows.Forms.Label
    Dim lb As ListBox
    Dim tb As System.Windows.Forms.TextBox
    Dim nud As NumericUpDown
    Dim cb(3) As System.Windows.Forms.CheckBox
    Dim bu(5) As System.Windows.Forms.Button
    Dim comb As ComboBox
    ''' <summary>
    ''' fn and kl run parallel to the list box: item i shows kl(i) and fn(i). Both start with 101
    ''' entries, indices 0 to 100, and fillKlassen enlarges them for more pairs.
    ''' </summary>
    Dim fn(100) As FData
    ''' <summary>
    ''' kl(i) is the group that owns fn(i); checkHj reads both with the same list box index, so they
    ''' must always be filled together.
    ''' </summary>
    Dim kl(100) As KGData
    ''' <summary>
    ''' stringtoprint holds the text still to be printed between PrintPage calls, and seitennr the
    ''' page number of the next page. An empty stringtoprint marks the start of a new print job.
    ''' </summary>
    Dim stringtoprint As String = ""
    Dim seitennr As Integer
    ''' <summary>
    ''' fillKlassen returns at once while this is False, so no call can reach lb before the
    ''' constructor has created it.
    ''' </summary>
    Dim ready As Boolean = False
    Public Sub New()
        MyBase.New()
        Text = "Prüfen"
        AutoScroll = True

        tl(0) = New System.Windows.Forms.Label
        tl(0).Location = New Point(10, 30)
        tl(0).BorderStyle = BorderStyle.None
        tl(0).Text = "Klassen - Fach"
        tl(0).Width = 250
        tl(0).Font = Fonts_global.FONT_A10B
        TAB_layer.Controls.Add(tl(0))

        lb = New ListBox()
        lb.Location = New System.Drawing.Point(10, 55)
        lb.Width = 250
        lb.Height = 200
        ' MultiSimple lets each click toggle one item, so several pairs can be checked in one run
        ' through lb.SelectedIndices.
        lb.SelectionMode = SelectionMode.MultiSimple
        TAB_layer.Controls.Add(lb)

        bu(0) = New System.Windows.Forms.Button
        bu(0).Location = New Point(10, 260)
        bu(0).Width = 70
        bu(0).Height = 25
        bu(0).Text = "Alle"
        TAB_layer.Controls.Add(bu(0))
        AddHandler bu(0).Click, AddressOf all

        bu(1) = New System.Windows.Forms.Button
        bu(1).Location = New Point(100, 260)
        bu(1).Width = 70
        bu(1).Height = 25
        bu(1).Text = "keine"
        TAB_layer.Controls.Add(bu(1))
        AddHandler bu(1).Click, AddressOf none

        bu(2) = New System.Windows.Forms.Button
        bu(2).Location = New Point(190, 260)
        bu(2).Width = 70
        bu(2).Height = 25
        bu(2).Text = "Invert"
        TAB_layer.Controls.Add(bu(2))
        AddHandler bu(2).Click, AddressOf invert

        bu(3) = New System.Windows.Forms.Button
        bu(3).Location = New Point(310, 260)
        bu(3).Width = 90
        bu(3).Height = 25
        bu(3).Text = "1. Halbjahr"
        TAB_layer.Controls.Add(bu(3))
        AddHandler bu(3).Click, AddressOf checkHj1

        bu(4) = New System.Windows.Forms.Button
        bu(4).Location = New Point(420, 260)
        bu(4).Width = 90
        bu(4).Height = 25
        bu(4).Text = "2. Halbjahr"
        TAB_layer.Controls.Add(bu(4))
        AddHandler bu(4).Click, AddressOf checkHj2

        bu(5) = New System.Windows.Forms.Button
        bu(5).Location = New Point(420, 300)
        bu(5).Width = 90
        bu(5).Height = 25
        bu(5).Text = "Leeren"
        TAB_layer.Controls.Add(bu(5))
        AddHandler bu(5).Click, AddressOf cleartb

        tl(1) = New System.Windows.Forms.Label
        tl(1).Location = New Point(10, 305)
        tl(1).BorderStyle = BorderStyle.None
        tl(1).Text = "Ausgabe"
        tl(1).Width = 250
        tl(1).Font = Fonts_global.FONT_A10B
        TAB_layer.Controls.Add(tl(1))

        tb = New TextBox
        tb.Location = New Point(10, 330)
        tb.Width = 600
        tb.Height = 500
        tb.BorderStyle = BorderStyle.FixedSingle
        tb.Multiline = True
        tb.Enabled = True
        tb.ScrollBars = ScrollBars.Both
        TAB_layer.Controls.Add(tb)

        cb(0) = New System.Windows.Forms.CheckBox
        cb(0).Location = New Point(310, 50)
        cb(0).Checked = True
        cb(0).Width = 200
        cb(0).Text = "Schulaufgabenzahl"
        TAB_layer.Controls.Add(cb(0))

        cb(1) = New System.Windows.Forms.CheckBox
        cb(1).Location = New Point(310, 75)
        cb(1).Checked = True
        cb(1).Width = 300
        cb(1).Text = "Mindestzahl von sonst. Noten/Halbjahr"
        TAB_layer.Controls.Add(cb(1))

        cb(2) = New System.Windows.Forms.CheckBox
        cb(2).Location = New Point(310, 125)
        cb(2).Checked = False
        cb(2).Width = 170
        cb(2).Text = "grenzwertiger Schnitt. Breite:"
        TAB_layer.Controls.Add(cb(2))

        comb = New ComboBox
        comb.Location = New Point(480, 125)
        comb.Width = 50
        comb.Items.Clear()
        ' checkHj maps SelectedIndex to the width with its own Select Case and never reads these
        ' item values, so any item added here needs a matching Case there.
        comb.Items.Add(0.1)
        comb.Items.Add(0.2)
        comb.Items.Add(0.3)
        comb.Items.Add(0.34)
        comb.SelectedIndex = 1
        TAB_layer.Controls.Add(comb)

        nud = New NumericUpDown
        nud.Location = New Point(330, 100)
        nud.Value = 2
        nud.Maximum = 5
        nud.Minimum = 1
        nud.Width = 40
        TAB_layer.Controls.Add(nud)

        TAB_Menu.Items.Add("Liste drucken", My.Resources.Drucken, AddressOf print_list)
        TAB_Menu.Items.Add("Druckvorschau", My.Resources.Druckvorschau, AddressOf vorschau)
        ' ready is set before the first fillKlassen so that this initial fill actually runs.
        ready = True
        fillKlassen()
    End Sub
    Private Sub cleartb()
        tb.Text = ""
    End Sub
    ''' <summary>
    ''' For each selected pair with hatpunkte, walks the group's students, fetches the main list and
    ''' counts filled slots per half-year; haja 0 or 1 picks the slot block. Example with haja = 1:
    ''' exam slots 3 and 4, other-grade slots 7 to 13. Each finding is appended to tb, framed by a
    ''' start line and an end line per pair.
    ''' </summary>
    Private Sub checkHj(ByRef haja As Integer)
        Dim nachkomma, breite As Double
        Select Case comb.SelectedIndex
            Case 0
                breite = 0.1
            Case 1
                breite = 0.2
            Case 2
                breite = 0.3
            Case 3
                breite = 0.34
            Case Else
                breite = 0.2
        End Select
        Dim schulaufgaben As Integer
        ' Only selected pairs are checked; with no selection nothing is written.
        For count = 0 To lb.SelectedIndices.Count - 1
            schulaufgaben = fn(lb.SelectedIndices.Item(count)).Schulaufgabenzahl
            If fn(lb.SelectedIndices.Item(count)).hatpunkte Then
                tb.AppendText(kl(lb.SelectedIndices.Item(count)).Klasse & " - " & fn(lb.SelectedIndices.Item(count)).Fach & " Prüfung des " & haja + 1 & ". Halbjahres startet!" & vbLf)
                Dim counter, counter2, eintraege As Integer
                For counter = 0 To kl(lb.SelectedIndices.Item(count)).Schuelerzahl - 1
                    ' A negative value from sabyid or mnbyid means an empty slot; any value of
                    ' zero or more counts as one entry.
                    Dim hauptliste As NG_Hauptliste = fn(lb.SelectedIndices.Item(count)).HauptlisteSenden
                    Dim schulernr As Integer = kl(lb.SelectedIndices.Item(count)).SchuelerSID(counter)
                    If Not schulernr < 0 Then
                        'Check Sab
                        eintraege = 0
                        ' Only two exam slots per half-year are counted, starting at haja * 3.
                        For counter2 = 0 To 1
                            If hauptliste.sabyid(schulernr, counter2 + haja * 3, False) >= 0 Then
                                eintraege += 1
                            End If
                        Next
                        ' schulaufgaben / 2 is a floating division. With 3 exams the limit is 1.5,
                        ' so one entry is reported and two are not.
                        If eintraege < schulaufgaben / 2 And cb(0).Checked Then
                            tb.AppendText(kl(lb.SelectedIndices.Item(count)).Klasse & " - " & fn(lb.SelectedIndices.Item(count)).Fach & ": Der Schüler " & kl(lb.SelectedIndices.Item(count))(kl(lb.SelectedIndices.Item(count)).SchuelerIndex(schulernr)) & " hat im " & haja + 1 & ". Halbjahr " & eintraege & " Schulaufgaben eingetragen!" & vbLf)
                        End If
                        'Check MNS
                        eintraege = 0
                        ' Seven other-grade slots per half-year are counted, starting at haja * 7.
                        For counter2 = 0 To 6
                            If hauptliste.mnbyid(schulernr, counter2 + haja * 7, False) >= 0 Then
                                eintraege += 1
                            End If
                        Next
                        ' nud ranges from 1 to 5, so with the default of 2 a student with zero or
                        ' one filled slot is reported.
                        If eintraege < nud.Value And cb(1).Checked Then
                            tb.AppendText(kl(lb.SelectedIndices.Item(count)).Klasse & " - " & fn(lb.SelectedIndices.Item(count)).Fach & ": Der Schüler " & kl(lb.SelectedIndices.Item(count))(kl(lb.SelectedIndices.Item(count)).SchuelerIndex(schulernr)) & " hat im " & haja + 1 & ". Halbjahr nur " & eintraege & " sonstige Leistungen!" & vbLf)
                        End If
                    Else
                        tb.AppendText(kl(lb.SelectedIndices.Item(count)).Klasse & " - " & fn(lb.SelectedIndices.Item(count)).Fach & ": Der Schüler " & kl(lb.SelectedIndices.Item(count))(kl(lb.SelectedIndices.Item(count)).SchuelerIndex(schulernr)) & " existiert in der Hauptliste nicht!" & vbLf)
                    End If
                    'Check Ergebnis
                    If cb(2).Checked Then
                        ' Keeps only the fractional part of the half-year average, e.g. 2.45 gives
                        ' 0.45.
                        nachkomma = hauptliste.SchnittHalbjahr(schulernr, haja) - Math.Floor(hauptliste.SchnittHalbjahr(schulernr, haja))
                        ' Both bounds are strict. With breite 0.2 the window is 0.4 to 0.6, so
                        ' 2.45 is reported and 2.6 is not. With 0.34 the window is 0.33 to 0.67.
                        If nachkomma > (0.5 - breite / 2) And nachkomma < (0.5 + breite / 2) Then
                            tb.AppendText(kl(lb.SelectedIndices.Item(count)).Klasse & " - " & fn(lb.SelectedIndices.Item(count)).Fach & ": Der Schüler " & kl(lb.SelectedIndices.Item(count))(kl(lb.SelectedIndices.Item(count)).SchuelerIndex(schulernr)) & " steht im Ergebnis des " & haja + 1 & ". Halbjahres auf " & hauptliste.SchnittHalbjahr(schulernr, haja) & vbLf)
                        End If
                    End If
                Next
                ' The closing line ends with two line breaks so that consecutive pairs are
                ' separated by a blank line in the output.
                tb.AppendText(kl(lb.SelectedIndices.Item(count)).Klasse & " - " & fn(lb.SelectedIndices.Item(count)).Fach & " Prüfung abgeschlossen." & vbLf & vbLf)
            Else
                ' Pairs without hatpunkte get only this one line, and no students are checked.
                tb.AppendText(kl(lb.SelectedIndices.Item(count)).Klasse & " - " & fn(lb.SelectedIndices.Item(count)).Fach & " kat keine Hauptliste!" & vbLf & vbLf)
            End If
        Next
    End Sub
    Private Sub checkHj1()
        checkHj(0)
    End Sub
    Private Sub checkHj2()
        checkHj(1)
    End Sub
    Private Sub all()
        For count = 0 To lb.Items.Count - 1
            lb.SetSelected(count, True)
        Next
    End Sub
    Private Sub none()
        For count = 0 To lb.Items.Count - 1
            lb.SetSelected(count, False)
        Next
    End Sub
    ''' <summary>
    ''' Toggles each item on its own, so selected and unselected items swap in a single pass.
    ''' </summary>
    Private Sub invert()
        For count = 0 To lb.Items.Count - 1
            lb.SetSelected(count, Not (lb.GetSelected(count)))
        Next
    End Sub
    ''' <summary>
    ''' Rebuilds the list from mw.hauptdaten with one item per group and subject, in group order,
    ''' and stores the subject in fn and the group in kl under the new item's index. The arrays only
    ''' grow and never shrink; slots beyond the current item count keep older entries that no list
    ''' index reaches.
    ''' </summary>
    Private Sub fillKlassen()
        If Not ready Then Exit Sub
        lb.Items.Clear()
        ' Without loaded data the list stays empty, so checkHj finds nothing to check.
        If mw.hauptdaten Is Nothing Then Exit Sub
        Dim count, count2 As Integer
        For count = 0 To mw.hauptdaten.Gruppenzahl - 1
            For count2 = 0 To mw.hauptdaten(count).Faecherzahl - 1
                lb.Items.Add(mw.hauptdaten(count).Klasse & " - " & mw.hauptdaten(count).Fach(count2).Fach)
                ' Grows the arrays just enough for the new index. When the 102nd item arrives,
                ' Count 102 exceeds Length 101, and both arrays are resized to indices 0 to 101.
                If lb.Items.Count > fn.Length Then ReDim Preserve fn(lb.Items.Count - 1), kl(lb.Items.Count - 1)
                fn(lb.Items.Count - 1) = mw.hauptdaten(count).Fach(count2)
                kl(lb.Items.Count - 1) = mw.hauptdaten(count)
            Next
        Next
    End Sub
    ''' <summary>
    ''' klPrint is attached only while the preview dialog is open and removed afterwards, so later
    ''' uses of mw.FastPrint do not draw this tab's pages.
    ''' </summary>
    Private Sub vorschau()
        AddHandler mw.FastPrint.PrintPage, AddressOf klPrint
        mw.PrintPreviewDialog2.Document = mw.FastPrint
        mw.PrintPreviewDialog2.ShowDialog()
        RemoveHandler mw.FastPrint.PrintPage, AddressOf klPrint
    End Sub
    Private Sub print_list()
        AddHandler mw.FastPrint.PrintPage, AddressOf klPrint
        mw.PrintDialog1.Document = mw.FastPrint
        ' Prints only on OK, but the handler is removed in either case.
        If mw.PrintDialog1.ShowDialog = System.Windows.Forms.DialogResult.OK Then
            mw.FastPrint.Print()
        End If
        RemoveHandler mw.FastPrint.PrintPage, AddressOf klPrint
    End Sub
    ''' <summary>
    ''' Called once per page. It draws a header band with the file name and school year, then as
    ''' much of stringtoprint as fits, then the footer and page number. Because the printed part is
    ''' cut off stringtoprint, the next call continues where this page ended, and HasMorePages stays
    ''' True until the text is used up.
    ''' </summary>
    Private Sub klPrint(ByVal sender As Object, ByVal e As PrintPageEventArgs)
        Dim links, oben, rechts, breite, hoehe As Integer
        Dim fertig As Boolean = False
        Dim mitte As Integer
        Dim charsFitted As Integer = 0
        Dim linesFilled As Integer = 0
        ' With Display units on a printer, drawing uses hundredths of an inch, the same unit as
        ' MarginBounds and PageBounds.
        e.Graphics.PageUnit = GraphicsUnit.Display
        'Drucberreichsbreite
        oben = e.MarginBounds.Top
        links = e.MarginBounds.Left
        breite = (e.MarginBounds.Right - e.MarginBounds.Left)
        hoehe = (e.MarginBounds.Bottom - e.MarginBounds.Top)
        rechts = links + breite
        mitte = links + breite / 2
        'Kopfdaten
        e.Graphics.FillRectangle(Brushes.WhiteSmoke, links, oben, breite, 25)
        e.Graphics.DrawString("Datei : " & mw.NG_Dateiname, Fonts_global.FONT_A11B, Brushes.Black, links + 1, oben + 1)
        e.Graphics.DrawString("Schuljahr " & mw.hauptdaten.Schuljahr, Fonts_global.FONT_A11B, Brushes.Black, links + (breite - e.Graphics.MeasureString("Schuljahr " & mw.hauptdaten.Schuljahr, Fonts_global.FONT_A11B).Width), oben + 1)
        Me.Top = oben + 25
        ' An empty buffer starts a new job with the current tb text and page 1. If tb is empty
        ' too, charsFitted stays 0, the buffer stays empty and one page with only header and
        ' footer is printed.
        If stringtoprint.Length = 0 Then
            stringtoprint = tb.Text
            fertig = False
            seitennr = 1
        End If
        Dim defaultHeight As Integer = 30
        Dim tsize As Size = e.MarginBounds.Size
        ' Measuring and drawing use the same size (margin area minus 60) and the same
        ' StringFormat. charsFitted therefore matches what DrawString actually puts on the page;
        ' if either side changes alone, text is lost or repeated between pages.
        tsize.Height -= 30 + defaultHeight
        e.Graphics.MeasureString(stringtoprint, Fonts_global.FONT_A08B, tsize, StringFormat.GenericTypographic, charsFitted, linesFilled)
        Dim textbereich As Rectangle = e.MarginBounds
        textbereich.Y += defaultHeight
        textbereich.Height -= 30 + defaultHeight
        e.Graphics.DrawString(stringtoprint, Fonts_global.FONT_A08B, Brushes.Black, textbereich, StringFormat.GenericTypographic)
        ' Drops the characters already printed. After the last page the buffer is empty again, so
        ' the next preview or print starts fresh.
        stringtoprint = stringtoprint.Substring(charsFitted)
        If stringtoprint.Length = 0 Then
            fertig = True
        End If
        ' The footer lines are placed from the page's physical bottom edge, not from the margins.
        e.Graphics.DrawString(My.Resources.Copystring, Fonts_global.FONT_A06I, Brushes.Black, e.PageBounds.Width - 50 - e.Graphics.MeasureString(My.Resources.Copystring, Fonts_global.FONT_A06I).Width, e.PageBounds.Height - 61)
        e.Graphics.DrawString(My.Resources.printtext1 & " Version " & My.Application.Info.Version.ToString, Fonts_global.FONT_A06I, Brushes.Black, e.PageBounds.Left + 35, e.PageBounds.Height - 61)
        e.Graphics.DrawString("- " & seitennr & " -", Fonts_global.FONT_A08B, Brushes.Black, mitte - 10, e.PageBounds.Height - 81)
        If fertig Then
            e.HasMorePages = False
            Exit Sub
        End If
        ' More text remains, so another PrintPage call follows with the next page number.
        e.HasMorePages = True
        seitennr += 1
    End Sub
    Public Overrides ReadOnly Property Type() As Integer
        Get
            Return 8
        End Get
    End Property
    ''' <summary>
    ''' Reloads the list each time the tab is activated or focused, so changes to mw.hauptdaten made
    ''' elsewhere show up here.
    ''' </summary>
    Public Overrides Sub ActivateTab()
        fillKlassen()
    End Sub
    Protected Overrides Sub focusEnter()
        MyBase.focusEnter()
        fillKlassen()
    End Sub
End Class
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Public Class TAB_Info
    Inherits TAB_Master
    Dim pic As PictureBox
    Dim lab(7) As System.Windows.Forms.Label
    Dim textb As System.Windows.Forms.TextBox
    Dim combo As System.Windows.Forms.ComboBox
    Dim check As System.Windows.Forms.CheckBox
    Dim cryp As System.Windows.Forms.CheckBox
    Dim alleZeigen As System.Windows.Forms.CheckBox
    Dim datvo As System.Windows.Forms.CheckBox
    Dim farben As System.Windows.Forms.ComboBox
    Public ready As Boolean = False
    ''' <summary>
    ''' Loads the configuration first if it is missing, because the constructor later reads
    ''' mw.config.D_Vorbes.
    ''' </summary>
    Sub New()

        If mw.config Is Nothing Then
            mw.loadconf()
        End If
        pic = New PictureBox
        pic.Location = New Point(1, 26)
        TAB_layer.Controls.Add(pic)
        pic.Width = 300
        pic.Height = 300
        pic.SizeMode = PictureBoxSizeMode.StretchImage
        pic.Image = My.Resources.IMG_20180618_103820_edited
        Text = "Info"
        lab(0) = New Label
        lab(0).Location = New Point(310, 50)
        TAB_layer.Controls.Add(lab(0))
        lab(0).Text = My.Resources.progname
        lab(0).Font = Fonts_global.FONT_A14B
        lab(0).Width = 500
        lab(0).Height = 30
        lab(1) = New Label
        lab(1).Location = New Point(310, 80)
        TAB_layer.Controls.Add(lab(1))
        lab(1).Text = "Version " & My.Application.Info.Version.ToString()
        lab(1).Font = Fonts_global.FONT_A08N
        lab(1).Width = 400
        lab(1).Height = 20
        lab(2) = New Label
        lab(2).Location = New Point(310, 100)
        TAB_layer.Controls.Add(lab(2))
        lab(2).Text = My.Resources.Copystring
        lab(2).Font = Fonts_global.FONT_A08N
        lab(2).Width = 500
        lab(2).Height = 20
        lab(3) = New Label
        lab(3).Location = New Point(310, 120)
        TAB_layer.Controls.Add(lab(3))
        lab(3).Text = "Diese Version ist erstellt und angepasst für das Schuljahr " & My.Resources.Str_Schuljahr
        lab(3).Font = Fonts_global.FONT_A08N
        lab(3).Width = 500
        lab(3).Height = 20
        textb = New TextBox
        textb.Location = New Point(310, 180)
        TAB_layer.Controls.Add(textb)
        ' The start value is set before the handlers are attached, so it is not written back
        ' during construction.
        textb.Text = mw.hauptdaten.Schule
        textb.Font = Fonts_global.FONT_A08N
        textb.Width = 280
        textb.Height = 20
        AddHandler textb.Leave, AddressOf setSchul
        ' Both events call setSchul, so every keystroke updates the school name in mw.hauptdaten
        ' and in mw.config.
        AddHandler textb.TextChanged, AddressOf setSchul
        lab(4) = New Label
        lab(4).Location = New Point(310, 140)
        TAB_layer.Controls.Add(lab(4))
        lab(4).Text = "Einstellungen"
        lab(4).Font = Fonts_global.FONT_A11B
        lab(4).Width = 500
        lab(4).Height = 200
        lab(4).AutoSize = True
        lab(5) = New Label
        lab(5).Location = New Point(310, 160)
        TAB_layer.Controls.Add(lab(5))
        lab(5).Text = "Schulname:"
        lab(5).Font = Fonts_global.FONT_A08N
        lab(5).Width = 500
        lab(5).Height = 20
        lab(6) = New Label
        lab(6).Location = New Point(310, 210)
        TAB_layer.Controls.Add(lab(6))
        lab(6).Text = "Farbschema"
        lab(6).Font = Fonts_global.FONT_A08N
        lab(6).Width = 500
        lab(6).Height = 20
        farben = New ComboBox
        farben.Location = New Point(310, 230)
        TAB_layer.Controls.Add(farben)
        farben.Width = 120
        farben.Items.Clear()
        farben.Items.Add("Grau")
        farben.Items.Add("Blau")
        farben.Items.Add("Gelb")
        farben.Items.Add("Gruen")
        farben.Items.Add("Cyan")
        farben.Items.Add("Coral")
        farben.Items.Add("Pink")
        ' mw.farbTheme indexes the seven names above. It is set before SelectedIndexChanged is
        ' attached, so construction does not call set_ct.
        farben.SelectedIndex = mw.farbTheme
        AddHandler farben.SelectedIndexChanged, AddressOf set_ct
        alleZeigen = New CheckBox
        alleZeigen.Location = New Point(310, 250)
        TAB_layer.Controls.Add(alleZeigen)
        alleZeigen.Text = "Unsichtbare Einträge anzeigen"
        alleZeigen.Width = TAB_layer.Width - 310
        ' As with the colour box, each check box gets its start value before its handler is
        ' attached, so building the tab changes no settings.
        alleZeigen.Checked = mw.showAll
        AddHandler alleZeigen.CheckedChanged, AddressOf set_alleZeigen
        cryp = New CheckBox
        cryp.Location = New Point(310, 270)
        TAB_layer.Controls.Add(cryp)
        cryp.Text = "Verschlüsselung erzwingen"
        cryp.Width = TAB_layer.Width - 310
        cryp.Checked = mw.force_crypt
        AddHandler cryp.CheckedChanged, AddressOf set_cryp
        datvo = New CheckBox
        datvo.Location = New Point(310, 290)
        TAB_layer.Controls.Add(datvo)
        datvo.Text = "Erstellungsdatum bei Listen vorbelegen"
        datvo.Width = TAB_layer.Width - 310
        datvo.Checked = mw.config.D_Vorbes
        AddHandler datvo.CheckedChanged, AddressOf set_dvo
        ready = True
    End Sub
    Private Sub set_sl()
        Select Case combo.SelectedIndex
            Case 0
                mw.config.normlist = 5
            Case 1
                mw.config.normlist = 4
            Case 2
                mw.config.normlist = 6
        End Select
    End Sub
    Private Sub set_ct()
        mw.farbTheme = farben.SelectedIndex
    End Sub
    Private Sub set_es()
        mw.config.einheit = check.Checked
    End Sub
    ''' <summary>
    ''' After the flag changes, the lists are redisplayed so hidden entries appear or disappear at
    ''' once.
    ''' </summary>
    Private Sub set_alleZeigen()
        mw.showAll = alleZeigen.Checked
        mw.Listenanzeigen(False)
    End Sub
    Private Sub set_cryp()
        mw.force_crypt = cryp.Checked
        mw.ZeigeVerschluesseln(Not cryp.Checked)
    End Sub
    Private Sub set_dvo()
        mw.config.D_Vorbes = datvo.Checked
    End Sub
    Private Sub setSchul()
        mw.hauptdaten.Schule = textb.Text
        mw.config.Schule = textb.Text
    End Sub
    ''' <summary>
    ''' Copies the school name from mw.config back into textb. Setting Text raises TextChanged, so
    ''' setSchul then also writes that name into mw.hauptdaten.
    ''' </summary>
    Private Sub regain()
        If Not ready Then
            Exit Sub
        End If
        textb.Text = mw.config.Schule
    End Sub
    Public Overrides ReadOnly Property Type() As Integer
        Get
            Return 7
        End Get
    End Property
    Public Overrides Sub ActivateTab()
        regain()
    End Sub
    Protected Overrides Sub focusEnter()
        MyBase.focusEnter()
        regain()
    End Sub
    ''' <summary>
    ''' This tab has no sub-list, so callers always get Nothing from it.
    ''' </summary>
    Public Overrides ReadOnly Property Liste() As NG_Unterliste
        Get
            Return Nothing
        End Get
    End Property
End Class
