' A tab page for one score list: one row per student with a 0–15 point text box, and beside it a
' count per point value, averages and a stacked bar chart by grade. CreateForm builds every
' control once from pl. Leaving a box runs DynCtrl_Event, which checks the text, may ask for
' confirmation, and writes the value into pl.punktzahl. regain then reloads every box from pl, and
' statistik recounts from the box texts into the dynblock labels, which Panel5_Paint reads to
' draw. form_done gates rebuilding, reloading and painting, and pl.touch counts the open tabs on
' the same list.
#Disable Warning BC42105 ' Funktion kann an irgendeiner Stelle nicht alle Codepfade zurückgeben
#Disable Warning BC42105 ' Funktion kann an irgendeiner Stelle nicht alle Codepfade zurückgeben
#Disable Warning BC42105 ' Funktion kann an irgendeiner Stelle nicht alle Codepfade zurückgeben
#Disable Warning BC42105 ' Funktion kann an irgendeiner Stelle nicht alle Codepfade zurückgeben
Partial Public Class NG_TAB_EL
    Inherits TAB_Master
    ''' <summary>
    ''' Shared list data: names and punktzahl are read per row, and a punktzahl below zero means no
    ''' score entered.
    ''' </summary>
    Public pl As NG_Data_EListe ' file Opened with List
    ''' <summary>
    ''' Point text boxes indexed by row; only column 0 is filled, for rows 0 to numlines.
    ''' </summary>
    Public dyntextfeld(41, 1) As TextBox ' dynamic text control
    ''' <summary>
    ''' Row labels: column 0 is the number and column 1 is the name for rows 0 to numlines; index 41
    ''' holds the three header labels (Nr, Name, Punkte).
    ''' </summary>
    Public dyntext(41, 2) As Label ' dynamic text control
    ''' <summary>
    ''' Statistics grid: row 0 holds point values, row 2 holds counts per value (index k+1 for k
    ''' points, index 0 the header), and row 3 holds participant count, averages and the 0–3 point
    ''' percentage.
    ''' </summary>
    Public dynblock(4, 17) As Label ' dynamic text control
    ''' <summary>
    ''' Scratch reference reused for each new control before it is stored in one of the arrays or
    ''' fields.
    ''' </summary>
    Dim ControlObject As Control ' all my controls
    ''' <summary>
    ''' Chart panel painted by Panel5_Paint and redrawn by statistik through Refresh.
    ''' </summary>
    Public Graf As Panel
    Public Panel2 As Panel
    ''' <summary>
    ''' When True, replacing or clearing an already stored score asks for confirmation first;
    ''' toggled from the menu.
    ''' </summary>
    Public warn As Boolean = True
    ''' <summary>
    ''' Index of the last student row (AnzSchueler - 1), the upper bound of every row loop.
    ''' </summary>
    Public numlines As Integer
    Private wbuBut As ToolStripButton
    ''' <summary>
    ''' False while the controls are not built or while the settings dialog is open; CreateForm,
    ''' regain and Panel5_Paint check it.
    ''' </summary>
    Private form_done As Boolean = False
    ''' <summary>
    ''' Re-entrancy flag for DynCtrl_Event while its message boxes are open.
    ''' </summary>
    Private dialog As Boolean = False
    Private tb As ToolStripButton

    ''' <summary>
    ''' Binds the tab to the list, increments pl.touch for the open-window check in
    ''' EinstellungenAendern, builds the controls and then adds the menu entries. VB relaxed
    ''' delegate conversion lets parameterless subs such as print_list serve as click handlers here.
    ''' </summary>
    Sub New(ByRef epl As NG_Data_EListe)
        MyBase.New()
        TAB_Fach = epl.top
        TAB_Klasse = epl.top.top
        Me.Text = epl.top.top.Klasse + "-" + epl.top.Fach + "- EL " + epl.titel
        pl = epl
        pl.touch += 1
        ' CreateForm also sets form_done; setting it here again keeps a later CreateForm call from
        ' building a second set of controls.
        CreateForm()
        form_done = True
        TAB_Menu.Items.Add("Liste drucken", My.Resources.Resources.Drucken, AddressOf print_list)
        TAB_Menu.Items.Add("Druckvorschau", My.Resources.Resources.Druckvorschau, AddressOf vorschau)
        TAB_Menu.Items.Add(New ToolStripSeparator)

        TAB_Menu.Items.Add("Mantelbogen drucken", Nothing, AddressOf MantelbogenDrucken)
        TAB_Menu.Items.Add("Respizienzformular drucken", Nothing, AddressOf res_print)
        TAB_Menu.Items.Add(New ToolStripSeparator)
        TAB_Menu.Items.Add("Listeneinstellungen ändern", Nothing, AddressOf EinstellungenAendern)
        TAB_Menu.Items.Add("Warnen beim Überschreiben", Nothing, AddressOf WarnenUb)
        TAB_Menu.Items.Add(New ToolStripSeparator)
        TAB_Menu.Items.Add("Ergebnisse in Hauptliste übertragen", Nothing, AddressOf uebertragenNachPL)
        ' Offered only for lists that are not free lists, and only when the subject has at least
        ' one collection list.
        If Not pl.FreieListe AndAlso TAB_Fach.numSammel > 0 Then TAB_Menu.Items.Add("Ergebnisse in Sammelliste übertragen", Nothing, AddressOf uebertragenNachSL)
        TAB_Menu.Items.Add(New ToolStripSeparator)
        ' The index is fixed, so adding or removing menu entries ahead of it changes which item
        ' gets the initial check mark for warn.
        CType(TAB_Menu.Items(11), ToolStripMenuItem).Checked = warn

    End Sub

    ''' <summary>
    ''' Lays out the rows 24 px apart starting at y = 50, the header at y = 26, the statistics
    ''' columns at x = 280, 340 and 400, and the chart panel. It then computes the first statistics.
    ''' </summary>
    Private Sub CreateForm()
        If form_done Then Exit Sub


        Dim lab As Integer ' line that holds the Labels
        Dim bg As Integer = 0

        numlines = pl.AnzSchueler - 1
        Panel2 = New Panel
        TAB_layer.Controls.Add(Panel2)
        Panel2.Dock = DockStyle.Fill
        Panel2.AutoSize = True
        Panel2.AutoScroll = True
        Panel2.VerticalScroll.Enabled = True
        ' Layout is suspended while many controls are added and resumed after form_done is set.
        Panel2.SuspendLayout()


        mw.ToolStripProgressBar1.Value = 0
        mw.ToolStripProgressBar1.Visible = True

        For lab = 0 To numlines
            ' The progress runs from 0 to 90 over the rows. For a single student numlines is 0,
            ' and the guard avoids dividing by zero.
            If numlines > 0 Then mw.ToolStripProgressBar1.Value = lab / numlines * 90
            ControlObject = New Label
            ControlObject.Name = "Nr" & CStr(lab)
            ControlObject.Location = New Point(1, 50 + lab * 24)
            Panel2.Controls.Add(ControlObject)
            dyntext(lab, 0) = ControlObject

            dyntext(lab, 0).Width = 34          ' Spalte Nr
            dyntext(lab, 0).Height = 24
            dyntext(lab, 0).Text = lab + 1
            dyntext(lab, 0).Font = FONT_A11B
            dyntext(lab, 0).BackColor = NG_Farben.AFarben(mw.farbTheme, bg)
            dyntext(lab, 0).BorderStyle = BorderStyle.FixedSingle
            dyntext(lab, 0).TextAlign = ContentAlignment.MiddleCenter
            '---------------------------------------------------------------------------
            ControlObject = New Label
            ControlObject.Name = "Name" & CStr(lab)
            ControlObject.Location = New Point(35, 50 + lab * 24)
            Panel2.Controls.Add(ControlObject)
            dyntext(lab, 1) = ControlObject

            dyntext(lab, 1).Width = 165          ' Spalte Name
            dyntext(lab, 1).Height = 24
            dyntext(lab, 1).Text = pl.names(lab)
            dyntext(lab, 1).Font = FONT_A11B
            dyntext(lab, 1).BackColor = NG_Farben.AFarben(mw.farbTheme, bg)
            dyntext(lab, 1).BorderStyle = BorderStyle.FixedSingle
            dyntext(lab, 1).TextAlign = ContentAlignment.MiddleLeft

            ControlObject = New TextBox
            ' The name embeds the row after the 7-letter "TextBox" and before "-", e.g. row 12
            ' gives "TextBox12-0#12". Tastendruck and DynCtrl_Event parse the row back from it.
            ControlObject.Name = "TextBox" & CStr(lab) & "-" & "0#" & CStr(lab)
            ControlObject.Location = New Point(200, 50 + lab * 24)
            Panel2.Controls.Add(ControlObject)
            dyntextfeld(lab, 0) = ControlObject


            dyntextfeld(lab, 0).Width = 65          'Spalte Punkte
            dyntextfeld(lab, 0).Height = 24
            ' Negative stored scores show as an empty box, matching the -1 that DynCtrl_Event
            ' stores for an empty entry.
            If pl.punktzahl(lab) < 0 Then
                dyntextfeld(lab, 0).Text = ""
            Else
                dyntextfeld(lab, 0).Text = pl.punktzahl(lab)
            End If
            dyntextfeld(lab, 0).Font = FONT_A11B
            dyntextfeld(lab, 0).TextAlign = HorizontalAlignment.Center
            dyntextfeld(lab, 0).BackColor = NG_Farben.AFarben(mw.farbTheme, bg)
            dyntextfeld(lab, 0).BorderStyle = BorderStyle.FixedSingle
            ' Leave commits the value, and PreviewKeyDown moves between rows with the arrow and
            ' Enter keys.
            AddHandler dyntextfeld(lab, 0).Leave, AddressOf DynCtrl_Event
            AddHandler dyntextfeld(lab, 0).PreviewKeyDown, AddressOf Tastendruck
            ' Alternates colour index 0 and 1 so neighbouring rows are striped.
            If bg = 0 Then bg = 1 Else bg = 0
        Next
        ' Tabellenkopf
        ControlObject = New Label
        ControlObject.Name = "Nr"
        ControlObject.Location = New Point(1, 26)
        Panel2.Controls.Add(ControlObject)
        ' Header labels use row 41 of dyntext so they do not collide with student rows 0 to
        ' numlines.
        dyntext(41, 0) = ControlObject

        dyntext(41, 0).Width = 34          ' Spalte Nr
        dyntext(41, 0).Height = 24
        dyntext(41, 0).Text = "Nr"
        dyntext(41, 0).Font = FONT_A11B
        dyntext(41, 0).BackColor = NG_Farben.AFarben(mw.farbTheme, 4)
        dyntext(41, 0).BorderStyle = BorderStyle.FixedSingle
        dyntext(41, 0).TextAlign = ContentAlignment.MiddleCenter
        '---------------------------------------------------------------------------
        ControlObject = New Label
        ControlObject.Name = "Name"
        ControlObject.Location = New Point(35, 26)
        Panel2.Controls.Add(ControlObject)
        dyntext(41, 1) = ControlObject

        dyntext(41, 1).Width = 165          ' Spalte Name
        dyntext(41, 1).Height = 24
        dyntext(41, 1).Text = "Name"
        dyntext(41, 1).Font = FONT_A11B
        dyntext(41, 1).BackColor = NG_Farben.AFarben(mw.farbTheme, 4)
        dyntext(41, 1).BorderStyle = BorderStyle.FixedSingle
        dyntext(41, 1).TextAlign = ContentAlignment.MiddleLeft

        ControlObject = New Label
        ControlObject.Name = "Punkte"
        ControlObject.Location = New Point(200, 26)
        Panel2.Controls.Add(ControlObject)
        dyntext(41, 2) = ControlObject


        dyntext(41, 2).Width = 65          'Spalte Punkte
        dyntext(41, 2).Height = 24
        dyntext(41, 2).Text = "Punkte"
        dyntext(41, 2).Font = FONT_A11B
        dyntext(41, 2).BorderStyle = BorderStyle.FixedSingle
        dyntext(41, 2).TextAlign = ContentAlignment.MiddleCenter
        dyntext(41, 2).BackColor = NG_Farben.AFarben(mw.farbTheme, 4)

        '--------------------------------------------------------------------
        '----------------------Statistik-------------------------------------
        '--------------------------------------------------------------------


        'write A00 (Punkte)
        ControlObject = New Label
        ControlObject.Name = "Lab00"
        ControlObject.Location = New Point(280, 45)
        Panel2.Controls.Add(ControlObject)
        dynblock(0, 0) = ControlObject
        dynblock(0, 0).Width = 60
        dynblock(0, 0).Height = 25
        dynblock(0, 0).Text = "Punkte"
        dynblock(0, 0).Font = FONT_A11B
        dynblock(0, 0).BackColor = NG_Farben.AFarben(mw.farbTheme, 4)
        dynblock(0, 0).TextAlign = ContentAlignment.TopCenter
        dynblock(0, 0).BorderStyle = BorderStyle.FixedSingle

        ControlObject = New Label
        ControlObject.Name = "Lab20"
        ControlObject.Location = New Point(340, 45)
        Panel2.Controls.Add(ControlObject)
        dynblock(2, 0) = ControlObject
        dynblock(2, 0).Width = 60
        dynblock(2, 0).Height = 25
        dynblock(2, 0).Text = "Anzahl"
        dynblock(2, 0).Font = FONT_A11B
        dynblock(2, 0).BackColor = NG_Farben.AFarben(mw.farbTheme, 4)
        dynblock(2, 0).TextAlign = ContentAlignment.TopCenter
        dynblock(2, 0).BorderStyle = BorderStyle.FixedSingle


        'write A01 - A15 (Punkte)

        For lab = 0 To 15
            ControlObject = New Label
            ControlObject.Name = "Lab" & CStr(lab)
            ControlObject.Location = New Point(280, 70 + (15 - lab) * 25)
            Panel2.Controls.Add(ControlObject)
            dynblock(0, lab + 1) = ControlObject
            dynblock(0, lab + 1).Width = 60
            dynblock(0, lab + 1).Height = 25
            dynblock(0, lab + 1).Text = lab
            dynblock(0, lab + 1).Font = FONT_A11B
            dynblock(0, lab + 1).BackColor = NG_Farben.AFarben(mw.farbTheme, 4)
            dynblock(0, lab + 1).TextAlign = ContentAlignment.TopCenter
            dynblock(0, lab + 1).BorderStyle = BorderStyle.FixedSingle

            ControlObject = New Label
            ControlObject.Name = "Lab2" & CStr(lab)
            ControlObject.Location = New Point(340, 70 + (15 - lab) * 25)
            Panel2.Controls.Add(ControlObject)
            dynblock(2, lab + 1) = ControlObject
            dynblock(2, lab + 1).Width = 60
            dynblock(2, lab + 1).Height = 25
            dynblock(2, lab + 1).Text = ""
            dynblock(2, lab + 1).Font = FONT_A11B
            dynblock(2, lab + 1).BackColor = NG_Farben.AFarben(mw.farbTheme, 4)
            dynblock(2, lab + 1).TextAlign = ContentAlignment.TopCenter
            dynblock(2, lab + 1).BorderStyle = BorderStyle.FixedSingle
        Next

        'Zahlenwerte
        ' write B00
        ControlObject = New Label
        ControlObject.Name = "Lab30"
        ControlObject.Location = New Point(400, 370)
        Panel2.Controls.Add(ControlObject)
        dynblock(3, 0) = ControlObject
        dynblock(3, 0).Width = 60
        dynblock(3, 0).Height = 100
        dynblock(3, 0).Text = ""
        dynblock(3, 0).Font = FONT_A11B

        dynblock(3, 0).BackColor = NG_Farben.AFarben(mw.farbTheme, 4)
        dynblock(3, 0).TextAlign = ContentAlignment.MiddleCenter
        dynblock(3, 0).BorderStyle = BorderStyle.FixedSingle

        ControlObject = New Label
        ControlObject.Name = "Lab31"
        ControlObject.Location = New Point(400, 45)
        Panel2.Controls.Add(ControlObject)
        dynblock(3, 1) = ControlObject
        dynblock(3, 1).Width = 105
        dynblock(3, 1).Height = 25
        dynblock(3, 1).Text = "Teilnehmer"
        dynblock(3, 1).Font = FONT_A11B
        dynblock(3, 1).BackColor = NG_Farben.AFarben(mw.farbTheme, 4)
        dynblock(3, 1).TextAlign = ContentAlignment.TopCenter
        dynblock(3, 1).BorderStyle = BorderStyle.FixedSingle



        'write C01
        ControlObject = New Label
        ControlObject.Name = "Lab32"
        ControlObject.Location = New Point(400, 70)
        Panel2.Controls.Add(ControlObject)
        dynblock(3, 2) = ControlObject
        dynblock(3, 2).Width = 105
        dynblock(3, 2).Height = 25
        dynblock(3, 2).Text = ""
        dynblock(3, 2).Font = FONT_A11B
        dynblock(3, 2).BackColor = NG_Farben.AFarben(mw.farbTheme, 4)
        dynblock(3, 2).TextAlign = ContentAlignment.TopCenter
        dynblock(3, 2).BorderStyle = BorderStyle.FixedSingle
        ControlObject = New Label
        ControlObject.Name = "Lab33"
        ControlObject.Location = New Point(400, 95)
        Panel2.Controls.Add(ControlObject)
        dynblock(3, 3) = ControlObject
        dynblock(3, 3).Width = 105
        dynblock(3, 3).Height = 25
        dynblock(3, 3).Text = "Schnitt Note"
        dynblock(3, 3).Font = FONT_A11B
        dynblock(3, 3).BackColor = NG_Farben.AFarben(mw.farbTheme, 4)
        dynblock(3, 3).TextAlign = ContentAlignment.TopCenter
        dynblock(3, 3).BorderStyle = BorderStyle.FixedSingle

        'write C03
        ControlObject = New Label
        ControlObject.Name = "Lab34"
        ControlObject.Location = New Point(400, 120)
        Panel2.Controls.Add(ControlObject)
        dynblock(3, 4) = ControlObject
        dynblock(3, 4).Width = 105
        dynblock(3, 4).Height = 25
        dynblock(3, 4).Text = ""
        dynblock(3, 4).Font = FONT_A11B
        dynblock(3, 4).BackColor = NG_Farben.AFarben(mw.farbTheme, 4)
        dynblock(3, 4).TextAlign = ContentAlignment.TopCenter
        dynblock(3, 4).BorderStyle = BorderStyle.FixedSingle

        ControlObject = New Label
        ControlObject.Name = "Lab35"
        ControlObject.Location = New Point(400, 145)
        Panel2.Controls.Add(ControlObject)
        dynblock(3, 5) = ControlObject
        dynblock(3, 5).Width = 105
        dynblock(3, 5).Height = 25
        dynblock(3, 5).Text = "Schnitt Punkte"
        dynblock(3, 5).Font = FONT_A11B
        dynblock(3, 5).BackColor = NG_Farben.AFarben(mw.farbTheme, 4)
        dynblock(3, 5).TextAlign = ContentAlignment.TopCenter
        dynblock(3, 5).BorderStyle = BorderStyle.FixedSingle
        ControlObject = New Label
        ControlObject.Name = "Lab36"
        ControlObject.Location = New Point(400, 170)
        Panel2.Controls.Add(ControlObject)
        dynblock(3, 6) = ControlObject

        'write C06
        dynblock(3, 6).Width = 105
        dynblock(3, 6).Height = 25
        dynblock(3, 6).Text = ""
        dynblock(3, 6).Font = FONT_A11B
        dynblock(3, 6).BackColor = NG_Farben.AFarben(mw.farbTheme, 4)
        dynblock(3, 6).TextAlign = ContentAlignment.TopCenter

        dynblock(3, 6).BorderStyle = BorderStyle.FixedSingle

        ' Chart area; its paint handler draws nothing until form_done is True.
        ControlObject = New Panel
        ControlObject.Name = "Panel5"
        ControlObject.Location = New Point(420, 210)
        Panel2.Controls.Add(ControlObject)
        Graf = ControlObject
        Graf.Width = 310
        Graf.Height = 150
        AddHandler Graf.Paint, AddressOf Panel5_Paint
        mw.ToolStripProgressBar1.Visible = False
        ' Set before statistik so that the Graf.Refresh it triggers actually draws the chart.
        form_done = True
        Panel2.ResumeLayout()
        statistik()


    End Sub
    ''' <summary>
    ''' Keeps only whole values 0–15 and clears anything else. CInt rounds half to even, so " 14.5 "
    ''' becomes 14 and "15.6" rounds to 16 and is cleared.
    ''' </summary>
    Private Sub checkwert(ByVal tb As TextBox)
        If IsNumeric(Trim(tb.Text)) Then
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
    ''' Derives every figure from the text box contents rather than from pl.punktzahl, so it
    ''' reflects what is on screen. Points map to grades as 0→6, 1–3→5, 4–6→4, 7–9→3, 10–12→2 and
    ''' 13–15→1.
    ''' </summary>
    Private Sub statistik()
        Dim line As Integer
        Dim anz As Integer
        Dim punz(15) As Integer
        Dim anz56 As Integer 'number of students with grades 0 - 3
        Dim sum As Integer 'number of students
        Dim numt As Double 'number of points
        Dim schnot As Double
        sum = 0
        anz56 = 0
        numt = 0
        For punkte As Integer = 0 To 15 Step 1
            anz = 0
            For line = 0 To numlines Step 1
                ' Non-numeric or empty boxes are skipped, so they count neither as participants
                ' nor toward any point value.
                If IsNumeric(dyntextfeld(line, 0).Text) Then
                    If CDbl(dyntextfeld(line, 0).Text) = punkte Then
                        anz = anz + 1
                    End If
                End If
            Next
            dynblock(2, punkte + 1).Text = CStr(anz)
            punz(punkte) = anz
            numt += anz * punkte
            sum = sum + anz
            ' Points 0 to 3 are the failing range counted for the percentage label.
            If punkte < 4 Then anz56 = anz56 + anz
        Next
        ' With no entered scores all averages are cleared, which also avoids dividing by zero.
        If sum > 0 Then
            schnot = (6 * punz(0) + 5 * (punz(1) + punz(2) + punz(3)) +
                4 * (punz(4) + punz(5) + punz(6)) +
                3 * (punz(7) + punz(8) + punz(9)) +
                2 * (punz(10) + punz(11) + punz(12)) +
                punz(13) + punz(14) + punz(15)) / sum

            ' Two decimals by scaling: 3 of 7 students gives CInt(30000 / 7) = 4286, and 4286 /
            ' 100 shows as 42.86%.
            dynblock(3, 0).Text = CInt(anz56 * 10000 / sum) / 100 & "%"
            ' Same rounding: 61 points over 7 students gives CInt(871.43) = 871, shown as 8.71
            ' Punkte.
            dynblock(3, 6).Text = CInt(numt * 100 / sum) / 100 & " Punkte"
            dynblock(3, 4).Text = CInt(schnot * 100) / 100
        Else
            dynblock(3, 0).Text = ""
            dynblock(3, 6).Text = ""
            dynblock(3, 4).Text = ""
        End If
        ' Participant count is the number of boxes holding a value 0–15, not the class size.
        dynblock(3, 2).Text = sum
        ' Panel5_Paint reads the counts just written into dynblock(2, …), so the chart must be
        ' refreshed after them.
        Graf.Refresh()

    End Sub
    ''' <summary>
    ''' Overwrites every box with the stored score from pl, discarding unconfirmed edits, then
    ''' recomputes the statistics. It does nothing before the form is built.
    ''' </summary>
    Private Sub regain()
        If Not form_done Then Exit Sub
        For i = 0 To numlines  ' Textfelder mit Inhalt füllen
            If pl.punktzahl(i) < 0 Then
                dyntextfeld(i, 0).Text = ""
            Else
                dyntextfeld(i, 0).Text = pl.punktzahl(i)
            End If
        Next
        statistik()

    End Sub

    ''' <summary>
    ''' Passes the list, class and subject to the modal transfer dialog through its default
    ''' instance.
    ''' </summary>
    Private Sub uebertragenNachSL()
        NG_DLG_uebertragenSL.ul = pl
        NG_DLG_uebertragenSL.kl = TAB_Klasse
        NG_DLG_uebertragenSL.fa = TAB_Fach
        NG_DLG_uebertragenSL.ShowDialog()
    End Sub

    Private Sub uebertragenNachPL()
        NG_uebertragenDLG.pl = pl
        NG_uebertragenDLG.kl = TAB_Klasse
        NG_uebertragenDLG.fa = TAB_Fach
        NG_uebertragenDLG.ShowDialog()

    End Sub
    Private Sub MantelbogenDrucken(ByVal sender As Object, ByVal e As EventArgs)
        ' Every print action is skipped unless mw.drucken is True.
        If mw.drucken Then
            NG_Manteldrucken.fuellen(pl)
            NG_Manteldrucken.ShowDialog()
        End If
    End Sub
    ''' <summary>
    ''' Moves focus between point boxes with wrap-around: Up from row 0 goes to the last row, and
    ''' Down or Enter from the last row goes to row 0. Leaving the box raises Leave, which commits
    ''' the value.
    ''' </summary>
    Private Sub Tastendruck(ByVal sender As Object, ByVal e As PreviewKeyDownEventArgs)
        Dim row As Integer
        ' For "TextBox3-0#3" the "-" is at position 9, so Mid takes 9 - 8 = 1 character from
        ' position 8, giving "3".
        row = Mid(sender.name, 8, InStr(sender.name, "-") - 8)
        Select Case e.KeyCode
            Case Keys.Up
                If row = 0 Then dyntextfeld(numlines, 0).Focus() Else dyntextfeld(row - 1, 0).Focus()
            Case Keys.Down, Keys.Enter
                If row = numlines Then dyntextfeld(0, 0).Focus() Else dyntextfeld(row + 1, 0).Focus()
        End Select
    End Sub

    ''' <summary>
    ''' Commits one box into pl.punktzahl. Empty becomes -1. An empty stored score is written
    ''' without asking, and with warn off every change is written without asking. Otherwise the user
    ''' confirms, and declining restores the stored value in the box.
    ''' </summary>
    Private Sub DynCtrl_Event(ByVal sender As Object, ByVal e As System.EventArgs)
        ' Leave events that fire while a confirmation box from this handler is open return here at
        ' once instead of opening another.
        If dialog Then Exit Sub
        dialog = True
        Dim pnum As Integer
        Dim line As Integer
        Dim feld As TextBox = sender
        checkwert(sender) ' check if the numbers are correct
        line = Mid(sender.name, 8, InStr(sender.name, "-") - 8)
        If IsNumeric(feld.Text) Then pnum = feld.Text Else pnum = -1
        ' Nothing happens if the box already matches the stored value, e.g. when leaving an
        ' unchanged field.
        If pl.punktzahl(line) <> pnum Then
            If pl.punktzahl(line) <> -1 And warn Then
                If pnum <> -1 Then '=> wert einsetzten
                    If MsgBox("Soll die Punktzahl " & pl.punktzahl(line) & " durch " & pnum & " ersetzt werden?",
                              MsgBoxStyle.YesNo, My.Resources.progname) = MsgBoxResult.Yes Then
                        pl.punktzahl(line) = pnum
                    Else
                        dyntextfeld(line, 0).Text = pl.punktzahl(line)
                    End If
                Else 'Leer
                    If MsgBox("Soll die Punktzahl " & pl.punktzahl(line) & " gelöscht werden?",
                              MsgBoxStyle.YesNo, My.Resources.progname) = MsgBoxResult.Yes Then
                        pl.punktzahl(line) = pnum
                    Else
                        dyntextfeld(line, 0).Text = pl.punktzahl(line)
                    End If

                End If
            Else
                ' Reached when the stored score is empty (-1) or warnings are off.
                pl.punktzahl(line) = pnum
            End If
        End If
        ' Reloading from pl makes the box show exactly what was stored, whatever the user
        ' answered.
        regain()
        dialog = False
        statistik()


    End Sub


    ''' <summary>
    ''' Draws the grade histogram: one column per grade 1–6 at x = 20, 50, …, 170, scaled so the
    ''' tallest grade fills 110 px above the baseline at y = 125. Each column is stacked from its
    ''' point values.
    ''' </summary>
    Private Sub Panel5_Paint(ByVal sender As Object, ByVal e As PaintEventArgs)
        Dim punz(16) As Integer
        Dim anznote(7) As Integer
        Dim skal As Integer = 0

        ' Counts come from statistik's labels, so painting before the form exists is skipped.
        If Not form_done Then Exit Sub

        e.Graphics.DrawLine(New Pen(Color.Black), 15, 5, 15, 125)
        e.Graphics.DrawLine(New Pen(Color.Black), 15, 125, 200, 125)
        Dim i As Integer
        For i = 0 To 15
            If IsNumeric(dynblock(2, i + 1).Text) Then
                punz(i) = CInt(dynblock(2, i + 1).Text)
            Else
                punz(i) = 0
            End If
        Next i
        ' Groups the point counts into grades, with index 1 for 13–15 points down to index 6 for 0
        ' points.
        anznote(1) = punz(15) + punz(14) + punz(13)
        anznote(2) = punz(12) + punz(11) + punz(10)
        anznote(3) = punz(7) + punz(8) + punz(9)
        anznote(4) = punz(6) + punz(5) + punz(4)
        anznote(5) = punz(1) + punz(2) + punz(3)
        anznote(6) = punz(0)
        skal = 0
        ' skal is the largest grade count and becomes the full bar height.
        For i = 1 To 6
            If anznote(i) > skal Then skal = anznote(i)
        Next
        If skal > 0 Then
            ' Stacks red at the bottom for the lowest point value of the grade, then orange, then
            ' yellow. With skal = 5 each student is 22 px: 2 students with 13 points give a red
            ' bar from y = 81 down to 125, and 3 with 14 give orange from y = 15 to 81.
            e.Graphics.FillRectangle(New SolidBrush(Color.Red), 20, 125 - CInt((punz(13)) * 110 / skal), 20, CInt(punz(13) * 110 / skal))
            e.Graphics.FillRectangle(New SolidBrush(Color.Orange), 20, 125 - CInt((punz(14) + punz(13)) * 110 / skal), 20, CInt(punz(14) * 110 / skal))
            e.Graphics.FillRectangle(New SolidBrush(Color.Yellow), 20, 125 - CInt((punz(15) + punz(14) + punz(13)) * 110 / skal), 20, CInt(punz(15) * 110 / skal))
            e.Graphics.FillRectangle(New SolidBrush(Color.Red), 50, 125 - CInt((punz(10)) * 110 / skal), 20, CInt(punz(10) * 110 / skal))
            e.Graphics.FillRectangle(New SolidBrush(Color.Orange), 50, 125 - CInt((punz(10) + punz(11)) * 110 / skal), 20, CInt(punz(11) * 110 / skal))
            e.Graphics.FillRectangle(New SolidBrush(Color.Yellow), 50, 125 - CInt((punz(10) + punz(11) + punz(12)) * 110 / skal), 20, CInt(punz(12) * 110 / skal))

            e.Graphics.FillRectangle(New SolidBrush(Color.Red), 80, 125 - CInt((punz(7)) * 110 / skal), 20, CInt(punz(7) * 110 / skal))
            e.Graphics.FillRectangle(New SolidBrush(Color.Orange), 80, 125 - CInt((punz(7) + punz(8)) * 110 / skal), 20, CInt(punz(8) * 110 / skal))
            e.Graphics.FillRectangle(New SolidBrush(Color.Yellow), 80, 125 - CInt((punz(7) + punz(8) + punz(9)) * 110 / skal), 20, CInt(punz(9) * 110 / skal))
            e.Graphics.FillRectangle(New SolidBrush(Color.Red), 110, 125 - CInt((punz(4)) * 110 / skal), 20, CInt(punz(4) * 110 / skal))
            e.Graphics.FillRectangle(New SolidBrush(Color.Orange), 110, 125 - CInt((punz(4) + punz(5)) * 110 / skal), 20, CInt(punz(5) * 110 / skal))
            e.Graphics.FillRectangle(New SolidBrush(Color.Yellow), 110, 125 - CInt((punz(4) + punz(5) + punz(6)) * 110 / skal), 20, CInt(punz(6) * 110 / skal))
            e.Graphics.FillRectangle(New SolidBrush(Color.Red), 140, 125 - CInt((punz(1)) * 110 / skal), 20, CInt(punz(1) * 110 / skal))
            e.Graphics.FillRectangle(New SolidBrush(Color.Orange), 140, 125 - CInt((punz(1) + punz(2)) * 110 / skal), 20, CInt(punz(2) * 110 / skal))
            e.Graphics.FillRectangle(New SolidBrush(Color.Yellow), 140, 125 - CInt((punz(1) + punz(2) + punz(3)) * 110 / skal), 20, CInt(punz(3) * 110 / skal))
            ' Grade 6 has only the 0-point value, so it gets a single red segment.
            e.Graphics.FillRectangle(New SolidBrush(Color.Red), 170, 125 - CInt(punz(0) * 110 / skal), 20, CInt(punz(0) * 110 / skal))
            ' Grade numbers below each column, offset 5 px into the 20 px bar.
            e.Graphics.DrawString("1", FONT_A08N, Brushes.Black, 25.0F, 127.0F)
            e.Graphics.DrawString("2", FONT_A08N, Brushes.Black, 55.0F, 127.0F)
            e.Graphics.DrawString("3", FONT_A08N, Brushes.Black, 85.0F, 127.0F)
            e.Graphics.DrawString("4", FONT_A08N, Brushes.Black, 115.0F, 127.0F)
            e.Graphics.DrawString("5", FONT_A08N, Brushes.Black, 145.0F, 127.0F)
            e.Graphics.DrawString("6", FONT_A08N, Brushes.Black, 175.0F, 127.0F)


            ' Picks an axis tick spacing from the largest count so labels do not crowd. Counts up
            ' to 5 get every unit, up to 13 every 2, then steps of 3 to 7 starting at 2. With skal
            ' = 10 the tick for 4 is at y = 125 - 44 = 81 and its label is 6 px higher at 75.
            Select Case skal
                Case 1, 2, 3, 4, 5
                    For i = 1 To skal
                        e.Graphics.DrawLine(Pens.Black, 13, CInt(125 - 110 / skal * i), 17, CInt(125 - 110 / skal * i))
                        e.Graphics.DrawString(i, FONT_A06I, Brushes.Black, 0.0F, CInt(119 - 110 / skal * i))
                    Next
                Case 6, 8, 10, 12
                    For i = 2 To skal Step 2
                        e.Graphics.DrawLine(Pens.Black, 13, CInt(125 - 110 / skal * i), 17, CInt(125 - 110 / skal * i))
                        e.Graphics.DrawString(i, FONT_A06I, Brushes.Black, 0.0F, CInt(119 - 110 / skal * i))
                    Next
                Case 7, 9, 11, 13
                    For i = 2 To skal - 1 Step 2
                        e.Graphics.DrawLine(Pens.Black, 13, CInt(125 - 110 / skal * i), 17, CInt(125 - 110 / skal * i))
                        e.Graphics.DrawString(i, FONT_A06I, Brushes.Black, 0.0F, CInt(119 - 110 / skal * i))
                    Next
                Case 14, 15, 16, 17, 18

                    For i = 2 To skal Step 3
                        e.Graphics.DrawLine(Pens.Black, 13, CInt(125 - 110 / skal * i), 17, CInt(125 - 110 / skal * i))
                        e.Graphics.DrawString(i, FONT_A06I, Brushes.Black, 0.0F, CInt(119 - 110 / skal * i))
                    Next
                Case 19, 20, 21, 22, 23, 24
                    For i = 2 To skal Step 4
                        e.Graphics.DrawLine(Pens.Black, 13, CInt(125 - 110 / skal * i), 17, CInt(125 - 110 / skal * i))
                        e.Graphics.DrawString(i, FONT_A06I, Brushes.Black, 0.0F, CInt(119 - 110 / skal * i))

                    Next
                Case 25, 26, 27, 28, 29, 30
                    For i = 2 To skal Step 5
                        e.Graphics.DrawLine(Pens.Black, 13, CInt(125 - 110 / skal * i), 17, CInt(125 - 110 / skal * i))
                        e.Graphics.DrawString(i, FONT_A06I, Brushes.Black, 0.0F, CInt(119 - 110 / skal * i))
                    Next
                Case 31, 32, 33, 34, 35, 36
                    For i = 2 To skal Step 6
                        e.Graphics.DrawLine(Pens.Black, 13, CInt(125 - 110 / skal * i), 17, CInt(125 - 110 / skal * i))
                        e.Graphics.DrawString(i, FONT_A06I, Brushes.Black, 0.0F, CInt(119 - 110 / skal * i))
                    Next
                ' Counts above 36 all use a step of 7.
                Case Else
                    For i = 2 To skal Step 7
                        e.Graphics.DrawLine(Pens.Black, 13, CInt(125 - 110 / skal * i), 17, CInt(125 - 110 / skal * i))
                        e.Graphics.DrawString(i, FONT_A06I, Brushes.Black, 0.0F, CInt(119 - 110 / skal * i))
                    Next
            End Select

        End If


    End Sub

    ''' <summary>
    ''' Flips the confirmation setting and mirrors it on the clicked menu item's check mark.
    ''' </summary>
    Private Sub WarnenUb(ByVal sender As Object, ByVal e As EventArgs)
        warn = Not warn
        CType(sender, ToolStripMenuItem).Checked = warn
    End Sub
    ''' <summary>
    ''' Opens the list settings and, on OK, replaces this tab with a freshly built one. This is
    ''' refused while the list is open in another tab, because pl.touch counts every open tab on it.
    ''' </summary>
    Private Sub EinstellungenAendern(ByVal sender As Object, ByVal e As EventArgs)

        If pl.touch > 1 Then
            MsgBox("Diese Option steht nicht zur Verfügung, da die Liste" + vbLf + vbCr _
                    + " noch in einem Anderen Fenster geöffnet ist!",
                    MsgBoxStyle.Information, My.Resources.progname)
            Exit Sub
        End If
        ' Keeps regain and painting from running while the dialog may change the list.
        form_done = False

        NG_EListeinstellen.vorbereiten(pl)
        If NG_EListeinstellen.ShowDialog = DialogResult.OK Then
            ' The new tab increments pl.touch before this one is closed and decrements it, so the
            ' count goes 1→2→1 and never reaches zero in between.
            Dim neuerTab As New NG_TAB_EL(pl)
            schließen()

        Else
            ' Cancelled: the existing controls still match the list, so they become active again.
            form_done = True
        End If

    End Sub
    Public Sub res_print()
        If mw.drucken Then mw.NG_PrintRes(pl)
    End Sub
    Public Overrides Sub CatchMe()
        MyBase.CatchMe()

    End Sub
    Public Overrides Sub FreeMe()
        MyBase.FreeMe()

    End Sub
    Private Sub vorschau()
        If mw.drucken Then mw.NG_PrintVorschau(pl, 0)
    End Sub
    Private Sub print_list()
        If mw.drucken Then mw.NG_Printlist(pl, 0)
    End Sub
    ''' <summary>
    ''' Releases this tab's hold on the list before the base closing logic runs.
    ''' </summary>
    Public Overrides Sub schließen()
        pl.touch -= 1
        MyBase.schließen()
    End Sub
    Public Overrides ReadOnly Property Type As Integer
        Get
            Return 104
        End Get

    End Property


    ''' <summary>
    ''' Reloads the boxes from pl when the tab becomes active, so values changed in the list while
    ''' it was inactive are shown.
    ''' </summary>
    Public Overrides Sub ActivateTab()
        ' nach einlesen von Abzugswerten muss formular neu gewichtet werden 

        If form_done Then regain()
    End Sub
    ''' <summary>
    ''' Same reload whenever the tab gains focus, once the controls exist.
    ''' </summary>
    Protected Overrides Sub focusEnter()
        MyBase.focusEnter()
        If form_done Then regain()
    End Sub
