' Shows a school class roster (row number, ID, name and optional extra columns) on a white panel
' sized like the default printer page, and prints or previews the same layout. The constructor
' builds that panel, hooks its Paint event and adds the menu entries. On screen, List_Layer.Paint
' calls FrmPaint, which calls Ausgabe with origin 0,0. For printing, vorschau and print_list
' attach klPrint to the shared mw.FastPrint document only while the dialog runs. List_Title,
' List_Spalten and List_STitle are edited through QuerryTitle and QuerrySpalten and read by both
' drawing routines, so each edit ends with a panel refresh.
Imports System.ComponentModel
''' <summary>
''' Graphische Ausgabe für Bericht
''' </summary>
Partial Public Class NG_TAB_KlassenListe
    Inherits TAB_Master

    Public quer As Boolean

    ''' <summary>
    ''' Heading centred on the third header line (top+41); stays empty until QuerryTitle sets it.
    ''' </summary>
    Public List_Title As String
    ''' <summary>
    ''' Number of user columns drawn right of the fixed 220-unit Nr/ID/Name block; 0 draws one empty
    ''' box across the remaining width instead.
    ''' </summary>
    Public List_Spalten As Integer
    ''' <summary>
    ''' Titles of the user columns; only the first List_Spalten entries are drawn. The array has
    ''' eleven slots, indices 0 to 10.
    ''' </summary>
    Public List_STitle() As String = New String(10) {}

    ''' <summary>
    ''' Stores the class data in TAB_Klasse, which every drawing and clipboard method reads for the
    ''' class name, student count, IDs and names.
    ''' </summary>
    Public Sub New(ByRef kl As KGData)
        MyBase.New()

        TAB_Klasse = kl
        quer = False
        Me.Text = kl.Klasse & "-KLassenliste"
        List_Title = ""
        List_Spalten = 0
        Me.AutoScroll = True

        ' The drawing surface gets the default page's bounds plus 3, so the screen layout has the
        ' same proportions as the printed sheet.
        List_Layer = New Panel
        List_Layer.Width = mw.FastPrint.DefaultPageSettings.Bounds.Width + 3
        List_Layer.Height = mw.FastPrint.DefaultPageSettings.Bounds.Height + 3
        List_Layer.Location = New Point(10, 30)
        TAB_layer.Controls.Add(List_Layer)
        List_Layer.BorderStyle = BorderStyle.None
        List_Layer.BackColor = Color.White
        ' Each Refresh of the panel raises Paint and redraws the whole list through FrmPaint and
        ' Ausgabe.
        AddHandler List_Layer.Paint, AddressOf FrmPaint


        TAB_Menu.Items.Add("Gruppenliste drucken", My.Resources.Resources.Drucken, AddressOf Me.print_list)
        TAB_Menu.Items.Add("Druckvorschau", My.Resources.Resources.Druckvorschau, AddressOf Me.vorschau)

        TAB_Menu.Items.Add(New ToolStripSeparator)

        TAB_Menu.Items.Add("Spalten bearbeiten", Nothing, AddressOf QuerrySpalten)
        TAB_Menu.Items.Add("Überschrift bearbeiten", Nothing, AddressOf QuerryTitle)
        TAB_Menu.Items.Add("Namen in Zwischenablage", Nothing, AddressOf Me.NamenInZwischenablage)
        TAB_Menu.Items.Add("ID und Namen in Zwischenablage", Nothing, AddressOf Me.IdUndNamenInZwischenablage)

    End Sub
    ''' <summary>
    ''' FastPrint belongs to mw and is shared, so klPrint is attached just for this preview.
    ''' Removing it after ShowDialog returns keeps later previews from stacking handlers, which
    ''' would draw the list several times per page.
    ''' </summary>
    Private Sub vorschau()
        AddHandler mw.FastPrint.PrintPage, AddressOf klPrint
        mw.PrintPreviewDialog2.Document = mw.FastPrint
        mw.PrintPreviewDialog2.ShowDialog()
        RemoveHandler mw.FastPrint.PrintPage, AddressOf klPrint
    End Sub
    ''' <summary>
    ''' Follows the same attach and detach pattern as vorschau. Print runs only when the dialog
    ''' returns OK, but the handler is removed on either result.
    ''' </summary>
    Private Sub print_list()
        AddHandler mw.FastPrint.PrintPage, AddressOf klPrint
        mw.PrintDialog1.Document = mw.FastPrint
        If mw.PrintDialog1.ShowDialog() = DialogResult.OK Then
            mw.FastPrint.Print()
        End If
        RemoveHandler mw.FastPrint.PrintPage, AddressOf klPrint
    End Sub


    ''' <summary>
    ''' Draws the whole roster on one page, because HasMorePages is never set. Positions are
    ''' relative to the margin rectangle, with a fixed 20-unit row height.
    ''' </summary>
    Private Sub klPrint(ByVal sender As System.Object, ByVal e As System.Drawing.Printing.PrintPageEventArgs)

        ' On a printer, the Display unit is 1/100 inch, the same unit MarginBounds uses, so the
        ' margin values can serve directly as coordinates.
        e.Graphics.PageUnit = GraphicsUnit.Display

        Dim top, lo, pwidth, i, h, height, m, tr As Integer
        Dim v_stand As Date
        top = e.MarginBounds.Top
        lo = e.MarginBounds.Left
        pwidth = e.MarginBounds.Right - e.MarginBounds.Left
        height = e.MarginBounds.Bottom - e.MarginBounds.Top
        v_stand = Date.Today
        e.Graphics.PageScale = 1
        ' m is an Integer, so the measured width is rounded. Centring uses lo + (pwidth - m) / 2;
        ' for example, with pwidth 650 and m 200, the text starts at lo + 225.
        m = e.Graphics.MeasureString(mw.hauptdaten.Schule, FONT_A11B).Width
        e.Graphics.DrawString(mw.hauptdaten.Schule, FONT_A11B, FuellFarben(mw.farbTheme, 5), lo + (pwidth - m) / 2, top + 1)
        e.Graphics.DrawString("Klasse : " & TAB_Klasse.Klasse, FONT_A11B, FuellFarben(mw.farbTheme, 5), lo + 1, top + 21)
        m = e.Graphics.MeasureString(List_Title, FONT_A11B).Width
        e.Graphics.DrawString(List_Title, FONT_A11B, FuellFarben(mw.farbTheme, 5), lo + (pwidth - m) / 2, top + 41)
        m = e.Graphics.MeasureString("Stand : " & v_stand.Date, FONT_A11B).Width
        ' Right-aligned: the text ends 2 units inside the right margin.
        e.Graphics.DrawString("Stand : " & v_stand.Date, FONT_A11B, FuellFarben(mw.farbTheme, 5), lo - 2 + pwidth - m, top + 1)
        e.Graphics.DrawString("Schuljahr " & mw.hauptdaten.Schuljahr, FONT_A11B, FuellFarben(mw.farbTheme, 5), (lo) + ((pwidth) - (e.Graphics.MeasureString("Schuljahr " & mw.hauptdaten.Schuljahr, FONT_A11B).Width)) / 2, top + 21)
        m = e.Graphics.MeasureString("Lehrer : " & mw.hauptdaten.Lehrer, FONT_A11B).Width
        e.Graphics.DrawString("Lehrer : " & mw.hauptdaten.Lehrer, FONT_A11B, FuellFarben(mw.farbTheme, 5), lo - 1 + pwidth - m, top + 21)

        ' i switches between 0 and 1 for each student row, so FuellFarben alternates two row
        ' fills. The header band uses fill index 4, and texts and lines use index 5.
        i = 0
        ' The header band sits at top+70 and is 20 high. Boxes: Nr is 20 wide, ID 40 and Name 160,
        ' which is where the constant 220 comes from.
        e.Graphics.FillRectangle(FuellFarben(mw.farbTheme, 4), lo, top + 70, pwidth, 20)
        e.Graphics.DrawRectangle(LinienFarben(mw.farbTheme, 5), lo, top + 70, 20, 20)
        e.Graphics.DrawString("Nr", FONT_A08B, FuellFarben(mw.farbTheme, 5), lo + 10 - (e.Graphics.MeasureString("Nr", FONT_A08B).Width) / 2, top + 73)
        e.Graphics.DrawRectangle(LinienFarben(mw.farbTheme, 5), lo + 20, top + 70, 40, 20)
        e.Graphics.DrawString("ID", FONT_A08B, FuellFarben(mw.farbTheme, 5), lo + 40 - (e.Graphics.MeasureString("ID", FONT_A08B).Width) / 2, top + 73)
        e.Graphics.DrawRectangle(LinienFarben(mw.farbTheme, 5), lo + 60, top + 70, 160, 20)
        e.Graphics.DrawString("Name", FONT_A08B, FuellFarben(mw.farbTheme, 5), lo + 63, top + 73)

        If List_Spalten > 0 Then
            For m = 0 To List_Spalten - 1
                ' Each user column is (pwidth - 220) / List_Spalten wide. For example, with pwidth
                ' 650 and 3 columns, the width is 143.33, and column 1 starts at lo + 363.33.
                e.Graphics.DrawRectangle(LinienFarben(mw.farbTheme, 5), CSng(lo + 220 + m * ((pwidth - 220) / List_Spalten)), CSng(top + 70), CSng((pwidth - 220) / List_Spalten), 20)
                ' tr is the column's centre, rounded to an Integer. In the same example, column 1
                ' gives lo + 220 + 1.5 × 143.33 = lo + 435.
                tr = lo + 220 + (m + 0.5) * ((pwidth - 220) / List_Spalten)
                e.Graphics.DrawString(List_STitle(m), FONT_A08B, FuellFarben(mw.farbTheme, 5), tr - e.Graphics.MeasureString(List_STitle(m), FONT_A08B).Width / 2, top + 73)
            Next
        Else
            e.Graphics.DrawRectangle(LinienFarben(mw.farbTheme, 5), lo + 220, top + 70, pwidth - 220, 20)
        End If

        ' Row h starts at top + 90 + h × 20; for example, h = 2 is drawn at top + 130, and its
        ' text 3 units lower.
        For h = 0 To TAB_Klasse.Schuelerzahl - 1
            e.Graphics.FillRectangle(FuellFarben(mw.farbTheme, i), lo, top + 90 + h * 20, pwidth, 20)
            e.Graphics.DrawRectangle(LinienFarben(mw.farbTheme, 5), lo, top + 90 + h * 20, 20, 20)
            e.Graphics.DrawString(CStr(h + 1), FONT_A08B, Brushes.Black, lo + 10 - (e.Graphics.MeasureString((h + 1), FONT_A08B).Width / 2), top + 93 + h * 20)
            e.Graphics.DrawRectangle(LinienFarben(mw.farbTheme, 5), lo + 20, top + 90 + h * 20, 40, 20)
            e.Graphics.DrawString(TAB_Klasse.SchuelerSID(h), FONT_A08B, FuellFarben(mw.farbTheme, 5), lo + 40 - (e.Graphics.MeasureString(TAB_Klasse.SchuelerSID(h), FONT_A08B).Width / 2), top + 93 + h * 20)
            e.Graphics.DrawRectangle(LinienFarben(mw.farbTheme, 5), lo + 60, top + 90 + h * 20, 160, 20)
            e.Graphics.DrawString(TAB_Klasse.Schuelername(h), FONT_A08B, FuellFarben(mw.farbTheme, 5), lo + 61, top + 93 + h * 20)
            i += 1
            ' Keeps i at 0 or 1, the two row fill colours.
            If i = 2 Then i = 0

            If List_Spalten > 0 Then
                For m = 0 To List_Spalten - 1
                    e.Graphics.DrawRectangle(LinienFarben(mw.farbTheme, 5), CSng(lo + 220 + m * ((pwidth - 220) / List_Spalten)), CSng(top + 90 + h * 20), CSng((pwidth - 220) / List_Spalten), 20)
                Next
            Else
                e.Graphics.DrawRectangle(LinienFarben(mw.farbTheme, 5), lo + 220, top + 90 + h * 20, pwidth - 220, 20)

            End If

        Next

        e.Graphics.DrawString(My.Resources.Copystring, FONT_A06I, FuellFarben(mw.farbTheme, 5), (lo + pwidth + 20) - (e.Graphics.MeasureString(My.Resources.Copystring, FONT_A06I).Width), top + height + 10)
        ' The left footer carries the application's version number.
        e.Graphics.DrawString(My.Resources.printtext1 & " Version " & My.Application.Info.Version.ToString, FONT_A06I, Brushes.Black, lo, top + height + 10)
    End Sub

    ''' <summary>
    ''' Loads the current titles into the dialog's list. On OK, the titles are copied back in list
    ''' order and the column count becomes the list length. On cancel, titles and count stay as they
    ''' were.
    ''' </summary>
    Private Sub QuerrySpalten()
        Dim i As Integer

        DLG_klassenliste_spalten.ListBox1.Items.Clear()
        For i = 0 To List_Spalten - 1
            DLG_klassenliste_spalten.ListBox1.Items.Add(List_STitle(i))
        Next

        If DLG_klassenliste_spalten.ShowDialog = Windows.Forms.DialogResult.OK Then
            For i = 0 To DLG_klassenliste_spalten.ListBox1.Items.Count - 1
                List_STitle(i) = DLG_klassenliste_spalten.ListBox1.Items(i).ToString
            Next
            List_Spalten = DLG_klassenliste_spalten.ListBox1.Items.Count
        End If
        ' Redraws the panel on both outcomes so the screen matches the current columns.
        List_Layer.Refresh()
    End Sub

    ''' <summary>
    ''' Whatever getstring returns replaces the title, and the panel is then redrawn.
    ''' </summary>
    Private Sub QuerryTitle()
        List_Title = stringdialog.getstring("Listentitel:", My.Resources.progname, "")
        List_Layer.Refresh()
    End Sub

    ''' <summary>
    ''' Screen drawing starts at the panel's top-left corner and uses the panel's own width and
    ''' height in place of the print margins.
    ''' </summary>
    Private Sub FrmPaint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs)
        Dim top, lo, width, height As Integer
        top = 0
        lo = 0
        width = List_Layer.Width
        height = List_Layer.Height
        Ausgabe(e, top, lo, width, height)
    End Sub

    ''' <summary>
    ''' Puts one student name per line, each ended by a line feed, in the class's stored order.
    ''' </summary>
    Private Sub NamenInZwischenablage()
        Dim s As String = ""
        For i = 0 To TAB_Klasse.Schuelerzahl - 1
            s = s & TAB_Klasse.Schuelername(i) & ControlChars.Lf
        Next
        ' A group without students leaves the clipboard empty; SetText refuses an empty text.
        Clipboard.Clear()
        If s <> "" Then Clipboard.SetText(s)
    End Sub
    ''' <summary>
    ''' Builds one line per student as ID, a semicolon and the name, each ended by a line feed. A
    ''' group with no students leaves the clipboard cleared.
    ''' </summary>
    Private Sub IdUndNamenInZwischenablage()
        Dim s As String = ""
        For i = 0 To TAB_Klasse.Schuelerzahl - 1
            s = s & TAB_Klasse.SchuelerSID(i) & ";" & TAB_Klasse.Schuelername(i) & ControlChars.Lf
        Next
        Clipboard.Clear()
        If s <> "" Then Clipboard.SetText(s)
    End Sub

    ''' <summary>
    ''' Draws the same header, table and footer as klPrint, but on the panel's Graphics. The
    ''' coordinates here are those FrmPaint passes in, rather than printer margins.
    ''' </summary>
    Private Sub Ausgabe(ByVal e As System.Windows.Forms.PaintEventArgs, ByVal top As Integer, ByVal lo As Integer, ByVal pwidth As Integer, ByVal height As Integer)
        Dim i, h, m, tr As Integer
        Dim v_stand As Date
        v_stand = Date.Today
        e.Graphics.PageScale = 1

        m = e.Graphics.MeasureString(mw.hauptdaten.Schule, FONT_A11B).Width
        e.Graphics.DrawString(mw.hauptdaten.Schule, FONT_A11B, FuellFarben(mw.farbTheme, 5), lo + (pwidth - m) / 2, top + 1)
        e.Graphics.DrawString("Klasse : " & TAB_Klasse.Klasse, FONT_A11B, FuellFarben(mw.farbTheme, 5), lo + 1, top + 21)
        m = e.Graphics.MeasureString(List_Title, FONT_A11B).Width
        e.Graphics.DrawString(List_Title, FONT_A11B, FuellFarben(mw.farbTheme, 5), lo + (pwidth - m) / 2, top + 41)
        m = e.Graphics.MeasureString("Stand : " & v_stand.Date, FONT_A11B).Width
        e.Graphics.DrawString("Stand : " & v_stand.Date, FONT_A11B, FuellFarben(mw.farbTheme, 5), lo - 2 + pwidth - m, top + 1)
        e.Graphics.DrawString("Schuljahr " & mw.hauptdaten.Schuljahr, FONT_A11B, FuellFarben(mw.farbTheme, 5), (lo) + ((pwidth) - (e.Graphics.MeasureString("Schuljahr " & mw.hauptdaten.Schuljahr, FONT_A11B).Width)) / 2, top + 21)
        m = e.Graphics.MeasureString("Lehrer : " & mw.hauptdaten.Lehrer, FONT_A11B).Width

        e.Graphics.DrawString("Lehrer : " & mw.hauptdaten.Lehrer, FONT_A11B, FuellFarben(mw.farbTheme, 5), lo - 1 + pwidth - m, top + 21)

        ' Row colours start with fill index 0 for the first student, as in the printed page.
        i = 0
        e.Graphics.FillRectangle(FuellFarben(mw.farbTheme, 4), lo, top + 70, pwidth, 20)
        e.Graphics.DrawRectangle(LinienFarben(mw.farbTheme, 5), lo, top + 70, 20, 20)
        e.Graphics.DrawString("Nr", FONT_A08B, FuellFarben(mw.farbTheme, 5), lo + 10 - (e.Graphics.MeasureString("Nr", FONT_A08B).Width) / 2, top + 73)
        e.Graphics.DrawRectangle(LinienFarben(mw.farbTheme, 5), lo + 20, top + 70, 40, 20)
        e.Graphics.DrawString("ID", FONT_A08B, FuellFarben(mw.farbTheme, 5), lo + 40 - (e.Graphics.MeasureString("ID", FONT_A08B).Width) / 2, top + 73)
        e.Graphics.DrawRectangle(LinienFarben(mw.farbTheme, 5), lo + 60, top + 70, 160, 20)
        e.Graphics.DrawString("Name", FONT_A08B, FuellFarben(mw.farbTheme, 5), lo + 63, top + 73)


        ' Column widths and title centres follow the same formulas as in klPrint, so screen and
        ' print agree.
        If List_Spalten > 0 Then
            For m = 0 To List_Spalten - 1
                e.Graphics.DrawRectangle(LinienFarben(mw.farbTheme, 5), CSng(lo + 220 + m * ((pwidth - 220) / List_Spalten)), CSng(top + 70), CSng((pwidth - 220) / List_Spalten), 20)
                tr = lo + 220 + (m + 0.5) * ((pwidth - 220) / List_Spalten)
                e.Graphics.DrawString(List_STitle(m), FONT_A08B, FuellFarben(mw.farbTheme, 5), tr - e.Graphics.MeasureString(List_STitle(m), FONT_A08B).Width / 2, top + 73)
            Next
        Else
            e.Graphics.DrawRectangle(LinienFarben(mw.farbTheme, 5), lo + 220, top + 70, pwidth - 220, 20)
        End If

        ' Row positions match the print: top + 90 + h × 20, with one row per student in
        ' TAB_Klasse.
        For h = 0 To TAB_Klasse.Schuelerzahl - 1

            e.Graphics.FillRectangle(FuellFarben(mw.farbTheme, i), lo, top + 90 + h * 20, pwidth, 20)
            e.Graphics.DrawRectangle(LinienFarben(mw.farbTheme, 5), lo, top + 90 + h * 20, 20, 20)
            e.Graphics.DrawString(CStr(h + 1), FONT_A08B, Brushes.Black, lo + 10 - (e.Graphics.MeasureString((h + 1), FONT_A08B).Width / 2), top + 93 + h * 20)
            e.Graphics.DrawRectangle(LinienFarben(mw.farbTheme, 5), lo + 20, top + 90 + h * 20, 40, 20)
            e.Graphics.DrawString(TAB_Klasse.SchuelerSID(h), FONT_A08B, FuellFarben(mw.farbTheme, 5), lo + 40 - (e.Graphics.MeasureString(TAB_Klasse.SchuelerSID(h), FONT_A08B).Width / 2), top + 93 + h * 20)
            e.Graphics.DrawRectangle(LinienFarben(mw.farbTheme, 5), lo + 60, top + 90 + h * 20, 160, 20)
            e.Graphics.DrawString(TAB_Klasse.Schuelername(h), FONT_A08B, FuellFarben(mw.farbTheme, 5), lo + 61, top + 93 + h * 20)
            i += 1
            If i = 2 Then i = 0

            If List_Spalten > 0 Then
                For m = 0 To List_Spalten - 1
                    e.Graphics.DrawRectangle(LinienFarben(mw.farbTheme, 5), CSng(lo + 220 + m * ((pwidth - 220) / List_Spalten)), CSng(top + 90 + h * 20), CSng((pwidth - 220) / List_Spalten), 20)
                Next
            Else
                e.Graphics.DrawRectangle(LinienFarben(mw.farbTheme, 5), lo + 220, top + 90 + h * 20, pwidth - 220, 20)
            End If

        Next

        e.Graphics.DrawString(My.Resources.Copystring, FONT_A06I, FuellFarben(mw.farbTheme, 5), (pwidth + 20) - (e.Graphics.MeasureString(My.Resources.Copystring, FONT_A06I).Width), top + height + 10)
        e.Graphics.DrawString(My.Resources.printtext1 & " Version " & My.Application.Info.Version.ToString, FONT_A06I, Brushes.Black, lo, top + height + 10)
    End Sub

    ''' <summary>
    ''' Reports the fixed value 100 for this tab class.
    ''' </summary>
    Public Overrides ReadOnly Property Type() As Integer
        Get
            Return 100
        End Get
    End Property


End Class
