''' <summary>
''' Shows one points list as an editable grid inside a tab, with one row per pupil, one column per
''' task, optional subtotal columns, sums, results, a percentage row and a statistics panel. The
''' constructor may first run the setup dialog. CreateForm then builds every control once, and
''' aktualisieren fills them from li, the shared list object that holds all the data. Each cell's
''' row and column are encoded in its control Name, and the event handlers parse them back, write
''' edits into li and redraw the affected row and the statistics. Only the main panel scrolls; the
''' header row and the name column are moved to follow it. li.touch counts the tabs open on the same
''' list, and every closing path goes through schließen to give this tab's count back.
''' </summary>
Public Class NG_Punkteliste
    Inherits TAB_Master

    ''' <summary>
    ''' Only reads from epl even though it is passed ByRef. The subject and class tabs are its
    ''' parent and grandparent (top and top.top), which also supply the caption. When the
    ''' constructor ends, either the grid and its menu are built, or schließen has already run and
    ''' the tab has given back its touch count.
    ''' </summary>
    Sub New(ByRef epl As NG_Arbeitliste)

        ' Dieser Aufruf ist für den Designer erforderlich.
        InitializeComponent()

        ' Hier Code nach "InitializeComponent" hinzufügen.
        TAB_Fach = epl.top
        TAB_Klasse = epl.top.top
        ' The caption joins class, subject and list title. For example, class 7a, subject M and
        ' title Test 1 give "7a-M- PL Test 1".
        Me.Text = epl.top.top.Klasse + "-" + epl.top.Fach + "- PL " + epl.titel
        li = epl
        li.touch += 1
        ' touch counts the open tabs that use this list. Only the first tab on a list without
        ' tasks asks for the setup. Cancelling leaves donefine False, and the tab closes without
        ' building the grid; schließen gives back its count.
        If (li.aufgaben = 0) And (li.touch = 1) Then
            ' The setup dialog is a shared form instance, so li has to be assigned before
            ' ShowDialog. The dialog then works on the same list object that this tab holds.
            NG_PunktelisteEinrichten.li = li
            If (NG_PunktelisteEinrichten.ShowDialog = DialogResult.Cancel) Then
                donefine = False
            Else
                donefine = True
            End If
        Else
            donefine = True
        End If
        ' The grid is built only after a confirmed setup, or for a list that needs none. The menu
        ' entries are added only here, so a tab whose setup was cancelled never gets them.
        If donefine Then
            CreateForm()
            fdone = True
            ' Several of these callbacks take no parameters. VB's relaxed delegate conversion lets
            ' them serve as click handlers through AddressOf anyway.
            TAB_Menu.Items.Add("Liste drucken", My.Resources.Drucken, AddressOf print_list)
            TAB_Menu.Items.Add("Druckvorschau", My.Resources.Druckvorschau, AddressOf vorschau)
            TAB_Menu.Items.Add("Druckgröße einstellen", Nothing, AddressOf druckgroesse)
            TAB_Menu.Items.Add(New ToolStripSeparator)
            TAB_Menu.Items.Add("Mantelbogen drucken", Nothing, AddressOf MantelbogenDrucken)
            TAB_Menu.Items.Add("Respizienzformular drucken", Nothing, AddressOf res_print)
            TAB_Menu.Items.Add("Punktestreifen für Schüler drucken", Nothing, AddressOf schuelerblatt)
            TAB_Menu.Items.Add(New ToolStripSeparator)
            TAB_Menu.Items.Add("Listeneinstellungen ändern", Nothing, AddressOf EinstellungenAendern)
            TAB_Menu.Items.Add("Punkteschlüssel anpassen", Nothing, AddressOf skalaaendern)
            TAB_Menu.Items.Add("Statistik anzeigen", Nothing, AddressOf Infofenster)
            TAB_Menu.Items.Add("Warnen beim Überpunkten", Nothing, AddressOf ToggleGewicht)
            TAB_Menu.Items.Add("Warnen beim Überschreiben", Nothing, AddressOf WarnenUb)
            TAB_Menu.Items.Add("Prozentangaben für Spalten anzeigen", Nothing, AddressOf Statline)
            TAB_Menu.Items.Add("Punktesummen beim Namen anzeigen", Nothing, AddressOf SummeVorblenden)
            TAB_Menu.Items.Add(New ToolStripSeparator)
            TAB_Menu.Items.Add("Ergebnisse in Hauptliste übertragen", Nothing, AddressOf uebertragenNachPL)
            ' Transfer to a collective list is offered only when the list is not a free list and
            ' its subject has at least one collective list. If the entry is left out, every later
            ' menu item moves up by one position.
            If (Not li.FreieListe) AndAlso (TAB_Fach.numSammel > 0) Then
                TAB_Menu.Items.Add("Ergebnisse in Sammelliste übertragen", Nothing, AddressOf uebertragenNachSL)
            End If
            TAB_Menu.Items.Add(New ToolStripSeparator)
            TAB_Menu.Items.Add("Liste clonen", Nothing, AddressOf listeclonen)
            TAB_Menu.Items.Add("Datei mit Listeninfo erstellen", Nothing, AddressOf Listeninfo)
            ' These check marks address menu entries by their position in TAB_Menu, and so do
            ' Infofenster (14) and SummeVorblenden (18). Adding or removing any item before them
            ' changes which entry gets each check.
            DirectCast(TAB_Menu.Items(15), ToolStripMenuItem).Checked = warnUp
            DirectCast(TAB_Menu.Items(16), ToolStripMenuItem).Checked = warnUb
            DirectCast(TAB_Menu.Items(14), ToolStripMenuItem).Checked = statAn
            DirectCast(TAB_Menu.Items(18), ToolStripMenuItem).Checked = summvor
            ' Every resize of TAB_layer re-runs the layout through resize_all, which does nothing
            ' until fdone is set.
            AddHandler TAB_layer.Resize, AddressOf resize_all
            ' Both context menus start with a placeholder item. cms_vorb and cms2_vorb clear and
            ' refill them right before each Show, so the placeholder is never displayed.
            cms = New ContextMenuStrip
            cms.AutoClose = True
            cms.AutoSize = True
            cms.Items.Add("(C) 2018")
            cms_2 = New ContextMenuStrip
            cms_2.AutoClose = True
            cms_2.AutoSize = True
            cms_2.Items.Add("(C) 2018")
        Else
            schließen()
        End If
    End Sub
    ''' <summary>
    ''' The list object behind the grid, holding names, entries, maxima, subtotals and results. The
    ''' grid only displays it and writes edits back through its properties.
    ''' </summary>
    Public li As NG_Arbeitliste
    ''' <summary>
    ''' Text boxes indexed by (row, column). Rows 0 to 60 are pupils, 61 holds task titles, 62
    ''' maximum points and 63 the percentage row. Columns 0 to aufgaben - 1 are tasks. Column 140 +
    ''' n is the title box of subtotal n, which exists only in row 61.
    ''' </summary>
    Public dyntextfeld(63, 190) As TextBox
    ''' <summary>
    ''' Labels indexed with the same rows as dyntextfeld. Column 0 is the number, 1 the name, 2 the
    ''' sum, 3 the result and 4 a hidden grade. Column 10 + n is subtotal n. Columns 50 and 51 are
    ''' copies of sum and result that sit beside the name and are only visible when summvor widens
    ''' the name column.
    ''' </summary>
    Public dyntext(63, 52) As Label
    ''' <summary>
    ''' Labels of the statistics panel. (0..15, 0..2) hold the point value, score range and count
    ''' for each point level, (16, 0..2) hold the row captions, and (0..7, 4) hold the summary
    ''' captions and values.
    ''' </summary>
    Private dynblock(17, 4) As Label
    Private ControlObject As Control
    Private glayer As Panel
    Private slayer As Panel
    Private tb As TextBox
    Private lx, ly As Integer
    Private mini(16) As Double
    Public sz As Integer
    Private stringtoprint As String = ""
    ''' <summary>
    ''' solid is the fixed top-left header, punkte the header rows above the tasks, namen the name
    ''' column and main the scrolling entry grid. All four are scpanel instances placed on
    ''' TAB_layer.
    ''' </summary>
    Private solid, punkte, namen, main As scpanel
    Private topban As Panel
    ''' <summary>
    ''' Set by the constructor. False means the setup was cancelled and the tab closed without
    ''' building a grid.
    ''' </summary>
    Public donefine As Boolean
    ''' <summary>
    ''' True once the controls exist. The paint, refresh and resize handlers check it so they never
    ''' touch controls before CreateForm has run. EinstellungenAendern clears it while its dialog is
    ''' open.
    ''' </summary>
    Private fdone As Boolean = False
    ''' <summary>
    ''' True while a Leave edit or a right click is being handled. While it is set, ActivateTab and
    ''' focusEnter skip their full refresh, and DynCtrl_Event ignores nested Leave events.
    ''' </summary>
    Private ev As Boolean = False
    ''' <summary>
    ''' warnUb and warnUp are handed to li's setters as warning flags, warnUb for overwriting and
    ''' warnUp for exceeding the maximum. Both are toggled from the menu.
    ''' </summary>
    Public warnUb As Boolean = True
    Public warnUp As Boolean = True
    ''' <summary>
    ''' True while the statistics panel glayer is shown. groessen_an then shrinks the grid to make
    ''' room for it.
    ''' </summary>
    Public skalaAn As Boolean = False
    ''' <summary>
    ''' When True, the name column widens to 320 pixels, which brings the sum and result copies
    ''' (label columns 50 and 51, at x 200 and 260) into view.
    ''' </summary>
    Public summvor As Boolean = False
    Private wbuBut, wbagBut As ToolStripButton
    ''' <summary>
    ''' Visibility of the percentage row 63 and its caption, switched by Statline.
    ''' </summary>
    Public statAn As Boolean = False
    Private cms As ContextMenuStrip
    Private cms_2 As ContextMenuStrip
    ''' <summary>
    ''' Row and column of the control last right-clicked. The context menu handlers read them
    ''' because their sender is only the menu item.
    ''' </summary>
    Private cm_zeile, cm_spalte As Integer
    ''' <summary>
    ''' Builds every control of the tab once, guarded by fdone, and then fills them through
    ''' aktualisieren. Vertically there is the title band at y 25 (70 pixels high), the title row at
    ''' y 95, the maximum row at y 120 and the entries from y 145. Every cell is 24 pixels high.
    ''' Each control's Name has the form prefix + row + "-" + column + "#" + row, which the handlers
    ''' parse back.
    ''' </summary>
    Private Sub CreateForm()
        If (Not fdone) Then
            mw.ToolStripProgressBar1.Value = 0
            mw.ToolStripProgressBar1.Visible = True
            ' Layout is suspended while hundreds of controls are added and resumed at the end, so
            ' TAB_layer is laid out only once.
            TAB_layer.SuspendLayout()
            'Der Draw-Layer (topban.topban ist der Layer, der gezeichnet wird.
            ControlObject = New Panel
            ControlObject.Name = "topban"
            ControlObject.Location = New System.Drawing.Point(0, 25)
            TAB_layer.Controls.Add(ControlObject)
            topban = DirectCast(ControlObject, Panel)
            topban.Width = TAB_layer.Width
            topban.Height = 70
            topban.BorderStyle = BorderStyle.None
            topban.BackColor = Color.Transparent
            topban.BringToFront()
            AddHandler topban.Paint, AddressOf topban_Paint
            ControlObject = New scpanel
            ControlObject.Name = "solid"
            ControlObject.Location = New System.Drawing.Point(0, 95)
            TAB_layer.Controls.Add(ControlObject)
            solid = DirectCast(ControlObject, scpanel)
            solid.Width = 200
            solid.Height = 50
            solid.BorderStyle = BorderStyle.None
            solid.BackColor = Color.Transparent
            solid.BringToFront()
            ControlObject = New scpanel
            ControlObject.Name = "namen"
            ControlObject.Location = New System.Drawing.Point(0, 145)
            TAB_layer.Controls.Add(ControlObject)
            namen = DirectCast(ControlObject, scpanel)
            namen.Width = 200
            ' These starting heights are only provisional; groessen_an recomputes them from the
            ' form size on every resize.
            namen.Height = TAB_layer.Height - 181
            namen.BorderStyle = BorderStyle.None
            namen.BackColor = Color.Transparent
            namen.BringToFront()
            ControlObject = New scpanel
            ControlObject.Name = "Punkte"
            ControlObject.Location = New System.Drawing.Point(200, 95)
            TAB_layer.Controls.Add(ControlObject)
            punkte = DirectCast(ControlObject, scpanel)
            punkte.Width = TAB_layer.Width - 210
            punkte.Height = 50
            punkte.BorderStyle = BorderStyle.None
            punkte.BackColor = Color.Transparent
            punkte.BringToFront()
            ControlObject = New scpanel
            ControlObject.Name = "Main"
            ControlObject.Location = New System.Drawing.Point(200, 145)
            TAB_layer.Controls.Add(ControlObject)
            main = DirectCast(ControlObject, scpanel)
            main.Width = TAB_layer.Width - 210
            main.Height = TAB_layer.Height - 181
            main.BorderStyle = BorderStyle.None
            main.BackColor = Color.Transparent
            ' Only main scrolls by itself. Its Scroll event drives the header row and the name
            ' column through main_scroller.
            main.HorizontalScroll.Enabled = True
            main.AutoScroll = True
            main.BringToFront()
            AddHandler main.Scroll, AddressOf main_scroller
            ' Fixed header cells in solid. (61, 0) spans the name column, and (62, 0) and (62, 1)
            ' are the Nr and Name captions. Columns 50 and 51 at x 200 and 260 are the sum and
            ' result headers, which only show when solid is 320 pixels wide.
            ControlObject = New Label
            ControlObject.Name = "dyntext61-0#61"
            ControlObject.Location = New System.Drawing.Point(0, 0)
            solid.Controls.Add(ControlObject)
            dyntext(61, 0) = DirectCast(ControlObject, Label)
            dyntext(61, 0).Width = 200
            dyntext(61, 0).Height = 24
            dyntext(61, 0).Text = "Aufgabe"
            dyntext(61, 0).Font = FONT_A11B
            dyntext(61, 0).BorderStyle = BorderStyle.FixedSingle
            dyntext(61, 0).BackColor = AFarben(mw.farbTheme, 4)
            ControlObject = New Label
            ControlObject.Name = "dyntext62-0#62"
            ControlObject.Location = New System.Drawing.Point(0, 25)
            solid.Controls.Add(ControlObject)
            dyntext(62, 0) = DirectCast(ControlObject, Label)
            dyntext(62, 0).Width = 30
            dyntext(62, 0).Height = 24
            dyntext(62, 0).Text = "Nr"
            dyntext(62, 0).Font = FONT_A11B
            dyntext(62, 0).BorderStyle = BorderStyle.FixedSingle
            dyntext(62, 0).BackColor = AFarben(mw.farbTheme, 4)
            ControlObject = New Label
            ControlObject.Name = "dyntext62-1#62"
            ControlObject.Location = New System.Drawing.Point(30, 25)
            solid.Controls.Add(ControlObject)
            dyntext(62, 1) = DirectCast(ControlObject, Label)
            dyntext(62, 1).Width = 170
            dyntext(62, 1).Height = 24
            dyntext(62, 1).Text = "Name"
            dyntext(62, 1).Font = FONT_A11B
            dyntext(62, 1).BorderStyle = BorderStyle.FixedSingle
            dyntext(62, 1).BackColor = AFarben(mw.farbTheme, 4)
            ControlObject = New Label
            ControlObject.Name = "dyntext61-50#61"
            ControlObject.Location = New System.Drawing.Point(200, 0)
            solid.Controls.Add(ControlObject)
            dyntext(61, 50) = DirectCast(ControlObject, Label)
            dyntext(61, 50).Width = 60
            dyntext(61, 50).Height = 24
            dyntext(61, 50).Text = "Summe"
            dyntext(61, 50).Font = FONT_A11B
            dyntext(61, 50).BorderStyle = BorderStyle.FixedSingle
            dyntext(61, 50).BackColor = AFarben(mw.farbTheme, 6)
            dyntext(61, 50).TextAlign = System.Drawing.ContentAlignment.MiddleCenter
            ControlObject = New Label
            ControlObject.Name = "dyntext62-50#62"
            ControlObject.Location = New System.Drawing.Point(200, 25)
            solid.Controls.Add(ControlObject)
            dyntext(62, 50) = DirectCast(ControlObject, Label)
            dyntext(62, 50).Width = 60
            dyntext(62, 50).Height = 24
            dyntext(62, 50).Text = ""
            dyntext(62, 50).Font = FONT_A11B
            dyntext(62, 50).BorderStyle = BorderStyle.FixedSingle
            dyntext(62, 50).BackColor = AFarben(mw.farbTheme, 6)
            dyntext(62, 50).TextAlign = System.Drawing.ContentAlignment.MiddleCenter
            ControlObject = New Label
            ControlObject.Name = "dyntext61-51#61"
            ControlObject.Location = New System.Drawing.Point(260, 0)
            solid.Controls.Add(ControlObject)
            dyntext(61, 51) = DirectCast(ControlObject, Label)
            dyntext(61, 51).Width = 60
            dyntext(61, 51).Height = 24
            dyntext(61, 51).Text = "Punkte"
            dyntext(61, 51).Font = FONT_A11B
            dyntext(61, 51).BorderStyle = BorderStyle.FixedSingle
            dyntext(61, 51).BackColor = AFarben(mw.farbTheme, 4)
            dyntext(61, 51).TextAlign = System.Drawing.ContentAlignment.MiddleCenter
            ControlObject = New Label
            ControlObject.Name = "dyntext62-51#62"
            ControlObject.Location = New System.Drawing.Point(260, 25)
            solid.Controls.Add(ControlObject)
            dyntext(62, 51) = DirectCast(ControlObject, Label)
            dyntext(62, 51).Width = 60
            dyntext(62, 51).Height = 24
            dyntext(62, 51).Text = ""
            dyntext(62, 51).Font = FONT_A11B
            dyntext(62, 51).BorderStyle = BorderStyle.FixedSingle
            dyntext(62, 51).BackColor = AFarben(mw.farbTheme, 4)
            dyntext(62, 51).TextAlign = System.Drawing.ContentAlignment.MiddleCenter
            Dim zsSpalten As Integer = 0
            Dim ll, qq, qq2 As Integer
            ' Header loop. For each task it adds the title box (row 61) and the maximum box (row
            ' 62). If a subtotal is placed after this task, it then adds that subtotal's title box
            ' and sum label directly to the right.
            For ll = 0 To li.aufgaben - 1
                ControlObject = New TextBox
                ControlObject.Name = "TextBox61-" & ll & "#61"
                ' zsSpalten counts the subtotal columns already inserted to the left, so each task moves
                ' right by one 50-pixel cell per subtotal. With one subtotal after task 1: task 0
                ' is at 0, task 1 at 50, the subtotal at 100 and task 2 at 150.
                ControlObject.Location = New System.Drawing.Point(ll * 50 + zsSpalten * 50, 0)
                punkte.Controls.Add(ControlObject)
                dyntextfeld(61, ll) = DirectCast(ControlObject, TextBox)
                dyntextfeld(61, ll).Width = 50
                dyntextfeld(61, ll).Height = 24
                dyntextfeld(61, ll).Text = li.etitel(ll)
                dyntextfeld(61, ll).Font = FONT_A11B
                dyntextfeld(61, ll).TextAlign = HorizontalAlignment.Center
                dyntextfeld(61, ll).BackColor = AFarben(mw.farbTheme, 6)
                dyntextfeld(61, ll).BorderStyle = BorderStyle.FixedSingle
                AddHandler dyntextfeld(61, ll).Leave, AddressOf DynCtrl_Event
                AddHandler dyntextfeld(61, ll).PreviewKeyDown, AddressOf Tastendruck
                AddHandler dyntextfeld(61, ll).Enter, AddressOf Feldenter
                AddHandler dyntextfeld(61, ll).DoubleClick, AddressOf MausaufAufgabe
                AddHandler dyntextfeld(61, ll).MouseDown, AddressOf Aufgabe_rechts

                ControlObject = New TextBox
                ControlObject.Name = "TextBox62-" & ll & "#62"
                ControlObject.Location = New System.Drawing.Point(ll * 50 + zsSpalten * 50, 25)
                punkte.Controls.Add(ControlObject)
                dyntextfeld(62, ll) = DirectCast(ControlObject, TextBox)
                dyntextfeld(62, ll).Width = 50
                dyntextfeld(62, ll).Height = 24
                ' mpunkt returns two special values that are not shown as numbers: -0.25 gives an
                ' empty box and -0.75 gives "-". Every other value is shown as it is.
                Select Case li.mpunkt(ll, False)
                    Case -0.25
                        dyntextfeld(62, ll).Text = ""
                    Case -0.75
                        dyntextfeld(62, ll).Text = "-"
                    Case Else
                        dyntextfeld(62, ll).Text = li.mpunkt(ll, False)
                End Select
                dyntextfeld(62, ll).Font = FONT_A11B
                dyntextfeld(62, ll).TextAlign = HorizontalAlignment.Center
                dyntextfeld(62, ll).BackColor = AFarben(mw.farbTheme, 6)
                dyntextfeld(62, ll).BorderStyle = BorderStyle.FixedSingle
                AddHandler dyntextfeld(62, ll).Leave, AddressOf DynCtrl_Event
                AddHandler dyntextfeld(62, ll).PreviewKeyDown, AddressOf Tastendruck
                AddHandler dyntextfeld(62, ll).Enter, AddressOf Feldenter
                AddHandler dyntextfeld(62, ll).DoubleClick, AddressOf MausaufAufgabe
                AddHandler dyntextfeld(62, ll).MouseDown, AddressOf Aufgabe_rechts
                ' Several subtotals may follow the same task. Each match adds another 50-pixel
                ' column and raises zsSpalten, so the subtotals line up side by side and push all
                ' later tasks right.
                If li.zws > 0 Then
                    For qq = 0 To li.zws - 1
                        If li.zspos(qq) = ll Then
                            ControlObject = New TextBox
                            ' Subtotal title boxes use column 140 + subtotal index, both in their
                            ' Name and in dyntextfeld, which keeps them apart from task columns.
                            ' check_top and Tastendruck depend on this offset of 140.
                            ControlObject.Name = "TextBox61-" & qq + 140 & "#61"
                            ControlObject.Location = New System.Drawing.Point((ll + 1) * 50 + zsSpalten * 50, 0)
                            punkte.Controls.Add(ControlObject)
                            dyntextfeld(61, qq + 140) = DirectCast(ControlObject, TextBox)
                            dyntextfeld(61, qq + 140).Width = 50
                            dyntextfeld(61, qq + 140).Height = 24
                            dyntextfeld(61, qq + 140).Text = li.zstitel(qq)
                            dyntextfeld(61, qq + 140).Font = FONT_A11B
                            dyntextfeld(61, qq + 140).BackColor = AFarben(mw.farbTheme, 6)
                            dyntextfeld(61, qq + 140).BorderStyle = BorderStyle.FixedSingle
                            AddHandler dyntextfeld(61, qq + 140).Leave, AddressOf DynCtrl_Event
                            dyntextfeld(61, qq + 140).TextAlign = HorizontalAlignment.Center
                            AddHandler dyntextfeld(61, qq + 140).PreviewKeyDown, AddressOf Tastendruck
                            AddHandler dyntextfeld(61, qq + 140).Enter, AddressOf Feldenter

                            ControlObject = New Label
                            ControlObject.Name = "dyntext62-" & qq + 140 & "#62"
                            ControlObject.Location = New System.Drawing.Point((ll + zsSpalten + 1) * 50, 25)
                            punkte.Controls.Add(ControlObject)
                            ' The subtotal's maximum label is stored in dyntext at column 10 +
                            ' index, the slot gettopline fills through ZWSummeStr(-1, zs), while
                            ' its Name still carries 140 + index.
                            dyntext(62, qq + 10) = DirectCast(ControlObject, Label)
                            dyntext(62, qq + 10).Width = 50
                            dyntext(62, qq + 10).Height = 24
                            dyntext(62, qq + 10).Text = ""
                            dyntext(62, qq + 10).Font = FONT_A11B
                            dyntext(62, qq + 10).BorderStyle = BorderStyle.FixedSingle
                            dyntext(62, qq + 10).BackColor = AFarben(mw.farbTheme, 6)
                            dyntext(62, qq + 10).TextAlign = System.Drawing.ContentAlignment.MiddleCenter
                            zsSpalten = zsSpalten + 1
                        End If
                    Next qq
                End If
            Next ll
            ' The trailing Summe, Punkte and Note headers start after all tasks and subtotals.
            ' With 3 tasks and 1 subtotal, Summe sits at 200, Punkte at 5 * 50 + 10 = 260 and Note
            ' at 6 * 50 + 20 = 320. The extra 10 and 20 pixels make room for the 60-pixel width of
            ' the labels before them.
            ControlObject = New Label
            ControlObject.Name = "dyntext61-2#61"
            ControlObject.Location = New System.Drawing.Point((li.aufgaben + zsSpalten) * 50, 0)
            punkte.Controls.Add(ControlObject)
            dyntext(61, 2) = DirectCast(ControlObject, Label)
            dyntext(61, 2).Width = 60
            dyntext(61, 2).Height = 24
            dyntext(61, 2).Text = "Summe"
            dyntext(61, 2).Font = FONT_A11B
            dyntext(61, 2).BorderStyle = BorderStyle.FixedSingle
            dyntext(61, 2).BackColor = AFarben(mw.farbTheme, 6)
            dyntext(61, 2).TextAlign = System.Drawing.ContentAlignment.MiddleCenter
            ControlObject = New Label
            ControlObject.Name = "dyntext62-2#62"
            ControlObject.Location = New System.Drawing.Point((li.aufgaben + zsSpalten) * 50, 25)
            punkte.Controls.Add(ControlObject)
            dyntext(62, 2) = DirectCast(ControlObject, Label)
            dyntext(62, 2).Width = 60
            dyntext(62, 2).Height = 24
            dyntext(62, 2).Text = ""
            dyntext(62, 2).Font = FONT_A11B
            dyntext(62, 2).BorderStyle = BorderStyle.FixedSingle
            dyntext(62, 2).BackColor = AFarben(mw.farbTheme, 6)
            dyntext(62, 2).TextAlign = System.Drawing.ContentAlignment.MiddleCenter
            ControlObject = New Label
            ControlObject.Name = "dyntext61-3#61"
            ControlObject.Location = New System.Drawing.Point((li.aufgaben + zsSpalten + 1) * 50 + 10, 0)
            punkte.Controls.Add(ControlObject)
            dyntext(61, 3) = DirectCast(ControlObject, Label)
            dyntext(61, 3).Width = 60
            dyntext(61, 3).Height = 24
            dyntext(61, 3).Text = "Punkte"
            dyntext(61, 3).Font = FONT_A11B
            dyntext(61, 3).BorderStyle = BorderStyle.FixedSingle
            dyntext(61, 3).BackColor = AFarben(mw.farbTheme, 4)
            dyntext(61, 3).TextAlign = System.Drawing.ContentAlignment.MiddleCenter
            ControlObject = New Label
            ControlObject.Name = "dyntext62-3#62"
            ControlObject.Location = New System.Drawing.Point((li.aufgaben + zsSpalten + 1) * 50 + 10, 25)
            punkte.Controls.Add(ControlObject)
            dyntext(62, 3) = DirectCast(ControlObject, Label)
            dyntext(62, 3).Width = 60
            dyntext(62, 3).Height = 24
            dyntext(62, 3).Text = ""
            dyntext(62, 3).Font = FONT_A11B
            dyntext(62, 3).BorderStyle = BorderStyle.FixedSingle
            dyntext(62, 3).BackColor = AFarben(mw.farbTheme, 4)
            dyntext(62, 3).TextAlign = System.Drawing.ContentAlignment.MiddleCenter

            ControlObject = New Label
            ControlObject.Name = "dyntext61-4#61"
            ControlObject.Location = New System.Drawing.Point((li.aufgaben + zsSpalten + 2) * 50 + 20, 0)
            punkte.Controls.Add(ControlObject)
            dyntext(61, 4) = DirectCast(ControlObject, Label)
            dyntext(61, 4).Width = 60
            dyntext(61, 4).Height = 24
            dyntext(61, 4).Text = "Note"
            dyntext(61, 4).Font = FONT_A11B
            dyntext(61, 4).BorderStyle = BorderStyle.FixedSingle
            dyntext(61, 4).BackColor = AFarben(mw.farbTheme, 4)
            ' The grade column is created hidden, both in the header and in every row.
            dyntext(61, 4).Visible = False
            dyntext(61, 4).TextAlign = System.Drawing.ContentAlignment.MiddleCenter
            ControlObject = New Label
            ControlObject.Name = "dyntext62-4#62"
            ControlObject.Location = New System.Drawing.Point((li.aufgaben + zsSpalten + 2) * 50 + 20, 25)
            punkte.Controls.Add(ControlObject)
            dyntext(62, 4) = DirectCast(ControlObject, Label)
            dyntext(62, 4).Width = 60
            dyntext(62, 4).Height = 24
            dyntext(62, 4).Text = ""
            dyntext(62, 4).Font = FONT_A11B
            dyntext(62, 4).BorderStyle = BorderStyle.FixedSingle
            dyntext(62, 4).BackColor = AFarben(mw.farbTheme, 4)
            dyntext(62, 4).Visible = False
            dyntext(62, 4).TextAlign = System.Drawing.ContentAlignment.MiddleCenter
            Dim farbwechsel As Integer = 0

            ' Row loop, one pupil per 24-pixel row at y = 24 * ll. Number, name, sum and result go
            ' into namen; entry boxes, subtotal labels, sum, result and the hidden grade go into
            ' main.
            For ll = 0 To li.AnzSchueler - 1
                ' Progress is the share of pupils already built, so row 3 of 10 gives 30. With no
                ' pupils the loop body never runs, so this division is never reached.
                mw.ToolStripProgressBar1.Value = (ll / li.AnzSchueler) * 100
                ControlObject = New Label
                ControlObject.Name = "dyntext" & ll & "-0#" + ll.ToString
                ControlObject.Location = New System.Drawing.Point(0, 24 * ll)
                namen.Controls.Add(ControlObject)
                dyntext(ll, 0) = DirectCast(ControlObject, Label)
                dyntext(ll, 0).Width = 30
                dyntext(ll, 0).Height = 24
                dyntext(ll, 0).Text = (ll + 1).ToString
                dyntext(ll, 0).Font = FONT_A11B
                dyntext(ll, 0).BorderStyle = BorderStyle.FixedSingle
                dyntext(ll, 0).BackColor = AFarben(mw.farbTheme, 2 + farbwechsel)
                ' Only the number and name labels react to double click and mouse down. Both
                ' handlers parse the row from the label's Name.
                AddHandler dyntext(ll, 0).DoubleClick, AddressOf MausaufName
                AddHandler dyntext(ll, 0).MouseDown, AddressOf Name_rechts

                ControlObject = New Label
                ControlObject.Name = "dyntext" & ll & "-1#" + ll.ToString
                ControlObject.Location = New System.Drawing.Point(30, 24 * ll)
                namen.Controls.Add(ControlObject)
                dyntext(ll, 1) = DirectCast(ControlObject, Label)
                dyntext(ll, 1).Width = 170
                dyntext(ll, 1).Height = 24
                dyntext(ll, 1).Text = li.names(ll)
                dyntext(ll, 1).Font = FONT_A11B
                dyntext(ll, 1).BorderStyle = BorderStyle.FixedSingle
                dyntext(ll, 1).BackColor = AFarben(mw.farbTheme, 2 + farbwechsel)
                AddHandler dyntext(ll, 1).DoubleClick, AddressOf MausaufName
                AddHandler dyntext(ll, 1).MouseDown, AddressOf Name_rechts

                ControlObject = New Label
                ControlObject.Name = "dyntext" & ll & "-50#" + ll.ToString
                ControlObject.Location = New System.Drawing.Point(200, ll * 24)
                namen.Controls.Add(ControlObject)
                dyntext(ll, 50) = DirectCast(ControlObject, Label)
                dyntext(ll, 50).Width = 60
                dyntext(ll, 50).Height = 24
                dyntext(ll, 50).Text = ""
                dyntext(ll, 50).Font = FONT_A11B
                dyntext(ll, 50).BorderStyle = BorderStyle.FixedSingle
                dyntext(ll, 50).BackColor = AFarben(mw.farbTheme, 0 + farbwechsel)
                dyntext(ll, 50).TextAlign = System.Drawing.ContentAlignment.MiddleCenter

                ControlObject = New Label
                ControlObject.Name = "dyntext" & ll & "-51#" + ll.ToString
                ControlObject.Location = New System.Drawing.Point(260, 24 * ll)
                namen.Controls.Add(ControlObject)
                dyntext(ll, 51) = DirectCast(ControlObject, Label)
                dyntext(ll, 51).Width = 60
                dyntext(ll, 51).Height = 24
                dyntext(ll, 51).Text = ""
                dyntext(ll, 51).Font = FONT_A11B
                dyntext(ll, 51).BorderStyle = BorderStyle.FixedSingle
                dyntext(ll, 51).BackColor = AFarben(mw.farbTheme, 2 + farbwechsel)
                dyntext(ll, 51).TextAlign = System.Drawing.ContentAlignment.MiddleCenter

                ' zsSpalten is reset for each row so every row repeats the header's column
                ' positions exactly. The same test, zspos(qq2) = qq, places the subtotal labels.
                zsSpalten = 0
                For qq = 0 To li.aufgaben - 1
                    ControlObject = New TextBox
                    ControlObject.Name = "TextBox" & ll & "-" & qq & "#" & ll
                    ControlObject.Location = New System.Drawing.Point(qq * 50 + zsSpalten * 50, ll * 24)
                    main.Controls.Add(ControlObject)
                    dyntextfeld(ll, qq) = DirectCast(ControlObject, TextBox)
                    dyntextfeld(ll, qq).Width = 50
                    dyntextfeld(ll, qq).Height = 24
                    Select Case li.eintrag(ll, qq, False, False)
                        Case -0.25
                            dyntextfeld(ll, qq).Text = ""
                        Case -0.75
                            dyntextfeld(ll, qq).Text = "-"
                        Case Else
                            dyntextfeld(ll, qq).Text = li.eintrag(ll, qq, False, False)
                    End Select
                    dyntextfeld(ll, qq).Font = FONT_A11B
                    dyntextfeld(ll, qq).TextAlign = HorizontalAlignment.Center
                    dyntextfeld(ll, qq).BackColor = AFarben(mw.farbTheme, 0 + farbwechsel)
                    dyntextfeld(ll, qq).BorderStyle = BorderStyle.FixedSingle
                    AddHandler dyntextfeld(ll, qq).Leave, AddressOf DynCtrl_Event
                    AddHandler dyntextfeld(ll, qq).PreviewKeyDown, AddressOf Tastendruck
                    AddHandler dyntextfeld(ll, qq).Enter, AddressOf Feldenter
                    ' Only pupil entry boxes get the KeyPress handler, so the "v" shortcut in
                    ' FeldEingabe works only in entry rows.
                    AddHandler dyntextfeld(ll, qq).KeyPress, AddressOf FeldEingabe
                    If li.zws > 0 Then
                        For qq2 = 0 To li.zws - 1
                            If li.zspos(qq2) = qq Then
                                ControlObject = New Label
                                ControlObject.Name = "dyntext" & ll & "-" & qq2 + 140 & "#" & ll
                                ControlObject.Location = New System.Drawing.Point((qq + zsSpalten + 1) * 50, ll * 24)
                                main.Controls.Add(ControlObject)
                                dyntext(ll, qq2 + 10) = DirectCast(ControlObject, Label)
                                dyntext(ll, qq2 + 10).Width = 50
                                dyntext(ll, qq2 + 10).Height = 24
                                dyntext(ll, qq2 + 10).Text = ""
                                dyntext(ll, qq2 + 10).Font = FONT_A11B
                                dyntext(ll, qq2 + 10).BorderStyle = BorderStyle.FixedSingle
                                dyntext(ll, qq2 + 10).BackColor = AFarben(mw.farbTheme, 0 + farbwechsel)
                                dyntext(ll, qq2 + 10).TextAlign = System.Drawing.ContentAlignment.MiddleCenter
                                zsSpalten = zsSpalten + 1
                            End If
                        Next qq2
                    End If
                Next qq
                ControlObject = New Label
                ControlObject.Name = "dyntext" & ll & "-2#" + ll.ToString
                ControlObject.Location = New System.Drawing.Point((li.aufgaben + zsSpalten) * 50, ll * 24)
                main.Controls.Add(ControlObject)
                dyntext(ll, 2) = DirectCast(ControlObject, Label)
                dyntext(ll, 2).Width = 60
                dyntext(ll, 2).Height = 24
                dyntext(ll, 2).Text = ""
                dyntext(ll, 2).Font = FONT_A11B
                dyntext(ll, 2).BorderStyle = BorderStyle.FixedSingle
                dyntext(ll, 2).BackColor = AFarben(mw.farbTheme, 0 + farbwechsel)
                dyntext(ll, 2).TextAlign = System.Drawing.ContentAlignment.MiddleCenter

                ControlObject = New Label
                ControlObject.Name = "dyntext" & ll & "-3#" + ll.ToString
                ControlObject.Location = New System.Drawing.Point((li.aufgaben + zsSpalten + 1) * 50 + 10, 24 * ll)
                main.Controls.Add(ControlObject)
                dyntext(ll, 3) = DirectCast(ControlObject, Label)
                dyntext(ll, 3).Width = 60
                dyntext(ll, 3).Height = 24
                dyntext(ll, 3).Text = ""
                dyntext(ll, 3).Font = FONT_A11B
                dyntext(ll, 3).BorderStyle = BorderStyle.FixedSingle
                dyntext(ll, 3).BackColor = AFarben(mw.farbTheme, 2 + farbwechsel)
                dyntext(ll, 3).TextAlign = System.Drawing.ContentAlignment.MiddleCenter
                ControlObject = New Label
                ControlObject.Name = "dyntext" & ll & "-4#" + ll.ToString
                ControlObject.Location = New System.Drawing.Point((li.aufgaben + zsSpalten + 2) * 50 + 20, 24 * ll)
                main.Controls.Add(ControlObject)
                dyntext(ll, 4) = DirectCast(ControlObject, Label)
                dyntext(ll, 4).Width = 60
                dyntext(ll, 4).Height = 24
                dyntext(ll, 4).Text = ""
                dyntext(ll, 4).Font = FONT_A11B
                dyntext(ll, 4).BorderStyle = BorderStyle.FixedSingle
                dyntext(ll, 4).BackColor = AFarben(mw.farbTheme, 2 + farbwechsel)
                dyntext(ll, 4).Visible = False
                dyntext(ll, 4).TextAlign = System.Drawing.ContentAlignment.MiddleCenter
                ' farbwechsel alternates between 0 and 1 so neighbouring pupils differ in colour. Entry
                ' cells use theme colours 0/1, and name and result cells use 2/3.
                If farbwechsel = 0 Then
                    farbwechsel = 1
                Else
                    farbwechsel = 0
                End If
            Next ll
            'Darstellung der Statistikleiste 
            ControlObject = New Label
            ControlObject.Name = "dyntext63-0#63"
            ControlObject.Location = New System.Drawing.Point(0, 24 * ll)
            namen.Controls.Add(ControlObject)
            dyntext(63, 0) = DirectCast(ControlObject, Label)
            dyntext(63, 0).Width = 200
            dyntext(63, 0).Height = 24
            dyntext(63, 0).Font = FONT_A11B
            dyntext(63, 0).BorderStyle = BorderStyle.FixedSingle
            dyntext(63, 0).BackColor = AFarben(mw.farbTheme, 6)
            dyntext(63, 0).Text = "Prozent richtig"
            dyntext(63, 0).Visible = statAn
            zsSpalten = 0
            For qq = 0 To li.aufgaben - 1
                ControlObject = New TextBox
                ControlObject.Name = "TextBox63-" & qq & "#63"
                ControlObject.Location = New System.Drawing.Point(qq * 50 + zsSpalten * 50, ll * 24)
                main.Controls.Add(ControlObject)
                dyntextfeld(63, qq) = DirectCast(ControlObject, TextBox)
                dyntextfeld(63, qq).Width = 50
                dyntextfeld(63, qq).Height = 24
                ' The percentage row is filled here but stays hidden until Statline sets statAn.
                dyntextfeld(63, qq).Text = li.eintragProzentStr(qq)
                dyntextfeld(63, qq).Font = FONT_A11B
                dyntextfeld(63, qq).TextAlign = HorizontalAlignment.Center
                dyntextfeld(63, qq).BackColor = AFarben(mw.farbTheme, 6)
                dyntextfeld(63, qq).BorderStyle = BorderStyle.FixedSingle
                dyntextfeld(63, qq).Visible = statAn
                If li.zws > 0 Then
                    For qq2 = 0 To li.zws - 1
                        If li.zspos(qq2) = qq Then
                            ControlObject = New Label
                            ControlObject.Name = "dyntext63-" & qq2 + 140 & "#63"
                            ControlObject.Location = New System.Drawing.Point((qq + zsSpalten + 1) * 50, ll * 24)
                            main.Controls.Add(ControlObject)
                            dyntext(63, qq2 + 10) = DirectCast(ControlObject, Label)
                            dyntext(63, qq2 + 10).Width = 50
                            dyntext(63, qq2 + 10).Height = 24
                            ' The subtotal cell of the percentage row takes its text from li's
                            ' default indexed property, called with the subtotal index. statistik
                            ' refreshes it the same way.
                            dyntext(63, qq2 + 10).Text = li(qq2)
                            dyntext(63, qq2 + 10).Font = FONT_A11B
                            dyntext(63, qq2 + 10).BorderStyle = BorderStyle.FixedSingle
                            dyntext(63, qq2 + 10).BackColor = AFarben(mw.farbTheme, 6)
                            dyntext(63, qq2 + 10).TextAlign = System.Drawing.ContentAlignment.MiddleCenter
                            dyntext(63, qq2 + 10).Visible = statAn
                            zsSpalten = zsSpalten + 1
                        End If
                    Next qq2
                End If
            Next qq
            ControlObject = New Label
            ControlObject.Name = "dyntext63-2#63"
            ControlObject.Location = New System.Drawing.Point((li.aufgaben + zsSpalten) * 50, ll * 24)
            main.Controls.Add(ControlObject)
            dyntext(63, 2) = DirectCast(ControlObject, Label)
            dyntext(63, 2).Width = 60
            dyntext(63, 2).Height = 24
            dyntext(63, 2).Text = li.sumProzentStr
            dyntext(63, 2).Font = FONT_A11B
            dyntext(63, 2).BorderStyle = BorderStyle.FixedSingle
            dyntext(63, 2).BackColor = AFarben(mw.farbTheme, 6)
            dyntext(63, 2).TextAlign = System.Drawing.ContentAlignment.MiddleCenter
            dyntext(63, 2).Visible = statAn

            ' glayer is the statistics panel, docked at the bottom of the form and hidden until
            ' Infofenster or F11 shows it. Its Paint event runs statist_Paint over the label
            ' table.
            ControlObject = New Panel
            ControlObject.Name = "Panel5"
            ControlObject.Location = New System.Drawing.Point(0, Me.Height - 260)
            Me.Controls.Add(ControlObject)
            glayer = DirectCast(ControlObject, Panel)
            glayer.Width = Me.Width
            glayer.Height = 230
            glayer.BringToFront()
            glayer.Visible = False
            glayer.BackColor = Color.White
            glayer.Dock = DockStyle.Bottom
            AddHandler glayer.Paint, AddressOf statist_Paint

            ControlObject = New Label
            ControlObject.Name = "dynblock16-0#16"
            ControlObject.Location = New System.Drawing.Point(0, 0)
            glayer.Controls.Add(ControlObject)
            dynblock(16, 0) = DirectCast(ControlObject, Label)
            dynblock(16, 0).Width = 60
            dynblock(16, 0).Height = 20
            dynblock(16, 0).Text = "Punkte"
            dynblock(16, 0).Font = FONT_A11B
            dynblock(16, 0).BorderStyle = BorderStyle.FixedSingle
            dynblock(16, 0).BackColor = AFarben(mw.farbTheme, 8)

            ControlObject = New Label
            ControlObject.Name = "dynblock16-1#16"
            ControlObject.Location = New System.Drawing.Point(0, 20)
            glayer.Controls.Add(ControlObject)
            dynblock(16, 1) = DirectCast(ControlObject, Label)
            dynblock(16, 1).Width = 60
            dynblock(16, 1).Height = 20
            dynblock(16, 1).Text = "BEs"
            dynblock(16, 1).Font = FONT_A11B
            dynblock(16, 1).BorderStyle = BorderStyle.FixedSingle
            dynblock(16, 1).BackColor = AFarben(mw.farbTheme, 8)


            ControlObject = New Label
            ControlObject.Name = "dynblock16-0#16"
            ControlObject.Location = New System.Drawing.Point(0, 40)
            glayer.Controls.Add(ControlObject)
            dynblock(16, 2) = DirectCast(ControlObject, Label)
            dynblock(16, 2).Width = 60
            dynblock(16, 2).Height = 20
            dynblock(16, 2).Text = "Anzahl"
            dynblock(16, 2).Font = FONT_A11B
            dynblock(16, 2).BorderStyle = BorderStyle.FixedSingle
            dynblock(16, 2).BackColor = AFarben(mw.farbTheme, 8)

            ' Point levels run from right to left, with level ll at x = (16 - ll) * 60. That puts
            ' 15 points at 60 and 0 points at 960, while the captions of column 16 sit at x 0.
            For ll = 0 To 15
                ControlObject = New Label
                ControlObject.Name = "dynblock" & ll & "-0#" + ll.ToString
                ControlObject.Location = New System.Drawing.Point((16 - ll) * 60, 0)
                glayer.Controls.Add(ControlObject)
                dynblock(ll, 0) = DirectCast(ControlObject, Label)
                dynblock(ll, 0).Width = 60
                dynblock(ll, 0).Height = 20
                dynblock(ll, 0).Text = ll.ToString
                dynblock(ll, 0).Font = FONT_A11B
                dynblock(ll, 0).BorderStyle = BorderStyle.FixedSingle
                dynblock(ll, 0).BackColor = AFarben(mw.farbTheme, 8)
                dynblock(ll, 0).TextAlign = System.Drawing.ContentAlignment.MiddleCenter

                ControlObject = New Label
                ControlObject.Name = "dynblock" & ll & "-1#" + ll.ToString
                ControlObject.Location = New System.Drawing.Point((16 - ll) * 60, 20)
                glayer.Controls.Add(ControlObject)
                dynblock(ll, 1) = DirectCast(ControlObject, Label)
                dynblock(ll, 1).Width = 60
                dynblock(ll, 1).Height = 20
                dynblock(ll, 1).Text = ""
                dynblock(ll, 1).Font = FONT_A06N
                dynblock(ll, 1).BorderStyle = BorderStyle.FixedSingle
                dynblock(ll, 1).BackColor = AFarben(mw.farbTheme, 8)
                dynblock(ll, 1).TextAlign = System.Drawing.ContentAlignment.MiddleCenter

                ControlObject = New Label
                ControlObject.Name = "dynblock" & ll & "-0#" + ll.ToString
                ControlObject.Location = New System.Drawing.Point((16 - ll) * 60, 40)
                glayer.Controls.Add(ControlObject)
                dynblock(ll, 2) = DirectCast(ControlObject, Label)
                dynblock(ll, 2).Width = 60
                dynblock(ll, 2).Height = 20
                dynblock(ll, 2).Text = ""
                dynblock(ll, 2).Font = FONT_A11B
                dynblock(ll, 2).BorderStyle = BorderStyle.FixedSingle
                dynblock(ll, 2).BackColor = AFarben(mw.farbTheme, 8)
                dynblock(ll, 2).TextAlign = System.Drawing.ContentAlignment.MiddleCenter

            Next ll
            ' Summary block below the level table. Captions sit at even indices and values at odd
            ' indices down the left edge, from y 60 to 160. The share label (6, 4) is at x 780 and
            ' the scale name (7, 4) at x 660.
            zsSpalten = 0
            ControlObject = New Label
            ControlObject.Name = "dynblock0-4#0"
            ControlObject.Location = New System.Drawing.Point(0, 60)
            glayer.Controls.Add(ControlObject)
            dynblock(0, 4) = DirectCast(ControlObject, Label)
            dynblock(0, 4).Width = 100
            dynblock(0, 4).Height = 20
            dynblock(0, 4).Text = "Teilnehmer"
            dynblock(0, 4).Font = FONT_A11B
            dynblock(0, 4).BorderStyle = BorderStyle.FixedSingle
            dynblock(0, 4).BackColor = AFarben(mw.farbTheme, 8)
            dynblock(0, 4).TextAlign = System.Drawing.ContentAlignment.MiddleCenter

            ControlObject = New Label
            ControlObject.Name = "dynblock1-4#1"
            ControlObject.Location = New System.Drawing.Point(0, 80)
            glayer.Controls.Add(ControlObject)
            dynblock(1, 4) = DirectCast(ControlObject, Label)
            dynblock(1, 4).Width = 100
            dynblock(1, 4).Height = 20
            dynblock(1, 4).Text = ""
            dynblock(1, 4).Font = FONT_A11B
            dynblock(1, 4).BorderStyle = BorderStyle.FixedSingle
            dynblock(1, 4).BackColor = AFarben(mw.farbTheme, 8)
            dynblock(1, 4).TextAlign = System.Drawing.ContentAlignment.MiddleCenter

            ControlObject = New Label
            ControlObject.Name = "dynblock2-4#2"
            ControlObject.Location = New System.Drawing.Point(0, 100)
            glayer.Controls.Add(ControlObject)
            dynblock(2, 4) = DirectCast(ControlObject, Label)
            dynblock(2, 4).Width = 100
            dynblock(2, 4).Height = 20
            dynblock(2, 4).Text = "Schnitt Note"
            dynblock(2, 4).Font = FONT_A11B
            dynblock(2, 4).BorderStyle = BorderStyle.FixedSingle
            dynblock(2, 4).BackColor = AFarben(mw.farbTheme, 8)
            dynblock(2, 4).TextAlign = System.Drawing.ContentAlignment.MiddleCenter

            ControlObject = New Label
            ControlObject.Name = "dynblock3-4#3"
            ControlObject.Location = New System.Drawing.Point(0, 120)
            glayer.Controls.Add(ControlObject)
            dynblock(3, 4) = DirectCast(ControlObject, Label)
            dynblock(3, 4).Width = 100
            dynblock(3, 4).Height = 20
            dynblock(3, 4).Text = ""
            dynblock(3, 4).Font = FONT_A11B
            dynblock(3, 4).BorderStyle = BorderStyle.FixedSingle
            dynblock(3, 4).BackColor = AFarben(mw.farbTheme, 8)
            dynblock(3, 4).TextAlign = System.Drawing.ContentAlignment.MiddleCenter

            ControlObject = New Label
            ControlObject.Name = "dynblock4-4#4"
            ControlObject.Location = New System.Drawing.Point(0, 140)
            glayer.Controls.Add(ControlObject)
            dynblock(4, 4) = DirectCast(ControlObject, Label)
            dynblock(4, 4).Width = 100
            dynblock(4, 4).Height = 20
            dynblock(4, 4).Text = "Schnitt"
            dynblock(4, 4).Font = FONT_A11B
            dynblock(4, 4).BorderStyle = BorderStyle.FixedSingle
            dynblock(4, 4).BackColor = AFarben(mw.farbTheme, 8)
            dynblock(4, 4).TextAlign = System.Drawing.ContentAlignment.MiddleCenter


            ControlObject = New Label
            ControlObject.Name = "dynblock5-4#5"
            ControlObject.Location = New System.Drawing.Point(0, 160)
            glayer.Controls.Add(ControlObject)
            dynblock(5, 4) = DirectCast(ControlObject, Label)
            dynblock(5, 4).Width = 100
            dynblock(5, 4).Height = 20
            dynblock(5, 4).Text = ""
            dynblock(5, 4).Font = FONT_A11B
            dynblock(5, 4).BorderStyle = BorderStyle.FixedSingle
            dynblock(5, 4).BackColor = AFarben(mw.farbTheme, 8)
            dynblock(5, 4).TextAlign = System.Drawing.ContentAlignment.MiddleCenter

            ControlObject = New Label
            ControlObject.Name = "dynblock6-4#6"
            ControlObject.Location = New System.Drawing.Point(780, 60)
            glayer.Controls.Add(ControlObject)
            dynblock(6, 4) = DirectCast(ControlObject, Label)
            dynblock(6, 4).Width = 240
            dynblock(6, 4).Height = 20
            dynblock(6, 4).Text = ""
            dynblock(6, 4).Font = FONT_A11B
            dynblock(6, 4).BorderStyle = BorderStyle.FixedSingle
            dynblock(6, 4).BackColor = AFarben(mw.farbTheme, 8)
            dynblock(6, 4).TextAlign = System.Drawing.ContentAlignment.MiddleCenter

            ControlObject = New Label
            ControlObject.Name = "dynblock7-4#7"
            ControlObject.Location = New System.Drawing.Point(660, 60)
            glayer.Controls.Add(ControlObject)
            dynblock(7, 4) = DirectCast(ControlObject, Label)
            dynblock(7, 4).Width = 120
            dynblock(7, 4).Height = 20
            dynblock(7, 4).Text = "Skala: " + li.keyname
            dynblock(7, 4).Font = FONT_A11B
            dynblock(7, 4).BorderStyle = BorderStyle.FixedSingle
            dynblock(7, 4).BackColor = AFarben(mw.farbTheme, 8)
            dynblock(7, 4).TextAlign = System.Drawing.ContentAlignment.MiddleCenter

            ' fdone has to be True before aktualisieren runs, because gettopline and getline do
            ' nothing while it is False.
            TAB_layer.ResumeLayout()
            fdone = True
            aktualisieren()
            mw.ToolStripProgressBar1.Visible = False
        End If
    End Sub
    ''' <summary>
    ''' Rebuilds the per-level counts from the labels that statistik filled; "-" or an empty label
    ''' is not numeric and counts as 0. The levels are grouped into six bands (13-15, 10-12, 7-9,
    ''' 4-6, 1-3 and 0), and the largest band count is passed to mw.Paint_Graph as maxwert together
    ''' with anzpunkt. Example: 2 pupils at 15 and 3 at 11 give band counts 2 and 3, so maxwert is
    ''' 3.
    ''' </summary>
    Private Sub statist_Paint(sender As Object, e As PaintEventArgs)
        Dim ll As Integer
        Dim anzpunkt(16) As Integer
        Dim anznote(7) As Integer
        If fdone Then
            For ll = 0 To 15
                If IsNumeric(dynblock(ll, 2).Text) Then anzpunkt(ll) = dynblock(ll, 2).Text Else anzpunkt(ll) = 0
            Next ll
            anznote(1) = anzpunkt(15) + anzpunkt(14) + anzpunkt(13)
            anznote(2) = anzpunkt(12) + anzpunkt(11) + anzpunkt(10)
            anznote(3) = anzpunkt(7) + anzpunkt(8) + anzpunkt(9)
            anznote(4) = anzpunkt(6) + anzpunkt(5) + anzpunkt(4)
            anznote(5) = anzpunkt(1) + anzpunkt(2) + anzpunkt(3)
            anznote(6) = anzpunkt(0)

            Dim maxwert As Integer = 0
            For ll = 1 To 6
                If maxwert < anznote(ll) Then maxwert = anznote(ll)
            Next ll
            mw.Paint_Graph(e, maxwert, 130, 70, anzpunkt)
        End If
    End Sub
    ''' <summary>
    ''' Toggles the percentage row. Caption, total, every subtotal cell and every task cell share
    ''' the value of statAn, and the menu check follows it.
    ''' </summary>
    Private Sub Statline(sender As Object, e As EventArgs)
        Dim i As Integer
        statAn = Not (statAn)
        dyntext(63, 0).Visible = statAn
        dyntext(63, 2).Visible = statAn
        For i = 0 To li.zws - 1
            dyntext(63, 10 + i).Visible = statAn
        Next i
        For i = 0 To li.aufgaben - 1
            dyntextfeld(63, i).Visible = statAn
        Next i
        DirectCast(sender, ToolStripMenuItem).Checked = statAn
    End Sub
    ''' <summary>
    ''' Only the flag changes here. It takes effect at the next check_wert, which passes warnUp on
    ''' to li.
    ''' </summary>
    Private Sub ToggleGewicht(sender As Object, e As EventArgs)
        warnUp = Not (warnUp)
        DirectCast(sender, ToolStripMenuItem).Checked = warnUp
    End Sub
    Private Sub WarnenUb(sender As Object, e As EventArgs)
        warnUb = Not (warnUb)
        DirectCast(sender, ToolStripMenuItem).Checked = warnUb
    End Sub
    ''' <summary>
    ''' Shows or hides the statistics panel and copies the new state into skalaAn and
    ''' li.L_Unsichtbar. It then re-runs the layout so the grid gives up or regains the panel's
    ''' space.
    ''' </summary>
    Private Sub Infofenster()
        glayer.Visible = Not (glayer.Visible)
        skalaAn = glayer.Visible
        li.L_Unsichtbar = skalaAn
        DirectCast(TAB_Menu.Items(14), ToolStripMenuItem).Checked = glayer.Visible
        groessen_an()
    End Sub
    ''' <summary>
    ''' Toggles the extra sum and result columns beside the names. groessen_an then moves punkte and
    ''' main to x 320 or back to x 200.
    ''' </summary>
    Private Sub SummeVorblenden()
        summvor = Not (summvor)
        DirectCast(TAB_Menu.Items(18), ToolStripMenuItem).Checked = summvor
        groessen_an()
    End Sub
    ''' <summary>
    ''' Draws class and date in the first line and the list title in the second, both at x 30.
    ''' Nothing is drawn before the grid exists.
    ''' </summary>
    Private Sub topban_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs)
        If fdone Then
            e.Graphics.DrawString("Klasse " + TAB_Klasse.Klasse + " - Datum: " + li.datum, FONT_A14B, FuellFarben(mw.farbTheme, 5), 30, 7)
            e.Graphics.DrawString(li.titel, FONT_A14B, FuellFarben(mw.farbTheme, 5), 30, 37)
        End If
    End Sub
    ''' <summary>
    ''' Redraws everything from li: the header, the point-level ranges, each pupil row and the
    ''' statistics. This is the refresh used after maxima or the scale change and on every tab
    ''' activation, so edits made in another tab on the same list appear here.
    ''' </summary>
    Private Sub aktualisieren()
        Dim ll As Integer
        gettopline()
        verteilung()
        For ll = 0 To li.AnzSchueler - 1
            getline(ll)
        Next ll
        statistik()
        fdone = True
    End Sub
    ''' <summary>
    ''' Rewrites titles and maxima from li. SummeStr(-1) and ZWSummeStr(-1, zs) use row -1 to get
    ''' the maximum totals, and the total is shown in both sum header cells, (62, 2) and (62, 50).
    ''' </summary>
    Private Sub gettopline()
        Dim ll, zs As Integer
        If fdone Then
            'Aufsammeln der Aufgabengewichte
            For ll = 0 To li.aufgaben - 1
                dyntextfeld(61, ll).Text = li.etitel(ll)
                dyntextfeld(62, ll).Text = li.mpunktStr(ll, False)
            Next ll
            dyntext(62, 2).Text = li.SummeStr(-1)
            dyntext(62, 50).Text = li.SummeStr(-1)
            If (li.zws > 0) Then
                For zs = 0 To li.zws - 1
                    dyntext(62, zs + 10).Text = li.ZWSummeStr(-1, zs)
                Next zs
            End If
        End If
    End Sub
    ''' <summary>
    ''' For each point level it shows the score range from li.maxistr to li.ministr. When both ends
    ''' are equal it shows a single value, and when maxi is below mini the level gets "-".
    ''' </summary>
    Private Sub verteilung()
        Dim ll As Integer
        For ll = 0 To 15
            If (li.maxi(ll) >= li.mini(ll)) Then
                If (li.maxi(ll) = li.mini(ll)) Then
                    dynblock(ll, 1).Text = li.ministr(ll)
                Else
                    dynblock(ll, 1).Text = li.maxistr(ll) + " - " + li.ministr(ll)
                End If
            Else
                dynblock(ll, 1).Text = "-"
            End If
        Next
    End Sub
    ''' <summary>
    ''' Refreshes one pupil row from li's display strings. The sum goes into both columns 2 and 50
    ''' and the result into both 3 and 51, keeping the copies beside the name in step with the grid.
    ''' </summary>
    Private Sub getline(ByVal ll As Integer)
        Dim j, zs As Integer
        If fdone Then
            For j = 0 To li.aufgaben - 1
                dyntextfeld(ll, j).Text = li.eintragstr(ll, j, False, False)
            Next j
            dyntext(ll, 2).Text = li.SummeStr(ll)
            dyntext(ll, 50).Text = li.SummeStr(ll)
            dyntext(ll, 3).Text = li.ergebnisStr(ll)
            dyntext(ll, 51).Text = li.ergebnisStr(ll)
            If (li.zws > 0) Then
                For zs = 0 To li.zws - 1
                    dyntext(ll, zs + 10).Text = li.ZWSummeStr(ll, zs)
                Next zs
            End If
        End If
    End Sub
    ''' <summary>
    ''' Builds the per-level counts and the summary figures from li's results. It also refreshes the
    ''' percentage row, which is filled even while hidden.
    ''' </summary>
    Private Sub statistik()
        Dim ll As Integer
        Dim Notenliste(15) As Integer
        For ll = 0 To li.aufgaben - 1
            dyntextfeld(63, ll).Text = li.eintragProzentStr(ll)
        Next ll
        For ll = 0 To li.zws - 1
            dyntext(63, ll + 10).Text = li(ll)
        Next ll
        dyntext(63, 2).Text = li.sumProzentStr

        Dim anzahl As Integer = 0
        For ll = 0 To 15
            Notenliste(ll) = 0
        Next ll
        ' Only pupils whose ergebnis is not negative are counted. ergebnis is used directly as an
        ' index into Notenliste, so counted results have to lie between 0 and 15.
        For ll = 0 To li.AnzSchueler - 1
            If Not (li.ergebnis(ll) < 0) Then
                anzahl = anzahl + 1
                Notenliste(li.ergebnis(ll)) += 1
            End If
        Next ll
        ' With no counted pupil, every summary label is blanked instead, so no division by zero
        ' happens.
        If anzahl > 0 Then
            dynblock(1, 4).Text = anzahl
            For ll = 0 To 15
                If Notenliste(ll) > 0 Then
                    dynblock(ll, 2).Text = Notenliste(ll)
                Else
                    dynblock(ll, 2).Text = "-"
                End If
            Next ll
            ' Grade average: levels 13-15 count as 1, 10-12 as 2, 7-9 as 3, 4-6 as 4, 1-3 as 5 and
            ' 0 as 6. CInt(x * 100) / 100 rounds the result to two decimals. For results 15 and 8
            ' this gives (1 + 3) / 2 = 2.
            dynblock(3, 4).Text = CInt(((Notenliste(15) + Notenliste(14) + Notenliste(13) + (Notenliste(12) + Notenliste(11) + Notenliste(10)) * 2 + (Notenliste(9) + Notenliste(8) + Notenliste(7)) * 3 + (Notenliste(6) + Notenliste(5) + Notenliste(4)) * 4 + (Notenliste(3) + Notenliste(2) + Notenliste(1)) * 5 + Notenliste(0) * 6) / anzahl * 100)) / 100
            ' Average points over the counted pupils, rounded the same way. The same two pupils
            ' give (15 + 8) / 2 = 11.5.
            dynblock(5, 4).Text = CInt(((15 * Notenliste(15) + 14 * Notenliste(14) + 13 * Notenliste(13) + 12 * Notenliste(12) + 11 * Notenliste(11) + 10 * Notenliste(10) + 9 * Notenliste(9) + 8 * Notenliste(8) + 7 * Notenliste(7) + 6 * Notenliste(6) + 5 * Notenliste(5) + 4 * Notenliste(4) + 3 * Notenliste(3) + 2 * Notenliste(2) + 1 * Notenliste(1)) / anzahl * 100)) / 100
            ' Share of pupils with 0 to 3 points as a percentage with two decimals. One such pupil
            ' out of 8 shows "12.5%".
            dynblock(6, 4).Text = CInt((Notenliste(3) + Notenliste(2) + Notenliste(1) + Notenliste(0)) / anzahl * 10000) / 100 & "%"
        Else
            dynblock(1, 4).Text = ""
            For ll = 0 To 15
                dynblock(ll, 2).Text = ""
            Next ll
            dynblock(3, 4).Text = ""
            dynblock(5, 4).Text = ""
            dynblock(6, 4).Text = ""
        End If
        ' Refresh repaints glayer at once, so statist_Paint reads the new counts.
        glayer.Refresh()

    End Sub
    ''' <summary>
    ''' Hands the typed maximum to li through the mpunktStr setter, with warnUb controlling the
    ''' overwrite warning. It then reads the value back without warnings, so the box shows whatever
    ''' li stored rather than the raw input.
    ''' </summary>
    Private Sub check_max(ByVal coll As Integer)
        li.mpunktStr(coll, warnUb) = dyntextfeld(62, coll).Text
        dyntextfeld(62, coll).Text = li.mpunktStr(coll, False)
    End Sub
    ''' <summary>
    ''' Columns below 140 are task titles and columns from 140 up are subtotal titles, at index coll
    ''' - 140. A title is stored only when its trimmed text differs from li, and only then is the
    ''' file marked as changed.
    ''' </summary>
    Private Sub check_top(ByVal coll As Integer)
        If coll < 140 Then
            If (Trim(dyntextfeld(61, coll).Text) <> li.etitel(coll)) Then
                li.etitel(coll) = Trim(dyntextfeld(61, coll).Text)
                dyntextfeld(61, coll).Text = Trim(dyntextfeld(61, coll).Text)
                mw.ischanged = True
            End If
        Else
            If (Trim(dyntextfeld(61, coll).Text) <> li.zstitel(coll - 140)) Then
                li.zstitel(coll - 140) = Trim(dyntextfeld(61, coll).Text)
                dyntextfeld(61, coll).Text = Trim(dyntextfeld(61, coll).Text)
                mw.ischanged = True
            End If
        End If
    End Sub
    ''' <summary>
    ''' Same round trip as check_max, but for an entry: both warning flags go to li's setter, and
    ''' the box is refilled from li's stored value.
    ''' </summary>
    Private Sub check_wert(ByVal zeile As Integer, ByVal spalte As Integer)
        li.eintragstr(zeile, spalte, warnUb, warnUp) = dyntextfeld(zeile, spalte).Text
        dyntextfeld(zeile, spalte).Text = li.eintragstr(zeile, spalte, False, False)
    End Sub
    ''' <summary>
    ''' Leave handler for every text box. Names are parsed as in "TextBox12-3#12". "TextBox" and
    ''' "dyntext" both have 7 characters, so the row starts at position 8 and runs up to the "-"
    ''' (12), and the column lies between "-" and "#" (3).
    ''' </summary>
    Private Sub DynCtrl_Event(ByVal sender As Object, ByVal e As EventArgs)
        Dim zeile As Integer = Mid(sender.name, 8, InStr(sender.name, "-") - 8)
        Dim spalte As Integer = Mid(sender.name, InStr(sender.name, "-") + 1, InStr(sender.name, "#") - InStr(sender.name, "-") - 1)
        Dim i As Integer
        Dim farbwechsel As Integer
        ' ev blocks re-entry while one edit is processed and also stops ActivateTab and focusEnter
        ' from refreshing meanwhile. The colour restore below still runs even when the data step
        ' is skipped.
        If Not ev Then
            ev = True
            Select Case zeile
                ' A changed maximum alters every sum and result, so the whole grid is refreshed. A
                ' changed entry only needs its own row and the statistics.
                Case 62
                    check_max(spalte)
                    aktualisieren()
                Case 61
                    check_top(spalte)
                Case 0 To 60
                    check_wert(zeile, spalte)
                    getline(zeile)
                    statistik()
            End Select
            ev = False
        End If
        ' Undoes the highlight that Feldenter set on pupil rows.
        If zeile < 61 Then
            ' Restores the alternating row colour. The Nr label holds row + 1, so row 0 gives (1 +
            ' 1) Mod 2 = 0, which matches farbwechsel = 0 used for the first pupil in CreateForm.
            farbwechsel = (CInt(dyntext(zeile, 0).Text) + 1) Mod 2
            dyntext(zeile, 1).BackColor = AFarben(mw.farbTheme, farbwechsel + 2)
            For i = 0 To li.aufgaben - 1
                dyntextfeld(zeile, i).BackColor = AFarben(mw.farbTheme, farbwechsel)
            Next i
            For i = 0 To li.zws - 1
                dyntext(zeile, i + 10).BackColor = AFarben(mw.farbTheme, farbwechsel)
            Next i
            dyntext(zeile, 2).BackColor = AFarben(mw.farbTheme, farbwechsel)
            dyntext(zeile, 3).BackColor = AFarben(mw.farbTheme, farbwechsel + 2)
            ' Resets the column title that Feldenter coloured red. Pupil rows hold only task
            ' boxes, so spalte is always a task index here.
            dyntextfeld(61, spalte).BackColor = AFarben(mw.farbTheme, 6)
        End If
    End Sub
    ''' <summary>
    ''' Double click on a task title or maximum box opens the column dialog with the task's habstand
    ''' and title; subtotal boxes have no such handler. On OK the first option stores -1, the third
    ''' -2, and the second stores the entered number times 4, so 2.5 becomes 10. The list is then
    ''' marked as changed.
    ''' </summary>
    Private Sub MausaufAufgabe(ByVal sender As Object, ByVal e As EventArgs)
        Dim spalte As Integer = Mid(sender.name, InStr(sender.name, "-") + 1, InStr(sender.name, "#") - InStr(sender.name, "-") - 1)
        ALP_SpalteEinstellenDLG.einrichten(li.habstand(spalte), li.etitel(spalte))
        If ALP_SpalteEinstellenDLG.ShowDialog() = Windows.Forms.DialogResult.OK Then
            If ALP_SpalteEinstellenDLG.RadioButton1.Checked Then li.habstand(spalte) = -1
            If ALP_SpalteEinstellenDLG.RadioButton2.Checked Then li.habstand(spalte) = CDbl(ALP_SpalteEinstellenDLG.TextBox1.Text) * 4
            If ALP_SpalteEinstellenDLG.RadioButton3.Checked Then li.habstand(spalte) = -2
            mw.ischanged = True
        End If
    End Sub
    ''' <summary>
    ''' Row counterpart of MausaufAufgabe for the number and name labels. It stores vabstand with
    ''' the same -1, -2 or number times 4 rule.
    ''' </summary>
    Private Sub MausaufName(ByVal sender As Object, ByVal e As EventArgs)
        Dim zeile As Integer = Mid(sender.name, 8, InStr(sender.name, "-") - 8)
        ALP_ZeileEinstellenDLG.einrichten(li.vabstand(zeile), li.names(zeile))
        If ALP_ZeileEinstellenDLG.ShowDialog() = Windows.Forms.DialogResult.OK Then
            If ALP_ZeileEinstellenDLG.RadioButton1.Checked Then
                li.vabstand(zeile) = -1
            End If
            If ALP_ZeileEinstellenDLG.RadioButton2.Checked Then
                li.vabstand(zeile) = CDbl(ALP_ZeileEinstellenDLG.TextBox1.Text) * 4
            End If
            If ALP_ZeileEinstellenDLG.RadioButton3.Checked Then li.vabstand(zeile) = -2
            mw.ischanged = True
        End If
    End Sub

    ''' <summary>
    ''' Enter handler for every text box. It scrolls the box into view, aligns the other panels, and
    ''' for pupil rows highlights the name, the whole row, the current cell and the column title.
    ''' </summary>
    Private Sub Feldenter(ByVal sender As Object, ByVal e As EventArgs)
        Dim zeile As Integer = Mid(sender.name, 8, InStr(sender.name, "-") - 8)
        Dim spalte As Integer = Mid(sender.name, InStr(sender.name, "-") + 1, InStr(sender.name, "#") - InStr(sender.name, "-") - 1)
        Dim i As Integer
        If zeile < 61 Then
            ' Scrolls main so the box is visible, then moves the name column and header row to
            ' main's new offset.
            main.ScrollControlIntoView(sender)
            namen.soy(main.DisplayRectangle.Y)
            punkte.sox(main.DisplayRectangle.X)
        Else
            ' Header boxes live in punkte, whose AutoScroll is normally off. It is switched on
            ' just long enough to scroll the box into view, main follows punkte's offset, and once
            ' it is off again punkte is set back from main so both agree.
            punkte.AutoScroll = True
            punkte.ScrollControlIntoView(sender)
            main.sox(punkte.DisplayRectangle.X)
            punkte.AutoScroll = False
            punkte.sox(main.DisplayRectangle.X)

        End If
        If zeile < 61 Then
            ' Name and cell are red, the rest of the row orange, and the task's title red.
            ' DynCtrl_Event restores all of these on Leave.
            dyntext(zeile, 1).BackColor = Color.Red
            dyntextfeld(61, spalte).BackColor = Color.Red
            For i = 0 To li.aufgaben - 1
                dyntextfeld(zeile, i).BackColor = Color.Orange
            Next i
            dyntextfeld(zeile, spalte).BackColor = Color.Red
            For i = 0 To li.zws - 1
                dyntext(zeile, i + 10).BackColor = Color.Orange
            Next i
            dyntext(zeile, 2).BackColor = Color.Orange
            dyntext(zeile, 3).BackColor = Color.Orange
        End If

    End Sub
    ''' <summary>
    ''' Typing "v" in an entry box copies the column's maximum from row 62 into the box and replaces
    ''' the keystroke. The value is stored when the box is left, through check_wert.
    ''' </summary>
    Private Sub FeldEingabe(ByVal sender As Object, ByVal e As KeyPressEventArgs)
        Dim zeile As Integer = Mid(sender.name, 8, InStr(sender.name, "-") - 8)
        Dim spalte As Integer = Mid(sender.name, InStr(sender.name, "-") + 1, InStr(sender.name, "#") - InStr(sender.name, "-") - 1)
        If e.KeyChar = "v" Then
            dyntextfeld(zeile, spalte).Text = dyntextfeld(62, spalte).Text
            e.KeyChar = ""
        End If
    End Sub
    ''' <summary>
    ''' Keyboard navigation between text boxes, plus F11 and F9 toggles. Subtotal boxes exist only
    ''' in title row 61, so only there do Left and Right step into them; in every other row they are
    ''' skipped.
    ''' </summary>
    Private Sub Tastendruck(ByVal sender As Object, ByVal e As PreviewKeyDownEventArgs)
        Dim zeile As Integer = Mid(sender.name, 8, InStr(sender.name, "-") - 8)
        Dim spalte As Integer = Mid(sender.name, InStr(sender.name, "-") + 1, InStr(sender.name, "#") - InStr(sender.name, "-") - 1)
        Dim nx As Integer
        Dim ny As Integer
        Dim di As Integer
        Select Case e.KeyCode
            ' Same toggle as Infofenster, but the menu check and li.L_Unsichtbar stay unchanged.
            ' F9 likewise mirrors SummeVorblenden without updating its check.
            Case Keys.F11
                glayer.Visible = Not (glayer.Visible)
                skalaAn = glayer.Visible
                groessen_an()
            Case Keys.F9
                summvor = Not (summvor)
                groessen_an()
            ' Left from a task goes to the previous task, wrapping from task 0 to the last one. di
            ' is the highest subtotal index placed after that previous task.
            Case Keys.Left
                If spalte < 140 Then
                    nx = spalte - 1
                    If nx = -1 Then nx = li.aufgaben - 1
                    di = -1
                    If li.zws > 0 Then
                        di = li.zws - 1
                        Do While di > -1
                            If li.zspos(di) = nx Then Exit Do
                            di = di - 1
                        Loop
                    End If
                    ny = zeile
                    ' Example in row 61 with zspos(0) = 1: Left from task 2 gives nx = 1 and di =
                    ' 0, so focus moves to subtotal box 140. In a pupil row focus goes to task 1
                    ' instead.
                    If (Not (di = -1)) And (zeile = 61) Then nx = 140 + di

                Else
                    ' From a subtotal box, Left goes to an earlier subtotal after the same task
                    ' (index spalte - 141, counting down). If there is none, it goes to that task
                    ' itself.
                    nx = li.zspos(spalte - 140)
                    di = spalte - 141
                    Do While di > -1
                        If li.zspos(di) = nx Then Exit Do
                        di = di - 1
                    Loop
                    If di > -1 Then nx = 140 + di
                    ny = zeile
                End If
                dyntextfeld(ny, nx).Focus()
                dyntextfeld(ny, nx).SelectAll()
            ' Home and End jump to the first or last task of the same row.
            Case Keys.Home
                nx = 0
                ny = zeile
                dyntextfeld(ny, nx).Focus()
                dyntextfeld(ny, nx).SelectAll()
            Case Keys.End
                nx = li.aufgaben - 1
                ny = zeile
                dyntextfeld(ny, nx).Focus()
                dyntextfeld(ny, nx).SelectAll()
            ' Right from a task looks for the first subtotal placed after it. In row 61 focus
            ' enters that subtotal box. Everywhere else focus goes to the next task, wrapping from
            ' the last task to the first.
            Case Keys.Right
                If spalte < 140 Then
                    di = -1
                    If li.zws > 0 Then
                        di = 0
                        Do While di < li.zws
                            If li.zspos(di) = spalte Then Exit Do
                            di = di + 1
                        Loop
                        If di = li.zws Then
                            di = -1
                        End If
                    End If
                    ny = zeile
                    nx = spalte + 1
                    If nx = li.aufgaben Then nx = 0
                    If (Not (di = -1)) And (zeile = 61) Then nx = 140 + di

                Else
                    nx = li.zspos(spalte - 140)
                    ' spalte - 139 is the index of the next subtotal. Another subtotal after the
                    ' same task is visited before moving on to the next task.
                    di = spalte - 139
                    Do While di < li.zws
                        If li.zspos(di) = nx Then Exit Do
                        di = di + 1
                    Loop
                    ' When no later subtotal follows the same task, Right leaves the subtotal
                    ' group for the next task, wrapping to 0 after the last.
                    If di = li.zws Then
                        nx = nx + 1 : If nx = li.aufgaben Then nx = 0
                    Else
                        nx = 140 + di
                    End If
                    ny = zeile
                End If
                dyntextfeld(ny, nx).Focus()
                dyntextfeld(ny, nx).SelectAll()
            ' Tab moves forward to the next task that has a subtotal after it, or to the last
            ' task, and wraps to 0 from there. With 6 tasks and zspos(0) = 3, Tab goes 0 to 3, 3
            ' to 5 and 5 to 0.
            Case Keys.Tab
                If spalte < li.aufgaben - 1 Then
                    di = spalte + 1
                    Do While di < li.aufgaben - 1
                        For nx = 0 To li.zws - 1
                            If li.zspos(nx) = di Then GoTo tab_aus
                        Next
                        di = di + 1
                    Loop
tab_aus:
                    nx = di
                    ny = zeile
                Else
                    nx = 0
                    ny = zeile
                End If
                dyntextfeld(ny, nx).Focus()
                dyntextfeld(ny, nx).SelectAll()
            ' Down and Return move within a column through all pupils, then to title row 61, then
            ' maximum row 62, then back to pupil 0. Subtotal boxes do not move vertically.
            Case Keys.Return, Keys.Down
                If spalte < 140 Then
                    If zeile = li.AnzSchueler - 1 Then
                        ny = 61
                    Else
                        If zeile = 62 Then
                            ny = 0
                        Else
                            ny = zeile + 1
                        End If
                    End If
                    nx = spalte
                    dyntextfeld(ny, nx).Focus()
                    dyntextfeld(ny, nx).SelectAll()
                End If
            ' Up follows the same cycle backwards: pupil 0 goes to row 62, row 62 to row 61, and
            ' row 61 to the last pupil.
            Case Keys.Up
                If spalte < 140 Then
                    If zeile = 0 Then
                        ny = 62
                    Else
                        If zeile = 61 Then
                            ny = li.AnzSchueler - 1
                        Else
                            ny = zeile - 1
                        End If
                    End If
                    nx = spalte
                    dyntextfeld(ny, nx).Focus()
                    dyntextfeld(ny, nx).SelectAll()
                End If
        End Select
    End Sub
    ''' <summary>
    ''' Recomputes panel widths and heights from the form size. With summvor, the name column takes
    ''' 320 pixels and the grid starts at 320; otherwise both use 200.
    ''' </summary>
    Private Sub groessen_an()
        glayer.Width = Me.Width
        If summvor Then
            punkte.Width = Me.Width - 330
            punkte.Left = 320
            main.Width = Me.Width - 330
            main.Left = 320
            namen.Width = 320
            solid.Width = 320
            topban.Width = Me.Width - 10
        Else
            punkte.Width = Me.Width - 210
            punkte.Left = 200
            main.Width = Me.Width - 210
            main.Left = 200
            namen.Width = 200
            solid.Width = 200
            main.Width = Me.Width - 210
            topban.Width = Me.Width - 10
        End If
        If skalaAn Then
            ' Above 420 pixels of form height, the panel keeps 230 pixels at the bottom and the
            ' grid gets Me.Height - 386. At 420 or less, the grid keeps 48 pixels (two rows) and
            ' the panel takes the rest from y 204.
            If Me.Height > 420 Then
                namen.Height = Me.Height - 386
                main.Height = Me.Height - 386
                glayer.Height = 230
                glayer.Location = New Point(0, Me.Height - 230)
            Else
                namen.Height = 48
                main.Height = 48
                glayer.Height = Me.Height - 204
                glayer.Location = New Point(0, 204)
            End If
        Else
            ' Without the statistics panel, the grid fills down to Me.Height - 156.
            namen.Height = Me.Height - 156
            main.Height = Me.Height - 156
        End If
        ' Realigns the header row and the name column with main after the size change.
        namen.soy(main.DisplayRectangle.Y)
        punkte.sox(main.DisplayRectangle.X)

    End Sub
    ''' <summary>
    ''' Passes main's current horizontal offset to punkte and its vertical offset to namen, so the
    ''' header row and the name column follow the scrolled grid.
    ''' </summary>
    Private Sub main_scroller(ByVal sender As Object, ByVal e As ScrollEventArgs)
        punkte.sox(main.DisplayRectangle.Location.X)
        namen.soy(main.DisplayRectangle.Y)
    End Sub
    ''' <summary>
    ''' The scale dialog receives the maximum total from the header label, or -1 when that text is
    ''' not numeric, for example empty. After the dialog closes, the scale name label and the whole
    ''' grid are refreshed.
    ''' </summary>
    Private Sub skalaaendern()
        Dim maxsumme As Integer
        If IsNumeric(dyntext(62, 2).Text) Then maxsumme = dyntext(62, 2).Text Else maxsumme = -1
        NG_DLG_AL_SkalierungAendern.max = maxsumme
        NG_DLG_AL_SkalierungAendern.li = li
        NG_DLG_AL_SkalierungAendern.ShowDialog()
        dynblock(7, 4).Text = "Skala: " + li.keyname
        statistik()
        aktualisieren()
    End Sub
    ''' <summary>
    ''' The clone dialog works on the same list object, passed as al.
    ''' </summary>
    Private Sub listeclonen()
        NG_DLG_PunkteListeClonen.al = li
        NG_DLG_PunkteListeClonen.ShowDialog()
    End Sub
    ''' <summary>
    ''' Writes list information to a file chosen by the user and appends ".pli" when the name does
    ''' not already end in it. The file is created or overwritten (append False), li.topli writes
    ''' the content, and the file is then closed.
    ''' </summary>
    Private Sub Listeninfo()
        If SaveFileDialog1.ShowDialog = DialogResult.OK Then
            If (Not (SaveFileDialog1.FileName = "")) Then
                If Not Mid(SaveFileDialog1.FileName, Len(SaveFileDialog1.FileName) - 3, 4) = ".pli" Then SaveFileDialog1.FileName = SaveFileDialog1.FileName & ".pli"
                Dim myfile As System.IO.StreamWriter
                myfile = My.Computer.FileSystem.OpenTextFileWriter(SaveFileDialog1.FileName, False)
                li.topli(myfile)
                myfile.Close()
            End If
        End If
    End Sub
    ''' <summary>
    ''' Stores print size 1, 2 or 3 according to the chosen option and marks the file as changed on
    ''' OK.
    ''' </summary>
    Private Sub druckgroesse()
        ALP_DruckgroesseDLG.einrichten(li.printmult)
        If (ALP_DruckgroesseDLG.ShowDialog() = DialogResult.OK) Then
            If ALP_DruckgroesseDLG.RadioButton2.Checked Then li.printmult = 2
            If ALP_DruckgroesseDLG.RadioButton3.Checked Then li.printmult = 3
            If ALP_DruckgroesseDLG.RadioButton1.Checked Then li.printmult = 1
            mw.ischanged = True
        End If
    End Sub
    ''' <summary>
    ''' Ignores resizes until the grid exists.
    ''' </summary>
    Private Sub resize_all()
        If fdone Then groessen_an()
    End Sub
    ''' <summary>
    ''' Both transfer dialogs get the list together with its class and subject tabs.
    ''' </summary>
    Private Sub uebertragenNachSL()
        NG_DLG_uebertragenSL.ul = li
        NG_DLG_uebertragenSL.kl = TAB_Klasse
        NG_DLG_uebertragenSL.fa = TAB_Fach
        NG_DLG_uebertragenSL.ShowDialog()
    End Sub
    Private Sub uebertragenNachPL()
        NG_uebertragenDLG.pl = li
        NG_uebertragenDLG.kl = TAB_Klasse
        NG_uebertragenDLG.fa = TAB_Fach
        NG_uebertragenDLG.ShowDialog()
    End Sub
    ''' <summary>
    ''' Every print entry runs only when mw.drucken allows it.
    ''' </summary>
    Private Sub MantelbogenDrucken(ByVal sender As Object, ByVal e As EventArgs)
        If mw.drucken Then
            NG_Manteldrucken.fuellen(li)
            NG_Manteldrucken.ShowDialog()
        End If
    End Sub
    ''' <summary>
    ''' Changing the settings rebuilds the grid, so it is refused while another tab has the list
    ''' open (touch above 1). fdone is cleared during the dialog so refreshes pause.
    ''' </summary>
    Private Sub EinstellungenAendern(ByVal sender As Object, ByVal e As EventArgs)
        If li.touch > 1 Then
            MsgBox("Diese Option steht nicht zur Verfügung, da die Liste" & vbLf & vbCr & " noch in einem anderen Fenster geöffnet ist!", MsgBoxStyle.Information, My.Resources.progname)
        Else

            fdone = False
            NG_PunktelisteEinrichten.li = li
            If NG_PunktelisteEinrichten.ShowDialog = DialogResult.OK Then
                ' The new tab is created before this one closes, so li.touch is 2 during its
                ' constructor and the setup dialog is not shown again. The new tab builds a fresh
                ' grid for the changed settings, and schließen then gives back this tab's count.
                Dim neuerTab As New NG_Punkteliste(li)
                schließen()
            Else
                ' On cancel the old grid stays and refreshes resume.
                fdone = True
            End If
        End If
    End Sub
    Public Overrides Sub CatchMe()
        MyBase.CatchMe()
    End Sub
    Public Overrides Sub FreeMe()
        MyBase.FreeMe()
    End Sub

    Private Sub vorschau()
        If mw.drucken Then
            mw.NG_PrintVorschau(li, 0)
        End If
    End Sub
    Private Sub print_list()
        If mw.drucken Then
            mw.NG_Printlist(li, 0)
        End If
    End Sub
    ''' <summary>
    ''' Before closing, offers to transfer again when li.lich is set and the transfer number is
    ''' above zero. And and AndAlso share precedence and evaluate left to right, so the question is
    ''' asked only when both hold. touch is then decremented, which must happen once per tab, and
    ''' the base class closes the tab.
    ''' </summary>
    Public Overrides Sub schließen()
        If li.lich And li.Trans_nummer > 0 AndAlso MsgBox("Wollen Sie die Daten erneut übertragen?", MsgBoxStyle.YesNo, My.Resources.progname) = MsgBoxResult.Yes Then
            uebertragenNachPL()
        End If
        li.touch -= 1
        MyBase.schließen()

    End Sub
    ''' <summary>
    ''' Right click on a number or name label. The Location values are summed up the parent chain to
    ''' approximate the screen position that ContextMenuStrip.Show(x, y) expects. The row and column
    ''' are saved in cm_zeile and cm_spalte for ZeilenEinstellen.
    ''' </summary>
    Private Sub Name_rechts(sender As Object, e As EventArgs)
        Dim zeile, spalte, posx, posy As Integer
        ev = True
        Dim maus As MouseEventArgs
        maus = DirectCast(e, MouseEventArgs)
        Dim s As Control
        s = DirectCast(sender, Control)
        Do While Not (s Is Nothing)
            posx = posx + s.Location.X
            posy = posy + s.Location.Y
            s = s.Parent
        Loop
        If maus.Button = MouseButtons.Right Then
            zeile = Mid(sender.name, 8, InStr(sender.name, "-") - 8)
            spalte = Mid(sender.name, InStr(sender.name, "-") + 1, InStr(sender.name, "#") - InStr(sender.name, "-") - 1)
            cm_zeile = zeile
            cm_spalte = spalte
            cms_vorb(zeile)
            cms.Show(posx, posy)
        End If
        ev = False
    End Sub
    ''' <summary>
    ''' The menu is rebuilt on every right click: program name, separator, then the row entry.
    ''' </summary>
    Private Sub cms_vorb(zeile As Integer)
        cms.Items.Clear()
        cms.Items.Add(My.Resources.progname)
        cms.Items.Add(New ToolStripSeparator)
        cms.Items.Add("Zeilen Einstellungen", Nothing, AddressOf ZeilenEinstellen)
    End Sub
    ''' <summary>
    ''' Same dialog and the same vabstand rule as MausaufName, but the row comes from cm_zeile set
    ''' by Name_rechts.
    ''' </summary>
    Private Sub ZeilenEinstellen(sender As Object, e As EventArgs)
        Dim zeile As Integer
        zeile = cm_zeile

        ALP_ZeileEinstellenDLG.einrichten(li.vabstand(zeile), li.names(zeile))
        If ALP_ZeileEinstellenDLG.ShowDialog() = Windows.Forms.DialogResult.OK Then
            If ALP_ZeileEinstellenDLG.RadioButton1.Checked Then
                li.vabstand(zeile) = -1
            End If
            If ALP_ZeileEinstellenDLG.RadioButton2.Checked Then
                li.vabstand(zeile) = CDbl(ALP_ZeileEinstellenDLG.TextBox1.Text) * 4
            End If
            If ALP_ZeileEinstellenDLG.RadioButton3.Checked Then li.vabstand(zeile) = -2
            mw.ischanged = True
        End If
    End Sub
    ''' <summary>
    ''' Counterpart of cms_vorb for the column menu shown by Aufgabe_rechts.
    ''' </summary>
    Private Sub cms2_vorb(zeile As Integer)
        cms_2.Items.Clear()
        cms_2.Items.Add(My.Resources.progname)
        cms_2.Items.Add(New ToolStripSeparator)
        cms_2.Items.Add("Spalten Einstellungen", Nothing, AddressOf SpalteEinstellen)
    End Sub
    ''' <summary>
    ''' Right click on a task title or maximum box, handled like Name_rechts. Only task boxes carry
    ''' this handler, so cm_spalte is always a task index.
    ''' </summary>
    Private Sub Aufgabe_rechts(sender As Object, e As EventArgs)
        Dim zeile, spalte, posx, posy As Integer
        ev = True
        Dim maus As MouseEventArgs
        maus = DirectCast(e, MouseEventArgs)
        Dim s As Control
        s = DirectCast(sender, Control)
        Do While Not (s Is Nothing)
            posx = posx + s.Location.X
            posy = posy + s.Location.Y
            s = s.Parent
        Loop
        If maus.Button = MouseButtons.Right Then
            zeile = Mid(sender.name, 8, InStr(sender.name, "-") - 8)
            spalte = Mid(sender.name, InStr(sender.name, "-") + 1, InStr(sender.name, "#") - InStr(sender.name, "-") - 1)
            cm_zeile = zeile
            cm_spalte = spalte
            cms2_vorb(zeile)
            cms_2.Show(posx, posy)
        End If
        ev = False
    End Sub
    ''' <summary>
    ''' Same column dialog and habstand rule as MausaufAufgabe, with the task taken from cm_spalte.
    ''' </summary>
    Private Sub SpalteEinstellen(sender As Object, e As EventArgs)
        Dim spalte As Integer
        spalte = cm_spalte
        ALP_SpalteEinstellenDLG.einrichten(li.habstand(spalte), li.etitel(spalte))
        If ALP_SpalteEinstellenDLG.ShowDialog() = Windows.Forms.DialogResult.OK Then
            If ALP_SpalteEinstellenDLG.RadioButton1.Checked Then
                li.habstand(spalte) = -1
            End If
            If ALP_SpalteEinstellenDLG.RadioButton2.Checked Then
                li.habstand(spalte) = CDbl(ALP_SpalteEinstellenDLG.TextBox1.Text) * 4
            End If
            If ALP_SpalteEinstellenDLG.RadioButton3.Checked Then li.habstand(spalte) = -2
            mw.ischanged = True
        End If
    End Sub
    Public Overrides ReadOnly Property Type() As Integer
        Get
            Type = 103
        End Get
    End Property

    ''' <summary>
    ''' Refreshes from li when the tab is activated, unless an edit or a right click is in progress,
    ''' so changes made in other tabs on the same list appear.
    ''' </summary>
    Public Overrides Sub ActivateTab()
        If fdone AndAlso Not (ev) Then
            aktualisieren()
        End If
    End Sub

    ''' <summary>
    ''' Runs the base behaviour first, then the same guarded refresh as ActivateTab.
    ''' </summary>
    Protected Overrides Sub focusEnter()
        MyBase.focusEnter()
        If fdone AndAlso Not (ev) Then
            aktualisieren()
        End If
    End Sub

    ''' <summary>
    ''' Liste and NGListe both return the same list object, li.
    ''' </summary>
    Public Overrides ReadOnly Property Liste As NG_Unterliste
        Get
            Liste = li
        End Get
    End Property

    Public Overrides ReadOnly Property NGListe As NG_Unterliste
        Get
            NGListe = li
        End Get
    End Property

    Public Sub res_print()
        If mw.drucken Then
            mw.NG_PrintRes(li)
        End If
    End Sub
    ''' <summary>
    ''' Unlike the other dialogs this one opens with Show, not modally, so the tab stays usable
    ''' while it is open. It receives the list, its class (li.top.top) and its subject (li.top).
    ''' </summary>
    Public Sub schuelerblatt()
        NG_NotenblattplusDruckDlg.vorbereiten(li, li.top.top, li.top)
        NG_NotenblattplusDruckDlg.Show()
    End Sub
End Class