#Disable Warning CA2214 ' Methoden, die nicht virtuell sind, dürfen nicht aufgerufen werden.
#Disable Warning CA2214 ' Methoden, die nicht virtuell sind, dürfen nicht aufgerufen werden.
#Disable Warning CA2214 ' Methoden, die nicht virtuell sind, dürfen nicht aufgerufen werden.
#Disable Warning CA2214 ' Methoden, die nicht virtuell sind, dürfen nicht aufgerufen werden.
#Disable Warning CA2214 ' Methoden, die nicht virtuell sind, dürfen nicht aufgerufen werden.
    ''' <summary>
    ''' Both list properties return the same pl object.
    ''' </summary>
    Public Overrides ReadOnly Property Liste As NG_Unterliste
        Get
            Return pl
        End Get

    End Property


#Disable Warning BC42105 ' Funktion kann an irgendeiner Stelle nicht alle Codepfade zurückgeben
#Disable Warning BC42105 ' Funktion kann an irgendeiner Stelle nicht alle Codepfade zurückgeben
#Disable Warning BC42105 ' Funktion kann an irgendeiner Stelle nicht alle Codepfade zurückgeben
#Disable Warning BC42105 ' Funktion kann an irgendeiner Stelle nicht alle Codepfade zurückgeben
    Public Overrides ReadOnly Property NGListe As NG_Unterliste
        Get
            Return pl
        End Get

    End Property
#Enable Warning BC42105
#Enable Warning BC42105
#Enable Warning BC42105
#Enable Warning BC42105
#Enable Warning BC42105
#Enable Warning BC42105
#Enable Warning BC42105
#Enable Warning BC42105
#Enable Warning CA2214 ' Methoden, die nicht virtuell sind, dürfen nicht aufgerufen werden.
End Class


#Enable Warning BC42105
#Enable Warning BC42105
#Enable Warning BC42105
#Enable Warning BC42105
