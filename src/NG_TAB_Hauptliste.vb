' Displays one subject's main grade list as a grid of per-pupil rows and lets the user edit it,
' reading every value from pl and writing edits back to it when a box loses focus. processNew lays
' out the header strip, the row area, the statistics strip and the menu. CreateForm then builds
' the column headers, BuildList sorts the pupils and lays out the rows through ZeileAnlegen, and
' fuellen loads every box from pl. Each box's Leave handler reads its row and index from its name
' and the pupil id from the row's id label, writes to pl, and refills that row, whose CalcLine
' recomputes the averages and calls statistik for the totals. PreviewKeyDown handlers move focus
' across the grid, and the shared dialog flag keeps handlers from re-entering while one runs or a
' modal dialog takes focus. Changing the sort mode or the show-all setting goes through
' mw.HauptlisteNeuÖffnen, because rows are built only once per form.
Public Partial Class NG_TAB_Hauptliste
    Inherits TAB_Master
    ''' <summary>
    ''' The form reads every shown value from this and writes each edit back to it; the controls
    ''' only mirror it, and fuellen reloads them from it.
    ''' </summary>
    Public pl As NG_Hauptliste

    Dim List_Layer As Panel
    Public List_printH As Boolean
    Public List_feld As TextBox

    ''' <summary>
    ''' L_Kopf is the painted title strip docked at the top, L_Info the statistics strip docked at
    ''' the bottom, and L_Main the area at y 75, which holds the column header Panel2 above the
    ''' scrolling rows in Panel1.
    ''' </summary>
    Dim L_Kopf As Panel
    Dim L_Info As Panel
    Dim L_Main As Panel
    Dim Panel1 As Panel
    Dim Panel2 As scpanel

    ''' <summary>
    ''' Becomes True at the end of CreateForm. CalcLine, ActivateTab and focusEnter skip their work
    ''' before then, and CreateForm builds only while it is False.
    ''' </summary>
    Dim form_done As Boolean = False
    ''' <summary>
    ''' Re-entry guard, set while a handler writes to pl and refills rows, so that Leave and key
    ''' events fired while a modal dialog holds focus are ignored instead of writing again.
    ''' </summary>
    Dim dialog As Boolean = False

    ''' <summary>
    ''' wbub is passed to the SaStr and MnStr setters and wbag to the mg and meg setters; the two
    ''' warning menu items toggle them.
    ''' </summary>
    Public wbub As Boolean = True
    Public wbag As Boolean = True

    ''' <summary>
    ''' When True, BuildList also creates rows for pupils for whom istschueler returns False; the
    ''' value is copied to pl.anzeigenAlle.
    ''' </summary>
    Public alaz As Boolean = False

    ''' <summary>
    ''' Number of rows BuildList created. Every loop over rows and the wrap-around in the key
    ''' handlers depend on it.
    ''' </summary>
    Dim zeilen As Integer
    ''' <summary>
    ''' Pupil ids in name order. BuildList's entry i belongs to sorted position i, so the list holds
    ''' at most 91 pupils.
    ''' </summary>
    Dim schuelerSort(90) As Integer
    ''' <summary>
    ''' Columns per row: 0 to 3 are exam boxes, 4 to 17 task names, 18 to 31 task weights and 32 to
    ''' 45 marks, each task range covering tasks 0 to 13.
    ''' </summary>
    Dim dyntextfeld(60, 46) As TextBox
    ''' <summary>
    ''' One validity box per row and half-year, index 0 or 1.
    ''' </summary>
    Dim gueltigFeld(60, 2) As CheckBox
    ''' <summary>
    ''' Labels per row: 0 number, 1 name, 2 pupil id. For half-year h, 3 + 3h is the other average,
    ''' 4 + 3h the half-year average and 5 + 3h the half-year result; 9 is the year result.
    ''' </summary>
    Dim dyntext(60, 10) As Label
    Dim kopftext(18) As Label
    ''' <summary>
    ''' Class headings for sort mode 1, indexed by the class's position after sorting.
    ''' </summary>
    Dim klassenfeld(40) As Label
    ''' <summary>
    ''' Header boxes: 0 to 13 hold task names and 14 to 27 the matching weights. Both boxes of task
    ''' f are named f, so handlers get the task index from the name.
    ''' </summary>
    Dim kopftextfeld(28) As TextBox
    ''' <summary>
    ''' Statistics labels. Column 0 holds titles, columns 1 to 16 the points 0 to 15 and column 17
    ''' the averages. Row 0 holds the point headings and rows 1 to 3 the counts.
    ''' </summary>
    Dim statext(3, 18) As Label
    Dim ControlObject As Control
    Dim wbuBut As ToolStripButton
    Dim wbagBut As ToolStripButton
    Dim tb As ToolStripButton
    Dim zs_sch As Integer
    Dim zs_hj As Integer

    ''' <summary>
    ''' Context menu of a name label, rebuilt on every click by NameClick.
    ''' </summary>
    Public SUB_Menu As ContextMenuStrip
    ''' <summary>
    ''' Pupil id of the row whose name was clicked last; Legast acts on it.
    ''' </summary>
    Dim MenId As Integer
    Dim K11nF As Boolean = False


    ''' <summary>
    ''' Flips the overwrite-warning flag and mirrors it in the menu item's check mark; it applies
    ''' from the next exam or mark edit.
    ''' </summary>
    Private Sub ToggleUbers(ByVal sender As Object, ByVal e As System.EventArgs)
        wbub = Not wbub
        DirectCast(sender, ToolStripMenuItem).Checked = wbub
    End Sub
    ''' <summary>
    ''' Same for the weight-change flag passed to the mg and meg setters.
    ''' </summary>
    Private Sub ToggleGewicht(ByVal sender As Object, ByVal e As System.EventArgs)
        wbag = Not wbag
        DirectCast(sender, ToolStripMenuItem).Checked = wbag
    End Sub

    ''' <summary>
    ''' Keeps the header aligned with the rows. A horizontal scroll of Panel1 hands the negated
    ''' offset to Panel2, whose own scroll bar is hidden in processNew; vertical scrolls leave the
    ''' header where it is.
    ''' </summary>
    Private Sub Panelscroll(ByVal sender As Object, ByVal e As ScrollEventArgs)
        Select Case e.ScrollOrientation
            Case ScrollOrientation.HorizontalScroll
                Panel2.sox(-e.NewValue)
        End Select
    End Sub
    ''' <summary>
    ''' Toggles the show-all setting. Rows are built only once per form, so a refill cannot change
    ''' which rows exist; the new setting and pl go to mw.HauptlisteNeuÖffnen instead.
    ''' </summary>
    Private Sub AlleAnzeigen(ByVal sender As Object, ByVal e As System.EventArgs)
        alaz = Not alaz
        pl.anzeigenAlle = alaz
        DirectCast(sender, ToolStripMenuItem).Checked = alaz
        mw.HauptlisteNeuÖffnen(alaz, pl)
    End Sub
    Private Sub SchnitteDrucken(ByVal sender As Object, ByVal e As System.EventArgs)
        pl.printkomma = Not pl.printkomma
        DirectCast(sender, ToolStripMenuItem).Checked = pl.printkomma
    End Sub

    ''' <summary>
    ''' Shows the sort dialog preset with the current mode. mw.HauptlisteNeuÖffnen is called only on
    ''' OK with a changed mode, since BuildList reads the mode only while building rows.
    ''' </summary>
    Private Sub Sortierung()
        DLG_Sort_HL.sortval = pl.Sortierung
        If DLG_Sort_HL.ShowDialog = Windows.Forms.DialogResult.OK Then
            If DLG_Sort_HL.sortval <> pl.Sortierung Then
                pl.Sortierung = DLG_Sort_HL.sortval
                mw.HauptlisteNeuÖffnen(alaz, pl)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Leave handler of a header task-name box. When the text differs from pl.ma(x), the dialog
    ''' opens with the old value. On OK the header value is set, and the dialog's choice spreads it
    ''' to rows: 1 to every shown row, 2 to rows whose task name equals the old value, 3 to rows
    ''' whose mn value is -1. Only rows built on this form are touched. fuellen then reloads
    ''' everything, which also puts pl.ma(x) back into the header after a cancel.
    ''' </summary>
    Private Sub ArtAendernEvent(ByVal sender As Object, ByVal e As System.EventArgs)
        If Not dialog Then
            dialog = True
            ' Both header boxes of a task carry the task's index as their name, so x is 0 to 13.
            Dim x As Integer = CInt(sender.name)
            Dim neuerText As String = kopftextfeld(x).Text
            If pl.ma(x) <> kopftextfeld(x).Text Then
                DLG_Aendern1.inhalt = pl.ma(x)
                If DLG_Aendern1.ShowDialog = DialogResult.OK Then
                    pl.ma(x, False) = neuerText
                    Select Case DLG_Aendern1.wahl
                        Case 1
                            For f As Integer = 0 To zeilen - 1
                                pl.mnd(pl.SchuelerIndex(dyntext(f, 2).Text), x) = pl.ma(x)
                            Next
                        Case 2
                            For f As Integer = 0 To zeilen - 1
                                ' inhalt still holds the old header value, so this matches rows
                                ' that equal the old header name.
                                If pl.mnd(pl.SchuelerIndex(dyntext(f, 2).Text), x) = DLG_Aendern1.inhalt Then
                                    pl.mnd(pl.SchuelerIndex(dyntext(f, 2).Text), x) = pl.ma(x)
                                End If
                            Next

                        Case 3
                            For f As Integer = 0 To zeilen - 1
                                If pl.mn(pl.SchuelerIndex(dyntext(f, 2).Text), x) = -1 Then
                                    pl.mnd(pl.SchuelerIndex(dyntext(f, 2).Text), x) = pl.ma(x)
                                End If
                            Next
                    End Select
                End If
            End If

            dialog = False
            fuellen()
        End If
    End Sub

    ''' <summary>
    ''' Leave handler of a header weight box, kopftextfeld(x + 14). Non-numeric text is replaced by
    ''' pl.mg(x) and changes nothing. A new value outside 0 to 10 opens no dialog, and fuellen shows
    ''' the old one again. Example: pl.mg is 1 and 2 is typed; OK with choice 2 sets the header to 2
    ''' and every shown row whose weight is 1 to 2.
    ''' </summary>
    Private Sub GewichtungAendernEvent(ByVal sender As Object, ByVal e As System.EventArgs)
        If Not dialog Then
            dialog = True
            Dim x As Integer = CInt(sender.name)
            Dim neueGewichtung As Double
            If IsNumeric(kopftextfeld(x + 14).Text) Then
                neueGewichtung = CDbl(kopftextfeld(x + 14).Text)

            Else
                kopftextfeld(x + 14).Text = pl.mg(x)
                neueGewichtung = pl.mg(x)
            End If
            If neueGewichtung <> pl.mg(x) Then
                DLG_Aendern1.inhalt = pl.mg(x)
                ' 0 and 10 pass this check, while 10.5 or -1 skip the dialog entirely.
                If neueGewichtung >= 0 And neueGewichtung <= 10 Then
                    If DLG_Aendern1.ShowDialog = DialogResult.OK Then
                        pl.mg(x, wbag, False) = neueGewichtung
                        ' Rows are updated only when the stored header weight differs from the old
                        ' one after the mg setter.
                        If pl.mg(x) <> CDbl(DLG_Aendern1.inhalt) Then

                            Select Case DLG_Aendern1.wahl
                                Case 1
                                    For f As Integer = 0 To zeilen - 1
                                        pl.meg(pl.SchuelerIndex(dyntext(f, 2).Text), x, False) = pl.mg(x)
                                    Next
                                Case 2
                                    For f As Integer = 0 To zeilen - 1
                                        If pl.meg(pl.SchuelerIndex(dyntext(f, 2).Text), x) = DLG_Aendern1.inhalt Then
                                            pl.meg(pl.SchuelerIndex(dyntext(f, 2).Text), x, False) = pl.mg(x)
                                        End If
                                    Next

                                Case 3 ' noch nicht geprüft
                                    For f As Integer = 0 To zeilen - 1
                                        If pl.mn(pl.SchuelerIndex(dyntext(f, 2).Text), x) = -1 Then
                                            pl.meg(pl.SchuelerIndex(dyntext(f, 2).Text), x, False) = pl.mg(x)
                                        End If
                                    Next
                            End Select

                        End If
                    End If
                End If
            End If
            dialog = False
            fuellen()
        End If
    End Sub

    ''' <summary>
    ''' Keys in the header name row. Return and Down go to the weight box of the same task. Left and
    ''' Right step through tasks 0 to 13 and wrap from one end to the other.
    ''' </summary>
    Private Sub AAETastendruck(ByVal sender As Object, ByVal e As System.Windows.Forms.PreviewKeyDownEventArgs)
        If Not dialog Then
            Dim x As Integer = CInt(sender.name)
            Select Case e.KeyCode
                Case Keys.Return, Keys.Down
                    kopftextfeld(x + 14).Focus()
                    kopftextfeld(x + 14).SelectAll()
                Case Keys.Left
                    If x = 0 Then
                        kopftextfeld(13).Focus()
                        kopftextfeld(13).SelectAll()
                    ElseIf x >= 1 And x <= 13 Then
                        kopftextfeld(x - 1).Focus()
                        kopftextfeld(x - 1).SelectAll()
                    End If

                Case Keys.Right
                    If x >= 0 And x <= 12 Then
                        kopftextfeld(x + 1).Focus()
                        kopftextfeld(x + 1).SelectAll()
                    ElseIf x = 13 Then
                        kopftextfeld(0).Focus()
                        kopftextfeld(0).SelectAll()
                    End If

            End Select
        End If
    End Sub

    ''' <summary>
    ''' Keys in the header weight row. Return and Down enter row 0's task-name box for that task,
    ''' and Up returns to the task's name box. Left and Right step through boxes 14 to 27 with
    ''' wrap-around. Example: Left from task 5 focuses kopftextfeld(18), the weight of task 4.
    ''' </summary>
    Private Sub GETastendruck(ByVal sender As Object, ByVal e As System.Windows.Forms.PreviewKeyDownEventArgs)
        If Not dialog Then
            Dim x As Integer = CInt(sender.name)
            Select Case e.KeyCode
                Case Keys.Return, Keys.Down
                    dyntextfeld(0, x + 4).Focus()
                    dyntextfeld(0, x + 4).SelectAll()
                Case Keys.Left
                    If x = 0 Then
                        kopftextfeld(27).Focus()
                        kopftextfeld(27).SelectAll()
                    ElseIf x >= 1 And x <= 13 Then
                        kopftextfeld(x + 13).Focus()
                        kopftextfeld(x + 13).SelectAll()
                    End If

                Case Keys.Right
                    If x >= 0 And x <= 12 Then
                        kopftextfeld(x + 15).Focus()
                        kopftextfeld(x + 15).SelectAll()
                    ElseIf x = 13 Then
                        kopftextfeld(14).Focus()
                        kopftextfeld(14).SelectAll()
                    End If

                Case Keys.Up
                    kopftextfeld(x).Focus()
                    kopftextfeld(x).SelectAll()


            End Select
        End If
    End Sub


    ''' <summary>
    ''' Leave handler of an exam box. The name gives the row and the exam index, the row's id label
    ''' gives the pupil id, and SaStr takes that pupil's list index. Only this row is refilled,
    ''' which also recalculates its averages and the statistics.
    ''' </summary>
    Private Sub SAAendern(ByVal sender As Object, ByVal e As System.EventArgs)
        Dim splitstring(3) As String

        If Not dialog Then
            dialog = True
            Dim SchulaufgabenTextbox As TextBox = DirectCast(sender, TextBox)
            splitstring = Split(sender.name, ";")
            Dim x As Integer = CInt(splitstring(0))
            Dim f As Integer = CInt(splitstring(1))
            Dim sl As Integer = CInt(dyntext(x, 2).Text)

            pl.SaStr(pl.SchuelerIndex(sl), f, wbub) = SchulaufgabenTextbox.Text

            fuellen(x)


            dialog = False

        End If
    End Sub

    ''' <summary>
    ''' Click handler of a validity box named row;half-year. It stores the check state for that
    ''' pupil and half-year, then refills the row so the averages follow.
    ''' </summary>
    Private Sub GFClick(ByVal sender As Object, ByVal e As System.EventArgs)
        Dim splitstring(3) As String
        If Not dialog Then
            Dim Gueltigkeitsfeld As CheckBox = DirectCast(sender, CheckBox)
            splitstring = Split(sender.name, ";")
            Dim x As Integer = CInt(splitstring(0))
            Dim f As Integer = CInt(splitstring(1))
            dialog = True ' In der  NG_Listen_ID  - Control


            Dim sl As Integer = CInt(dyntext(x, 2).Text)

            ' Takes the pupil id directly, as Hj_gueltigID does in fuellen.
            pl.Hj_gueltigID(sl, f) = Gueltigkeitsfeld.Checked
            fuellen(x)
            dialog = False
        End If
    End Sub

    ''' <summary>
    ''' Moves focus among a row's exam boxes. With more than two exams, Down walks the pair of a
    ''' half-year and then goes to the next row; with fewer it goes straight down. Leaving the last
    ''' row wraps to row 0. Left and Right link the exam boxes to the neighbouring mark boxes:
    ''' column 0 to the mark of task 13 (45) or task 0 (32), column 2 to task 6 (38) or task 7 (39).
    ''' </summary>
    Private Sub SATastendruck(ByVal sender As Object, ByVal e As System.Windows.Forms.PreviewKeyDownEventArgs)
        Dim splitstring(3) As String

        If Not dialog Then

            splitstring = Split(sender.name, ";")
            Dim x As Integer = CInt(splitstring(0))
            Dim f As Integer = CInt(splitstring(1))
            ' Box names carry the exam index 0, 1, 3 or 4 used by SaStr. Subtracting one above
            ' 2 turns it into column 0 to 3, so name "5;4" means row 5, column 3.
            If f > 2 Then f -= 1
            Select Case e.KeyCode
                ' Example with four exams: Down from 5;0 goes to column 1 of row 5, and Down again
                ' to column 0 of row 6.
                Case Keys.Return, Keys.Down
                    Select Case f
                        Case 0, 2
                            If pl.top.Schulaufgabenzahl > 2 Then
                                dyntextfeld(x, f + 1).Focus()
                                dyntextfeld(x, f + 1).SelectAll()
                            Else
                                If x < zeilen - 1 Then
                                    dyntextfeld(x + 1, f).Focus()
                                    dyntextfeld(x + 1, f).SelectAll()
                                Else
                                    dyntextfeld(0, f).Focus()
                                    dyntextfeld(0, f).SelectAll()
                                End If
                            End If
                        Case 1, 3
                            If x < zeilen - 1 Then
                                dyntextfeld(x + 1, f - 1).Focus()
                                dyntextfeld(x + 1, f - 1).SelectAll()
                            Else
                                dyntextfeld(0, f - 1).Focus()
                                dyntextfeld(0, f - 1).SelectAll()
                            End If
                    End Select

                ' Left from the first box of a half-year leaves the exam block towards the marks
                ' of the preceding tasks; from row column 0 this wraps to the last task.
                Case Keys.Left

                    Select Case f
                        Case 0
                            dyntextfeld(x, 45).Focus()
                            dyntextfeld(x, 45).SelectAll()
                        Case 1
                            dyntextfeld(x, 0).Focus()
                            dyntextfeld(x, 0).SelectAll()
                        Case 2
                            dyntextfeld(x, 38).Focus()
                            dyntextfeld(x, 38).SelectAll()
                        Case 3
                            dyntextfeld(x, 2).Focus()
                            dyntextfeld(x, 2).SelectAll()
                    End Select

                Case Keys.Right
                    Select Case f
                        Case 0
                            If pl.top.Schulaufgabenzahl > 2 Then
                                dyntextfeld(x, 1).Focus()
                                dyntextfeld(x, 1).SelectAll()
                            Else
                                dyntextfeld(x, 32).Focus()
                                dyntextfeld(x, 32).SelectAll()
                            End If
                        Case 1
                            dyntextfeld(x, 32).Focus()
                            dyntextfeld(x, 32).SelectAll()
                        Case 2
                            If pl.top.Schulaufgabenzahl > 2 Then
                                dyntextfeld(x, 3).Focus()
                                dyntextfeld(x, 3).SelectAll()
                            Else
                                dyntextfeld(x, 39).Focus()
                                dyntextfeld(x, 39).SelectAll()
                            End If

                        Case 3
                            dyntextfeld(x, 39).Focus()
                            dyntextfeld(x, 39).SelectAll()
                    End Select

                ' Up reverses the Down order: from a first box it goes to the previous row's
                ' second box when one is shown, and from row 0 it wraps to the last row.
                Case Keys.Up
                    Select Case f
                        Case 0

                            If pl.top.Schulaufgabenzahl > 2 Then
                                If x > 0 Then
                                    dyntextfeld(x - 1, 1).Focus()
                                    dyntextfeld(x - 1, 1).SelectAll()
                                Else
                                    dyntextfeld(zeilen - 1, 1).Focus()
                                    dyntextfeld(zeilen - 1, 1).SelectAll()
                                End If
                            Else
                                If x > 0 Then
                                    dyntextfeld(x - 1, 0).Focus()
                                    dyntextfeld(x - 1, 0).SelectAll()
                                Else
                                    dyntextfeld(zeilen - 1, 0).Focus()
                                    dyntextfeld(zeilen - 1, 0).SelectAll()
                                End If
                            End If

                        Case 1
                            dyntextfeld(x, 0).Focus()
                            dyntextfeld(x, 0).SelectAll()
                        Case 2
                            If pl.top.Schulaufgabenzahl > 2 Then
                                If x > 0 Then
                                    dyntextfeld(x - 1, 3).Focus()
                                    dyntextfeld(x - 1, 3).SelectAll()
                                Else
                                    dyntextfeld(zeilen - 1, 3).Focus()
                                    dyntextfeld(zeilen - 1, 3).SelectAll()
                                End If
                            Else
                                If x > 0 Then
                                    dyntextfeld(x - 1, 2).Focus()
                                    dyntextfeld(x - 1, 2).SelectAll()
                                Else
                                    dyntextfeld(zeilen - 1, 2).Focus()
                                    dyntextfeld(zeilen - 1, 2).SelectAll()
                                End If
                            End If
                        Case 3
                            dyntextfeld(x, 2).Focus()
                            dyntextfeld(x, 2).SelectAll()
                    End Select
            End Select
        End If

    End Sub

    ''' <summary>
    ''' Leave handler of a mark box. It writes the text through MnStr with the overwrite-warning
    ''' flag, then refills the row.
    ''' </summary>
    Private Sub MNAendern(ByVal sender As Object, ByVal e As System.EventArgs)
        Dim splitstring(3) As String

        If Not dialog Then
            dialog = True
            Dim SchulaufgabenTextbox As TextBox = DirectCast(sender, TextBox)
            splitstring = Split(sender.name, ";")
            Dim x As Integer = CInt(splitstring(0))
            Dim f As Integer = CInt(splitstring(1))
            Dim sl As Integer 'Schuelerindex
            sl = CInt(dyntext(x, 2).Text)
            pl.MnStr(pl.SchuelerIndex(sl), f, wbub) = SchulaufgabenTextbox.Text
            fuellen(x)
            dialog = False

        End If
    End Sub


    ''' <summary>
    ''' Keys in the mark line, column 32 + f. Left and Right step through tasks. Left from the first
    ''' task of a half-year goes to that half-year's last visible exam box, and Right from task 6 or
    ''' 13 goes to the next block's first exam box. Without exams they pass between tasks 6 and 7
    ''' and wrap between 0 and 13. Up goes to the same task's weight, and Down or Return to the task
    ''' name in the next row, wrapping to row 0.
    ''' </summary>
    Private Sub MNTastendruck(ByVal sender As Object, ByVal e As System.Windows.Forms.PreviewKeyDownEventArgs)
        Dim splitstring(3) As String

        If Not dialog Then

            splitstring = Split(sender.name, ";")
            Dim x As Integer = CInt(splitstring(0))
            Dim f As Integer = CInt(splitstring(1))

            Select Case e.KeyCode


                Case Keys.Left

                    Select Case f
                        Case 0
                            If pl.top.Schulaufgabenzahl > 0 Then
                                If pl.top.Schulaufgabenzahl > 2 Then
                                    dyntextfeld(x, 1).Focus()
                                    dyntextfeld(x, 1).SelectAll()
                                Else
                                    dyntextfeld(x, 0).Focus()
                                    dyntextfeld(x, 0).SelectAll()
                                End If
                            Else
                                dyntextfeld(x, 45).Focus()
                                dyntextfeld(x, 45).SelectAll()
                            End If

                        ' Example: Left from task 4 focuses column 34, the mark of task 3.
                        Case 1, 2, 3, 4, 5, 6, 8, 9, 10, 11, 12, 13
                            dyntextfeld(x, 31 + f).Focus()
                            dyntextfeld(x, 31 + f).SelectAll()
                        Case 7
                            If pl.top.Schulaufgabenzahl > 0 Then
                                If pl.top.Schulaufgabenzahl > 2 Then
                                    dyntextfeld(x, 3).Focus()
                                    dyntextfeld(x, 3).SelectAll()
                                Else
                                    dyntextfeld(x, 2).Focus()
                                    dyntextfeld(x, 2).SelectAll()
                                End If
                            Else
                                dyntextfeld(x, 38).Focus()
                                dyntextfeld(x, 38).SelectAll()
                            End If
                    End Select

                Case Keys.Right
                    Select Case f
                        Case 6
                            If pl.top.Schulaufgabenzahl > 0 Then
                                dyntextfeld(x, 2).Focus()
                                dyntextfeld(x, 2).SelectAll()
                            Else
                                dyntextfeld(x, 39).Focus()
                                dyntextfeld(x, 39).SelectAll()
                            End If
                        ' 33 + f is the mark column of task f + 1.
                        Case 0, 1, 2, 3, 4, 5, 7, 8, 9, 10, 11, 12
                            dyntextfeld(x, 33 + f).Focus()
                            dyntextfeld(x, 33 + f).SelectAll()
                        Case 13
                            If pl.top.Schulaufgabenzahl > 0 Then
                                dyntextfeld(x, 0).Focus()
                                dyntextfeld(x, 0).SelectAll()
                            Else
                                dyntextfeld(x, 32).Focus()
                                dyntextfeld(x, 32).SelectAll()
                            End If

                    End Select

                Case Keys.Up
                    dyntextfeld(x, 18 + f).Focus()
                    dyntextfeld(x, 18 + f).SelectAll()


                Case Keys.Down, Keys.Return
                    If x < zeilen - 1 Then
                        dyntextfeld(x + 1, f + 4).Focus()
                        dyntextfeld(x + 1, f + 4).SelectAll()
                    Else
                        dyntextfeld(0, f + 4).Focus()
                        dyntextfeld(0, f + 4).SelectAll()
                    End If

            End Select
        End If

    End Sub

    ''' <summary>
    ''' Leave handler of a row's task-name box. It stores the text unchanged through mnd, with no
    ''' warning flag, then refills the row.
    ''' </summary>
    Private Sub MAAendern(ByVal sender As Object, ByVal e As System.EventArgs)
        Dim splitstring(3) As String
        If Not dialog Then
            dialog = True
            Dim MundAufgabenTextbox As TextBox = DirectCast(sender, TextBox)
            splitstring = Split(sender.name, ";")
            Dim x As Integer = CInt(splitstring(0))
            Dim f As Integer = CInt(splitstring(1))
            Dim sl As Integer
            sl = CInt(dyntext(x, 2).Text)
            pl.mnd(pl.SchuelerIndex(sl), f) = MundAufgabenTextbox.Text
            fuellen(x)
            dialog = False

        End If
    End Sub

    ''' <summary>
    ''' Keys in a row's task-name line, column 4 + f. Left and Right wrap through tasks 0 to 13. Up
    ''' goes to the mark in the row above or, from row 0, to the task's header weight box. Down and
    ''' Return go to the weight box below.
    ''' </summary>
    Private Sub MATastendruck(ByVal sender As Object, ByVal e As System.Windows.Forms.PreviewKeyDownEventArgs)
        Dim splitstring(3) As String

        If Not dialog Then

            splitstring = Split(sender.name, ";")
            Dim x As Integer = CInt(splitstring(0))
            Dim f As Integer = CInt(splitstring(1))

            Select Case e.KeyCode
                Case Keys.Left

                    If f = 0 Then
                        dyntextfeld(x, 18 - 1).Focus()
                        dyntextfeld(x, 18 - 1).SelectAll()
                    ElseIf f <= 13 And f >= 1 Then
                        dyntextfeld(x, f + 3).Focus()
                        dyntextfeld(x, f + 3).SelectAll()
                    End If

                Case Keys.Right
                    If f >= 0 And f <= 12 Then
                        dyntextfeld(x, f + 5).Focus()
                        dyntextfeld(x, f + 5).SelectAll()
                    ElseIf f = 13 Then
                        dyntextfeld(x, 4).Focus()
                        dyntextfeld(x, 4).SelectAll()
                    End If
                Case Keys.Up
                    If x > 0 Then
                        dyntextfeld(x - 1, f + 33 - 1).Focus()
                        dyntextfeld(x - 1, f + 33 - 1).SelectAll()
                    Else
                        kopftextfeld(f + 14).Focus()
                        kopftextfeld(f + 14).SelectAll()
                    End If

                Case Keys.Down, Keys.Return
                    'Modulaufgabennote
                    dyntextfeld(x, f + 4 + 14).Focus()
                    dyntextfeld(x, f + 4 + 14).SelectAll()


            End Select
            dialog = False

        End If
    End Sub

    ''' <summary>
    ''' Leave handler of a row's weight box. Only numeric text reaches meg; any other text is
    ''' dropped, and the refill shows the previous value again.
    ''' </summary>
    Private Sub MGAendern(ByVal sender As Object, ByVal e As System.EventArgs)
        Dim splitstring(3) As String

        If Not dialog Then
            dialog = True

            Dim ModulgewichtungsTextbox As TextBox = DirectCast(sender, TextBox)
            splitstring = Split(sender.name, ";")
            Dim x As Integer = CInt(splitstring(0))
            Dim f As Integer = CInt(splitstring(1))


            Dim sl As Integer 'Schülerindex
            sl = CInt(dyntext(x, 2).Text)

            If IsNumeric(ModulgewichtungsTextbox.Text) Then
                pl.meg(pl.SchuelerIndex(sl), f, wbag) = ModulgewichtungsTextbox.Text
            End If
            fuellen(x)
            dialog = False

        End If

    End Sub

    ''' <summary>
    ''' Keys in a row's weight line, column 18 + f. Left and Right wrap through tasks 0 to 13, Up
    ''' goes to the task name, and Down or Return to the mark of the same task. Down therefore
    ''' cycles name, weight and mark, then the next row's name.
    ''' </summary>
    Private Sub MGTastendruck(ByVal sender As Object, ByVal e As System.Windows.Forms.PreviewKeyDownEventArgs)
        Dim splitstring(3) As String

        If Not dialog Then

            splitstring = Split(sender.name, ";")
            Dim x As Integer = CInt(splitstring(0))
            Dim f As Integer = CInt(splitstring(1))
            Select Case e.KeyCode

                Case Keys.Left


                    If f = 0 Then
                        dyntextfeld(x, 31).Focus()
                        dyntextfeld(x, 31).SelectAll()
                    ElseIf f <= 13 And f >= 1 Then
                        dyntextfeld(x, f + 17).Focus()
                        dyntextfeld(x, f + 17).SelectAll()
                    End If



                Case Keys.Right
                    If f >= 0 And f <= 12 Then
                        dyntextfeld(x, f + 19).Focus()
                        dyntextfeld(x, f + 19).SelectAll()
                    ElseIf f = 13 Then
                        dyntextfeld(x, 18).Focus()
                        dyntextfeld(x, 18).SelectAll()
                    End If


                Case Keys.Up
                    dyntextfeld(x, f + 4).Focus()
                    dyntextfeld(x, f + 4).SelectAll()
                Case Keys.Down, Keys.Return
                    dyntextfeld(x, f + 33 - 1).Focus()
                    dyntextfeld(x, f + 33 - 1).SelectAll()
            End Select
            dialog = False

        End If

    End Sub

    ''' <summary>
    ''' A click on a pupil's name opens a one-item menu for forcing the 1:1 weighting, checked when
    ''' pl.legastID is already set for that pupil. The label's name is its row number, which leads
    ''' to the row's id label.
    ''' </summary>
    Private Sub NameClick(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs)

        MenId = CInt(dyntext(sender.name, 2).Text)
        Dim namensfeld As Label
        namensfeld = DirectCast(sender, Label)
        SUB_Menu = New ContextMenuStrip
        SUB_Menu.Items.Add("Gewichtung auf 1:1", Nothing, AddressOf Legast)
        DirectCast(SUB_Menu.Items(0), ToolStripMenuItem).Checked = pl.legastID(MenId)

        ' The menu position adds the click offset to the Location of the label and of each parent
        ' up to the top control, then places the menu 10 px right of and below that point.
        Dim loc As Control
        Dim xx As Integer
        Dim yy As Integer
        xx = e.X
        yy = e.Y
        loc = namensfeld
        Do Until loc Is Nothing
            xx = xx + loc.Location.X
            yy = yy + loc.Location.Y
            loc = loc.Parent
        Loop
        SUB_Menu.Show(xx + 10, yy + 10)

    End Sub

    ''' <summary>
    ''' Sets or clears the forced 1:1 weighting for MenId through pl's default indexer, which takes
    ''' the list index. Setting it with fewer than three exams first asks for confirmation, with a
    ''' message that depends on whether there are no exams at all. With three or more exams, or when
    ''' clearing, it toggles without asking. The whole list is refilled afterwards.
    ''' </summary>
    Private Sub Legast()
        If Not pl.legastID(MenId) And pl.top.Schulaufgabenzahl < 3 Then
            Dim erg As MsgBoxResult
            If pl.top.Schulaufgabenzahl = 0 Then
                erg = MsgBox("Soll bei dem Schüler " & mw.hauptdaten.SchuelerName(MenId) _
                           & " die Gewichtung 1:1 erzwungen werden?" & vbNewLine _
                           & "Es gibt keine Schulaufgaben in diesem Fach.", MsgBoxStyle.YesNo, My.Resources.progname)
            Else
                erg = MsgBox("Soll bei dem Schüler " & mw.hauptdaten.SchuelerName(MenId) _
                            & " die Gewichtung 1:1 erzwungen werden?" & vbNewLine _
                            & "Dies ist ohnehin der Fall (weniger als 3 Schulaufgaben).", MsgBoxStyle.YesNo, My.Resources.progname)
            End If

            If erg = MsgBoxResult.Yes Then
                pl(pl.SchuelerIndex(MenId)) = True
                fuellen()
            End If

        Else
            pl(pl.SchuelerIndex(MenId)) = Not pl.legastID(MenId)
            fuellen()
        End If


    End Sub


    ''' <summary>
    ''' Writes one row's averages and results into its labels and colours them, then refreshes the
    ''' statistics. While form_done is False only statistik runs.
    ''' </summary>
    Private Sub CalcLine(ByVal zeile As Integer)
        If form_done Then
            Dim id As Integer
            ' id is the pupil id from column 2, passed straight to the getters.
            id = CInt(dyntext(zeile, 2).Text)

            dyntext(zeile, 3).Text = pl.SchnittSonstStr(id, 0)
            dyntext(zeile, 6).Text = pl.SchnittSonstStr(id, 1)

            dyntext(zeile, 4).Text = pl.SchnittHalbjahrStr(id, 0)
            dyntext(zeile, 7).Text = pl.SchnittHalbjahrStr(id, 1)
            dyntext(zeile, 5).Text = pl.HalbjahresErgebnisStr(id, 0)
            dyntext(zeile, 8).Text = pl.HalbjahresErgebnisStr(id, 1)
            dyntext(zeile, 9).Text = pl.JahresErgebnisStr(id)

            ' Colour by half-year average: 3.5 or more is black, from 1 up to 3.5 orange red,
            ' below 1 red. A negative value leaves the previous colour. Example: 2.0 turns both
            ' labels orange red.
            If pl.SchnittHalbjahr(id, 0) >= 0 Then
                If pl.SchnittHalbjahr(id, 0) >= 3.5 Then

                    dyntext(zeile, 4).ForeColor = Color.Black
                    dyntext(zeile, 5).ForeColor = Color.Black
                ElseIf pl.SchnittHalbjahr(id, 0) >= 1 Then

                    dyntext(zeile, 4).ForeColor = Color.OrangeRed
                    dyntext(zeile, 5).ForeColor = Color.OrangeRed
                Else

                    dyntext(zeile, 4).ForeColor = Color.Red
                    dyntext(zeile, 5).ForeColor = Color.Red
                End If
            End If
            If pl.SchnittHalbjahr(id, 1) >= 0 Then
                If pl.SchnittHalbjahr(id, 1) >= 3.5 Then
                    dyntext(zeile, 7).ForeColor = Color.Black
                    dyntext(zeile, 8).ForeColor = Color.Black
                ElseIf pl.SchnittHalbjahr(id, 1) >= 1 Then
                    dyntext(zeile, 7).ForeColor = Color.OrangeRed
                    dyntext(zeile, 8).ForeColor = Color.OrangeRed
                Else
                    dyntext(zeile, 7).ForeColor = Color.Red
                    dyntext(zeile, 8).ForeColor = Color.Red
                End If
            End If


            ' The year result uses the same thresholds.
            If pl.JahresErgebnis(id) >= 0 Then
                If pl.JahresErgebnis(id) >= 3.5 Then
                    dyntext(zeile, 9).ForeColor = Color.Black
                ElseIf pl.JahresErgebnis(id) >= 1 Then
                    dyntext(zeile, 9).ForeColor = Color.OrangeRed
                Else
                    dyntext(zeile, 9).ForeColor = Color.Red
                End If
            End If
        End If

        ' Runs once for each row, so a full fuellen recounts the statistics once per row.
        statistik()
    End Sub

    ''' <summary>
    ''' Reloads the header's task names and weights and every row from pl.
    ''' </summary>
    Private Sub fuellen()
        For f As Integer = 0 To 13
            kopftextfeld(f).Text = pl.ma(f)
            kopftextfeld(f + 14).Text = pl.mg(f)
        Next
        For zeile As Integer = 0 To zeilen - 1
            fuellen(zeile)
        Next
    End Sub

    ''' <summary>
    ''' Reloads one row from pl. id is the pupil id: the per-index getters receive
    ''' SchuelerIndex(id), while Hj_gueltigID and legastID receive id itself.
    ''' </summary>
    Private Sub fuellen(ByVal zeile As Integer)
        Dim x As Integer
        Dim id As Integer
        id = CInt(dyntext(zeile, 2).Text)
        ' A half-year's first exam box holds exam 0 or 3 and is filled from one exam on. The
        ' second holds exam 1 or 4 and is filled only from three exams on, matching its visibility
        ' set in ZeileAnlegen.
        If pl.top.Schulaufgabenzahl > 0 Then
            dyntextfeld(zeile, 0).Text = pl.SaStr(pl.SchuelerIndex(id), 0)
            dyntextfeld(zeile, 2).Text = pl.SaStr(pl.SchuelerIndex(id), 3)
        End If

        If pl.top.Schulaufgabenzahl > 2 Then
            dyntextfeld(zeile, 1).Text = pl.SaStr(pl.SchuelerIndex(id), 1)
            dyntextfeld(zeile, 3).Text = pl.SaStr(pl.SchuelerIndex(id), 4)
        End If

        gueltigFeld(zeile, 0).Checked = pl.Hj_gueltigID(id, 0)
        gueltigFeld(zeile, 1).Checked = pl.Hj_gueltigID(id, 1)

        ' Task x's mark, weight and name go to columns 32 + x, 18 + x and 4 + x.
        For x = 0 To 13
            dyntextfeld(zeile, 32 + x).Text = pl.MnStr(pl.SchuelerIndex(id), x)
            dyntextfeld(zeile, 18 + x).Text = pl.meg(pl.SchuelerIndex(id), x)
            dyntextfeld(zeile, 4 + x).Text = pl.mnd(pl.SchuelerIndex(id), x)
        Next
        ' A forced 1:1 weighting is shown by tinting the averages and results. Otherwise they take
        ' the stripe colour of the row's number label.
        If pl.legastID(id) = True Then
            dyntext(zeile, 4).BackColor = Color.PeachPuff
            dyntext(zeile, 5).BackColor = Color.PeachPuff

            dyntext(zeile, 7).BackColor = Color.PeachPuff
            dyntext(zeile, 8).BackColor = Color.PeachPuff
            dyntext(zeile, 9).BackColor = Color.PeachPuff
        Else
            dyntext(zeile, 4).BackColor = dyntext(zeile, 0).BackColor
            dyntext(zeile, 5).BackColor = dyntext(zeile, 0).BackColor

            dyntext(zeile, 7).BackColor = dyntext(zeile, 0).BackColor
            dyntext(zeile, 8).BackColor = dyntext(zeile, 0).BackColor
            dyntext(zeile, 9).BackColor = dyntext(zeile, 0).BackColor
        End If


        CalcLine(zeile)
    End Sub

    ''' <summary>
    ''' Used when a show-all setting is given. It is stored in both the field and epl before
    ''' processNew, so BuildList sees it.
    ''' </summary>
    Public Sub New(ByRef epl As NG_Hauptliste, ByRef alaz As Boolean)
        ' This call is required by the Windows Form Designer.
        InitializeComponent()
        Me.alaz = alaz
        epl.anzeigenAlle = alaz
        processNew(epl)

        ' Add any initialization after the InitializeComponent() call.

    End Sub
    Public Sub New(ByRef epl As NG_Hauptliste)
        ' This call is required by the Windows Form Designer.
        InitializeComponent()
        processNew(epl)

        ' Add any initialization after the InitializeComponent() call.

    End Sub

    ''' <summary>
    ''' Ties this tab to pl, its subject and its class, lays out the panels and the menu, then calls
    ''' CreateForm. pl must be set before the panels are built, because L_Info's visibility and
    ''' L_Main's height come from pl.versteckt.
    ''' </summary>
    Private Sub processNew(ByRef epl As NG_Hauptliste)
        TAB_Klasse = epl.top.top
        TAB_Fach = epl.top
        Me.Text = epl.top.top.Klasse & "-" & epl.top.Fach & "- Hauptliste"


        pl = epl

        L_Kopf = New Panel
        L_Kopf.Width = Me.Width
        L_Kopf.Height = 70
        L_Kopf.Location = New Point(0, 10)
        TAB_layer.Controls.Add(L_Kopf)
        L_Kopf.BorderStyle = BorderStyle.None

        L_Kopf.BackColor = NG_Farben.AFarben(mw.farbTheme, 4)
        L_Kopf.Dock = DockStyle.Top

        L_Info = New Panel
        L_Info.Width = Me.Width
        L_Info.Height = 200

        TAB_layer.Controls.Add(L_Info)
        L_Info.BorderStyle = BorderStyle.None
        L_Info.BackColor = NG_Farben.AFarben(mw.farbTheme, 4)

        L_Info.Dock = DockStyle.Bottom
        ' The statistics strip is visible when pl.versteckt is True; Infofenster writes it back
        ' the same way.
        L_Info.Visible = pl.versteckt

        L_Main = New Panel
        L_Main.Width = TAB_layer.Width
        ' The extra 200 px are the height of L_Info. resize_all, Infofenster, CatchMe and FreeMe
        ' use the same 280 and 80.
        If pl.versteckt Then
            L_Main.Height = TAB_layer.Height - 280
        Else
            L_Main.Height = TAB_layer.Height - 80
        End If
        L_Main.Location = New Point(0, 75)

        TAB_layer.Controls.Add(L_Main)
        L_Main.BorderStyle = BorderStyle.None
        L_Main.BackColor = NG_Farben.AFarben(mw.farbTheme, 6)

        ' The header columns sit in Panel2, 77 px high to fit the header labels of CreateForm. Its
        ' scroll bar is enabled but hidden, and Panelscroll moves it along with the rows.
        Panel2 = New scpanel
        Panel2.Width = L_Main.Width - 2
        Panel2.Height = 77
        Panel2.Location = New Point(0, 0)
        L_Main.Controls.Add(Panel2)
        Panel2.BorderStyle = BorderStyle.None
        Panel2.BackColor = Color.White
        Panel2.HorizontalScroll.Enabled = True
        Panel2.HorizontalScroll.Visible = False


        ' The rows scroll in Panel1 below the header, leaving 102 px of L_Main for the header and
        ' spacing.
        Panel1 = New Panel
        Panel1.Width = L_Main.Width - 5
        Panel1.Height = L_Main.Height - 102
        Panel1.Location = New Point(0, 77)
        L_Main.Controls.Add(Panel1)
        Panel1.BorderStyle = BorderStyle.None
        Panel1.BackColor = Color.White
        Panel1.AutoScroll = True

        AddHandler Panel1.Scroll, AddressOf Me.Panelscroll

        AddHandler L_Kopf.Paint, AddressOf paint_Kopf
        AddHandler TAB_layer.Resize, AddressOf resize_all


        TAB_Menu.Items.Add("Liste drucken", My.Resources.Drucken, AddressOf print_list)
        TAB_Menu.Items.Add("Druckvorschau", My.Resources.Druckvorschau, AddressOf vorschau)
        TAB_Menu.Items.Add(New ToolStripSeparator)

        TAB_Menu.Items.Add("Statistik einblenden", Nothing, AddressOf Infofenster)

        TAB_Menu.Items.Add("Warnen bei Gewichtungsänderungen", Nothing, AddressOf ToggleGewicht)
        TAB_Menu.Items.Add("Warnen beim Überschreiben", Nothing, AddressOf ToggleUbers)
        TAB_Menu.Items.Add("Listensortierung einstellen", Nothing, AddressOf Sortierung)
        TAB_Menu.Items.Add("Alle anzeigen", Nothing, AddressOf AlleAnzeigen)
        TAB_Menu.Items.Add("Schnitte drucken", Nothing, AddressOf SchnitteDrucken)
        ' Indices 8, 9, 11 and 12 reach the weight-warning, overwrite-warning, show-all and
        ' print-averages items only when TAB_Menu already holds four items before these additions.
        DirectCast(TAB_Menu.Items(8), ToolStripMenuItem).Checked = wbag
        DirectCast(TAB_Menu.Items(9), ToolStripMenuItem).Checked = wbub
        DirectCast(TAB_Menu.Items(11), ToolStripMenuItem).Checked = alaz
        DirectCast(TAB_Menu.Items(12), ToolStripMenuItem).Checked = pl.printkomma

        CreateForm()
    End Sub

    ''' <summary>
    ''' Builds the column headers in Panel2, the rows (BuildList) and the statistics in L_Info once,
    ''' then fills everything from pl. A half-year block is 520 px wide and starts at x 200 or 720:
    ''' the exam boxes (70), seven task columns of 40 (name, weight and mark stacked), the validity
    ''' box (20), the other average, the half-year average and the half-year result. The year
    ''' result follows at x 1240.
    ''' </summary>
    Private Sub CreateForm()
        If Not form_done Then
            Dim kf As Color = NG_Farben.AFarben(mw.farbTheme, 4)
            Panel1.SuspendLayout()
            Panel2.SuspendLayout()
            ' kopftext layout: 0 and 1 are number and name, and for half-year h, 2 + h is the
            ' title, 4 + h exams, 6 + h tasks, 8 + h validity, and 10 + h, 12 + h and 14 + h the
            ' averages and result. 16 is the year result.
            kopftext(0) = NeuesLabel(Panel2, "Nr", 0, 17, 30, 60, FONT_A08N, kf)
            kopftext(1) = NeuesLabel(Panel2, "Name", 30, 17, 170, 60, FONT_A08N, kf)
            kopftext(16) = NeuesLabel(Panel2, "JF", 1240, 0, 45, 77, FONT_A08B, kf)
            For h As Integer = 0 To 1
                Dim bx As Integer = 200 + 520 * h
                kopftext(2 + h) = NeuesLabel(Panel2, (h + 1) & ". Halbjahr", bx, 0, 520, 17, FONT_A08B, kf)
                ' The exam heading is empty when the subject has no exams, since the exam boxes
                ' are hidden then.
                kopftext(4 + h) = NeuesLabel(Panel2, If(pl.top.Schulaufgabenzahl > 0, "SA", ""), bx, 17, 70, 60, FONT_A08N, kf)
                kopftext(6 + h) = NeuesLabel(Panel2, "Mündliche, sonstige Noten", bx + 70, 57, 280, 20, FONT_A08N, kf)
                kopftext(8 + h) = NeuesLabel(Panel2, "gü", bx + 350, 17, 20, 60, FONT_A06N, kf)
                kopftext(10 + h) = NeuesLabel(Panel2, "Schnitt sonst.", bx + 370, 17, 55, 60, FONT_A06N, kf)
                kopftext(12 + h) = NeuesLabel(Panel2, "Schnitt Halbjahr", bx + 425, 17, 55, 60, FONT_A06N, kf)
                kopftext(14 + h) = NeuesLabel(Panel2, "HJE", bx + 480, 17, 40, 60, FONT_A08N, kf)
                For k As Integer = 0 To 6
                    Dim f As Integer = 7 * h + k
                    ' Task f = 7h + k has its name box at y 17 and its weight box at y 37, at the
                    ' same x as its row boxes in ZeileAnlegen.
                    kopftextfeld(f) = NeueBox(Panel2, f, bx + 70 + 40 * k, 17)
                    AddHandler kopftextfeld(f).Leave, AddressOf ArtAendernEvent
                    AddHandler kopftextfeld(f).PreviewKeyDown, AddressOf AAETastendruck
                    kopftextfeld(f + 14) = NeueBox(Panel2, f, bx + 70 + 40 * k, 37)
                    AddHandler kopftextfeld(f + 14).Leave, AddressOf GewichtungAendernEvent
                    AddHandler kopftextfeld(f + 14).PreviewKeyDown, AddressOf GETastendruck
                Next
            Next

            ' Rows are laid out while both panels have layout suspended.
            BuildList()
            Panel2.ResumeLayout()
            Panel1.ResumeLayout()

            ' Statistics: row 0 holds the points 15 down to 0 from the left, rows 1 to 3 the counts
            ' for half-year 0, half-year 1 and the year (statistik), column 17 their averages.
            Dim titel() As String = {"Punkte", "1. Halbjahr", "2. Halbjahr", "Jahresfortgang"}
            L_Info.SuspendLayout()
            For l As Integer = 0 To 3
                ' Statistics rows alternate between theme colours 1 and 0.
                Dim sf As Color = NG_Farben.AFarben(mw.farbTheme, (l + 1) Mod 2)
                statext(l, 0) = NeuesLabel(L_Info, titel(l), 10, 10 + 25 * l, 120, 25, FONT_A08B, sf)
                statext(l, 0).TextAlign = ContentAlignment.MiddleLeft
                For m As Integer = 0 To 15
                    ' Column m + 1 belongs to m points, and statistik writes the counts there.
                    ' Example: the count for 15 points sits at x 130 and the count for 0 points at
                    ' x 505.
                    statext(l, m + 1) = NeuesLabel(L_Info, If(l = 0, CStr(m), ""), 130 + (15 - m) * 25, 10 + 25 * l, 25, 25, FONT_A08B, sf)
                Next
                If l > 0 Then statext(l, 17) = NeuesLabel(L_Info, "", 530, 10 + 25 * l, 200, 25, FONT_A08B, sf)
            Next
            L_Info.ResumeLayout()
            ' Set before fuellen, because CalcLine skips its work while form_done is False.
            form_done = True
            fuellen()
        End If
    End Sub

    ''' <summary>
    ''' Adds a centred, bordered label to ziel and returns it. Callers also pass row numbers and
    ''' ids, which become the label text.
    ''' </summary>
    Private Function NeuesLabel(ByVal ziel As Control, ByVal text As String, ByVal x As Integer, ByVal y As Integer, ByVal breite As Integer, ByVal hoehe As Integer, ByVal schrift As Font, ByVal farbe As Color) As Label
        Dim l As New Label With {.Text = text, .Location = New Point(x, y), .Size = New Size(breite, hoehe), .Font = schrift,
                                 .TextAlign = ContentAlignment.MiddleCenter, .BorderStyle = BorderStyle.FixedSingle, .BackColor = farbe}
        ziel.Controls.Add(l)
        Return l
    End Function

    ''' <summary>
    ''' Adds a centred text box, 20 px high, to ziel. Its name is what the handlers split to find
    ''' the row and index.
    ''' </summary>
    Private Function NeueBox(ByVal ziel As Control, ByVal name As String, ByVal x As Integer, ByVal y As Integer, Optional ByVal breite As Integer = 40) As TextBox
        Dim t As New TextBox With {.Name = name, .Location = New Point(x, y), .Size = New Size(breite, 20), .Font = FONT_A08N,
                                   .TextAlign = HorizontalAlignment.Center, .BorderStyle = BorderStyle.FixedSingle}
        ziel.Controls.Add(t)
        Return t
    End Function

    ''' <summary>
    ''' Fills schuelerSort from pl and sorts it by pupil name. It then creates one row per shown
    ''' pupil, 60 px apart, in the order set by pl.Sortierung, and finally sets zeilen.
    ''' </summary>
    Private Sub BuildList()
        Dim weiter As Boolean
        Dim tmp As Integer
        Dim tmps As String
        Dim klassen(40) As String
        ' Synchronises pl's pupil list first, so AnzSchueler and SchuelerId are current.
        pl.SchuelerSync()

        For i = 0 To pl.AnzSchueler - 1
            schuelerSort(i) = pl.SchuelerId(i)
        Next


        If pl.AnzSchueler > 1 Then
            ' Bubble sort with String.Compare. Swaps happen only on a strict less-than, so equal
            ' names keep their SchuelerId order.
            Do
                weiter = False
                For i = pl.AnzSchueler - 1 To 1 Step -1

                    ' Names are looked up through mw.hauptdaten by id on each comparison.
                    If String.Compare(mw.hauptdaten.SchuelerName(schuelerSort(i)), mw.hauptdaten.SchuelerName(schuelerSort(i - 1))) < 0 Then
                        tmp = schuelerSort(i)
                        schuelerSort(i) = schuelerSort(i - 1)
                        schuelerSort(i - 1) = tmp
                        tmp = -1
                        weiter = True
                    End If
                Next
            Loop While weiter
        End If



        Dim zeile As Integer = 0


        ' Modes other than 0 and 1 create no rows, which leaves zeilen at 0.
        Select Case pl.Sortierung
            Case 0
                ' Alfabetisch, sonst nichts
                For i = 0 To pl.AnzSchueler - 1
                    ' Hidden pupils are skipped unless alaz is set. zeile counts only the rows
                    ' actually created, so row numbers stay contiguous.
                    If pl.top.top.istschueler(schuelerSort(i)) Or alaz Then
                        ZeileAnlegen(i, zeile * 60, zeile)
                        zeile += 1

                    End If
                Next
            Case 1
                ' Nach Klassen

                Dim xx As Boolean

                Dim zkl As Integer = 0
                Dim versatz As Integer = 0
                ' Collects each distinct class once, in name order. Pupils that SchuelerVonId does
                ' not find add no class and get no row later.
                For i = 0 To pl.AnzSchueler - 1
                    xx = True
                    For j = 0 To zkl - 1
                        If Not mw.hauptdaten.SchuelerVonId(schuelerSort(i)) Is Nothing Then
                            If klassen(j) = mw.hauptdaten.SchuelerVonId(schuelerSort(i)).Klasse Then
                                xx = False
                                Exit For

                            End If
                        End If
                    Next
                    If xx Then
                        If Not mw.hauptdaten.SchuelerVonId(schuelerSort(i)) Is Nothing Then
                            klassen(zkl) = mw.hauptdaten.SchuelerVonId(schuelerSort(i)).Klasse
                            zkl += 1
                        End If
                    End If
                Next

                ' Classes are sorted with the same string comparison as the names.
                If zkl > 1 Then
                    Do
                        weiter = False
                        For i = zkl - 1 To 1 Step -1

                            If String.Compare(klassen(i), klassen(i - 1)) < 0 Then
                                tmps = klassen(i)
                                klassen(i) = klassen(i - 1)
                                klassen(i - 1) = tmps

                                tmp = -1
                                weiter = True
                            End If
                        Next
                    Loop While weiter
                End If


                ' A heading appears when alaz is set or at least one pupil of the class passes
                ' istschueler, so a class with no shown pupils gets no heading.
                For j = 0 To zkl - 1
                    xx = False
                    If Not alaz Then
                        For i = 0 To pl.AnzSchueler - 1
                            If Not mw.hauptdaten.SchuelerVonId(schuelerSort(i)) Is Nothing Then
                                If mw.hauptdaten.SchuelerVonId(schuelerSort(i)).Klasse = klassen(j) _
                                         AndAlso pl.top.top.istschueler(schuelerSort(i)) Then
                                    xx = True

                                End If
                            End If
                        Next
                    End If
                    If alaz Or xx Then
                        klassenfeld(j) = New Label
                        klassenfeld(j).Name = "Klasse" & j
                        ' Rows are 60 px high and each heading adds 40 via versatz. With 3 rows in
                        ' the first class, the second heading sits at 3 * 60 + 40 = 220 and its
                        ' first row at 260.
                        klassenfeld(j).Location = New Point(0, zeile * 60 + versatz)
                        Panel1.Controls.Add(klassenfeld(j))
                        klassenfeld(j).Width = 300
                        klassenfeld(j).Height = 40
                        klassenfeld(j).Text = klassen(j)

                        klassenfeld(j).Font = FONT_A16B
                        klassenfeld(j).TextAlign = ContentAlignment.MiddleLeft
                        klassenfeld(j).BorderStyle = BorderStyle.None
                        klassenfeld(j).BackColor = NG_Farben.AFarben(mw.farbTheme, 6)
                        versatz += 40
                        For i = 0 To pl.AnzSchueler - 1
                            If Not mw.hauptdaten.SchuelerVonId(schuelerSort(i)) Is Nothing Then
                                If mw.hauptdaten.SchuelerVonId(schuelerSort(i)).Klasse = klassen(j) _
                                    AndAlso (pl.top.top.istschueler(schuelerSort(i)) Or alaz) Then
                                    ZeileAnlegen(i, zeile * 60 + versatz, zeile)
                                    zeile += 1

                                End If
                            End If
                        Next
                    End If
                Next
        End Select

        zeilen = zeile

    End Sub

    ''' <summary>
    ''' Creates the 60 px row zeile at y for the pupil schuelerSort(i). Boxes and check boxes are
    ''' named "row;index" with the index their handler hands to pl: exam 0, 1, 3 or 4, task 0 to 13,
    ''' half-year 0 or 1. The name label carries the row number for NameClick.
    ''' </summary>
    Private Sub ZeileAnlegen(ByVal i As Integer, ByVal y As Integer, ByVal zeile As Integer)
        ' The row's pupil id. Label 2 stores it as text, and every handler reads it back from
        ' there with CInt.
        Dim id As Integer = schuelerSort(i)
        ' Stripe colour alternates with the row number.
        Dim zf As Color = NG_Farben.AFarben(mw.farbTheme, zeile Mod 2)
        dyntext(zeile, 0) = NeuesLabel(Panel1, zeile + 1, 0, y, 30, 60, FONT_A10B, zf)
        dyntext(zeile, 1) = NeuesLabel(Panel1, mw.hauptdaten.SchuelerName(id), 30, y, 170, 40, FONT_A10B, zf)
        ' The name label's name is the row number, which NameClick reads.
        dyntext(zeile, 1).Name = zeile
        dyntext(zeile, 1).TextAlign = ContentAlignment.MiddleLeft
        AddHandler dyntext(zeile, 1).MouseClick, AddressOf NameClick
        dyntext(zeile, 2) = NeuesLabel(Panel1, id, 30, y + 40, 170, 20, FONT_A06N, zf)
        dyntext(zeile, 2).TextAlign = ContentAlignment.MiddleRight
        dyntext(zeile, 9) = NeuesLabel(Panel1, "", 1240, y, 45, 60, FONT_A11B, zf)
        For h As Integer = 0 To 1
            Dim bx As Integer = 200 + 520 * h
            For b As Integer = 0 To 1
                ' Box 2h + b shows exam 3h + b; the second box of a block only from three exams.
                Dim sa As TextBox = NeueBox(Panel1, zeile & ";" & (3 * h + b), bx + 35 * b, y + 20, 35)
                sa.Font = FONT_A10B
                ' The first box is visible from one exam on, the second from three. Example: with
                ' two exams only columns 0 and 2 are shown.
                sa.Visible = pl.top.Schulaufgabenzahl > 2 * b
                AddHandler sa.Leave, AddressOf SAAendern
                AddHandler sa.PreviewKeyDown, AddressOf SATastendruck
                dyntextfeld(zeile, 2 * h + b) = sa
            Next
            For k As Integer = 0 To 6
                Dim f As Integer = 7 * h + k
                ' Task f has its name at y, weight at y + 20 and mark at y + 40, all three named
                ' row;f.
                dyntextfeld(zeile, 4 + f) = NeueBox(Panel1, zeile & ";" & f, bx + 70 + 40 * k, y)
                AddHandler dyntextfeld(zeile, 4 + f).Leave, AddressOf MAAendern
                AddHandler dyntextfeld(zeile, 4 + f).PreviewKeyDown, AddressOf MATastendruck
                dyntextfeld(zeile, 18 + f) = NeueBox(Panel1, zeile & ";" & f, bx + 70 + 40 * k, y + 20)
                AddHandler dyntextfeld(zeile, 18 + f).Leave, AddressOf MGAendern
                AddHandler dyntextfeld(zeile, 18 + f).PreviewKeyDown, AddressOf MGTastendruck
                dyntextfeld(zeile, 32 + f) = NeueBox(Panel1, zeile & ";" & f, bx + 70 + 40 * k, y + 40)
                dyntextfeld(zeile, 32 + f).Font = FONT_A10B
                AddHandler dyntextfeld(zeile, 32 + f).Leave, AddressOf MNAendern
                AddHandler dyntextfeld(zeile, 32 + f).PreviewKeyDown, AddressOf MNTastendruck
            Next
            ' Validity box named row;half-year, read by GFClick.
            gueltigFeld(zeile, h) = New CheckBox With {.Name = zeile & ";" & h, .Location = New Point(bx + 352, y + 20), .Size = New Size(18, 20)}
            Panel1.Controls.Add(gueltigFeld(zeile, h))
            AddHandler gueltigFeld(zeile, h).Click, AddressOf GFClick
            dyntext(zeile, 3 + 3 * h) = NeuesLabel(Panel1, "", bx + 370, y, 55, 60, FONT_A08N, zf)
            dyntext(zeile, 4 + 3 * h) = NeuesLabel(Panel1, "", bx + 425, y, 55, 60, FONT_A08B, zf)
            dyntext(zeile, 5 + 3 * h) = NeuesLabel(Panel1, "", bx + 480, y, 40, 60, FONT_A11B, zf)
        Next
    End Sub

    ''' <summary>
    ''' Fills statistics rows 1 to 3. Row l + 1 gets, for each point value 0 to 15, pl's count for
    ''' period l (0 and 1 the half-years, 2 the year), plus the average text in column 17.
    ''' </summary>
    Private Sub statistik()
        Dim l As Integer
        Dim m As Integer
        For l = 0 To 2
            For m = 0 To 15
                statext(l + 1, m + 1).Text = pl.AnzahlPunkteStr(m, l)
            Next
            statext(l + 1, 17).Text = "Schnitt:" & pl.NotenSchnittStr(l) & " (" & pl.PunkteSchnittStr(l) & " Punkte)"
        Next

    End Sub

    ''' <summary>
    ''' Keeps L_Main at the tab's width and at its height minus 80, or minus 280 while the
    ''' statistics strip shows, and stretches the header and row panels to match.
    ''' </summary>
    Private Sub resize_all(ByVal sender As Object, ByVal e As EventArgs)
        If Not L_Main Is Nothing Then
            L_Main.Width = TAB_layer.Width
            If L_Info.Visible Then
                L_Main.Height = TAB_layer.Height - 280
            Else
                L_Main.Height = TAB_layer.Height - 80
            End If

        End If
        Panel1.Height = L_Main.Height - 102
        Panel1.Width = L_Main.Width - 2
        Panel2.Width = L_Main.Width - 2
    End Sub

    ''' <summary>
    ''' Shows or hides the statistics strip. L_Main is shrunk before showing and grown after hiding,
    ''' and the state goes into pl.versteckt, which processNew reads the next time the list is
    ''' built.
    ''' </summary>
    Private Sub Infofenster()
        If Not L_Info.Visible Then
            L_Main.Height = TAB_layer.Height - 280
            L_Info.Visible = Not L_Info.Visible
        Else
            L_Info.Visible = Not L_Info.Visible
            L_Main.Height = TAB_layer.Height - 80
        End If
        pl.versteckt = L_Info.Visible
        Panel1.Height = L_Main.Height - 102
        Panel1.Width = L_Main.Width - 5
    End Sub

    ''' <summary>
    ''' Paints class, title, school year and subject in two columns. The second column starts 50 px
    ''' right of the wider of the title and the group text, plus the 3 px margin. Example: a 180 px
    ''' title and a 120 px group text put it at x 233.
    ''' </summary>
    Private Sub paint_Kopf(ByVal sender As Object, ByVal e As PaintEventArgs)
        Dim sz As Integer

        e.Graphics.DrawString("Klasse : " & pl.top.top.Klasse, FONT_A11B, Brushes.Black, 3, 25)
        e.Graphics.DrawString(pl.titel, FONT_A11B, Brushes.Black, 3, 45)
        sz = e.Graphics.MeasureString(pl.titel, FONT_A11B).Width
        If e.Graphics.MeasureString("Gruppe : " & pl.top.top.Klasse, FONT_A11B).Width > sz Then
            sz = e.Graphics.MeasureString("Gruppe : " & pl.top.top.Klasse, FONT_A11B).Width
        End If
        e.Graphics.DrawString("Schuljahr " & mw.hauptdaten.Schuljahr, FONT_A11B, Brushes.Black, 53 + sz, 45)
        e.Graphics.DrawString("Fach : " & pl.top.Fach, FONT_A11B, Brushes.Black, 53 + sz, 25)
    End Sub
    ''' <summary>
    ''' After the base class work, the main area height is set again to match the statistics strip.
    ''' </summary>
    Public Overrides Sub CatchMe()
        MyBase.CatchMe()

        If L_Info.Visible Then
            L_Main.Height = TAB_layer.Height - 280
        Else
            L_Main.Height = TAB_layer.Height - 80
        End If

    End Sub
    ''' <summary>
    ''' Same height adjustment after the base class release.
    ''' </summary>
    Public Overrides Sub FreeMe()
        MyBase.FreeMe()

        If L_Info.Visible Then
            L_Main.Height = TAB_layer.Height - 280
        Else
            L_Main.Height = TAB_layer.Height - 80
        End If
    End Sub

    ''' <summary>
    ''' Print preview and printing both hand pl and 0 to mw.
    ''' </summary>
    Private Sub vorschau()
        mw.NG_PrintVorschau(pl, 0)
    End Sub


    Private Sub print_list()
        mw.NG_Printlist(pl, 0)
    End Sub

    Public Overrides ReadOnly Property Type() As Integer
        Get
            Return 102
        End Get
    End Property
    ''' <summary>
    ''' Hands pl to the base class as its list.
    ''' </summary>
    Public Overrides ReadOnly Property NGListe() As NG_Unterliste
        Get
            Return pl
        End Get
    End Property
    ''' <summary>
    ''' Reloads every box from pl when the tab becomes active, but only once CreateForm has built
    ''' the controls that fuellen indexes.
    ''' </summary>
    Public Overrides Sub ActivateTab()
        If form_done Then
            fuellen()
        End If
    End Sub
    ''' <summary>
    ''' Same reload when focus enters the tab.
    ''' </summary>
    Protected Overrides Sub focusEnter()
        MyBase.focusEnter()
        If form_done Then
            fuellen()
        End If
    End Sub

End Class
