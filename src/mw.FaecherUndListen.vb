' Handles the context-menu and toolbar commands of the main window's tree view, whose three node
' levels map to data. A top-level node's index selects a group through hauptdaten.GfromNode, a
' second-level node selects a subject through the group's FfromNode, and a third-level node
' selects a list through the subject's LfromNode. Each handler resolves the selected aktivNode
' down that chain and returns quietly when any step yields Nothing; it then opens a tab or dialog,
' prints, imports, exports or deletes. Printing works through shared state: the handler stores the
' group, subject and list in the form fields nggr, ngfa and one of nghl, ngel, ngsl or ngal,
' attaches the matching PrintPage handler to FastPrint, shows the dialog, and detaches the handler
' again. Deletions first close every tab in My_Tabs that shows the object, then remove the object
' from its parent and rebuild the tree.
Partial Public Class mw
    Inherits System.Windows.Forms.Form


#Region "Daten des aktiven Elements"
#End Region

#Region "Baumansicht"

    ' Tabliste verwalten und Toolstripbutton ausführen.

#Region "Klasse"
    ''' <summary>
    ''' Opens the group overview tab for a top-level node; nodes on any other level are ignored.
    ''' </summary>
    Private Sub KlasseItem3b_Click(sender As Object, e As EventArgs) Handles GruppenlisteMenuItem.Click
        Dim kl As KGData
        Dim nod = aktivNode
        If nod Is Nothing Then Exit Sub
        If nod.Level <> 0 Then Exit Sub
        kl = hauptdaten.GfromNode(nod.Index)
        If kl Is Nothing Then Exit Sub
        ' The new tab registers itself in My_Tabs (TAB_Master.New).
        Dim NG_TAB_Result As New NG_TAB_KlassenListe(kl)
    End Sub

#End Region

    ''' <summary>
    ''' Creates a subject in the group of the selected node through a modal dialog; the group is
    ''' handed over in the dialog's klasse field before ShowDialog.
    ''' </summary>
    Private Sub FachAnlegenToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles FachAnlegenToolStripMenuItem.Click
        If aktivNode Is Nothing Then
            Exit Sub
        End If
        If hauptdaten.GfromNode(aktivNode.Index) Is Nothing Then
            Exit Sub
        End If
        ' The index is kept so that, once treeViewfuellen has rebuilt every node, the same
        ' top-level node can be selected and expanded again and the new subject shows under it.
        Dim i As Integer = aktivNode.Index
        NG_DLG_FachAnlegen.klasse = hauptdaten.GfromNode(aktivNode.Index)
        NG_DLG_FachAnlegen.ShowDialog()
        treeViewfuellen()
        TreeView1.SelectedNode = TreeView1.Nodes(i)
        TreeView1.Nodes(i).Expand()
    End Sub

    ''' <summary>
    ''' Edits the selected subject's properties in a modal dialog, which receives the subject object
    ''' in its fa field; the tree is rebuilt afterwards so that changes appear in it.
    ''' </summary>
    Private Sub FacheigenschaftenÄndernToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles FacheigenschaftenÄndernToolStripMenuItem.Click
        If aktivNode Is Nothing Then
            Exit Sub
        End If
        If aktivNode.Level <> 1 Then
            Exit Sub
        End If
        ' Subject nodes are recognised by level 1, and their parent node's index gives the group.
        If hauptdaten.GfromNode(aktivNode.Parent.Index) Is Nothing Then
            Exit Sub
        End If
        Dim kl As KGData
        kl = (hauptdaten.GfromNode(aktivNode.Parent.Index))
        If kl.FfromNode(aktivNode.Index) Is Nothing Then
            Exit Sub
        End If
        Dim fa As FData
        fa = kl.FfromNode(aktivNode.Index)
        NG_DLG_FachBearbeiten.fa = fa
        NG_DLG_FachBearbeiten.ShowDialog()
        treeViewfuellen()
    End Sub

    ''' <summary>
    ''' Deletes a subject, with all its lists, after a yes/no confirmation that names both the
    ''' subject and the group.
    ''' </summary>
    Private Sub FachEntfernenToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles FachEntfernenToolStripMenuItem.Click
        If aktivNode Is Nothing Then
            Exit Sub
        End If
        If aktivNode.Level <> 1 Then
            Exit Sub
        End If
        If hauptdaten.GfromNode(aktivNode.Parent.Index) Is Nothing Then
            Exit Sub
        End If
        Dim kl As KGData
        kl = (hauptdaten.GfromNode(aktivNode.Parent.Index))
        If kl.FfromNode(aktivNode.Index) Is Nothing Then
            Exit Sub
        End If
        Dim fa As FData
        fa = kl.FfromNode(aktivNode.Index)
        If MsgBox("Soll das Fach " & fa.Fach & " der Gruppe " & kl.Klasse & " mit allen Listen" & vbCrLf & "gelöscht werden?", MsgBoxStyle.YesNo, My.Resources.progname) = MsgBoxResult.Yes Then
            ' The loop runs backwards so that, if schließen removes the tab from My_Tabs, the
            ' indices still to be visited do not shift.
            For i As Integer = My_Tabs_count - 1 To 0 Step -1
                If My_Tabs(i).TAB_Fach Is fa Then
                    My_Tabs(i).schließen()
                End If
            Next
            ' The subject's position in the group is found by identity; First throws
            ' InvalidOperationException when no subject matches, so fa must still belong to kl at
            ' this point.
            kl.fachentf(Enumerable.Range(0, kl.Faecherzahl).First(Function(k) kl.Fach(k) Is fa))
            treeViewfuellen()
        End If
    End Sub

    ''' <summary>
    ''' Toggles the subject's UnSichtbar flag; the tree is rebuilt so the change is visible at once.
    ''' </summary>
    Private Sub FachUnsichtbarToolStripMenuItem1_Click(sender As Object, e As EventArgs) Handles FachUnsichtbarToolStripMenuItem1.Click
        If aktivNode Is Nothing Then
            Exit Sub
        End If
        If aktivNode.Level <> 1 Then
            Exit Sub
        End If
        If hauptdaten.GfromNode(aktivNode.Parent.Index) Is Nothing Then
            Exit Sub
        End If
        Dim kl As KGData
        kl = hauptdaten.GfromNode(aktivNode.Parent.Index)
        If kl.FfromNode(aktivNode.Index) Is Nothing Then
            Exit Sub
        End If
        Dim fa As FData
        fa = kl.FfromNode(aktivNode.Index)
        fa.UnSichtbar = Not fa.UnSichtbar
        treeViewfuellen()
    End Sub
