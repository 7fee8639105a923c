''' <summary>
''' Shows an editable exam-list grid for the list held in pl, with one row per student, header
''' strips above and an optional statistics box below. The constructors call processNew, which lays
''' out the panels and menu and then calls CreateForm. CreateForm builds the headers, has BuildList
''' sort the students and call ZeileAnlegen for each shown row, and finally loads every row with
''' fuellen. An edit, made by leaving a text box or clicking a check box, is written into pl, and
''' then fuellen(row) reloads that row from pl and CalcLine and statistik redraw the derived
''' results. Each row is tied to its student by the id stored in dyntext(row, 0).Name, and each of
''' its controls is named "row;column" so that handlers can find the row; the dialog flag keeps
''' handlers from acting while another one runs.
''' </summary>
Public Class NG_TAB_Pruefungsliste
    Inherits TAB_Master

    Public pl As NG_Hauptliste
    Dim List_Layer As Panel
    Public List_printH As Boolean
    Public List_feld As TextBox
    Private L_Kopf As Panel
    Private L_Info As Panel
    Private L_Main As Panel
    Private Panel1 As Panel
    Private Panel2 As scpanel
    ''' <summary>
    ''' Set True only at the end of CreateForm; until then CalcLine, ActivateTab and focusEnter
    ''' leave the rows alone.
    ''' </summary>
    Dim form_done As Boolean = False
    ''' <summary>
    ''' Re-entry guard: each edit or click handler sets it while it writes to pl and reloads, and
    ''' ignores events that arrive meanwhile.
    ''' </summary>
    Dim dialog As Boolean = False
    ''' <summary>
    ''' Flipped by the "Warnen beim Überschreiben" menu item and passed as the second argument of
    ''' the pl setters in L1Aendern, SPAendern and MPAendern.
    ''' </summary>
    Public wbub As Boolean = True
    Public wbag As Boolean = True
    ''' <summary>
    ''' When True, BuildList also creates rows and class headings for students for whom
    ''' pl.top.top.istschueler is False.
    ''' </summary>
    Public alaz As Boolean = False
    ''' <summary>
    ''' Number of rows BuildList created; the arrow-key handlers wrap at this bound and fuellen()
    ''' loops up to it.
    ''' </summary>
    Dim zeilen As Integer
    ''' <summary>
    ''' Student ids from pl in name order, filled by BuildList; holds at most 91 ids.
    ''' </summary>
    Private schuelerSort(90) As Integer
    ''' <summary>
    ''' Per row, box 0 is the 11/2 mark, box 1 is SP and box 2 is MP; there is room for 61 rows.
    ''' </summary>
    Dim dyntextf(60, 3) As TextBox
    ''' <summary>
    ''' Per row, the inclusion check boxes for half-years 0 to 2, as used by pl.EinbringenHj.
    ''' </summary>
    Dim gueltigFeld(60, 3) As CheckBox
    ''' <summary>
    ''' Per row, six labels: 0 number (its Name holds the student id), 1 name, 2 and 3 half-year
    ''' results, 4 exam result, 5 final result.
    ''' </summary>
    Dim dyntext(60, 10) As Label
    Dim kopftext(18) As Label
    Dim muprtext(16) As Label
    ''' <summary>
    ''' Per row, 32 what-if cells: indexes 0 to 15 give the exam result and 16 to 31 the final
    ''' result, for oral marks 15 down to 0.
    ''' </summary>
    Dim vsprtext(60, 32) As Label
    Dim klassenfeld(40) As Label
    ''' <summary>
    ''' Statistics grid: row 0 holds the point headings, rows 1 to 3 the counts and averages; column
    ''' 0 holds the row titles, columns 1 to 16 points 0 to 15, and column 17 the averages.
    ''' </summary>
    Dim statext(3, 18) As Label
    Dim ControlObject As Control
    Private wbuBut As ToolStripButton
    Private wbagBut As ToolStripButton
    Private tb As ToolStripButton
    Private zs_sch, zs_hj As Integer
    Public SUB_Menu As ContextMenuStrip
    Private MenId As Integer
    ''' <summary>
    ''' Decided in CreateForm from the first student found; when False, the 11/2 box and check box
    ''' are hidden, the headers read 13/1 and 13/2, and arrow navigation skips box 0.
    ''' </summary>
    Private IstK12 As Boolean = True

    ''' <summary>
    ''' Menu handler; the menu check mark mirrors the new value so it always matches wbub.
    ''' </summary>
    Private Sub ToggleUbers(sender As Object, e As EventArgs)
        wbub = Not wbub
        CType(sender, ToolStripMenuItem).Checked = wbub
    End Sub

    ''' <summary>
    ''' Keeps the column headers in Panel2 aligned with the rows in Panel1 when Panel1 is scrolled
    ''' sideways.
    ''' </summary>
    Private Sub Panelscroll(sender As Object, e As ScrollEventArgs)
        If e.ScrollOrientation = ScrollOrientation.HorizontalScroll Then
            Panel2.sox(-e.NewValue)
        End If
    End Sub

    ''' <summary>
    ''' The row set is built only once per instance, because CreateForm is guarded by form_done, so
    ''' showing or hiding students needs the list to be reopened through mw.PruefungslisteNeuÖffnen
    ''' with the new flag, which is also kept in pl.anzeigenAlle.
    ''' </summary>
    Private Sub AlleAnzeigen(sender As Object, e As EventArgs)
        alaz = Not alaz
        pl.anzeigenAlle = alaz
        CType(sender, ToolStripMenuItem).Checked = alaz
        mw.PruefungslisteNeuÖffnen(alaz, pl)
    End Sub

    ''' <summary>
    ''' Seeds the shared sort dialog with the current value and reopens the list only if the user
    ''' confirms a different one; BuildList handles 0 (flat by name) and 1 (grouped by Klasse), and
    ''' any other value builds no rows.
    ''' </summary>
    Private Sub Sortierung()
        DLG_Sort_HL.sortval = pl.Sortierung

        If DLG_Sort_HL.ShowDialog = DialogResult.OK Then
            If pl.Sortierung <> DLG_Sort_HL.sortval Then
                pl.Sortierung = DLG_Sort_HL.sortval
                mw.PruefungslisteNeuÖffnen(alaz, pl)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Leave handler of box 0 (the 11/2 mark). The text is passed to pl as typed, and fuellen then
    ''' shows whatever pl stored, so a rejected or reformatted entry is visible at once.
    ''' </summary>
    Private Sub L1Aendern(sender As Object, e As EventArgs)
        If Not dialog Then
            Dim schuelerId As Integer
            Dim zeile As Integer
            dialog = True
            Dim myTB As TextBox = CType(sender, TextBox)
            ' The box name "row;column", e.g. "3;0", gives row 3; sender.name works through late
            ' binding on Object.
            zeile = CInt(Split(sender.name, ";")(0))
            schuelerId = CInt(dyntext(zeile, 0).Name)
            pl.Leistung11ByIdStr(schuelerId, wbub) = myTB.Text
            fuellen(zeile)

            dialog = False

        End If

    End Sub

    ''' <summary>
    ''' Click handler of an inclusion check box. The name gives both indexes, e.g. "4;2" is row 4,
    ''' half-year 2. After the value is written, fuellen re-reads all three boxes from pl, so a
    ''' value pl does not keep is reset on screen.
    ''' </summary>
    Private Sub GFClick(sender As Object, e As EventArgs)
        If Not dialog Then
            Dim schuelerId As Integer
            Dim zeile, hj As Integer
            Dim myCB As CheckBox = CType(sender, CheckBox)
            Dim splitstring() As String
            splitstring = Split(sender.name, ";")
            zeile = CInt(splitstring(0))
            hj = CInt(splitstring(1))
            dialog = True
            schuelerId = CInt(dyntext(zeile, 0).Name)
            pl.EinbringenHj(schuelerId, hj) = myCB.Checked
            fuellen(zeile)
            ' The statistics box is redrawn because the inclusion changes the counts and averages
            ' of the whole list.
            statistik()
            dialog = False
        End If

    End Sub

    ''' <summary>
    ''' Arrow and Return navigation from box 0. Left wraps round to MP and Right goes to SP; Up from
    ''' row 0 goes to the last row and Down from the last row goes to row 0, e.g. with zeilen = 5
    ''' Down on row 4 lands on row 0.
    ''' </summary>
    Private Sub L1Tastendruck(sender As Object, e As PreviewKeyDownEventArgs)
        Dim zeile, feld As Integer
        Dim splitstring() As String
        If Not dialog Then
            splitstring = Split(sender.name, ";")
            zeile = CInt(splitstring(0))
            feld = CInt(splitstring(1))
            ' Column indexes above 2 are shifted down by one before they are used as a box index
            ' in the Down/Return case.
            If feld > 2 Then
                feld -= 1
            End If
            Select Case e.KeyCode
                Case Keys.Left
                    ' links

                    dyntextf(zeile, 2).Focus()
                    dyntextf(zeile, 2).SelectAll()
                    Exit Sub
                Case Keys.Right
                    'rechts

                    dyntextf(zeile, 1).Focus()
                    dyntextf(zeile, 1).SelectAll()
                    Exit Sub
                Case Keys.Up
                    'hoch
                    If zeile > 0 Then
                        dyntextf(zeile - 1, 0).Focus()
                        dyntextf(zeile - 1, 0).SelectAll()


                    Else
                        dyntextf(zeilen - 1, 0).Focus()
                        dyntextf(zeilen - 1, 0).SelectAll()

                    End If
                    Exit Sub
                ' Down and Return stay in the same column, so Return moves down the list instead
                ' of across it.
                Case Keys.Down, Keys.Return
                    'runter rechts
                    If zeile < zeilen - 1 Then
                        dyntextf(zeile + 1, feld).Focus()
                        dyntextf(zeile + 1, feld).SelectAll()

                    Else
                        dyntextf(0, feld).Focus()
                        dyntextf(0, feld).SelectAll()
                    End If
                    Exit Sub
            End Select

        End If

    End Sub

    ''' <summary>
    ''' Leave handler of the SP box; it works like L1Aendern, but passes False as the third setter
    ''' argument and writes to pl.SPruefByIdStr.
    ''' </summary>
    Private Sub SPAendern(sender As Object, e As EventArgs)
        If Not dialog Then
            dialog = True
            Dim myTB As TextBox = CType(sender, TextBox)
            Dim splitstring() As String
            Dim zeile, schuelerId As Integer
            splitstring = Split(sender.name, ";")
            zeile = CInt(splitstring(0))
            schuelerId = CInt(dyntext(zeile, 0).Name)
            pl.SPruefByIdStr(schuelerId, wbub, False) = myTB.Text
            fuellen(zeile)
            dialog = False
        End If
    End Sub

    ''' <summary>
    ''' Arrow navigation from the SP box. Left goes to box 0 only in a K12 list, since otherwise box
    ''' 0 is hidden and Left wraps round to MP; Right goes to MP, and Up and Down wrap within the SP
    ''' column.
    ''' </summary>
    Private Sub SPTastendruck(sender As Object, e As PreviewKeyDownEventArgs)
        Dim zeile As Integer
        Dim splitstring() As String
        If Not dialog Then
            splitstring = Split(sender.name, ";")
            zeile = CInt(splitstring(0))

            Select Case e.KeyCode
                Case Keys.Left
                    ' links
                    If IstK12 Then
                        dyntextf(zeile, 0).Focus()
                        dyntextf(zeile, 0).SelectAll()
                    Else
                        dyntextf(zeile, 2).Focus()
                        dyntextf(zeile, 2).SelectAll()
                    End If

                    Exit Sub
                Case Keys.Right
                    'rechts
                    dyntextf(zeile, 2).Focus()
                    dyntextf(zeile, 2).SelectAll()
                    Exit Sub
                Case Keys.Up
                    'hoch
                    If zeile > 0 Then
                        dyntextf(zeile - 1, 1).Focus()
                        dyntextf(zeile - 1, 1).SelectAll()
                    Else
                        dyntextf(zeilen - 1, 1).Focus()
                        dyntextf(zeilen - 1, 1).SelectAll()
                    End If
                    Exit Sub
                Case Keys.Down, Keys.Return
                    'runter rechts
                    If zeile < zeilen - 1 Then
                        dyntextf(zeile + 1, 1).Focus()
                        dyntextf(zeile + 1, 1).SelectAll()
                    Else
                        dyntextf(0, 1).Focus()
                        dyntextf(0, 1).SelectAll()
                    End If
                    Exit Sub
            End Select

        End If
    End Sub

    ''' <summary>
    ''' Leave handler of the MP box; it writes to pl.MPruefByIdStr with the same arguments as
    ''' SPAendern and then reloads the row.
    ''' </summary>
    Private Sub MPAendern(sender As Object, e As EventArgs)
        If Not dialog Then
            dialog = True
            Dim myTB As TextBox = CType(sender, TextBox)

            Dim splitstring() As String
            Dim zeile, schuelerId As Integer
            splitstring = Split(sender.name, ";")
            zeile = CInt(splitstring(0))
            schuelerId = CInt(dyntext(zeile, 0).Name)
            pl.MPruefByIdStr(schuelerId, wbub, False) = myTB.Text
            fuellen(zeile)

            dialog = False
        End If
    End Sub

    ''' <summary>
    ''' Arrow navigation from the MP box. Left goes to SP; Right wraps round to box 0 in a K12 list
    ''' and to SP otherwise, and Up and Down wrap within the MP column.
    ''' </summary>
    Private Sub MPTastendruck(sender As Object, e As PreviewKeyDownEventArgs)
        Dim zeile As Integer
        Dim splitstring() As String
        If Not dialog Then

            splitstring = Split(sender.name, ";")
            zeile = CInt(splitstring(0))


            Select Case e.KeyCode
                Case Keys.Left
                    ' links

                    dyntextf(zeile, 1).Focus()
                    dyntextf(zeile, 1).SelectAll()

                Case Keys.Right
                    'rechts
                    If IstK12 Then
                        dyntextf(zeile, 0).Focus()
                        dyntextf(zeile, 0).SelectAll()
                    Else
                        dyntextf(zeile, 1).Focus()
                        dyntextf(zeile, 1).SelectAll()
                    End If

                Case Keys.Up
                    'hoch
                    If zeile > 0 Then
                        dyntextf(zeile - 1, 2).Focus()
                        dyntextf(zeile - 1, 2).SelectAll()
                    Else
                        dyntextf(zeilen - 1, 2).Focus()
                        dyntextf(zeilen - 1, 2).SelectAll()
                    End If

                Case Keys.Down, Keys.Return
                    'runter rechts
                    If zeile < zeilen - 1 Then
                        dyntextf(zeile + 1, 2).Focus()
                        dyntextf(zeile + 1, 2).SelectAll()
                    Else
                        dyntextf(0, 2).Focus()
                        dyntextf(0, 2).SelectAll()
                    End If

            End Select
            dialog = False
        End If

    End Sub

    Private Sub CalcLine(zeile As Integer)
        ' liest alle Felder der zeile aus und berechnet alle relevanten Variablen,
        ' wie Abschlussergebnis, Summe der Punkte usw.



        Dim schuelerId As Integer

        ' The labels are written only after CreateForm has finished.
        If form_done Then


            schuelerId = CInt(dyntext(zeile, 0).Name)


            ' The id of the row being recomputed is written to mw.I_Schueler.Text.
            mw.I_Schueler.Text = schuelerId
            ' A half-year result is shown only while pl counts that half-year as valid; otherwise
            ' the cell shows "-".
            If pl.Hj_gueltigID(schuelerId, 0) Then
                dyntext(zeile, 2).Text = pl.HalbjahresErgebnisStr(schuelerId, 0, False)
            Else
                dyntext(zeile, 2).Text = "-"
            End If
            If pl.Hj_gueltigID(schuelerId, 1) Then
                dyntext(zeile, 3).Text = pl.HalbjahresErgebnisStr(schuelerId, 1, False)
            Else
                dyntext(zeile, 3).Text = "-"
            End If

            ' An exam result below 4 points is shown in red, e.g. 3 turns red and 4 stays black;
            ' the final result on the next lines follows the same rule.
            If pl.Pruefungsergebnis(schuelerId) < 4 Then
                dyntext(zeile, 4).ForeColor = Color.Red
            Else
                dyntext(zeile, 4).ForeColor = Color.Black
            End If
            dyntext(zeile, 4).Text = pl.PruefungsergebnisStr(schuelerId)

            dyntext(zeile, 5).Text = pl.AbschlussergebnisStr(schuelerId)
            If pl.Abschlussergebnis(schuelerId) < 4 Then
                dyntext(zeile, 5).ForeColor = Color.Red
            Else
                dyntext(zeile, 5).ForeColor = Color.Black
            End If

        End If
        ' Runs on every call, even before form_done, so each row refresh also updates the counts
        ' and averages.
        statistik()
    End Sub

    ''' <summary>
    ''' Reloads every created row from pl and then redraws the statistics once more at the end.
    ''' </summary>
    Private Sub fuellen()

        For j As Integer = 0 To zeilen - 1
            fuellen(j)
        Next
        statistik()

    End Sub

    ''' <summary>
    ''' Reloads one row from pl: the marks, the inclusion flags and the what-if cells, which show
    ''' for each oral exam mark 15 to 0 the exam result (upper half) and the final result (lower
    ''' half) it would give, coloured by their distance to the current results.
    ''' </summary>
    Private Sub fuellen(ByVal zeile As Integer)
        ' The id comes from the hidden Name of the number label, which ZeileAnlegen set.
        Dim schuelerId As Integer = CInt(dyntext(zeile, 0).Name)
        dyntextf(zeile, 0).Text = pl.Leistung11ByIdStr(schuelerId)
        dyntextf(zeile, 1).Text = pl.SPruefByIdStr(schuelerId)
        dyntextf(zeile, 2).Text = pl.MPruefByIdStr(schuelerId)
        For hj As Integer = 0 To 2
            gueltigFeld(zeile, hj).Checked = pl.EinbringenHj(schuelerId, hj)
        Next
        ' Cell k stands for the oral mark 15 - k, so the mark 15 is at the left (k = 0) and 0 at
        ' the right (k = 15), matching the muprtext headings; the final-result cell for the same
        ' mark sits 16 indexes later in the lower half.
        For k As Integer = 0 To 15
            vsprtext(zeile, k).Text = pl.WWPruefungsergebnisStr(schuelerId, 15 - k)
            vsprtext(zeile, k).BackColor = pl.WWPEFarbe(schuelerId, 15 - k)
            vsprtext(zeile, 16 + k).Text = pl.WWAbschlussergebnisStr(schuelerId, 15 - k)
            vsprtext(zeile, 16 + k).BackColor = pl.WWAEFarbe(schuelerId, 15 - k)
        Next
        ' CalcLine then refreshes the result labels and their colours from the values just
        ' written.
        CalcLine(zeile)
    End Sub

    ''' <summary>
    ''' Creates the 30 px row zeile at y for the student schuelerSort(i) under the columns of
    ''' CreateForm. Boxes and check boxes are named "row;column"; dyntext(row, 0).Name holds the id.
    ''' </summary>
    Private Sub ZeileAnlegen(ByVal i As Integer, ByVal y As Integer, ByVal zeile As Integer)
        Dim id As Integer = schuelerSort(i)
        ' Rows alternate between two theme colours by whether the row index is even or odd.
        Dim zf As Color = NG_Farben.AFarben(mw.farbTheme, zeile Mod 2)
        ' X positions and widths of the six labels, which line up with the kopftext headers: Nr at
        ' 0, Name at 30, 12/1 at 265, 12/2 at 310, Pr at 445 and AZ at 490.
        Dim lx() As Integer = {0, 30, 265, 310, 445, 490}
        Dim lb() As Integer = {30, 190, 28, 28, 45, 45}
        For s As Integer = 0 To 5
            dyntext(zeile, s) = New Label With {.Location = New Point(lx(s), y), .Size = New Size(lb(s), 30), .Font = FONT_A10B,
                                                .TextAlign = ContentAlignment.MiddleCenter, .BorderStyle = BorderStyle.FixedSingle, .BackColor = zf}
            Panel1.Controls.Add(dyntext(zeile, s))
        Next
        ' The id is kept as the label's Name; every handler reads it back with CInt.
        dyntext(zeile, 0).Name = id
        ' The row number shown starts at 1.
        dyntext(zeile, 0).Text = zeile + 1
        ' Named "row;1" so that debKlick can find the row from the click.
        dyntext(zeile, 1).Name = zeile & ";1"
        dyntext(zeile, 1).Text = mw.hauptdaten.SchuelerName(id)
        dyntext(zeile, 1).TextAlign = ContentAlignment.MiddleLeft
        AddHandler dyntext(zeile, 1).Click, AddressOf debKlick

        ' Box x positions: 220 under the 11/2 header, 355 under SP and 400 under MP; box 0 is 28
        ' px wide, so it leaves room for its check box.
        Dim fx() As Integer = {220, 355, 400}
        For s As Integer = 0 To 2
            dyntextf(zeile, s) = New TextBox With {.Name = zeile & ";" & s, .Location = New Point(fx(s), y + 5), .Size = New Size(If(s = 0, 28, 45), 20),
                                                   .Font = FONT_A10B, .TextAlign = HorizontalAlignment.Center, .BorderStyle = BorderStyle.FixedSingle}
            Panel1.Controls.Add(dyntextf(zeile, s))
        Next
        ' In a list that is not K12 there is no 11/2 mark, so box 0 is created but hidden.
        dyntextf(zeile, 0).Visible = IstK12
        AddHandler dyntextf(zeile, 0).Leave, AddressOf L1Aendern
        AddHandler dyntextf(zeile, 0).PreviewKeyDown, AddressOf L1Tastendruck
        AddHandler dyntextf(zeile, 1).Leave, AddressOf SPAendern
        AddHandler dyntextf(zeile, 1).PreviewKeyDown, AddressOf SPTastendruck
        AddHandler dyntextf(zeile, 2).Leave, AddressOf MPAendern
        AddHandler dyntextf(zeile, 2).PreviewKeyDown, AddressOf MPTastendruck

        ' Check box hj says whether 11/2 (0), the first (1) or the second half-year (2) counts.
        For hj As Integer = 0 To 2
            ' Each check box sits just right of the 28 px cell of its half-year: hj = 0 gives 249
            ' (box 0 ends at 248), hj = 1 gives 294 (12/1 label ends at 293) and hj = 2 gives 339
            ' (12/2 label ends at 338).
            gueltigFeld(zeile, hj) = New CheckBox With {.Name = zeile & ";" & hj, .Location = New Point(249 + 45 * hj, y + 5), .Size = New Size(16, 20)}
            Panel1.Controls.Add(gueltigFeld(zeile, hj))
            AddHandler gueltigFeld(zeile, hj).Click, AddressOf GFClick
        Next
        gueltigFeld(zeile, 0).Visible = IstK12

        ' k Mod 16 gives the column and k \ 16 gives the upper or lower half; for example k = 17
        ' is at x = 555 and y + 15. The two 15 px labels together fill the 30 px row.
        For k As Integer = 0 To 31
            vsprtext(zeile, k) = New Label With {.Location = New Point(535 + 20 * (k Mod 16), y + 15 * (k \ 16)), .Size = New Size(20, 15), .Font = FONT_A06N,
                                                 .TextAlign = ContentAlignment.MiddleCenter, .BorderStyle = BorderStyle.FixedSingle}
            Panel1.Controls.Add(vsprtext(zeile, k))
        Next
    End Sub



    ''' <summary>
    ''' Clicking a student's name shows a message box with the id and the value of
    ''' pl.SchnittAllerHalbjahrebyID for that student.
    ''' </summary>
    Private Sub debKlick(sender As Object, e As EventArgs)
        Dim splitstring() As String
        Dim schuelerId, zeile As Integer
        If Not dialog Then
            dialog = True
            splitstring = Split(sender.name, ";")
            zeile = CInt(splitstring(0))
            schuelerId = CInt(dyntext(zeile, 0).Name)
            MsgBox("id:" & schuelerId & vbCrLf & "Schnitt:" & pl.SchnittAllerHalbjahrebyID(schuelerId))

            dialog = False
        End If
    End Sub

    ''' <summary>
    ''' The parameter alaz hides the field of the same name, which is why the field is set through
    ''' Me.
    ''' </summary>
    Public Sub New(ByRef epl As NG_Hauptliste, ByRef alaz As Boolean)

        ' Dieser Aufruf ist für den Designer erforderlich.
        InitializeComponent()

        ' Fügen Sie Initialisierungen nach dem InitializeComponent()-Aufruf hinzu.
        Me.alaz = alaz
        ' Both copies are set before processNew, because BuildList reads the field when it decides
        ' which rows to create.
        epl.anzeigenAlle = alaz

        processNew(epl)

    End Sub

    ''' <summary>
    ''' Without a flag, alaz keeps its default False, so only students for whom istschueler is True
    ''' get rows.
    ''' </summary>
    Public Sub New(ByRef epl As NG_Hauptliste)

        ' Dieser Aufruf ist für den Designer erforderlich.
        InitializeComponent()

        ' Fügen Sie Initialisierungen nach dem InitializeComponent()-Aufruf hinzu.
        processNew(epl)
    End Sub

    ''' <summary>
    ''' Builds the layout: a 70 px header docked at the top, a 200 px statistics box docked at the
    ''' bottom and shown when pl.versteckt is True, and the main area in between holding the header
    ''' strip Panel2 and the scrolling grid Panel1.
    ''' </summary>
    Private Sub processNew(ByRef epl As NG_Hauptliste)
        Me.TAB_Klasse = epl.top.top
        Me.TAB_Fach = epl.top
        Me.Text = epl.top.top.Klasse & "-" & epl.top.Fach & "- Pruefungsliste"
        Me.pl = epl

        ' Erstellen der Kopfdaten und der Info-Box unten

        L_Kopf = New Panel
        L_Kopf.Width = Me.Width
        L_Kopf.Height = 70
        L_Kopf.Location = New Point(0, 10)
        Me.TAB_layer.Controls.Add(L_Kopf)
        L_Kopf.BorderStyle = BorderStyle.None
        L_Kopf.BackColor = NG_Farben.AFarben(mw.farbTheme, 4)
        L_Kopf.Dock = DockStyle.Top

        L_Info = New Panel
        L_Info.Width = Me.Width
        L_Info.Height = 200
        Me.TAB_layer.Controls.Add(L_Info)
        L_Info.BorderStyle = BorderStyle.None
        L_Info.BackColor = NG_Farben.AFarben(mw.farbTheme, 4)
        L_Info.Dock = DockStyle.Bottom
        L_Info.Visible = pl.versteckt

        'Erstellen der Vorlage für Hauptfenster

        L_Main = New Panel
        L_Main.Width = Me.TAB_layer.Width
        ' 280 is the 200 px statistics box plus 80 for the header area; with the box hidden only
        ' 80 is taken off.
        If pl.versteckt Then
            L_Main.Height = TAB_layer.Height - 280
        Else
            L_Main.Height = TAB_layer.Height - 80
        End If
        L_Main.Location = New Point(0, 75)

        Me.TAB_layer.Controls.Add(L_Main)
        L_Main.BorderStyle = BorderStyle.None
        L_Main.BackColor = NG_Farben.AFarben(mw.farbTheme, 6)
        Panel2 = New scpanel
        Panel2.Width = L_Main.Width - 2
        Panel2.Height = 35
        Panel2.Location = New Point(0, 0)
        L_Main.Controls.Add(Panel2)
        Panel2.BorderStyle = BorderStyle.None
        Panel2.BackColor = Color.White
        ' The header strip has its scroll bar hidden; Panelscroll moves it together with Panel1.
        Panel2.HorizontalScroll.Enabled = True
        Panel2.HorizontalScroll.Visible = False
        Panel1 = New Panel
        Panel1.Width = L_Main.Width - 5
        ' Panel1 starts below the 35 px header strip.
        Panel1.Height = L_Main.Height - 52
        Panel1.Location = New Point(0, 35)
        L_Main.Controls.Add(Panel1)
        Panel1.BorderStyle = BorderStyle.None
        Panel1.BackColor = Color.White
        Panel1.AutoScroll = True

        AddHandler Panel1.Scroll, AddressOf Panelscroll

        AddHandler L_Kopf.Paint, AddressOf paint_Kopf
        AddHandler TAB_layer.Resize, AddressOf resize_all

        ' Tab Toolmenu aufbereiten
        TAB_Menu.Items.Add("Liste drucken", My.Resources.Drucken, AddressOf print_list)
        TAB_Menu.Items.Add("Druckvorschau", My.Resources.Druckvorschau, AddressOf vorschau)
        TAB_Menu.Items.Add(New ToolStripSeparator)
        TAB_Menu.Items.Add("Statistik einblenden", Nothing, AddressOf Infofenster)
        TAB_Menu.Items.Add("Warnen beim Überschreiben", Nothing, AddressOf ToggleUbers)
        TAB_Menu.Items.Add("Listensortierung einstellen", Nothing, AddressOf Sortierung)
        TAB_Menu.Items.Add("Alle anzeigen", Nothing, AddressOf AlleAnzeigen)


        ' Indexes 8 and 10 refer to "Warnen beim Überschreiben" and "Alle anzeigen" only when
        ' TAB_Menu already holds four items before these seven are added.
        CType(TAB_Menu.Items.Item(8), ToolStripMenuItem).Checked = wbub
        CType(TAB_Menu.Items.Item(10), ToolStripMenuItem).Checked = alaz

        CreateForm()


    End Sub

    ''' <summary>
    ''' Runs only once per instance because of the form_done guard; it builds headers, rows and
    ''' statistics and then loads all rows.
    ''' </summary>
    Private Sub CreateForm()

        'ANfang CreateForm

        If (form_done = False) Then
            Panel1.SuspendLayout()
            ' Scans pl.SchuelerId(0) to (200) for the first student with a record; its JS value
            ' decides IstK12. If no such student is found, IstK12 keeps its initial True.
            For stnr As Integer = 0 To 200
                If mw.hauptdaten.SchuelerVonId(pl.SchuelerId(stnr)) IsNot Nothing Then
                    If mw.hauptdaten.SchuelerVonId(pl.SchuelerId(stnr)).JS = 12 Then
                        IstK12 = True
                    Else
                        IstK12 = False
                    End If

                    Exit For

                End If
            Next

            ' Header labels at the same x positions and widths as the row cells made by
            ' ZeileAnlegen.
            kopftext(0) = New Label
            kopftext(0).Name = "K_Nummer"
            kopftext(0).Location = New Point(0, 15)
            Panel2.Controls.Add(kopftext(0))
            kopftext(0).Width = 30
            kopftext(0).Height = 20
            kopftext(0).Text = "Nr"
            kopftext(0).Font = FONT_A08N
            kopftext(0).TextAlign = ContentAlignment.MiddleCenter
            kopftext(0).BorderStyle = BorderStyle.FixedSingle
            kopftext(0).BackColor = NG_Farben.AFarben(mw.farbTheme, 4)


            kopftext(1) = New Label
            kopftext(1).Name = "K_Name"
            kopftext(1).Location = New Point(30, 15)
            Panel2.Controls.Add(kopftext(1))
            kopftext(1).Width = 190
            kopftext(1).Height = 20
            kopftext(1).Text = "Name"
            kopftext(1).Font = FONT_A08N
            kopftext(1).TextAlign = ContentAlignment.MiddleCenter
            kopftext(1).BorderStyle = BorderStyle.FixedSingle
            kopftext(1).BackColor = NG_Farben.AFarben(mw.farbTheme, 4)

            kopftext(3) = New Label
            kopftext(3).Name = "K_1/2"
            kopftext(3).Location = New Point(220, 15)
            Panel2.Controls.Add(kopftext(3))
            kopftext(3).Width = 45
            kopftext(3).Height = 20
            kopftext(3).Text = "11/2"
            kopftext(3).Font = FONT_A08N
            kopftext(3).TextAlign = ContentAlignment.MiddleCenter
            kopftext(3).BorderStyle = BorderStyle.FixedSingle
            kopftext(3).BackColor = NG_Farben.AFarben(mw.farbTheme, 4)
            kopftext(3).Visible = IstK12

            kopftext(4) = New Label
            kopftext(4).Name = "K_12/1"
            kopftext(4).Location = New Point(265, 15)
            Panel2.Controls.Add(kopftext(4))
            kopftext(4).Width = 45
            kopftext(4).Height = 20
            If IstK12 = False Then
                kopftext(4).Text = "13/1"
            Else
                kopftext(4).Text = "12/1"
            End If
            kopftext(4).Font = FONT_A08N
            kopftext(4).TextAlign = ContentAlignment.MiddleCenter
            kopftext(4).BorderStyle = BorderStyle.FixedSingle
            kopftext(4).BackColor = NG_Farben.AFarben(mw.farbTheme, 4)

            kopftext(5) = New Label
            kopftext(5).Name = "K_12/2"
            kopftext(5).Location = New Point(310, 15)
            Panel2.Controls.Add(kopftext(5))
            kopftext(5).Width = 45
            kopftext(5).Height = 20
            If IstK12 = False Then
                kopftext(5).Text = "13/2"
            Else
                kopftext(5).Text = "12/2"
            End If
            kopftext(5).Font = FONT_A08N
            kopftext(5).TextAlign = ContentAlignment.MiddleCenter
            kopftext(5).BorderStyle = BorderStyle.FixedSingle
            kopftext(5).BackColor = NG_Farben.AFarben(mw.farbTheme, 4)

            kopftext(6) = New Label
            kopftext(6).Name = "K_SP"
            kopftext(6).Location = New Point(355, 15)
            Panel2.Controls.Add(kopftext(6))
            kopftext(6).Width = 45
            kopftext(6).Height = 20
            kopftext(6).Text = "SP"
            kopftext(6).Font = FONT_A08N
            kopftext(6).TextAlign = ContentAlignment.MiddleCenter
            kopftext(6).BorderStyle = BorderStyle.FixedSingle
            kopftext(6).BackColor = NG_Farben.AFarben(mw.farbTheme, 4)

            kopftext(7) = New Label
            kopftext(7).Name = "K_MP"
            kopftext(7).Location = New Point(400, 15)
            Panel2.Controls.Add(kopftext(7))
            kopftext(7).Width = 45
            kopftext(7).Height = 20
            kopftext(7).Text = "MP"
            kopftext(7).Font = FONT_A08N
            kopftext(7).TextAlign = ContentAlignment.MiddleCenter
            kopftext(7).BorderStyle = BorderStyle.FixedSingle
            kopftext(7).BackColor = NG_Farben.AFarben(mw.farbTheme, 4)

            kopftext(8) = New Label
            kopftext(8).Name = "K_Pr"
            kopftext(8).Location = New Point(445, 15)
            Panel2.Controls.Add(kopftext(8))
            kopftext(8).Width = 45
            kopftext(8).Height = 20
            kopftext(8).Text = "Pr"
            kopftext(8).Font = FONT_A08N
            kopftext(8).TextAlign = ContentAlignment.MiddleCenter
            kopftext(8).BorderStyle = BorderStyle.FixedSingle
            kopftext(8).BackColor = NG_Farben.AFarben(mw.farbTheme, 4)

            kopftext(9) = New Label
            kopftext(9).Name = "K_AZ"
            kopftext(9).Location = New Point(490, 15)
            Panel2.Controls.Add(kopftext(9))
            kopftext(9).Width = 45
            kopftext(9).Height = 20
            kopftext(9).Text = "AZ"
            kopftext(9).Font = FONT_A08N
            kopftext(9).TextAlign = ContentAlignment.MiddleCenter
            kopftext(9).BorderStyle = BorderStyle.FixedSingle
            kopftext(9).BackColor = NG_Farben.AFarben(mw.farbTheme, 4)

            ' Group headings on the upper 15 px line of the strip; each spans the columns of its
            ' group below, e.g. 220 to 355 over the three half-year columns.
            kopftext(10) = New Label
            kopftext(10).Name = "Nummer-42"
            kopftext(10).Location = New Point(220, 0)
            Panel2.Controls.Add(kopftext(10))
            kopftext(10).Width = 135
            kopftext(10).Height = 15
            kopftext(10).Text = "Halbjahresleistungen"
            kopftext(10).Font = FONT_A06N
            kopftext(10).TextAlign = ContentAlignment.MiddleCenter
            kopftext(10).BorderStyle = BorderStyle.FixedSingle
            kopftext(10).BackColor = NG_Farben.AFarben(mw.farbTheme, 4)

            kopftext(11) = New Label
            kopftext(11).Name = "Nummer-43"
            kopftext(11).Location = New Point(355, 0)
            Panel2.Controls.Add(kopftext(11))
            kopftext(11).Width = 135
            kopftext(11).Height = 15
            kopftext(11).Text = "Prüfung"
            kopftext(11).Font = FONT_A06N
            kopftext(11).TextAlign = ContentAlignment.MiddleCenter
            kopftext(11).BorderStyle = BorderStyle.FixedSingle
            kopftext(11).BackColor = NG_Farben.AFarben(mw.farbTheme, 4)

            kopftext(12) = New Label
            kopftext(12).Name = "Nummer-44"
            kopftext(12).Location = New Point(535, 0)
            Panel2.Controls.Add(kopftext(12))
            kopftext(12).Width = 320
            kopftext(12).Height = 15
            kopftext(12).Text = "Einfluss mündliche Prüfung"
            kopftext(12).Font = FONT_A06N
            kopftext(12).TextAlign = ContentAlignment.MiddleCenter
            kopftext(12).BorderStyle = BorderStyle.FixedSingle
            kopftext(12).BackColor = NG_Farben.AFarben(mw.farbTheme, 4)

            ' The oral-mark headings read 15 down to 0 from left to right, one 20 px cell over
            ' each what-if column.
            For zaehler As Integer = 0 To 15
                muprtext(zaehler) = New Label
                muprtext(zaehler).Name = "Feld " & 15 - zaehler
                muprtext(zaehler).Location = New Point(535 + 20 * zaehler, 15)
                Panel2.Controls.Add(muprtext(zaehler))
                muprtext(zaehler).Width = 20
                muprtext(zaehler).Height = 20
                muprtext(zaehler).Text = 15 - zaehler
                muprtext(zaehler).Font = FONT_A06N
                muprtext(zaehler).TextAlign = ContentAlignment.MiddleCenter
                muprtext(zaehler).BorderStyle = BorderStyle.FixedSingle
                muprtext(zaehler).BackColor = NG_Farben.AFarben(mw.farbTheme, 4)
            Next


            ' The rows are created while Panel1's layout is suspended.
            BuildList()
            Panel1.ResumeLayout()
            L_Info.SuspendLayout()

            ' Statistics titles in column 0 of statext; the rows alternate between theme colours 1
            ' and 0.
            ControlObject = New Label
            ControlObject.Name = "stat00"
            ControlObject.Location = New Point(10, 10)
            L_Info.Controls.Add(ControlObject)
            statext(0, 0) = ControlObject
            statext(0, 0).Width = 120
            statext(0, 0).Height = 25
            statext(0, 0).Text = "Punkte"
            statext(0, 0).Font = FONT_A08B
            statext(0, 0).TextAlign = ContentAlignment.MiddleLeft
            statext(0, 0).BorderStyle = BorderStyle.FixedSingle
            statext(0, 0).BackColor = NG_Farben.AFarben(mw.farbTheme, 1)

            ControlObject = New Label
            ControlObject.Name = "stat10"
            ControlObject.Location = New Point(10, 35)
            L_Info.Controls.Add(ControlObject)
            statext(1, 0) = ControlObject
            statext(1, 0).Width = 120
            statext(1, 0).Height = 25
            statext(1, 0).Text = "Halbjahre"
            statext(1, 0).Font = FONT_A08B
            statext(1, 0).TextAlign = ContentAlignment.MiddleLeft
            statext(1, 0).BorderStyle = BorderStyle.FixedSingle
            statext(1, 0).BackColor = NG_Farben.AFarben(mw.farbTheme, 0)

            ControlObject = New Label
            ControlObject.Name = "stat20"
            ControlObject.Location = New Point(10, 60)
            L_Info.Controls.Add(ControlObject)
            statext(2, 0) = ControlObject
            statext(2, 0).Width = 120
            statext(2, 0).Height = 25
            statext(2, 0).Text = "Prüfung"
            statext(2, 0).Font = FONT_A08B
            statext(2, 0).TextAlign = ContentAlignment.MiddleLeft
            statext(2, 0).BorderStyle = BorderStyle.FixedSingle
            statext(2, 0).BackColor = NG_Farben.AFarben(mw.farbTheme, 1)

            ControlObject = New Label
            ControlObject.Name = "stat30"
            ControlObject.Location = New Point(10, 85)
            L_Info.Controls.Add(ControlObject)
            statext(3, 0) = ControlObject
            statext(3, 0).Width = 120
            statext(3, 0).Height = 25
            statext(3, 0).Text = "Abschlussergebnis"
            statext(3, 0).Font = FONT_A08B
            statext(3, 0).TextAlign = ContentAlignment.MiddleLeft
            statext(3, 0).BorderStyle = BorderStyle.FixedSingle
            statext(3, 0).BackColor = NG_Farben.AFarben(mw.farbTheme, 0)

            ' Point value jTel goes in column jTel + 1, placed at x = 130 + (15 - jTel) * 25, so
            ' 15 is at the left (130) and 0 at the right (505), in the same order as the grid.
            ' Rows 1 to 3 show the counts from pl.AnzahlPunktePrStr for kinds 0, 1 and 2.
            For jTel As Integer = 0 To 15
                ControlObject = New Label
                ControlObject.Name = "stat0" & jTel
                ControlObject.Location = New Point(130 + (15 - jTel) * 25, 10)
                L_Info.Controls.Add(ControlObject)
                statext(0, jTel + 1) = ControlObject
                statext(0, jTel + 1).Width = 25
                statext(0, jTel + 1).Height = 25
                statext(0, jTel + 1).Text = jTel
                statext(0, jTel + 1).Font = FONT_A08B
                statext(0, jTel + 1).TextAlign = ContentAlignment.MiddleCenter
                statext(0, jTel + 1).BorderStyle = BorderStyle.FixedSingle
                statext(0, jTel + 1).BackColor = NG_Farben.AFarben(mw.farbTheme, 1)

                ControlObject = New Label
                ControlObject.Name = "stat1" & jTel
                ControlObject.Location = New Point(130 + (15 - jTel) * 25, 35)
                L_Info.Controls.Add(ControlObject)
                statext(1, jTel + 1) = ControlObject
                statext(1, jTel + 1).Width = 25
                statext(1, jTel + 1).Height = 25
                statext(1, jTel + 1).Text = pl.AnzahlPunktePrStr(jTel, 0)
                statext(1, jTel + 1).Font = FONT_A08B
                statext(1, jTel + 1).TextAlign = ContentAlignment.MiddleCenter
                statext(1, jTel + 1).BorderStyle = BorderStyle.FixedSingle
                statext(1, jTel + 1).BackColor = NG_Farben.AFarben(mw.farbTheme, 0)

                ControlObject = New Label
                ControlObject.Name = "stat2" & jTel
                ControlObject.Location = New Point(130 + (15 - jTel) * 25, 60)
                L_Info.Controls.Add(ControlObject)
                statext(2, jTel + 1) = ControlObject
                statext(2, jTel + 1).Width = 25
                statext(2, jTel + 1).Height = 25
                statext(2, jTel + 1).Text = pl.AnzahlPunktePrStr(jTel, 1)
                statext(2, jTel + 1).Font = FONT_A08B
                statext(2, jTel + 1).TextAlign = ContentAlignment.MiddleCenter
                statext(2, jTel + 1).BorderStyle = BorderStyle.FixedSingle
                statext(2, jTel + 1).BackColor = NG_Farben.AFarben(mw.farbTheme, 1)
                ControlObject = New Label
                ControlObject.Name = "stat3" & jTel
                ControlObject.Location = New Point(130 + (15 - jTel) * 25, 85)
                L_Info.Controls.Add(ControlObject)
                statext(3, jTel + 1) = ControlObject
                statext(3, jTel + 1).Width = 25
                statext(3, jTel + 1).Height = 25
                statext(3, jTel + 1).Text = pl.AnzahlPunktePrStr(jTel, 2)
                statext(3, jTel + 1).Font = FONT_A08B
                statext(3, jTel + 1).TextAlign = ContentAlignment.MiddleCenter
                statext(3, jTel + 1).BorderStyle = BorderStyle.FixedSingle
                statext(3, jTel + 1).BackColor = NG_Farben.AFarben(mw.farbTheme, 0)
            Next


            ' The average labels start at x = 530, just where the 0-point column (505 + 25) ends.
            ControlObject = New Label
            ControlObject.Name = "stat17"
            ControlObject.Location = New Point(530, 35)
            L_Info.Controls.Add(ControlObject)
            statext(1, 17) = ControlObject
            statext(1, 17).Width = 150
            statext(1, 17).Height = 25
            statext(1, 17).Text = "Schnitt:" & pl.NotenSchnittPrStr(0) & " (" & pl.PunkteSchnittPrStr(0) & " Punkte)"
            statext(1, 17).Font = FONT_A08B
            statext(1, 17).TextAlign = ContentAlignment.MiddleCenter
            statext(1, 17).BorderStyle = BorderStyle.FixedSingle
            statext(1, 17).BackColor = NG_Farben.AFarben(mw.farbTheme, 0)

            ControlObject = New Label
            ControlObject.Name = "stat27"
            ControlObject.Location = New Point(530, 60)
            L_Info.Controls.Add(ControlObject)
            statext(2, 17) = ControlObject
            statext(2, 17).Width = 150
            statext(2, 17).Height = 25
            statext(2, 17).Text = "Schnitt:" & pl.NotenSchnittPrStr(1) & " (" & pl.PunkteSchnittPrStr(1) & " Punkte)"
            statext(2, 17).Font = FONT_A08B
            statext(2, 17).TextAlign = ContentAlignment.MiddleCenter
            statext(2, 17).BorderStyle = BorderStyle.FixedSingle
            statext(2, 17).BackColor = NG_Farben.AFarben(mw.farbTheme, 1)
            ControlObject = New Label
            ControlObject.Name = "stat37"
            ControlObject.Location = New Point(530, 85)
            L_Info.Controls.Add(ControlObject)
            statext(3, 17) = ControlObject
            statext(3, 17).Width = 150
            statext(3, 17).Height = 25
            statext(3, 17).Text = "Schnitt:" & pl.NotenSchnittPrStr(2) & " (" & pl.PunkteSchnittPrStr(2) & " Punkte)"
            statext(3, 17).Font = FONT_A08B
            statext(3, 17).TextAlign = ContentAlignment.MiddleCenter
            statext(3, 17).BorderStyle = BorderStyle.FixedSingle
            statext(3, 17).BackColor = NG_Farben.AFarben(mw.farbTheme, 0)

            L_Info.ResumeLayout()
            ' form_done must be True before fuellen, because CalcLine writes no labels until then.
            form_done = True
            fuellen()

        End If

    End Sub

    ''' <summary>
    ''' Fills schuelerSort in name order and creates the rows according to pl.Sortierung; it leaves
    ''' zeilen at the number of rows made.
    ''' </summary>
    Private Sub BuildList()
        Dim sortCount As Integer
        Dim klassen(40) As String
        Dim swap, change As Boolean
        Dim dum As Integer
        Dim newklass As String
        ' pl.SchuelerSync is called first, and pl.AnzSchueler and pl.SchuelerId are read only
        ' after it.
        pl.SchuelerSync()
        For zeisch As Integer = 0 To pl.AnzSchueler - 1
            schuelerSort(zeisch) = pl.SchuelerId(zeisch)
        Next

        If pl.AnzSchueler > 1 Then
            ' Bubble sort by student name with String.Compare; the passes repeat until one makes
            ' no swap.
            Do
                swap = False
                For zaehler As Integer = pl.AnzSchueler - 1 To 1 Step -1

                    If String.Compare(mw.hauptdaten.SchuelerName(schuelerSort(zaehler)), mw.hauptdaten.SchuelerName(schuelerSort(zaehler - 1))) < 0 Then
                        dum = schuelerSort(zaehler)
                        schuelerSort(zaehler) = schuelerSort(zaehler - 1)
                        schuelerSort(zaehler - 1) = dum
                        dum = -1
                        swap = True
                    End If
                Next
            Loop Until swap = False
        End If
        sortCount = 0
        Select Case pl.Sortierung
            Case 0
                ' Flat list: i indexes schuelerSort, while sortCount counts only the rows created,
                ' so rows stay consecutive when students are left out.
                For i As Integer = 0 To pl.AnzSchueler - 1

                    If pl.top.top.istschueler(schuelerSort(i)) Or alaz Then
                        ZeileAnlegen(i, sortCount * 30, sortCount)
                        sortCount += 1

                    End If

                Next
            Case 1
                Dim anzKl As Integer = 0
                Dim klgrenze As Integer = 0
                ' Collects each distinct Klasse once, in order of first appearance. klassen holds
                ' up to 41 names.
                For cis As Integer = 0 To pl.AnzSchueler - 1
                    ' Students without a record are listed under the class name "Gelöscht"; the
                    ' row loop further down skips them, so only the heading can appear.
                    change = True
                    For czk As Integer = 0 To anzKl - 1
                        If mw.hauptdaten.SchuelerVonId(schuelerSort(cis)) IsNot Nothing AndAlso klassen(czk) = mw.hauptdaten.SchuelerVonId(schuelerSort(cis)).Klasse Then
                            change = False
                            Exit For
                        End If
                    Next
                    If change = True Then
                        If mw.hauptdaten.SchuelerVonId(schuelerSort(cis)) IsNot Nothing Then
                            klassen(anzKl) = mw.hauptdaten.SchuelerVonId(schuelerSort(cis)).Klasse
                        Else
                            klassen(anzKl) = "Gelöscht"
                        End If
                        anzKl += 1


                    End If
                Next

                ' Class names are sorted with the same bubble sort as the names.
                If anzKl > 1 Then
                    Do
                        swap = False
                        For zaehler As Integer = anzKl - 1 To 1 Step -1

                            If String.Compare(klassen(zaehler), klassen(zaehler - 1)) < 0 Then
                                newklass = klassen(zaehler)
                                klassen(zaehler) = klassen(zaehler - 1)
                                klassen(zaehler - 1) = newklass
                                dum = -1
                                swap = True
                            End If
                        Next
                    Loop Until swap = False
                End If

                For i As Integer = 0 To anzKl - 1
                    change = False
                    ' Without alaz, a class gets a heading only if at least one of its students
                    ' passes pl.top.top.istschueler.
                    If alaz = False Then
                        For cis As Integer = 0 To pl.AnzSchueler - 1

                            If Not mw.hauptdaten.SchuelerVonId(schuelerSort(cis)) Is Nothing Then


                                If mw.hauptdaten.SchuelerVonId(schuelerSort(cis)).Klasse = klassen(i) Then
                                    If pl.top.top.istschueler(schuelerSort(cis)) Then
                                        change = True
                                    End If
                                End If

                            End If

                        Next
                    End If

                    If alaz = True Or change = True Then
                        klassenfeld(i) = New Label
                        klassenfeld(i).Name = "Klasse" & i
                        ' The vertical position adds 40 px for each heading placed so far to the
                        ' 30 px rows. Example: after a first class with 3 rows, the second heading
                        ' is at 3*30 + 40 = 130 and its first row at 90 + 80 = 170.
                        klassenfeld(i).Location = New Point(0, sortCount * 30 + klgrenze)
                        Panel1.Controls.Add(klassenfeld(i))
                        klassenfeld(i).Width = 300
                        klassenfeld(i).Height = 40
                        klassenfeld(i).Text = klassen(i)
                        klassenfeld(i).Font = FONT_A16B
                        klassenfeld(i).TextAlign = ContentAlignment.MiddleLeft
                        klassenfeld(i).BorderStyle = BorderStyle.None
                        klassenfeld(i).BackColor = NG_Farben.AFarben(mw.farbTheme, 6)
                        klgrenze += 40

                        For cis As Integer = 0 To pl.AnzSchueler - 1

                            If Not mw.hauptdaten.SchuelerVonId(schuelerSort(cis)) Is Nothing Then

                                If mw.hauptdaten.SchuelerVonId(schuelerSort(cis)).Klasse = klassen(i) Then
                                    If pl.top.top.istschueler(schuelerSort(cis)) Or alaz Then
                                        ' cis is passed as the index into schuelerSort and
                                        ' sortCount as the row index; students stay in name order
                                        ' within each class.
                                        ZeileAnlegen(cis, sortCount * 30 + klgrenze, sortCount)
                                        sortCount += 1
                                    End If

                                End If
                            End If

                        Next


                    End If

                Next
        End Select

        zeilen = sortCount
    End Sub

    ''' <summary>
    ''' For each of the three kinds, rewrites the 16 counts and the average line from pl.
    ''' </summary>
    Private Sub statistik()
        For zeile As Integer = 0 To 2
            For punkte As Integer = 0 To 15

                statext(zeile + 1, punkte + 1).Text = pl.AnzahlPunktePrStr(punkte, zeile)
            Next
            statext(1 + zeile, 17).Text = "Schnitt:" & pl.NotenSchnittPrStr(zeile) & " (" & pl.PunkteSchnittPrStr(zeile) & " Punkte)"
        Next
    End Sub

    ''' <summary>
    ''' Resize handler: keeps L_Main between the header and the statistics box using the same 280/80
    ''' rule as processNew, then fits both panels to the new width.
    ''' </summary>
    Private Sub resize_all(ByVal sender As Object, ByVal e As EventArgs)
        If L_Main IsNot Nothing Then

            L_Main.Width = Me.TAB_layer.Width
            If L_Info.Visible = True Then
                L_Main.Height = TAB_layer.Height - 280
            Else
                L_Main.Height = TAB_layer.Height - 80
            End If
        End If
        Panel1.Height = L_Main.Height - 52
        Panel1.Width = L_Main.Width - 2
        Panel2.Width = L_Main.Width - 2

    End Sub

    ''' <summary>
    ''' Toggles the statistics box and resizes the main area to match. The new state is kept in
    ''' pl.versteckt, which processNew reads the next time the list is opened.
    ''' </summary>
    Private Sub Infofenster()
        If L_Info.Visible = False Then
            L_Main.Height = TAB_layer.Height - 280
            L_Info.Visible = Not L_Info.Visible

        Else
            L_Info.Visible = Not L_Info.Visible
            L_Main.Height = TAB_layer.Height - 80
        End If
        pl.versteckt = L_Info.Visible
        Panel1.Height = L_Main.Height - 52
        Panel1.Width = L_Main.Width - 5

    End Sub

    ''' <summary>
    ''' Draws the header text. The second column starts 50 px right of the wider of the two measured
    ''' strings, so long class names do not overlap it.
    ''' </summary>
    Private Sub paint_Kopf(sender As Object, e As System.Windows.Forms.PaintEventArgs)
        Dim zs, zp As Integer
        e.Graphics.DrawString("Klasse : " & pl.top.top.Klasse, FONT_A11B, Brushes.Black, 3, 25)
        e.Graphics.DrawString("Prüfungsliste", FONT_A11B, Brushes.Black, 3, 45)
        zs = e.Graphics.MeasureString("Prüfungsliste", FONT_A11B).Width
        zp = e.Graphics.MeasureString("Gruppe : " & pl.top.top.Klasse, FONT_A11B).Width
        If zp > zs Then zs = zp

        e.Graphics.DrawString("Schuljahr " & mw.hauptdaten.Schuljahr, FONT_A11B, Brushes.Black, 53 + zs, 45)
        e.Graphics.DrawString("Fach : " & pl.top.Fach, FONT_A11B, Brushes.Black, 53 + zs, 25)
    End Sub

    ''' <summary>
    ''' Passes pl and pl.Node + 1 to mw.NG_PrintVorschau, the same arguments that print_list passes
    ''' to mw.NG_Printlist.
    ''' </summary>
    Private Sub vorschau()
        mw.NG_PrintVorschau(pl, pl.Node + 1)
    End Sub

    Private Sub print_list()
        mw.NG_Printlist(pl, pl.Node + 1)
    End Sub


    ''' <summary>
    ''' After the base class runs, the main area height is set again for the current visibility of
    ''' the statistics box; FreeMe does the same.
    ''' </summary>
    Public Overrides Sub CatchMe()
        MyBase.CatchMe()

        If L_Info.Visible Then
            L_Main.Height = TAB_layer.Height - 280
        Else
            L_Main.Height = TAB_layer.Height - 80
        End If
    End Sub

    Public Overrides Sub FreeMe()
        MyBase.FreeMe()
        If L_Info.Visible = True Then
            L_Main.Height = TAB_layer.Height - 280
        Else
            L_Main.Height = TAB_layer.Height - 80
        End If

    End Sub

    Public Overrides ReadOnly Property Type() As Integer
        Get
            Return 110
        End Get
    End Property

    Public Overrides ReadOnly Property NGListe() As NG_Unterliste
        Get
            Return pl
        End Get
    End Property

    ''' <summary>
    ''' Reloads all rows whenever the tab is activated, so changes made to pl elsewhere show up;
    ''' focusEnter does the same when the tab gets focus.
    ''' </summary>
    Public Overrides Sub ActivateTab()
        If form_done Then
            fuellen()
        End If
    End Sub

    Protected Overrides Sub focusEnter()
        MyBase.focusEnter()
        If form_done Then fuellen()
    End Sub
End Class
