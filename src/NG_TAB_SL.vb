''' <summary>
''' Shows one NG_SListe as an editable grid tab: a row of text boxes per student and column, header
''' rows for column weights and titles, two result labels per row, and a hideable statistics panel
''' with a point table and a grade bar chart. Leaving a box writes its text into li, then the
''' affected cells are refilled from li, so li holds the values and the controls only display them.
''' The constructor may run the setup dialog first, then builds the controls and the menu. li.touch
''' counts the open tabs on the list, and fdone and ev gate painting and refreshes.
''' </summary>
Public Class NG_TAB_SL : Inherits TAB_Master
    ''' <summary>
    ''' The list being shown. Every read and write of grid values goes through its properties, and
    ''' the same object may be open in several tabs at once, counted by li.touch.
    ''' </summary>
    Public li As NG_SListe
    ''' <summary>
    ''' Text boxes indexed by row and column. Rows 0 to 60 are student rows, row 61 holds the weight
    ''' boxes and row 62 the title boxes, which sit in topban. The second index is the column, so up
    ''' to 11 columns fit.
    ''' </summary>
    Public dyntextfeld(63, 10) As TextBox
    Public dyntext(63, 3) As Label
    ''' <summary>
    ''' False after the setup dialog is cancelled, in which case the tab closes itself at once.
    ''' </summary>
    Public donefine As Boolean
    ''' <summary>
    ''' True once the controls exist. The paint handlers and the activation refreshes do nothing
    ''' while it is False, and EinstellungenAendern clears it while the settings dialog is open.
    ''' </summary>
    Private fdone As Boolean = False
    ''' <summary>
    ''' Set while DynCtrl_Event writes a value into li. It blocks nested handling of another Leave
    ''' and makes aktualisieren skip its refresh.
    ''' </summary>
    Private ev As Boolean = False
    ''' <summary>
    ''' Passed to the eintragstr setter whenever a student entry is written.
    ''' </summary>
    Public warnUb As Boolean = True
    Public warnGe As Boolean = True
    ''' <summary>
    ''' Chooses between the two data panel heights in resize_all. Only Infofenster sets it; F11
    ''' shows or hides stat without touching it.
    ''' </summary>
    Public Info_anz As Boolean = False
    ''' <summary>
    ''' Whether stat is visible. It starts False, so the constructor compares it with
    ''' li.L_Unsichtbar to restore the stored state.
    ''' </summary>
    Public Stat_anz As Boolean = False
    Public numlines As Integer

    ''' <summary>
    ''' li.touch is raised here and lowered again in schließen. The setup dialog runs only when the
    ''' list has no columns and this is the only open tab on it; a later tab, such as the one
    ''' EinstellungenAendern creates, sees touch 2 and skips it. A cancelled dialog closes the tab
    ''' through schließen, which undoes the increment.
    ''' </summary>
    Public Sub New(ByRef epl As NG_SListe)
        MyBase.New
        TAB_Fach = epl.top
        TAB_Klasse = epl.top.top
        Me.Text = epl.top.top.Klasse + "-" + epl.top.Fach + "- SL " + epl.titel
        li = epl
        li.touch += 1
        If li.steile = 0 And li.touch = 1 Then
            NG_SListEinrichten.li = li
            If NG_SListEinrichten.ShowDialog() = DialogResult.Cancel Then
                donefine = False
            Else
                donefine = True
            End If
        Else
            donefine = True
        End If
        If donefine = True Then
            Me.CreateForm()
            fdone = True
            TAB_Menu.Items.Add("Liste drucken", My.Resources.Drucken, AddressOf print_list)
            TAB_Menu.Items.Add("Druckvorschau", My.Resources.Druckvorschau, AddressOf vorschau)
            TAB_Menu.Items.Add(New ToolStripSeparator)
            TAB_Menu.Items.Add("Mantelbogen drucken", Nothing, AddressOf MantelbogenDrucken)
            TAB_Menu.Items.Add("Respizienzformular drucken", Nothing, AddressOf res_print)
            TAB_Menu.Items.Add(New ToolStripSeparator)
            TAB_Menu.Items.Add("Listeneinstellungen ändern", Nothing, AddressOf EinstellungenAendern)
            TAB_Menu.Items.Add("Statistik anzeigen", Nothing, AddressOf Infofenster)
            TAB_Menu.Items.Add("Warnen beim Überschreiben", Nothing, AddressOf WarnenUb)
            TAB_Menu.Items.Add(New ToolStripSeparator)
            TAB_Menu.Items.Add("Ergebnisse in Hauptliste übertragen", Nothing, AddressOf uebertragenNachPL)
            ' The only menu entry whose presence varies: it is added only for a list that is not
            ' free and a subject with at least one Sammel list.
            If li.FreieListe = False And TAB_Fach.numSammel > 0 Then
                TAB_Menu.Items.Add("Ergebnisse in Sammelliste übertragen", Nothing, AddressOf uebertragenNachSL)
            End If
            TAB_Menu.Items.Add(New ToolStripSeparator)
            ' Index 12 is fixed, so adding or removing entries ahead of the warning item moves the
            ' check mark onto another entry.
            DirectCast(TAB_Menu.Items(12), ToolStripMenuItem).Checked = warnUb
            AddHandler TAB_layer.Resize, AddressOf resize_all
            ' Stat_anz is still False here, so when li.L_Unsichtbar is True, Infofenster flips it
            ' to True and shows the statistics panel as it was last left.
            If Stat_anz <> li.L_Unsichtbar Then
                Infofenster()
            End If
        Else
            schließen()
        End If
    End Sub
    ''' <summary>
    ''' Builds all controls once: the hidden stat panel, the topban header with a weight and a title
    ''' box per column, then the scrolling data panel with one row per student. Every box gets the
    ''' same three handlers, which find the cell from the box's name. Columns are 40 pixels wide
    ''' from x 203, so with steile 4 the boxes start at 203, 243, 283 and 323.
    ''' </summary>
    Private Sub CreateForm()
        Dim sp As Integer
        Dim z As Integer
        Dim ik As Integer
        If fdone = False Then
            mw.ToolStripProgressBar1.Value = 0
            mw.ToolStripProgressBar1.Visible = True
            ' stat sits 171 pixels above the bottom of TAB_layer and stays hidden until
            ' Infofenster or F11 shows it; resize_all keeps that offset.
            ControlObject = New Panel() With {
                .Name = "stat",
                .Location = New Point(0, Me.TAB_layer.Height - 171)
            }
            Me.TAB_layer.Controls.Add(ControlObject)
            stat = ControlObject
            stat.Width = Me.TAB_layer.Width
            stat.Height = 160
            stat.BorderStyle = BorderStyle.None
            stat.BackColor = Color.White
            stat.BringToFront()
            stat.Visible = False
            AddHandler stat.Paint, AddressOf Me.stat_Paint

            ControlObject = New Panel() With {
                .Name = "topban",
                .Location = New Point(0, 25)
            }
            Me.TAB_layer.Controls.Add(ControlObject)
            topban = ControlObject
            topban.Width = Me.Width
            topban.Height = 135
            topban.BorderStyle = BorderStyle.None
            topban.BackColor = Color.Transparent
            topban.BringToFront()
            AddHandler topban.Paint, AddressOf Me.topban_Paint
            ' Weight boxes sit at y 71 and title boxes at y 90, with column x = 203 + sp * 40,
            ' matching the frames and captions drawn in topban_Paint.
            For sp = 0 To li.steile - 1
                ' The name TextBox61-sp#61 encodes row 61 and column sp. DynCtrl_Event, Feldenter
                ' and Tastendruck parse it back, so the pattern must stay TextBox, row, dash,
                ' column, hash.
                ControlObject = New TextBox() With {
                    .Name = String.Concat({"TextBox61-", sp, "#61"}),
                    .Location = New Point(203 + sp * 40, 71)
                }

                topban.Controls.Add(Me.ControlObject)
                Me.dyntextfeld(61, sp) = Me.ControlObject
                Me.dyntextfeld(61, sp).Width = 40
                Me.dyntextfeld(61, sp).Height = 19
                Me.dyntextfeld(61, sp).Text = li.tgewicht(sp, True)
                Me.dyntextfeld(61, sp).Font = Fonts_global.FONT_A08N
                Me.dyntextfeld(61, sp).TextAlign = HorizontalAlignment.Center
                Me.dyntextfeld(61, sp).BackColor = NG_Farben.AFarben(mw.farbTheme, 6)
                Me.dyntextfeld(61, sp).BorderStyle = BorderStyle.FixedSingle
                AddHandler Me.dyntextfeld(61, sp).Leave, AddressOf Me.DynCtrl_Event
                AddHandler Me.dyntextfeld(61, sp).PreviewKeyDown, AddressOf Me.Tastendruck
                AddHandler Me.dyntextfeld(61, sp).Enter, AddressOf Me.Feldenter

                ControlObject = New TextBox() With {
                    .Name = String.Concat({"TextBox62-", sp, "#62"}),
                    .Location = New Point(203 + sp * 40, 90)
                }
                topban.Controls.Add(Me.ControlObject)
                Me.dyntextfeld(62, sp) = Me.ControlObject
                Me.dyntextfeld(62, sp).Width = 40
                Me.dyntextfeld(62, sp).Height = 19
                Me.dyntextfeld(62, sp).Text = li.teiltitel(sp)
                Me.dyntextfeld(62, sp).Font = Fonts_global.FONT_A08N
                Me.dyntextfeld(62, sp).TextAlign = HorizontalAlignment.Center
                Me.dyntextfeld(62, sp).BackColor = NG_Farben.AFarben(mw.farbTheme, 6)
                Me.dyntextfeld(62, sp).BorderStyle = BorderStyle.FixedSingle
                AddHandler Me.dyntextfeld(62, sp).Leave, AddressOf Me.DynCtrl_Event
                AddHandler Me.dyntextfeld(62, sp).PreviewKeyDown, AddressOf Me.Tastendruck
                AddHandler Me.dyntextfeld(62, sp).Enter, AddressOf Me.Feldenter


            Next
            mw.ToolStripProgressBar1.Value = 100 / (li.AnzSchueler + 1)

            ControlObject = New Panel() With {
                .Name = "Data",
                .Location = New Point(0, 135)
            }
            ' data goes into the form's own Controls rather than TAB_layer, starting 135 pixels
            ' down where topban ends, and scrolls when rows or columns exceed its size.
            Me.Controls.Add(ControlObject)
            data = ControlObject
            data.Width = Me.Width
            data.Height = Me.Height - 171
            data.BorderStyle = BorderStyle.None
            data.BackColor = Color.Transparent
            data.HorizontalScroll.Enabled = True
            data.AutoScroll = True
            data.BringToFront()

            ' ik alternates 0, 1, 0 per row to stripe the rows: text boxes use colour ik (0 or 1)
            ' and the labels colour ik + 2 (2 or 3).
            ik = 0
            For z = 0 To li.AnzSchueler - 1
                ControlObject = New Label() With {
                    .Name = String.Concat({"dyntext", z, "-0#", z}),
                    .Location = New Point(3, 19 * z)
                }
                data.Controls.Add(Me.ControlObject)
                Me.dyntext(z, 0) = Me.ControlObject
                Me.dyntext(z, 0).Width = 21
                Me.dyntext(z, 0).Height = 20
                Me.dyntext(z, 0).Text = z + 1
                Me.dyntext(z, 0).Font = Fonts_global.FONT_A08N
                Me.dyntext(z, 0).BorderStyle = BorderStyle.FixedSingle
                Me.dyntext(z, 0).BackColor = NG_Farben.AFarben(mw.farbTheme, ik + 2)
                ControlObject = New Label() With {
                    .Name = String.Concat({"dyntext", z, "-1#", z}),
                    .Location = New Point(23, 19 * z)
                }
                data.Controls.Add(Me.ControlObject)
                Me.dyntext(z, 1) = Me.ControlObject
                Me.dyntext(z, 1).Width = 181
                Me.dyntext(z, 1).Height = 20
                Me.dyntext(z, 1).Text = li.names(z)
                Me.dyntext(z, 1).Font = Fonts_global.FONT_A08N
                Me.dyntext(z, 1).BorderStyle = BorderStyle.FixedSingle
                Me.dyntext(z, 1).BackColor = NG_Farben.AFarben(mw.farbTheme, ik + 2)
                For sp = 0 To li.steile - 1

                    ControlObject = New TextBox() With {
                        .Name = String.Concat({"TextBox", z, "-", sp, "#", z}),
                        .Location = New Point(203 + sp * 40, 19 * z)
                    }
                    data.Controls.Add(Me.ControlObject)
                    Me.dyntextfeld(z, sp) = Me.ControlObject
                    Me.dyntextfeld(z, sp).Width = 40
                    Me.dyntextfeld(z, sp).Height = 19
                    Me.dyntextfeld(z, sp).Text = li.eintragstr(z, sp, True)
                    Me.dyntextfeld(z, sp).Font = Fonts_global.FONT_A08N
                    Me.dyntextfeld(z, sp).TextAlign = HorizontalAlignment.Center
                    Me.dyntextfeld(z, sp).BackColor = NG_Farben.AFarben(mw.farbTheme, ik)
                    Me.dyntextfeld(z, sp).BorderStyle = BorderStyle.FixedSingle
                    AddHandler Me.dyntextfeld(z, sp).Leave, AddressOf Me.DynCtrl_Event
                    AddHandler Me.dyntextfeld(z, sp).PreviewKeyDown, AddressOf Me.Tastendruck
                    AddHandler Me.dyntextfeld(z, sp).Enter, AddressOf Me.Feldenter
                Next
                ' dyntext(z, 2) holds ergebnisStr and sits in the right column under "Erg."
                ' (x = 243 + steile * 40). dyntext(z, 3) holds DergebnisStr in the column
                ' before it, under "Schnitt" (x = 203 + steile * 40).
                ControlObject = New Label() With {
                    .Name = String.Concat({"dyntext", z, "-2#", z}),
                    .Location = New Point(243 + li.steile * 40, 19 * z)
                }
                data.Controls.Add(Me.ControlObject)
                Me.dyntext(z, 2) = Me.ControlObject
                Me.dyntext(z, 2).Width = 41
                Me.dyntext(z, 2).Height = 20
                Me.dyntext(z, 2).Text = li.ergebnisStr(z)
                Me.dyntext(z, 2).Font = Fonts_global.FONT_A08N
                Me.dyntext(z, 2).TextAlign = ContentAlignment.TopCenter
                Me.dyntext(z, 2).BorderStyle = BorderStyle.FixedSingle
                Me.dyntext(z, 2).BackColor = NG_Farben.AFarben(mw.farbTheme, ik + 2)
                ControlObject = New Label() With {
                    .Name = String.Concat({"dyntext", z, "-3#", z}),
                    .Location = New Point(203 + li.steile * 40, 19 * z)
                }
                data.Controls.Add(Me.ControlObject)
                Me.dyntext(z, 3) = Me.ControlObject
                Me.dyntext(z, 3).Width = 41
                Me.dyntext(z, 3).Height = 20
                Me.dyntext(z, 3).Text = Me.li.DergebnisStr(z)
                Me.dyntext(z, 3).Font = Fonts_global.FONT_A08N
                Me.dyntext(z, 3).TextAlign = ContentAlignment.TopCenter
                Me.dyntext(z, 3).BorderStyle = BorderStyle.FixedSingle
                Me.dyntext(z, 3).BackColor = NG_Farben.AFarben(mw.farbTheme, ik + 2)

                ik += 1
                If ik = 2 Then
                    ik = 0
                End If
                ' (z + 2) counts the header step plus the rows built so far. For z = AnzSchueler
                ' - 1 the value is exactly 100.
                mw.ToolStripProgressBar1.Value = 100 / (li.AnzSchueler + 1) * (z + 2)
            Next
            ' The final aktualisieren refills every cell from li before fdone is set.
            data.Refresh()
            aktualisieren()
            fdone = True
            mw.ToolStripProgressBar1.Visible = False
        End If
    End Sub
    ''' <summary>
    ''' Draws the header behind the topban boxes: class, date and title on top, then caption frames
    ''' at y 71 and 90. Schnitt and Erg. are centred in the two 40-pixel cells after the last
    ''' column; with steile 4 these start at x 363 and 403, and the 80-pixel fill behind them covers
    ''' both.
    ''' </summary>
    Private Sub topban_Paint(sender As Object, e As PaintEventArgs)
        If Me.fdone = True Then
            e.Graphics.DrawString(String.Concat("Klasse ", Me.TAB_Klasse.Klasse, " - Datum: ", Me.li.datum), Fonts_global.FONT_A14B, NG_Farben.FuellFarben(mw.farbTheme, 5), 30.0!, 7.0!)
            e.Graphics.DrawString(Me.li.titel, Fonts_global.FONT_A14B, NG_Farben.FuellFarben(mw.farbTheme, 5), 30.0!, 37.0!)
            e.Graphics.FillRectangle(NG_Farben.FuellFarben(mw.farbTheme, 6), 3, 71, 200, 38)
            e.Graphics.DrawRectangle(NG_Farben.LinienFarben(mw.farbTheme, 5), 3, 71, 200, 19)
            e.Graphics.DrawRectangle(NG_Farben.LinienFarben(mw.farbTheme, 5), 3, 90, 20, 19)
            e.Graphics.DrawRectangle(NG_Farben.LinienFarben(mw.farbTheme, 5), 23, 90, 180, 19)
            e.Graphics.FillRectangle(NG_Farben.FuellFarben(mw.farbTheme, 6), Me.li.steile * 40 + 203, 90, 80, 19)
            e.Graphics.DrawRectangle(NG_Farben.LinienFarben(mw.farbTheme, 5), Me.li.steile * 40 + 203, 90, 40, 19)
            e.Graphics.DrawRectangle(NG_Farben.LinienFarben(mw.farbTheme, 5), Me.li.steile * 40 + 243, 90, 40, 19)
            e.Graphics.DrawString("Gewicht", Fonts_global.FONT_A08N, NG_Farben.FuellFarben(mw.farbTheme, 5), 199.0! - e.Graphics.MeasureString("Gewicht", Fonts_global.FONT_A08N).Width, 73.0!)
            e.Graphics.DrawString("Nr", Fonts_global.FONT_A08N, NG_Farben.FuellFarben(mw.farbTheme, 5), 5.0!, 92.0!)
            e.Graphics.DrawString("Name", Fonts_global.FONT_A08N, NG_Farben.FuellFarben(mw.farbTheme, 5), 25.0!, 92.0!)
            e.Graphics.DrawString("Teil", Fonts_global.FONT_A08N, NG_Farben.FuellFarben(mw.farbTheme, 5), 199.0! - e.Graphics.MeasureString("Teil", Fonts_global.FONT_A08N).Width, 92.0!)
            e.Graphics.DrawString("Schnitt", Fonts_global.FONT_A08N, NG_Farben.FuellFarben(mw.farbTheme, 5), Me.li.steile * 40 + 203 + 20 - e.Graphics.MeasureString("Schnitt", Fonts_global.FONT_A08N).Width / 2.0!, 92.0!)
            e.Graphics.DrawString("Erg.", Fonts_global.FONT_A08N, NG_Farben.FuellFarben(mw.farbTheme, 5), Me.li.steile * 40 + 243 + 20 - e.Graphics.MeasureString("Erg.", Fonts_global.FONT_A08N).Width / 2.0!, 92.0!)
        End If
    End Sub
    ''' <summary>
    ''' Paints the statistics panel: a two-row table of points 15 down to 0 with their counts, a box
    ''' with participants and averages, prozent56str on the right, and a stacked bar chart for
    ''' grades 1 to 6 with a scaled axis. Apart from the chart scale, every value is taken from li
    ''' as a string or count.
    ''' </summary>
    Private Sub stat_Paint(sender As Object, e As PaintEventArgs)
        Dim az As Integer
        Dim sp As Integer
        'Schriftfarbe der Überschriften = fuellfarben(5)
        If Me.fdone = True Then
            e.Graphics.FillRectangle(NG_Farben.FuellFarben(mw.farbTheme, 6), 3, 1, 740, 38)
            e.Graphics.FillRectangle(NG_Farben.FuellFarben(mw.farbTheme, 6), 3, 39, 200, 57)
            e.Graphics.FillRectangle(NG_Farben.FuellFarben(mw.farbTheme, 6), 583, 39, 160, 19)
            e.Graphics.DrawRectangle(NG_Farben.LinienFarben(mw.farbTheme, 5), 583, 39, 160, 19)
            For sp = 0 To 1
                e.Graphics.DrawRectangle(NG_Farben.LinienFarben(mw.farbTheme, 5), 3, 1 + (19 * sp), 100, 19)
                For az = 0 To 15
                    e.Graphics.DrawRectangle(NG_Farben.LinienFarben(mw.farbTheme, 5), 103 + (40 * az), 1 + (19 * sp), 40, 19)
                Next
            Next
            For sp = 0 To 2
                e.Graphics.DrawRectangle(NG_Farben.LinienFarben(mw.farbTheme, 5), 3, 39 + (19 * sp), 200, 19)
            Next
            e.Graphics.DrawString("Punkte", Fonts_global.FONT_A08N, NG_Farben.FuellFarben(mw.farbTheme, 5), 53.0! - e.Graphics.MeasureString("Punkte", Fonts_global.FONT_A08N).Width / 2.0!, 3.0!)
            e.Graphics.DrawString("Anzahl", Fonts_global.FONT_A08N, NG_Farben.FuellFarben(mw.farbTheme, 5), 53.0! - e.Graphics.MeasureString("Anzahl", Fonts_global.FONT_A08N).Width / 2.0!, 21.0!)
            e.Graphics.DrawString(Me.li.teilnehmerstr + " Teilnehmer", Fonts_global.FONT_A08N, NG_Farben.FuellFarben(mw.farbTheme, 5), 103.0! - e.Graphics.MeasureString(Me.li.teilnehmerstr + " Teilnehmer", Fonts_global.FONT_A08N).Width / 2.0!, 41.0!)
            e.Graphics.DrawString("Schnitt: " + Me.li.noschnittstr, Fonts_global.FONT_A08N, NG_Farben.FuellFarben(mw.farbTheme, 5), 103.0! - e.Graphics.MeasureString("Schnitt: " + Me.li.noschnittstr, Fonts_global.FONT_A08N).Width / 2.0!, 60.0!)
            e.Graphics.DrawString("Punkteschnitt: " + Me.li.puschnittstr, Fonts_global.FONT_A08N, NG_Farben.FuellFarben(mw.farbTheme, 5), 103.0! - e.Graphics.MeasureString("Punkteschnitt: " + Me.li.puschnittstr, Fonts_global.FONT_A08N).Width / 2.0!, 79.0!)


            ' Column sp shows points 15 - sp centred at x 123 + 40 * sp, so 15 points lie at x 123
            ' and 0 points at x 723.
            For sp = 0 To 15
                e.Graphics.DrawString(CStr(15 - sp), Fonts_global.FONT_A08N, NG_Farben.FuellFarben(mw.farbTheme, 5), CSng(123.0 - e.Graphics.MeasureString(CStr(15 - sp), Fonts_global.FONT_A08N).Width / 2.0! + 40 * sp), 3.0!)
                e.Graphics.DrawString(Me.li.anzpunktstr(15 - sp), Fonts_global.FONT_A08N, NG_Farben.FuellFarben(mw.farbTheme, 5), CSng(123.0 - e.Graphics.MeasureString(Me.li.anzpunktstr(15 - sp), Fonts_global.FONT_A08N).Width / 2.0! + 40 * sp), 21.0!)
            Next
            e.Graphics.DrawString(Me.li.prozent56str, Fonts_global.FONT_A08N, NG_Farben.FuellFarben(mw.farbTheme, 5), 663.0! - e.Graphics.MeasureString(Me.li.prozent56str, Fonts_global.FONT_A08N).Width / 2.0!, 41.0!)
            e.Graphics.DrawLine(New Pen(Color.Black), 230, 45, 230, 140)
            e.Graphics.DrawLine(New Pen(Color.Black), 230, 140, 420, 140)
            ' ma is the largest per-grade count from anznote (grades 1 to 6). All bar heights
            ' are scaled so that a count of ma is 90 pixels above the baseline at y 140.
            Dim ma As Integer = 0
            For sp = 1 To 6
                If Me.li.anznote(sp) > ma Then
                    ma = Me.li.anznote(sp)
                End If
            Next
            ' With no grade counts there is no scale, and the division by ma is never reached;
            ' only the axes are drawn.
            If ma > 0 Then
                ' Each grade bar is up to three stacked segments, red at the bottom, orange on it
                ' and yellow on top, each top found from the running sum. Grade 1 uses points 13,
                ' 14 and 15, grade 2 uses 10 to 12, and so on to grade 5 with 1 to 3; grade 6 is a
                ' single red bar for 0 points. With ma 9, anzpunkt(13) 3 and anzpunkt(14) 2, red
                ' spans y 110 to 140 and orange y 90 to 110.
                e.Graphics.FillRectangle(New SolidBrush(Color.Red), 235, CInt(140 - (Me.li.anzpunkt(13) * 90) / ma), 20, CInt(((Me.li.anzpunkt(13) * 90) / ma)))

                e.Graphics.FillRectangle(New SolidBrush(Color.Orange), 235, CInt(140 - ((Me.li.anzpunkt(14) + Me.li.anzpunkt(13)) * 90) / ma), 20, CInt(((Me.li.anzpunkt(14) * 90) / ma)))

                e.Graphics.FillRectangle(New SolidBrush(Color.Yellow), 235, CInt(140 - ((Me.li.anzpunkt(15) + Me.li.anzpunkt(14) + Me.li.anzpunkt(13)) * 90) / ma), 20, CInt(((Me.li.anzpunkt(15) * 90) / ma)))

                e.Graphics.FillRectangle(New SolidBrush(Color.Red), 265, CInt(140 - (Me.li.anzpunkt(10) * 90) / ma), 20, CInt(((Me.li.anzpunkt(10) * 90) / ma)))

                e.Graphics.FillRectangle(New SolidBrush(Color.Orange), 265, CInt(140 - ((Me.li.anzpunkt(10) + Me.li.anzpunkt(11)) * 90) / ma), 20, CInt(((Me.li.anzpunkt(11) * 90) / ma)))

                e.Graphics.FillRectangle(New SolidBrush(Color.Yellow), 265, CInt(140 - ((Me.li.anzpunkt(10) + Me.li.anzpunkt(11) + Me.li.anzpunkt(12)) * 90) / ma), 20, CInt(((Me.li.anzpunkt(12) * 90) / ma)))

                e.Graphics.FillRectangle(New SolidBrush(Color.Red), 295, CInt(140 - (Me.li.anzpunkt(7) * 90) / ma), 20, CInt(((Me.li.anzpunkt(7) * 90) / ma)))

                e.Graphics.FillRectangle(New SolidBrush(Color.Orange), 295, CInt(140 - ((Me.li.anzpunkt(7) + Me.li.anzpunkt(8)) * 90) / ma), 20, CInt(((Me.li.anzpunkt(8) * 90) / ma)))

                e.Graphics.FillRectangle(New SolidBrush(Color.Yellow), 295, CInt(140 - ((Me.li.anzpunkt(7) + Me.li.anzpunkt(8) + Me.li.anzpunkt(9)) * 90) / ma), 20, CInt(((Me.li.anzpunkt(9) * 90) / ma)))

                e.Graphics.FillRectangle(New SolidBrush(Color.Red), 325, CInt(140 - (Me.li.anzpunkt(4) * 90) / ma), 20, CInt(((Me.li.anzpunkt(4) * 90) / ma)))

                e.Graphics.FillRectangle(New SolidBrush(Color.Orange), 325, CInt(140 - ((Me.li.anzpunkt(4) + Me.li.anzpunkt(5)) * 90) / ma), 20, CInt(((Me.li.anzpunkt(5) * 90) / ma)))

                e.Graphics.FillRectangle(New SolidBrush(Color.Yellow), 325, CInt(140 - ((Me.li.anzpunkt(4) + Me.li.anzpunkt(5) + Me.li.anzpunkt(6)) * 90) / ma), 20, CInt(((Me.li.anzpunkt(6) * 90) / ma)))

                e.Graphics.FillRectangle(New SolidBrush(Color.Red), 355, CInt(140 - (Me.li.anzpunkt(1) * 90) / ma), 20, CInt(((Me.li.anzpunkt(1) * 90) / ma)))

                e.Graphics.FillRectangle(New SolidBrush(Color.Orange), 355, CInt(140 - ((Me.li.anzpunkt(1) + Me.li.anzpunkt(2)) * 90) / ma), 20, CInt(((Me.li.anzpunkt(2) * 90) / ma)))

                e.Graphics.FillRectangle(New SolidBrush(Color.Yellow), 355, CInt(140 - ((Me.li.anzpunkt(1) + Me.li.anzpunkt(2) + Me.li.anzpunkt(3)) * 90) / ma), 20, CInt(((Me.li.anzpunkt(3) * 90) / ma)))

                e.Graphics.FillRectangle(New SolidBrush(Color.Red), 385, CInt(140 - (Me.li.anzpunkt(0) * 90) / ma), 20, CInt(((Me.li.anzpunkt(0) * 90) / ma)))
                e.Graphics.DrawString("1", Fonts_global.FONT_A08N, Brushes.Black, 240.0!, 142.0!)
                e.Graphics.DrawString("2", Fonts_global.FONT_A08N, Brushes.Black, 270.0!, 142.0!)
                e.Graphics.DrawString("3", Fonts_global.FONT_A08N, Brushes.Black, 300.0!, 142.0!)
                e.Graphics.DrawString("4", Fonts_global.FONT_A08N, Brushes.Black, 330.0!, 142.0!)
                e.Graphics.DrawString("5", Fonts_global.FONT_A08N, Brushes.Black, 360.0!, 142.0!)
                e.Graphics.DrawString("6", Fonts_global.FONT_A08N, Brushes.Black, 390.0!, 142.0!)
                ' The tick step grows with ma so labels stay apart: every count up to 5, every
                ' second up to 13, then steps of 3 to 7 from 2 upwards. Tick y is 140 - 90 / ma *
                ' az, so for ma 6 the ticks at 2, 4 and 6 sit at y 110, 80 and 50, each label 6
                ' pixels above its tick.
                Select Case ma
                    Case 1, 2, 3, 4, 5
                        For az = 1 To ma
                            e.Graphics.DrawLine(Pens.Black, 228, CInt(140 - ((90 / ma) * az)), 232, CInt(140 - ((90 / ma) * az)))
                            e.Graphics.DrawString(CStr(az), Fonts_global.FONT_A06I, Brushes.Black, 215.0!, CInt(134 - ((90 / ma) * az)))
                        Next
                    Case 6, 8, 10, 12
                        For az = 2 To ma Step 2
                            e.Graphics.DrawLine(Pens.Black, 228, CInt(140 - ((90 / ma) * az)), 232, CInt(140 - ((90 / ma) * az)))
                            e.Graphics.DrawString(CStr(az), Fonts_global.FONT_A06I, Brushes.Black, 215.0!, CInt(134 - ((90 / ma) * az)))
                        Next
                    Case 7, 9, 11, 13
                        For az = 2 To ma - 1 Step 2
                            e.Graphics.DrawLine(Pens.Black, 228, CInt(140 - ((90 / ma) * az)), 232, CInt(140 - ((90 / ma) * az)))
                            e.Graphics.DrawString(CStr(az), Fonts_global.FONT_A06I, Brushes.Black, 215.0!, CInt(134 - ((90 / ma) * az)))
                        Next
                    Case 14, 15, 16, 17, 18
                        For az = 2 To ma Step 3
                            e.Graphics.DrawLine(Pens.Black, 228, CInt(140 - ((90 / ma) * az)), 232, CInt(140 - ((90 / ma) * az)))
                            e.Graphics.DrawString(CStr(az), Fonts_global.FONT_A06I, Brushes.Black, 215.0!, CInt(134 - ((90 / ma) * az)))
                        Next
                    Case 19, 20, 21, 22, 23, 24
                        For az = 2 To ma Step 4
                            e.Graphics.DrawLine(Pens.Black, 228, CInt(140 - ((90 / ma) * az)), 232, CInt(140 - ((90 / ma) * az)))
                            e.Graphics.DrawString(CStr(az), Fonts_global.FONT_A06I, Brushes.Black, 215.0!, CInt(134 - ((90 / ma) * az)))
                        Next
                    Case 25, 26, 27, 28, 29, 30
                        For az = 2 To ma Step 5
                            e.Graphics.DrawLine(Pens.Black, 228, CInt(140 - ((90 / ma) * az)), 232, CInt(140 - ((90 / ma) * az)))
                            e.Graphics.DrawString(CStr(az), Fonts_global.FONT_A06I, Brushes.Black, 215.0!, CInt(134 - ((90 / ma) * az)))
                        Next
                    Case 31, 32, 33, 34, 35, 36
                        For az = 2 To ma Step 6
                            e.Graphics.DrawLine(Pens.Black, 228, CInt(140 - ((90 / ma) * az)), 232, CInt(140 - ((90 / ma) * az)))
                            e.Graphics.DrawString(CStr(az), Fonts_global.FONT_A06I, Brushes.Black, 215.0!, CInt(134 - ((90 / ma) * az)))
                        Next
                    Case Else
                        For az = 2 To ma Step 7
                            e.Graphics.DrawLine(Pens.Black, 228, CInt(140 - ((90 / ma) * az)), 232, CInt(140 - ((90 / ma) * az)))
                            e.Graphics.DrawString(CStr(az), Fonts_global.FONT_A06I, Brushes.Black, 215.0!, CInt(134 - ((90 / ma) * az)))
                        Next
                End Select
            End If
        End If
    End Sub
    ''' <summary>
    ''' Refills every weight, title and student cell and both result labels from li, then repaints
    ''' stat. It does nothing while ev is set, so it cannot overwrite a box during DynCtrl_Event's
    ''' write. Text typed into a box is replaced by li's formatted value, so it must reach li first.
    ''' </summary>
    Private Sub aktualisieren()
        If Me.ev = False Then
            For sp As Integer = 0 To li.steile - 1
                Me.dyntextfeld(61, sp).Text = Me.li.tgewicht(sp, True)
                Me.dyntextfeld(62, sp).Text = Me.li.teiltitel(sp)
            Next
            For z As Integer = 0 To li.AnzSchueler - 1
                Me.calcLine(z)
            Next
            Me.stat.Refresh()
        End If
    End Sub
    ''' <summary>
    ''' Refreshes one student row only, used after a single entry changes so the other rows are left
    ''' alone.
    ''' </summary>
    Private Sub calcLine(z As Integer)
        For sp As Integer = 0 To li.steile - 1
            Me.dyntextfeld(z, sp).Text = Me.li.eintragstr(z, sp, True)
        Next
        Me.dyntext(z, 2).Text = Me.li.ergebnisStr(z)
        Me.dyntext(z, 3).Text = Me.li.DergebnisStr(z)
    End Sub
    ''' <summary>
    ''' Leave handler of every grid box: it parses row and column from the box name, writes the text
    ''' into li, and shows li's formatted value back.
    ''' </summary>
    Private Sub DynCtrl_Event(sender As System.Object, e As EventArgs)
        ' For TextBox61-3#61 the dash is at position 10, so the row is Mid(name, 8, 2) = 61 and
        ' the column Mid(name, 11, 12 - 10 - 1), the digit 3.
        Dim zeile As Integer = CInt(Mid(sender.name, 8, InStr(sender.name, "-") - 8))
        Dim teil As Integer = CInt(Mid(sender.name, InStr(sender.name, "-") + 1, InStr(sender.name, "#") - InStr(sender.name, "-") - 1))
        If ev = False Then
            ev = True
            Select Case zeile
                Case 61
                    ' A non-numeric weight is not stored; the next line then puts the stored
                    ' weight back into the box.
                    If IsNumeric(dyntextfeld(zeile, teil).Text) = True Then
                        Me.li.tgewicht(teil, warnGe) = CDbl(Me.dyntextfeld(zeile, teil).Text)
                    End If
                    dyntextfeld(zeile, teil).Text = li.tgewicht(teil, True)
                    ' ev is cleared before aktualisieren, since that method skips its work while
                    ' ev is True; the refresh then covers every row.
                    ev = False
                    aktualisieren()
                Case 62
                    ' Writing only on a real difference means leaving a title box unchanged never
                    ' sets mw.ischanged.
                    If dyntextfeld(zeile, teil).Text <> Me.li.teiltitel(teil) Then
                        Me.li.teiltitel(teil) = dyntextfeld(zeile, teil).Text
                        mw.ischanged = True
                    End If
                    dyntextfeld(zeile, teil).Text = Me.li.teiltitel(teil)
                Case 0 To 60
                    Me.li.eintragstr(zeile, teil, warnUb) = dyntextfeld(zeile, teil).Text
                    calcLine(zeile)
                    stat.Refresh()
            End Select
            ev = False

        End If
        ' This replaces the red marking set in Feldenter. The name label takes the stripe colour
        ' of its number label, and the title box takes colour 6 as at its creation.
        If zeile < 61 Then
            dyntext(zeile, 1).BackColor = dyntext(zeile, 0).BackColor
            dyntextfeld(62, teil).BackColor = NG_Farben.AFarben(mw.farbTheme, 6)
        End If

    End Sub
    ''' <summary>
    ''' Enter handler: scrolls a student box into view in data (header boxes live in topban and are
    ''' skipped) and marks the row's name label and the column's title box red until DynCtrl_Event
    ''' restores them.
    ''' </summary>
    Private Sub Feldenter(sender As System.Object, e As EventArgs)
        Dim zeile As Integer = CInt(Mid(sender.name, 8, InStr(sender.name, "-") - 8))
        Dim teil As Integer = CInt(Mid(sender.name, InStr(sender.name, "-") + 1, InStr(sender.name, "#") - InStr(sender.name, "-") - 1))
        If zeile < 61 Then
            data.ScrollControlIntoView(DirectCast(sender, Control))
        End If
        If zeile < 61 Then
            dyntext(zeile, 1).BackColor = Color.Red
            dyntextfeld(62, teil).BackColor = Color.Red
        End If
    End Sub
    ''' <summary>
    ''' Moves focus with the arrow keys, Return, Home and End, and toggles stat with F11. Vertical
    ''' movement cycles over student rows and both header rows: with 3 students, Down goes 0, 1, 2,
    ''' 61, 62, 0 and Up runs the same cycle backwards. Left and Right wrap within the row, and
    ''' Return acts like Down.
    ''' </summary>
    Private Sub Tastendruck(sender As System.Object, e As System.Windows.Forms.PreviewKeyDownEventArgs)
        Dim zeile As Integer = CInt(Mid(sender.name, 8, InStr(sender.name, "-") - 8))
        Dim teil As Integer = CInt(Mid(sender.name, InStr(sender.name, "-") + 1, InStr(sender.name, "#") - InStr(sender.name, "-") - 1))
        Dim newteil As Integer = 0
        Dim newz As Integer = 0


        Select Case e.KeyCode
            Case Keys.Up
                If zeile = 0 Then
                    newz = 62
                ElseIf zeile = 61 Then
                    newz = li.AnzSchueler - 1
                Else
                    newz = zeile - 1
                End If
                newteil = teil

                dyntextfeld(newz, newteil).Focus()
                dyntextfeld(newz, newteil).SelectAll()
            Case Keys.Return, Keys.Down
                If zeile = li.AnzSchueler - 1 Then
                    newz = 61
                ElseIf zeile = 62 Then
                    newz = 0
                Else
                    newz = zeile + 1
                End If
                newteil = teil
                dyntextfeld(newz, newteil).Focus()
                dyntextfeld(newz, newteil).SelectAll()
            Case Keys.Right
                newz = zeile
                newteil = teil + 1
                If newteil = Me.li.steile Then
                    newteil = 0
                End If
                dyntextfeld(newz, newteil).Focus()
                dyntextfeld(newz, newteil).SelectAll()
            Case Keys.Left
                newteil = teil - 1
                If newteil = -1 Then
                    newteil = Me.li.steile - 1
                End If
                newz = zeile
                dyntextfeld(newz, newteil).Focus()
                dyntextfeld(newz, newteil).SelectAll()
            Case Keys.Home
                newteil = 0
                newz = zeile
                dyntextfeld(newz, newteil).Focus()
                dyntextfeld(newz, newteil).SelectAll()
            Case Keys.End
                newteil = Me.li.steile - 1
                newz = zeile
                dyntextfeld(newz, newteil).Focus()
                dyntextfeld(newz, newteil).SelectAll()
            ' F11 changes neither Info_anz nor li.L_Unsichtbar, so the data panel keeps its height
            ' and the state is not stored with the list.
            Case Keys.F11
                Stat_anz = Not Stat_anz
                stat.Visible = Stat_anz
                resize_all()
        End Select
    End Sub
    ''' <summary>
    ''' Fits the panels to TAB_layer, 13 pixels narrower. While Info_anz is set the data panel is
    ''' 160 pixels shorter (306 against 146), the height of stat, and stat stays 171 pixels above
    ''' TAB_layer's bottom edge.
    ''' </summary>
    Private Sub resize_all()
        topban.Width = Me.TAB_layer.Width - 13
        data.Width = Me.TAB_layer.Width - 13
        If Info_anz = False Then
            data.Height = Me.TAB_layer.Height - 146
        Else
            data.Height = Me.TAB_layer.Height - 306
        End If
        stat.Width = Me.TAB_layer.Width - 13
        stat.Top = Me.TAB_layer.Height - 171
        stat.Refresh()
    End Sub
    ''' <summary>
    ''' Toggles the statistics panel and stores the state in li.L_Unsichtbar, which the next tab on
    ''' this list reads in its constructor. Info_anz follows the same value, so resize_all resizes
    ''' the data panel to match.
    ''' </summary>
    Private Sub Infofenster()
        Stat_anz = Not Stat_anz
        Info_anz = Stat_anz
        stat.Visible = Stat_anz
        li.L_Unsichtbar = Stat_anz
        aktualisieren()
        resize_all()
    End Sub
    ''' <summary>
    ''' Reduces a box to a whole number from 0 to 15 or an empty string: ' 7 ' becomes '7', while
    ''' '16' and 'abc' become empty.
    ''' </summary>
    Private Sub checkwert(tb As TextBox)
        If IsNumeric(Trim(tb.Text)) = True Then
            If CInt(Trim(tb.Text)) >= 0 And CInt(Trim(tb.Text)) <= 15 Then
                tb.Text = CInt(Trim(tb.Text))
            Else
                tb.Text = ""
            End If
        Else
            tb.Text = ""
        End If

    End Sub
    ''' <summary>
    ''' The default dialog instance gets the list, class and subject in its fields before it is
    ''' shown modally, so they are set again on each call.
    ''' </summary>
    Private Sub uebertragenNachSL()
        NG_DLG_uebertragenSL.ul = li
        NG_DLG_uebertragenSL.kl = Me.TAB_Klasse
        NG_DLG_uebertragenSL.fa = Me.TAB_Fach
        NG_DLG_uebertragenSL.ShowDialog()
    End Sub
    Private Sub uebertragenNachPL()
        NG_uebertragenDLG.pl = li
        NG_uebertragenDLG.kl = Me.TAB_Klasse
        NG_uebertragenDLG.fa = Me.TAB_Fach
        NG_uebertragenDLG.ShowDialog()
    End Sub
    ''' <summary>
    ''' Like the other print actions, this does nothing unless mw.drucken is True; the dialog is
    ''' filled from li before it opens.
    ''' </summary>
    Private Sub MantelbogenDrucken(sender As Object, e As EventArgs)
        If mw.drucken = True Then
            NG_Manteldrucken.fuellen(li)
            NG_Manteldrucken.ShowDialog()
        End If

    End Sub
    Private Sub WarnenUb(sender As Object, e As EventArgs)
        ' warnUb is passed to the eintragstr setter for every later entry in this tab.
        warnUb = Not warnUb
        DirectCast(TAB_Menu.Items(12), ToolStripMenuItem).Checked = warnUb
    End Sub
    ''' <summary>
    ''' Changing settings rebuilds the tab, so it is refused while another tab has the list open.
    ''' fdone is cleared during the dialog, stopping painting and activation refreshes. On OK a new
    ''' NG_TAB_SL is built; its constructor raises touch to 2 and so skips the setup dialog, then
    ''' this tab closes and touch drops back to 1. On Cancel fdone is restored and the tab stays as
    ''' it was.
    ''' </summary>
    Private Sub EinstellungenAendern(sender As Object, e As EventArgs)
        If li.touch > 1 Then
            MsgBox("Diese Option steht nicht zur Verfügung, da die Liste" + vbLf + vbCr + " noch in einem Anderen Fenster geöffnet ist!", MsgBoxStyle.Information, My.Resources.progname)
        Else
            fdone = False
            NG_SListEinrichten.li = li

            If NG_SListEinrichten.ShowDialog() = DialogResult.OK Then
                Dim neuerTab As New NG_TAB_SL(li)
                Me.schließen()
            Else
                fdone = True
            End If
        End If
    End Sub
    Public Sub res_print()
        If mw.drucken = True Then
            mw.NG_PrintRes(li)
        End If

    End Sub

#Region "Überschreiben"
    Public Overrides Sub CatchMe()
        MyBase.CatchMe()
    End Sub

    Public Overrides Sub FreeMe()
        MyBase.FreeMe()
    End Sub
    Private Sub vorschau()
        If mw.drucken = True Then
            mw.NG_PrintVorschau(li, 0)
        End If
    End Sub
    Private Sub print_list()
        If mw.drucken = True Then
            mw.NG_Printlist(li, 0)
        End If
    End Sub
    ''' <summary>
    ''' Lowers the open-tab count taken in the constructor before the base class closes the tab; a
    ''' cancelled setup also ends here.
    ''' </summary>
    Public Overrides Sub schließen()
        li.touch -= 1
        MyBase.schließen()
    End Sub
    Public Overrides ReadOnly Property Type() As Integer
        Get
            Return 105
        End Get
    End Property
    ''' <summary>
    ''' Refills the grid from li on activation when the tab is built and no write is in progress, so
    ''' values changed through another tab on the same list appear here.
    ''' </summary>
    Public Overrides Sub ActivateTab()
        If Me.fdone = True Then
            If Me.ev = False Then
                aktualisieren()
            End If
        End If

    End Sub
    Protected Overrides Sub focusEnter()
        MyBase.focusEnter()
        If Me.fdone = True Then
            If Me.ev = False Then
                aktualisieren()
            End If
        End If
    End Sub
    Public Overrides ReadOnly Property Liste() As NG_Unterliste
        Get
            Return li
        End Get
    End Property
    Public Overrides ReadOnly Property NGListe() As NG_Unterliste
        Get
            Return li
        End Get
    End Property
#End Region

End Class