#Region "Listen"
#Region "Fächer"
#Region "Listen anzeigen"
    ''' <summary>
    ''' Opens the selected list and passes the node index along, because one list object can stand
    ''' behind more than one node, as the exam-list case in the print handlers shows.
    ''' </summary>
    Private Sub ListeItem1_Click(sender As Object, e As EventArgs) Handles ListeItem1.Click
        Dim kl As KGData
        Dim fa As FData
        Dim li As NG_Unterliste
        Dim nod = aktivNode
        If nod Is Nothing Then
            Exit Sub
        End If
        If nod.Level <> 2 Then
            Exit Sub
        End If
        ' A list node's grandparent is the group node and its parent is the subject node.
        kl = hauptdaten.GfromNode(nod.Parent.Parent.Index)
        If kl Is Nothing Then
            Exit Sub
        End If
        fa = kl.FfromNode(nod.Parent.Index)
        If fa Is Nothing Then
            Exit Sub
        End If
        li = fa.LfromNode(nod.Index)
        If li Is Nothing Then
            Exit Sub
        End If
        NG_ListeOeffnen(li, nod.Index)

    End Sub

    ''' <summary>
    ''' Shows a print preview of the selected list and picks the PrintPage handler and shared field
    ''' by typenr: 11 is a main list, 12 goes to NG_ELPrint, 13 to NG_SLPrint, and any other value
    ''' to the work-list printer.
    ''' </summary>
    Private Sub ListeItem8_Click(sender As Object, e As EventArgs) Handles ListeItem8.Click
        If aktivNode Is Nothing Then
            Exit Sub
        End If
        If aktivNode.Level <> 2 Then
            Exit Sub
        End If
        If hauptdaten.GfromNode(aktivNode.Parent.Parent.Index) Is Nothing Then
            Exit Sub
        End If
        Dim kl As KGData
        kl = hauptdaten.GfromNode(aktivNode.Parent.Parent.Index)
        If kl.FfromNode(aktivNode.Parent.Index) Is Nothing Then
            Exit Sub
        End If
        Dim fa As FData
        fa = kl.FfromNode(aktivNode.Parent.Index)
        If fa.LfromNode(aktivNode.Index) Is Nothing Then
            Exit Sub
        End If
        Dim li As NG_Unterliste
        li = fa.LfromNode(aktivNode.Index)
        Select Case li.typenr
            Case 11
                ' The exam list's node follows its main list's node and shows the exam list.
                If aktivNode.Index <> li.Node Then NG_PrintVorschau(li, aktivNode.Index) : Exit Sub
                ' The print handlers read the group, subject and list from these form fields, so
                ' the fields must be set before the preview starts rendering pages.
                nggr = kl
                ngfa = fa
                nghl = li
                AddHandler FastPrint.PrintPage, AddressOf NG_HauptlisteDrucken
                FastPrint.DefaultPageSettings.Landscape = False
                PrintPreviewDialog2.Document = FastPrint
                PrintPreviewDialog2.ShowDialog()
                ' The handler is detached after the preview closes; if it stayed attached, the
                ' next print job on FastPrint would run it together with that job's own handler.
                RemoveHandler FastPrint.PrintPage, AddressOf NG_HauptlisteDrucken
            Case 12
                nggr = kl
                ngfa = fa
                ngel = li
                AddHandler FastPrint.PrintPage, AddressOf NG_ELPrint
                PrintDialog1.Document = FastPrint
                PrintPreviewDialog2.Document = FastPrint
                PrintPreviewDialog2.ShowDialog()
                RemoveHandler FastPrint.PrintPage, AddressOf NG_ELPrint
            Case 13
                nggr = kl
                ngfa = fa
                ngsl = li
                AddHandler FastPrint.PrintPage, AddressOf NG_SLPrint
                PrintDialog1.Document = FastPrint
                PrintPreviewDialog2.Document = FastPrint
                PrintPreviewDialog2.ShowDialog()
                RemoveHandler FastPrint.PrintPage, AddressOf NG_SLPrint
            Case Else
                nggr = kl
                ngfa = fa
                ngal = li
                AddHandler FastPrint.PrintPage, AddressOf NG_ArbeitlisteDrucken
                PrintDialog1.Document = FastPrint
                PrintPreviewDialog2.Document = FastPrint
                PrintPreviewDialog2.ShowDialog()
                RemoveHandler FastPrint.PrintPage, AddressOf NG_ArbeitlisteDrucken
        End Select
    End Sub
#End Region
    ''' <summary>
    ''' Prints the selected list straight to the printer after the print dialog, using the same
    ''' typenr dispatch as the preview; a main list reached through a node other than its own is
    ''' handed to NG_Printlist with that node index.
    ''' </summary>
    Private Sub ListeItem7_Click(sender As Object, e As EventArgs) Handles ListeItem7.Click
        If aktivNode Is Nothing Then
            Exit Sub
        End If
        If aktivNode.Level <> 2 Then
            Exit Sub
        End If
        If hauptdaten.GfromNode(aktivNode.Parent.Parent.Index) Is Nothing Then
            Exit Sub
        End If
        Dim kl As KGData
        kl = hauptdaten.GfromNode(aktivNode.Parent.Parent.Index)
        If kl.FfromNode(aktivNode.Parent.Index) Is Nothing Then
            Exit Sub
        End If
        Dim fa As FData
        fa = kl.FfromNode(aktivNode.Parent.Index)
        If fa.LfromNode(aktivNode.Index) Is Nothing Then
            Exit Sub
        End If
        Dim li As NG_Unterliste
        li = fa.LfromNode(aktivNode.Index)
        Select Case li.typenr
            Case 11
                If aktivNode.Index <> li.Node Then NG_Printlist(li, aktivNode.Index) : Exit Sub
                nggr = kl
                ngfa = fa
                nghl = li
                AddHandler FastPrint.PrintPage, AddressOf NG_HauptlisteDrucken
                FastPrint.DefaultPageSettings.Landscape = False
                PrintDialog1.Document = FastPrint
                ' Printing happens only when the user confirms the dialog, but the handler is
                ' removed in either case.
                If PrintDialog1.ShowDialog = Windows.Forms.DialogResult.OK Then
                    FastPrint.Print()
                End If
                RemoveHandler FastPrint.PrintPage, AddressOf NG_HauptlisteDrucken
            Case 12
                nggr = kl
                ngfa = fa
                ngel = li
                AddHandler FastPrint.PrintPage, AddressOf NG_ELPrint
                FastPrint.DefaultPageSettings.Landscape = False
                PrintDialog1.Document = FastPrint
                If PrintDialog1.ShowDialog = Windows.Forms.DialogResult.OK Then
                    FastPrint.Print()
                End If
                RemoveHandler FastPrint.PrintPage, AddressOf NG_ELPrint
            Case 13
                nggr = kl
                ngfa = fa
                ngsl = li
                AddHandler FastPrint.PrintPage, AddressOf NG_SLPrint
                FastPrint.DefaultPageSettings.Landscape = False
                PrintDialog1.Document = FastPrint
                If PrintDialog1.ShowDialog = Windows.Forms.DialogResult.OK Then
                    FastPrint.Print()
                End If
                RemoveHandler FastPrint.PrintPage, AddressOf NG_SLPrint
            Case Else
                nggr = kl
                ngfa = fa
                ngal = li
                AddHandler FastPrint.PrintPage, AddressOf NG_ArbeitlisteDrucken
                PrintDialog1.Document = FastPrint
                If PrintDialog1.ShowDialog = Windows.Forms.DialogResult.OK Then
                    FastPrint.Print()
                End If
                RemoveHandler FastPrint.PrintPage, AddressOf NG_ArbeitlisteDrucken
        End Select
    End Sub

    ''' <summary>
    ''' Deletes the selected list after confirmation and then refreshes the list display rather than
    ''' rebuilding the tree.
    ''' </summary>
    Private Sub ListeItem3_Click(sender As Object, e As EventArgs) Handles ListeItem3.Click
        If aktivNode Is Nothing Then
            Exit Sub
        End If
        If aktivNode.Level <> 2 Then
            Exit Sub
        End If
        If hauptdaten.GfromNode(aktivNode.Parent.Parent.Index) Is Nothing Then
            Exit Sub
        End If
        Dim kl As KGData
        kl = hauptdaten.GfromNode(aktivNode.Parent.Parent.Index)
        If kl.FfromNode(aktivNode.Parent.Index) Is Nothing Then
            Exit Sub
        End If
        Dim fa As FData
        fa = kl.FfromNode(aktivNode.Parent.Index)
        If fa.LfromNode(aktivNode.Index) Is Nothing Then
            Exit Sub
        End If
        Dim li As NG_Unterliste
        li = fa.LfromNode(aktivNode.Index)
        If MsgBox("Soll die Liste " & li.titel & " der Klasse " & kl.Klasse & vbCrLf & "gelöscht werden?", MsgBoxStyle.YesNo, My.Resources.progname) = MsgBoxResult.Yes Then
            ' The list is closed in every tab and window before it is removed, so no view keeps
            ' showing the deleted list.
            PForm.closeliste(li)
            ' Finds the list's position in the subject by identity, as is done for subjects; the
            ' list must still be among the subject's listenzahl entries, or First throws.
            fa.ListeEntfernen(Enumerable.Range(0, fa.listenzahl).First(Function(k) fa(k) Is li))
            Listenanzeigen(False)
        End If
    End Sub
#End Region

    ''' <summary>
    ''' Starts the dialog that creates a new list for the selected subject; the group and subject
    ''' are passed directly as arguments.
    ''' </summary>
    Private Sub FachItem3_Click(sender As Object, e As EventArgs) Handles FachItem3.Click

        If aktivNode Is Nothing Then
            Exit Sub
        End If
        If aktivNode.Level <> 1 Then
            Exit Sub
        End If
        If hauptdaten.GfromNode(aktivNode.Parent.Index) Is Nothing Then
            Exit Sub
        End If
        Dim kl As KGData
        Dim fa As FData
        kl = hauptdaten.GfromNode(aktivNode.Parent.Index)
        If kl.FfromNode(aktivNode.Index) Is Nothing Then
            Exit Sub
        End If
        fa = kl.FfromNode(aktivNode.Index)
        DLG_ListeAnlegen.Listeanlegen(kl, fa)
    End Sub

    ''' <summary>
    ''' Transfers results of the selected list through NG_uebertragenDLG, which receives the group,
    ''' subject and list in its fields before it is shown modally.
    ''' </summary>
    Private Sub ErgebnisÜbertragenToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles ErgebnisÜbertragenToolStripMenuItem.Click
        If aktivNode Is Nothing Then Exit Sub
        If aktivNode.Level <> 2 Then Exit Sub
        If hauptdaten.GfromNode(aktivNode.Parent.Parent.Index) Is Nothing Then Exit Sub
        Dim kl As KGData
        kl = hauptdaten.GfromNode(aktivNode.Parent.Parent.Index)
        If kl.FfromNode(aktivNode.Parent.Index) Is Nothing Then Exit Sub
        Dim fa As FData
        fa = kl.FfromNode(aktivNode.Parent.Index)
        If fa.LfromNode(aktivNode.Index) Is Nothing Then Exit Sub
        Dim pl As NG_Unterliste
        pl = fa.LfromNode(aktivNode.Index)
        NG_uebertragenDLG.kl = kl
        NG_uebertragenDLG.fa = fa
        ' A PForm is shown as an MDI child of this window only while the modal transfer dialog is
        ' open; it is closed and disposed right after.
        Dim pf As New PForm
        pf.MdiParent = Me
        pf.Show()
        pf.BringToFront()
        NG_uebertragenDLG.pl = pl
        NG_uebertragenDLG.ShowDialog()
        pf.Close()
        pf.Dispose()
    End Sub

    ''' <summary>
    ''' Opens the setup dialog for the selected list: typenr 13 goes to NG_SListEinrichten, and
    ''' every other type goes to NG_PunktelisteEinrichten.
    ''' </summary>
    Private Sub ListeItem2_Click(sender As Object, e As EventArgs) Handles ListeItem2.Click
        Dim kl As KGData
        Dim fa As FData
        Dim pl As NG_Arbeitliste
        Dim sl As NG_SListe
        Dim nod = aktivNode
        If nod Is Nothing Then
            Exit Sub
        End If
        If nod.Level <> 2 Then
            Exit Sub
        End If
        kl = hauptdaten.GfromNode(nod.Parent.Parent.Index)
        If kl Is Nothing Then
            Exit Sub
        End If
        fa = kl.FfromNode(nod.Parent.Index)
        If fa Is Nothing Then
            Exit Sub
        End If
        ' The list's typenr is read before it is assigned to a typed variable; type 13 is held as
        ' NG_SListe, and the rest are held as NG_Arbeitliste.
        Select Case fa.LfromNode(nod.Index).typenr
            Case 13
                sl = fa.LfromNode(nod.Index)
                If sl Is Nothing Then
                    Exit Sub
                End If
                ' A touch count above zero means the list is open, as the message says, and setup
                ' is then refused.
                If sl.touch > 0 Then
                    MsgBox("Diese Option steht nicht zur Verfügung, da die Liste" & vbCrLf & " geöffnet ist!", MsgBoxStyle.Information, My.Resources.progname)
                Else
                    NG_SListEinrichten.li = sl
                    NG_SListEinrichten.ShowDialog()
                End If
            Case Else
                pl = fa.LfromNode(nod.Index)
                If pl Is Nothing Then
                    Exit Sub
                End If
                If pl.touch > 0 Then
                    MsgBox("Diese Option steht nicht zur Verfügung, da die Liste" & vbCrLf & " geöffnet ist!", MsgBoxStyle.Information, My.Resources.progname)
                Else
                    NG_PunktelisteEinrichten.li = pl
                    NG_PunktelisteEinrichten.ShowDialog()
                End If
        End Select
    End Sub

    ''' <summary>
    ''' Writes the selected list to a .pli text file chosen by the user; the file is created or
    ''' overwritten, not appended to.
    ''' </summary>
    Private Sub ListeItem5_Click(sender As Object, e As EventArgs) Handles ListeItem5.Click
        If aktivNode Is Nothing Then
            Exit Sub
        End If
        If aktivNode.Level <> 2 Then
            Exit Sub
        End If
        If hauptdaten.GfromNode(aktivNode.Parent.Parent.Index) Is Nothing Then
            Exit Sub
        End If
        Dim kl As KGData
        kl = hauptdaten.GfromNode(aktivNode.Parent.Parent.Index)
        If kl.FfromNode(aktivNode.Parent.Index) Is Nothing Then
            Exit Sub
        End If
        Dim fa As FData
        fa = kl.FfromNode(aktivNode.Parent.Index)
        If fa.LfromNode(aktivNode.Index) Is Nothing Then
            Exit Sub
        End If
        Dim li As NG_Arbeitliste
        li = fa.LfromNode(aktivNode.Index)
        If SaveFileDialog2.ShowDialog() = Windows.Forms.DialogResult.OK Then
            If SaveFileDialog2.FileName <> "" Then
                ' Compares the last four characters with ".pli" and appends the extension when
                ' they differ: "noten.txt" has length 9, Mid from position 6 gives ".txt", so the
                ' name becomes "noten.txt.pli".
                If Mid(SaveFileDialog2.FileName, Len(SaveFileDialog2.FileName) - 3, 4) <> ".pli" Then
                    SaveFileDialog2.FileName = SaveFileDialog2.FileName & ".pli"
                End If
                Dim dsw As IO.StreamWriter = My.Computer.FileSystem.OpenTextFileWriter(SaveFileDialog2.FileName, False)
                ' The list serialises itself into the open writer; the writer is closed here,
                ' after topli returns.
                li.topli(dsw)
                dsw.Close()
            End If
        End If
    End Sub

    ''' <summary>
    ''' Loads list information for the selected subject via NG_DLG_ListenInfoLaden.bypass and then
    ''' refreshes the list display so new lists appear.
    ''' </summary>
    Private Sub FachItem4_Click(sender As Object, e As EventArgs) Handles FachItem4.Click
        Dim kl As KGData
        Dim fa As FData
        If aktivNode Is Nothing Then
            Exit Sub
        End If
        If aktivNode.Level <> 1 Then
            Exit Sub
        End If
        If hauptdaten.GfromNode(aktivNode.Parent.Index) Is Nothing Then
            Exit Sub
        End If
        kl = hauptdaten.GfromNode(aktivNode.Parent.Index)
        If kl.FfromNode(aktivNode.Index) Is Nothing Then
            Exit Sub
        End If
        fa = kl.FfromNode(aktivNode.Index)
        NG_DLG_ListenInfoLaden.bypass(kl, fa)
        Listenanzeigen(False)
    End Sub

    ''' <summary>
    ''' Passes the selected list to the clone dialog in its al field and shows that dialog modally.
    ''' </summary>
    Private Sub ListeItem4_Click(sender As Object, e As EventArgs) Handles ListeItem4.Click
        Dim kl As KGData
        Dim fa As FData
        Dim li As NG_Unterliste
        Dim nod = aktivNode
        If nod Is Nothing Then
            Exit Sub
        End If
        If nod.Level <> 2 Then
            Exit Sub
        End If
        kl = hauptdaten.GfromNode(nod.Parent.Parent.Index)
        If kl Is Nothing Then
            Exit Sub
        End If
        fa = kl.FfromNode(nod.Parent.Index)
        If fa Is Nothing Then
            Exit Sub
        End If
        li = fa.LfromNode(nod.Index)
        If li Is Nothing Then
            Exit Sub
        End If
        NG_DLG_PunkteListeClonen.al = li
        NG_DLG_PunkteListeClonen.ShowDialog()
    End Sub
#End Region
#Region "Modul Lehrername ändern"
    ''' <summary>
    ''' Renames the teacher in the main data and sets the same name as Fachlehrer of every subject
    ''' in every group; nothing happens when no data is loaded or no teacher name is stored.
    ''' </summary>
    Private Sub LehrernamenÄndernToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles LehrernamenÄndernToolStripMenuItem1.Click
        If hauptdaten Is Nothing Then
            Exit Sub
        End If
        If hauptdaten.Lehrer = "" Then
            Exit Sub
        End If
        Dim neuerName As String
        neuerName = stringdialog.getstring("Name des Lehrers:", "Lehrername ändern", hauptdaten.Lehrer)
        ' An empty answer from the string dialog leaves every name unchanged.
        If neuerName <> "" Then
            hauptdaten.Lehrer = neuerName
            For i As Integer = 0 To hauptdaten.Gruppenzahl - 1
                For j As Integer = 0 To hauptdaten(i).Faecherzahl - 1
                    hauptdaten(i).Fach(j).Fachlehrer = neuerName
                Next
            Next
        End If
    End Sub
#End Region
#Region "Modul Druck"
    ''' <summary>
    ''' Prints the form for the selected list through NG_PrintRes, after the same group, subject and
    ''' list checks as the other list commands.
    ''' </summary>
    Private Sub RespizienzformularDruckenToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles RespizienzformularDruckenToolStripMenuItem.Click
        If aktivNode Is Nothing Then
            Exit Sub
        End If
        If aktivNode.Level <> 2 Then
            Exit Sub
        End If
        If hauptdaten.GfromNode(aktivNode.Parent.Parent.Index) Is Nothing Then
            Exit Sub
        End If
        Dim kl As KGData
        kl = hauptdaten.GfromNode(aktivNode.Parent.Parent.Index)
        If kl.FfromNode(aktivNode.Parent.Index) Is Nothing Then
            Exit Sub
        End If
        Dim fa As FData
        fa = kl.FfromNode(aktivNode.Parent.Index)
        If fa.LfromNode(aktivNode.Index) Is Nothing Then
            Exit Sub
        End If
        Dim li As NG_Unterliste
        li = fa.LfromNode(aktivNode.Index)
        NG_PrintRes(li)

    End Sub

#End Region
#End Region
#Region "Daten import"
    ''' <summary>
    ''' Imports group data from a file that holds either plain or password-encrypted text.
    ''' </summary>
    Private Sub DatenImportieren(fn As String)
        Dim dsr As IO.StreamReader = My.Computer.FileSystem.OpenTextFileReader(fn)
        Dim st As StringSave
        ' The whole file is read into a StringSave, so cryptstring can later work on the text in
        ' place.
        st = New StringSave(dsr.ReadToEnd, Nothing)
        Dim pw As String
        dsr.Close()
        ' Plain data starts with the tag <KGData>; a password is asked for only when the text does
        ' not start with it.
        If Mid(st.Text, 1, 8) = "<KGData>" Then
            ProcessImport(st)
            Exit Sub
        End If
        pw = stringdialog.getstring("Bitte Passwort für die Importdaten eingeben:", My.Resources.progname, "")
        ' The text is decrypted in place with the entered password; if the result still lacks the
        ' tag, the password or the file is reported as wrong and nothing is imported.
        st.cryptstring(pw, "")
        If Mid(st.Text, 1, 8) = "<KGData>" Then
            ProcessImport(st)
        Else
            MsgBox("Kennwort falsch, oder Datei beschädigt.", MsgBoxStyle.Critical, My.Resources.progname)
        End If

    End Sub

    ''' <summary>
    ''' Merges the imported text into hauptdaten and refreshes the list display.
    ''' </summary>
    Private Sub ProcessImport(st As StringSave)
        hauptdaten.DatenImporieren(st)
        Listenanzeigen(False)
    End Sub

#End Region
#Region "Daten exportieren"
    ''' <summary>
    ''' Exports a whole group (top-level node) or one subject (second-level node) to a .pge file,
    ''' optionally encrypted, and can remove the exported data afterwards.
    ''' </summary>
    Private Sub ExportierenToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles ExportierenToolStripMenuItem.Click
        Dim antw As MsgBoxResult
        Dim GROUP As KGData = Nothing
        Dim Fach As FData = Nothing
        If aktivNode Is Nothing Then
            Exit Sub
        End If
        ' Level 1 exports a single subject, and level 0 exports the group with all its subjects;
        ' on any other level GROUP stays Nothing and the handler returns before any dialog opens.
        If aktivNode.Level = 1 Then
            If hauptdaten.GfromNode(aktivNode.Parent.Index) Is Nothing Then
                Exit Sub
            End If
            GROUP = hauptdaten.GfromNode(aktivNode.Parent.Index)
            NG_DLG_Export.kl = GROUP
            If GROUP.FfromNode(aktivNode.Index) Is Nothing Then
                Exit Sub
            End If
            Fach = GROUP.FfromNode(aktivNode.Index)
            NG_DLG_Export.fa = Fach
            NG_DLG_Export.alle = False
        ElseIf aktivNode.Level = 0 Then
            If hauptdaten.GfromNode(aktivNode.Index) Is Nothing Then
                Exit Sub
            End If
            GROUP = hauptdaten.GfromNode(aktivNode.Index)
            NG_DLG_Export.kl = GROUP
            NG_DLG_Export.fa = Nothing
            NG_DLG_Export.alle = True
        End If
        If GROUP Is Nothing Then
            Exit Sub
        End If
        If NG_DLG_Export.ShowDialog() <> Windows.Forms.DialogResult.OK Then
            Exit Sub
        End If
' The target folder is asked for again each time the user declines to overwrite; cancelling the
' folder dialog ends the export without writing.
BeginAgain:
        If ExportZielDLG.ShowDialog() <> Windows.Forms.DialogResult.OK Then
            Exit Sub
        End If
        ' The file name joins the group name and the subject codes with underscores: group "7b"
        ' with subjects coded "M" and "D" gives "7b_M_D.pge", while exporting only "M" gives
        ' "7b_M.pge".
        Dim filename = GROUP.Klasse
        If Fach Is Nothing Then
            For i = 0 To GROUP.Faecherzahl - 1
                filename &= "_" & GROUP.Fach(i).Fachk
            Next
            filename &= ".pge"
        Else
            filename &= "_" & Fach.Fachk & ".pge"
        End If
        antw = MsgBoxResult.Yes
        ' The overwrite question appears only when a file of that name already exists; otherwise
        ' antw stays Yes and the export goes on.
        If IO.File.Exists(ExportZielDLG.SelectedPath & "\" & filename) Then
            antw = MsgBox("In dem angegebenen Ordner befindet sich bereits eine Exportdatei" & vbCrLf & "dieser Daten. Soll diese überschrieben werden?", MsgBoxStyle.YesNo, My.Resources.progname)
        End If
        If antw <> MsgBoxResult.Yes Then
            GoTo BeginAgain
        End If
        Dim st As StringSave
        Dim dsw As IO.StreamWriter

        st = New StringSave("", Nothing)
        ' The export text is built in full first and is encrypted with the export dialog's
        ' password only when its first checkbox is set.
        GROUP.Exportieren(st, My.Resources.FileVersion, Fach)
        If NG_DLG_Export.CheckBox1.Checked Then
            st.cryptstring(NG_DLG_Export.TextBox1.Text, "")
        End If
        dsw = (My.Computer.FileSystem.OpenTextFileWriter(ExportZielDLG.SelectedPath & "\" & filename, False))
        dsw.Write(st.Text)
        dsw.Close()
        ' With the second checkbox set, the exported group or subject is removed from the data:
        ' tabs showing it are closed first, then it is removed, then the tree is rebuilt.
        If NG_DLG_Export.CheckBox2.Checked Then
            If Fach Is Nothing Then
                For i = My_Tabs_count - 1 To 0 Step -1
                    If My_Tabs(i).TAB_Klasse Is GROUP Then
                        My_Tabs(i).schließen()
                    End If
                Next
                ' The group is removed by its name, while a single subject is removed by its
                ' position below.
                hauptdaten.GruppeEntfernen(GROUP.Klasse)
            Else
                For i = My_Tabs_count - 1 To 0 Step -1
                    If My_Tabs(i).TAB_Fach Is Fach Then
                        My_Tabs(i).schließen()
                    End If
                Next
                GROUP.fachentf(Enumerable.Range(0, GROUP.Faecherzahl).First(Function(k) GROUP.Fach(k) Is Fach))
            End If
            treeViewfuellen()
        End If
    End Sub

#End Region

#Region "Hauptliste wieder öffnen"
    ''' <summary>
    ''' Reopens a main list: every tab showing li is closed, and a new NG_TAB_Hauptliste is created
    ''' with the given alaz flag.
    ''' </summary>
    Sub HauptlisteNeuÖffnen(ByRef alaz As Boolean, li As NG_Hauptliste)
        For i = My_Tabs_count - 1 To 0 Step -1
            If My_Tabs(i).NGListe Is li Then
                My_Tabs(i).schließen()
            End If
        Next
        Dim NG_TAB_Result As New NG_TAB_Hauptliste(li, alaz)
    End Sub

    ''' <summary>
    ''' Does the same for the exam-list view of an NG_Hauptliste, creating an NG_TAB_Pruefungsliste
    ''' instead.
    ''' </summary>
    Sub PruefungslisteNeuÖffnen(ByRef alaz As Boolean, li As NG_Hauptliste)
        For i = My_Tabs_count - 1 To 0 Step -1
            If My_Tabs(i).NGListe Is li Then
                My_Tabs(i).schließen()
            End If
        Next
        Dim NG_TAB_Result As New NG_TAB_Pruefungsliste(li, alaz)
    End Sub
#End Region
#Region "globaler Druck"
    ''' <summary>
    ''' Prints any list without a preview and without needing a tree selection; it does nothing
    ''' while the drucken flag is False.
    ''' </summary>
    Public Sub NG_Printlist(li As NG_Unterliste, Optional ByRef Node As Integer = 0)
        If drucken = False Then Exit Sub
        Select Case li.typenr
            Case 11
                ' Node 0, the default, or the list's own node prints the main list; any other node
                ' prints the exam list through NG_PHauptlisteDrucken.
                If Node = 0 Or Node = li.Node Then
                    ' The group and subject come from the list's parent chain (li.top is the
                    ' subject and li.top.top is the group), so callers only need to supply the
                    ' list.
                    nggr = li.top.top
                    ngfa = li.top
                    nghl = li
                    AddHandler FastPrint.PrintPage, AddressOf NG_HauptlisteDrucken
                    PrintDialog1.Document = FastPrint
                    If PrintDialog1.ShowDialog = Windows.Forms.DialogResult.OK Then
                        ' Portrait orientation is set only after the user confirms, right before
                        ' Print starts the page events.
                        FastPrint.DefaultPageSettings.Landscape = False
                        FastPrint.Print()
                    End If
                    RemoveHandler FastPrint.PrintPage, AddressOf NG_HauptlisteDrucken
                Else
                    nggr = li.top.top
                    ngfa = li.top
                    nghl = li
                    AddHandler FastPrint.PrintPage, AddressOf NG_PHauptlisteDrucken
                    PrintDialog1.Document = FastPrint
                    If PrintDialog1.ShowDialog = Windows.Forms.DialogResult.OK Then
                        FastPrint.DefaultPageSettings.Landscape = False
                        FastPrint.Print()
                    End If
                    RemoveHandler FastPrint.PrintPage, AddressOf NG_PHauptlisteDrucken
                End If
            Case 12
                nggr = li.top.top
                ngfa = li.top
                ngel = li
                AddHandler FastPrint.PrintPage, AddressOf NG_ELPrint
                PrintDialog1.Document = FastPrint
                If PrintDialog1.ShowDialog = Windows.Forms.DialogResult.OK Then
                    FastPrint.DefaultPageSettings.Landscape = False
                    FastPrint.Print()
                End If
                RemoveHandler FastPrint.PrintPage, AddressOf NG_ELPrint
            Case 13
                nggr = li.top.top
                ngfa = li.top
                ngsl = li
                AddHandler FastPrint.PrintPage, AddressOf NG_SLPrint
                PrintDialog1.Document = FastPrint
                If PrintDialog1.ShowDialog = Windows.Forms.DialogResult.OK Then
                    FastPrint.DefaultPageSettings.Landscape = False
                    FastPrint.Print()
                End If
                RemoveHandler FastPrint.PrintPage, AddressOf NG_SLPrint
            ' Typenr 14 prints the work list; typenr values not listed here print nothing.
            Case 14
                nggr = li.top.top
                ngfa = li.top
                ngal = li
                AddHandler FastPrint.PrintPage, AddressOf NG_ArbeitlisteDrucken
                PrintDialog1.Document = FastPrint
                If PrintDialog1.ShowDialog = Windows.Forms.DialogResult.OK Then
                    FastPrint.Print()
                End If
                RemoveHandler FastPrint.PrintPage, AddressOf NG_ArbeitlisteDrucken
        End Select

    End Sub
#End Region
End Class
