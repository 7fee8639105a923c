' Handles start-up, the navigation tree, and opening, saving and backing up the main data file,
' plus a version and age check before the half-year export. Files are read whole into a
' StringSave. Text that begins with the "<Punktemanager>" header is read as plain; any other text
' goes through cryptstring with a name and code taken from a dialog. The Verschlüsseln menu check
' set at load then decides whether speichern and Save As take the encrypted path (save, saveAs) or
' the plain one (saveU, saveAsU). DoBackup rotates older copies before the first write after
' opening, and treeViewfuellen mirrors groups, subjects and lists into TreeView1 while writing
' each item's node index back into the data.
Imports System.IO
Imports System.Net
Imports System.Drawing.Printing

Partial Public Class mw
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Reads filename into daten and returns daten.Gelesen on success. Both parameters are ByRef,
    ''' and every branch assigns daten, so the caller's MData is always replaced. A plain file
    ''' clears the stored password and force_crypt. An encrypted file keeps the name and code that
    ''' worked, for later saves.
    ''' </summary>
    Private Function HauptdatenLaden(ByRef filename As String, ByRef daten As MData) As Boolean
        Dim rd As StreamReader = My.Computer.FileSystem.OpenTextFileReader(filename)
        Dim sstream As New StringSave(rd.ReadToEnd, Nothing)
        rd.Close()
        ' The first 15 characters are exactly the "<Punktemanager>" tag, so an unencrypted file is
        ' recognised before any dialog is shown.
        If Mid(sstream.Text, 1, 15) = "<Punktemanager>" Then
            ng_Passwort = ""
            daten = New MData(sstream)
            force_crypt = False
            VerschlüsselnToolStripMenuItem.Checked = False
            HauptdatenLaden = daten.Gelesen
        Else
            If DeCryptDlg.ShowDialog = Windows.Forms.DialogResult.OK Then
                ' cryptstring rewrites sstream.Text using the entered name and code. The result is
                ' accepted only if it then starts with the header, which the next line tests.
                sstream.cryptstring(DeCryptDlg.Namebox.Text, DeCryptDlg.Codebox.Text)
                If Mid(sstream.Text, 1, 15) = "<Punktemanager>" Then
                    ' As a second check, the line after the header must be numeric. resetcounter
                    ' then rewinds the read position so MData parses from the first line; without
                    ' it, MData would start two lines in.
                    sstream.readline()
                    Dim test As String = sstream.readline()
                    sstream.resetcounter()
                    If IsNumeric(test) Then
                        codeword = DeCryptDlg.Codebox.Text
                        ng_Passwort = codeword
                        ng_Username = DeCryptDlg.Namebox.Text
                        daten = New MData(sstream)
                        VerschlüsselnToolStripMenuItem.Checked = True
                        HauptdatenLaden = daten.Gelesen
                    Else
                        ' On a failed code check the data is replaced by an empty MData and False
                        ' is returned, so the caller's reference never stays Nothing here.
                        daten = New MData("", 0)
                        HauptdatenLaden = False
                    End If
                Else
                    daten = New MData("", 0)
                    HauptdatenLaden = False
                End If
            Else
                daten = New MData("", 0)
                HauptdatenLaden = False
            End If
        End If
        ' The empty MData of a failure marks itself as changed, but it holds nothing to save.
        If Not HauptdatenLaden Then ischanged = False
    End Function

    ''' <summary>
    ''' The order of steps matters. Config is loaded, two update texts are fetched and shown, and an
    ''' empty MData is set up. The start window runs if no file was given, printing is set up, and
    ''' only then is a file named on the command line loaded.
    ''' </summary>
    Private Sub mw_Load(sender As Object, e As System.EventArgs) Handles MyBase.Load
        Dim FN As String
        If My.Application.CommandLineArgs.Count > 0 Then
            ' The argument is turned into a full path because DoBackup later scans it back to the
            ' last directory separator.
            FN = Path.GetFullPath(My.Application.CommandLineArgs.Item(0))
        Else
            FN = ""
        End If
        confladen()
        ' Any failure of the download or dialog, such as being offline, jumps to Beyond, so
        ' start-up goes on without the update text.
        On Error GoTo Beyond
        Using client As New WebClient With {.Proxy = Nothing}
            NG_DLG_Update.textb = client.DownloadString("https://www.update-server.example/pp8.txt")
            NG_DLG_Update.ShowDialog()
            client.Dispose()
        End Using
Beyond:
        ' Clears the handled error first, or a second failure could not be caught.
        On Error GoTo -1
        On Error GoTo Gar_nicht_erster_Versuch
        Using client As New WebClient With {.Proxy = Nothing}
            NG_DLG_Update.textb = client.DownloadString("https://www.update-server.example/version.txt")
            NG_DLG_Update.ShowDialog()
            client.Dispose()
        End Using
Gar_nicht_erster_Versuch:
        ' Clears a failed second download and ends the handling of the update checks, so that a
        ' later error does not run the start again.
        On Error GoTo -1
        On Error GoTo 0
        hauptdaten = New MData("", 2018)
        NG_Dateiname = ""
        ischanged = False
        Me.Text = My.Resources.progname

        If FN = "" Then
            ' Without a file argument, the start window is shown modeless. This loop keeps
            ' messages pumping, polling every 10 ms, until the window hides, so the rest of
            ' start-up waits for it.
            Startelement.Show()
            While Startelement.Visible
                Application.DoEvents()
                Threading.Thread.Sleep(10)
            End While
        End If

        If PrinterSettings.InstalledPrinters.Count > 0 Then
            ' Margins are in hundredths of an inch, so 59 is about 15 mm on each side, for both
            ' print documents.
            MWprint.DefaultPageSettings.Margins.Bottom = 59
            MWprint.DefaultPageSettings.Margins.Top = 59
            MWprint.DefaultPageSettings.Margins.Left = 59
            MWprint.DefaultPageSettings.Margins.Right = 59
            FastPrint.DefaultPageSettings.Margins.Bottom = 59
            FastPrint.DefaultPageSettings.Margins.Top = 59
            FastPrint.DefaultPageSettings.Margins.Left = 59
            FastPrint.DefaultPageSettings.Margins.Right = 59
            ' Mono's printer Graphics misplaces text, so there pages print as pictures.
            If Type.GetType("Mono.Runtime") IsNot Nothing Then BildDruckSteuerung.Einrichten(FastPrint)
            ' drucken records whether any printer is installed; with none, the margins are left at
            ' their defaults.
            drucken = True
        Else
            drucken = False
        End If
        AddHandler TreeView1.NodeMouseClick, AddressOf TreeView1_NodeMouseClick
        If FN <> "" Then
            ' Releases the empty start data before the ByRef load replaces hauptdaten.
            hauptdaten.kill()
            ' A file that cannot be read (missing, locked) is not loaded either.
            On Error GoTo Nicht_geladen
            If HauptdatenLaden(FN, hauptdaten) Then
                NG_Dateiname = FN
                ' The teacher and school-year status labels are only filled when the file names a
                ' teacher.
                If Not hauptdaten.Lehrer = "" Then
                    SLLehrer.Text = hauptdaten.Lehrer
                    SLschuljahr.Text = hauptdaten.Schuljahr
                End If

                ' Clearing the flag means a freshly loaded file does not ask to be saved on exit.
                ischanged = False
                treeViewfuellen()
            Else
' Reached both by a False load and by a read error through On Error. Either way no file name
' remains, so a later save asks for one.
Nicht_geladen:
                NG_Dateiname = ""
                hauptdaten.kill()
            End If
        End If
    End Sub

    Private Sub ExitToolsStripMenuItem_Click(sender As System.Object, e As System.EventArgs) Handles ExitToolStripMenuItem.Click
        ' Yes saves through speichern, which picks the encrypted or plain path; No discards the
        ' changes. There is no cancel, so the program always ends.
        If ischanged Then
            If MsgBox("Es liegen ungespeicherte Änderungen vor." & vbCrLf & "Jetzt speichern?", MsgBoxStyle.YesNo, "Punkteprogramm") = MsgBoxResult.Yes Then
                speichern()
            End If
        End If
        hauptdaten.kill()
        Me.Close()
        Application.Exit()
    End Sub

    ''' <summary>
    ''' Rebuilds TreeView1 with one top node per group, one child per subject and one grandchild per
    ''' list. Hidden groups and subjects are skipped unless showAll is set, and they get Node = -1.
    ''' Visible ones store their position among visible siblings, so Node can differ from the data
    ''' index: with group 0 hidden and group 1 visible, group 1 gets Node 0. oldtreevwstate maps
    ''' positions back through GfromNode.
    ''' </summary>
    Private Sub treeViewfuellen()
        Dim versatz As Integer
        Dim nbezeichner As String = ""
        Dim nfach As Integer
        If hauptdaten IsNot Nothing Then
            If hauptdaten.Gruppenzahl > 0 Then


                ' Saves the expand state into the data before Clear, because the rebuild reads
                ' Ausgeklappt again.
                If TreeView1.Nodes.Count > 0 Then oldtreevwstate()

                TreeView1.Nodes.Clear()
                Dim nklasse As Integer = 0
                If hauptdaten.Gruppenzahl > 0 Then
                    For i = 0 To hauptdaten.Gruppenzahl - 1
                        If Not hauptdaten(i).UnSichtbar Or showAll Then
                            TreeView1.Nodes.Add(hauptdaten(i).Klasse)
                            hauptdaten(i).Node = nklasse
                            nfach = 0
                            For f = 0 To hauptdaten(i).Faecherzahl - 1
                                If Not hauptdaten(i).Fach(f).UnSichtbar Or showAll Then
                                    TreeView1.Nodes(nklasse).Nodes.Add(hauptdaten(i).Fach(f).Fach)
                                    hauptdaten(i).Fach(f).Node = nfach
                                    versatz = 0
                                    For k = 0 To hauptdaten(i).Fach(f).listenzahl - 1
                                        ' Type numbers 10 and 11 show the bare title; 12, 13 and
                                        ' 14 get the prefixes "EL: ", "SL: " and "PL: ".
                                        Select Case hauptdaten(i).Fach(f)(k).typenr
                                            Case 10
                                                nbezeichner = hauptdaten(i).Fach(f)(k).titel
                                            Case 11
                                                nbezeichner = hauptdaten(i).Fach(f)(k).titel
                                            Case 12
                                                nbezeichner = "EL: " & hauptdaten(i).Fach(f)(k).titel
                                            Case 13
                                                nbezeichner = "SL: " & hauptdaten(i).Fach(f)(k).titel
                                            Case 14
                                                nbezeichner = "PL: " & hauptdaten(i).Fach(f)(k).titel
                                        End Select
                                        TreeView1.Nodes(nklasse).Nodes(nfach).Nodes.Add(nbezeichner)
                                        ' Each exam main list gets an extra "Prüfungsliste" node
                                        ' after it, so later lists shift by versatz. With lists 0
                                        ' (exam) and 1, the nodes are 0, 1 (Prüfungsliste) and 2.
                                        hauptdaten(i).Fach(f)(k).Node = k + versatz
                                        If hauptdaten(i).Fach(f)(k).typenr = 11 Then
                                            If hauptdaten(i).Fach(f)(k).top.IsPrFach Then
                                                TreeView1.Nodes(nklasse).Nodes(nfach).Nodes.Add("Prüfungsliste")
                                                versatz += 1
                                            End If
                                        End If
                                    Next
                                    ' Expanding only after the children are added restores the
                                    ' state that oldtreevwstate saved into the data.
                                    If hauptdaten(i).Fach(f).Ausgeklappt Then
                                        TreeView1.Nodes(nklasse).Nodes(nfach).Expand()
                                    End If
                                    nfach += 1
                                Else
                                    hauptdaten(i).Fach(f).Node = -1
                                End If
                            Next
                            If hauptdaten(i).Ausgeklappt Then
                                TreeView1.Nodes(nklasse).Expand()
                            End If
                            nklasse += 1
                        Else
                            hauptdaten(i).Node = -1
                        End If
                    Next
                End If
                TreeView1.Update()
            Else
                ' No groups, or no data at all, leave an empty tree.
                TreeView1.Nodes.Clear()
            End If
        Else
            TreeView1.Nodes.Clear()
        End If
    End Sub

    ''' <summary>
    ''' Copies the expand state of each visible group and subject node into the data, mapping node
    ''' indexes back through GfromNode and FfromNode. It needs at least one top node, because it
    ''' starts at Nodes.Item(0). Subjects of a collapsed group are not visited, so they keep the
    ''' state stored earlier.
    ''' </summary>
    Private Sub oldtreevwstate()
        Dim klassenknoten As TreeNode = TreeView1.Nodes.Item(0)
        Do While klassenknoten IsNot Nothing
            If hauptdaten.GfromNode(klassenknoten.Index) IsNot Nothing Then
                hauptdaten.GfromNode(klassenknoten.Index).Ausgeklappt = klassenknoten.IsExpanded
                If klassenknoten.IsExpanded Then
                    Dim fachknoten As TreeNode = klassenknoten.FirstNode
                    Do While fachknoten IsNot Nothing
                        If hauptdaten.GfromNode(klassenknoten.Index).FfromNode(fachknoten.Index) IsNot Nothing Then hauptdaten.GfromNode(klassenknoten.Index).FfromNode(fachknoten.Index).Ausgeklappt = fachknoten.IsExpanded
                        fachknoten = fachknoten.NextNode
                    Loop
                End If
            End If
            klassenknoten = klassenknoten.NextNode
        Loop
    End Sub

    ''' <summary>
    ''' Public entry so that other forms can rebuild the tree after changing hauptdaten.
    ''' </summary>
    Public Sub navigate()
        treeViewfuellen()
    End Sub

    ''' <summary>
    ''' Setting the file name also shows it in the datname label.
    ''' </summary>
    Public Property NG_Dateiname As String
        Get
            NG_Dateiname = ng_Filename
        End Get
        Set(value As String)
            ng_Filename = value
            datname.Text = value
        End Set
    End Property

    ''' <summary>
    ''' The setter swaps the status image between the unsaved and saved icons, so each change of the
    ''' flag shows at once.
    ''' </summary>
    Public Property ischanged As Boolean
        Get
            ischanged = ng_Aenderungen
        End Get
        Set(value As Boolean)
            ng_Aenderungen = value
            If value Then
                changed.Image = My.Resources.nots
            Else
                changed.Image = My.Resources.sav
            End If
        End Set
    End Property

    Private Sub OpenFile(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OpenToolStripMenuItem.Click, OpenToolStripButton.Click
        open()
    End Sub

    ''' <summary>
    ''' The menu check set when the file was loaded decides whether Save As encrypts.
    ''' </summary>
    Private Sub SaveAsToolStripMenuItem_Click(sender As System.Object, e As System.EventArgs) _
        Handles SaveAsToolStripMenuItem.Click
        If VerschlüsselnToolStripMenuItem.Checked Then
            saveAs()
        Else
            saveAsU()
        End If
    End Sub

    ''' <summary>
    ''' Before anything is closed, unsaved changes can be saved (Yes), discarded (No) or the switch
    ''' stopped (Cancel). Then the tabs close from the last index down, the old data is released,
    ''' the tree is cleared and the chosen file is loaded.
    ''' </summary>
    Private Sub open()
        If ischanged Then
            Dim antwort As MsgBoxResult
            antwort = MsgBox("Es liegen ungespeicherte Änderungen vor." & vbCrLf & "Jetzt speichern?", _
                MsgBoxStyle.YesNoCancel, "Punkteprogramm")
            If antwort = MsgBoxResult.Yes Then
                If VerschlüsselnToolStripMenuItem.Checked Then
                    save()
                Else
                    saveU()
                End If
            End If
            If antwort = MsgBoxResult.Cancel Then Exit Sub
        End If

        For k = My_Tabs_count - 1 To 0 Step -1
            If My_Tabs(k) IsNot Nothing Then My_Tabs(k).AlleSchliessen()
        Next

        If hauptdaten IsNot Nothing Then
            hauptdaten.kill()
            hauptdaten = Nothing
        End If

        ' hauptdaten is Nothing at this point, so this call only clears the tree.
        treeViewfuellen()
        Dim res_open As DialogResult
        res_open = OpenFileDialog1.ShowDialog()
        If OpenFileDialog1.FileName <> "" And res_open = Windows.Forms.DialogResult.OK Then
            If HauptdatenLaden(OpenFileDialog1.FileName, hauptdaten) Then
                NG_Dateiname = OpenFileDialog1.FileName
                SLLehrer.Text = hauptdaten.Lehrer
                If hauptdaten.Lehrer = "K.Beispiel" Then
                    force_crypt = False
                End If
                SLschuljahr.Text = hauptdaten.Schuljahr
                ischanged = False
                ' The new file gets its own backup rotation on its first save, because DoBackup
                ' only runs while BackupDone is False.
                BackupDone = False
                Listenanzeigen(False)
            Else
                ' HauptdatenLaden assigns hauptdaten in every branch, so it is not Nothing after a
                ' failed load and the fallback below is skipped.
                hauptdaten.Lehrer = ""
                NG_Dateiname = ""
                hauptdaten.kill()
            End If
        End If
        ' A cancelled dialog loads nothing; an empty MData takes the place of the released data, as
        ' in anlegen, so saving and closing find no Nothing.
        If hauptdaten Is Nothing Then
            hauptdaten = New MData("", 0)
            ischanged = False
            NG_Dateiname = ""
        End If
    End Sub

    ''' <summary>
    ''' Plain save to the current file. The ".pdmx" ending is added when missing, so "klasse"
    ''' becomes "klasse.pdmx". Nothing is written while the data has no teacher. force_crypt hands
    ''' the save to the encrypted path, and without a file name Save As runs.
    ''' </summary>
    Private Sub saveU()
        If NG_Dateiname <> "" Then
            If Not force_crypt Then
                If Mid(NG_Dateiname, Len(NG_Dateiname) - 4, 5) <> ".pdmx" Then
                    NG_Dateiname = NG_Dateiname & ".pdmx"
                End If
                If hauptdaten.Lehrer <> "" Then
                    DoBackup(NG_Dateiname)
                    ' Passing False for append makes the file be overwritten. The writer goes into
                    ' the StringSave that speichern fills, and it is closed afterwards.
                    Dim writestream As StreamWriter = My.Computer.FileSystem.OpenTextFileWriter(NG_Dateiname, False)
                    Dim sstream As New StringSave("", writestream)
                    hauptdaten.speichern(sstream)
                    writestream.Close()
                End If
            Else
                save()
            End If
        Else
            saveAsU()
        End If
    End Sub

    ''' <summary>
    ''' Keeps two older copies next to the file, once per opened file. For k.pdmx, an old k.bpd2 is
    ''' deleted, k.bpd1 becomes k.bpd2 and k.pdmx becomes k.bpd1; the write that follows creates a
    ''' fresh k.pdmx. If the file does not exist yet, nothing happens and BackupDone stays False.
    ''' </summary>
    Private Sub DoBackup(ByRef fn As String)
        If Not BackupDone Then
            Dim vpfad, endung, dname As String
            Dim i As Integer = Len(fn)
            ' Scans back to the last path separator (a backslash on Windows), so fn must hold a
            ' full path, and further down a dot in the file name. For C:\D\k.pdmx this gives vpfad
            ' "C:\D\", dname "k" and endung ".pdmx".
            While Mid(fn, i, 1) <> Path.DirectorySeparatorChar
                i -= 1
            End While
            vpfad = Strings.Left(fn, i)
            dname = Strings.Right(fn, Len(fn) - i)
            i = Len(dname)
            While Mid(dname, i, 1) <> "."
                i -= 1
            End While
            endung = Strings.Right(dname, Len(dname) - i + 1)
            dname = Strings.Left(dname, i - 1)
            If File.Exists(vpfad & dname & endung) Then
                If File.Exists(vpfad & dname & ".bpd1") Then
                    If File.Exists(vpfad & dname & ".bpd2") Then
                        My.Computer.FileSystem.DeleteFile(vpfad & dname & ".bpd2")
                    End If
                    ' RenameFile takes only the new name, without a folder, so each copy stays in
                    ' vpfad.
                    My.Computer.FileSystem.RenameFile(vpfad & dname & ".bpd1", dname & ".bpd2")
                End If
                My.Computer.FileSystem.RenameFile(vpfad & dname & endung, dname & ".bpd1")
                BackupDone = True
            End If
        End If
    End Sub

    ''' <summary>
    ''' Plain Save As: asks for a name, adds ".pdmx" if missing, backs up a file being overwritten,
    ''' writes, and then makes the new name current. With force_crypt set it hands over to saveAs,
    ''' which shows its own file dialog again.
    ''' </summary>
    Private Sub saveAsU()
        If hauptdaten.Lehrer <> "" Then
            If SaveFileDialog1.ShowDialog() = Windows.Forms.DialogResult.OK Then
                If SaveFileDialog1.FileName <> "" Then
                    If Mid(SaveFileDialog1.FileName, Len(SaveFileDialog1.FileName) - 4, 5) <> ".pdmx" Then
                        SaveFileDialog1.FileName = SaveFileDialog1.FileName + ".pdmx"
                    End If
                    If Not force_crypt Then
                        DoBackup(SaveFileDialog1.FileName)
                        Dim writestream As StreamWriter = My.Computer.FileSystem.OpenTextFileWriter(SaveFileDialog1.FileName, False)
                        Dim sstream As New StringSave("", writestream)
                        hauptdaten.speichern(sstream)
                        writestream.Close()
                        NG_Dateiname = SaveFileDialog1.FileName
                    Else
                        saveAs()
                    End If
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Encrypted Save As. The file dialog comes first, then the name and code dialog, and
    ''' cancelling either writes nothing. The data is serialised into memory with no writer and
    ''' encrypted as a whole. Only then is the backup made and the text written. The name and code
    ''' are kept so that later save calls reuse them without asking.
    ''' </summary>
    Private Sub saveAs()
        If hauptdaten.Lehrer <> "" Then
            If SaveFileDialog1.ShowDialog() = Windows.Forms.DialogResult.OK Then
                If SaveFileDialog1.FileName <> "" Then
                    If Mid(SaveFileDialog1.FileName, Len(SaveFileDialog1.FileName) - 4, 5) <> ".pdmx" Then
                        SaveFileDialog1.FileName = SaveFileDialog1.FileName + ".pdmx"
                    End If
                    Dim sstream As New StringSave("", Nothing)
                    If CryptDlg.ShowDialog = Windows.Forms.DialogResult.OK Then
                        hauptdaten.speichern(sstream)
                        ng_Username = CryptDlg.Namebox.Text
                        ng_Passwort = CryptDlg.Codebox.Text
                        sstream.cryptstring(CryptDlg.Namebox.Text, CryptDlg.Codebox.Text)
                        DoBackup(SaveFileDialog1.FileName)
                        Dim writestream As StreamWriter = My.Computer.FileSystem.OpenTextFileWriter(SaveFileDialog1.FileName, False)
                        writestream.Write(sstream.Text)
                        writestream.Close()
                        NG_Dateiname = SaveFileDialog1.FileName
                    End If
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Encrypted save to the current file using the stored name and code. If either is missing,
    ''' they are asked for once. If there is still no password, or there is no file name, it goes to
    ''' saveAs.
    ''' </summary>
    Private Sub save()
        If NG_Dateiname <> "" Then
            If Mid(NG_Dateiname, Len(NG_Dateiname) - 4, 5) <> ".pdmx" Then
                NG_Dateiname = NG_Dateiname & ".pdmx"
            End If
            If hauptdaten.Lehrer <> "" Then
                Dim ssave As New StringSave("", Nothing)
                ' A cancelled dialog leaves the values unchanged; an empty password then sends the
                ' save to saveAs below.
                If ng_Passwort = "" Or ng_Username = "" Then
                    If CryptDlg.ShowDialog = Windows.Forms.DialogResult.OK Then
                        ng_Passwort = CryptDlg.Codebox.Text
                        ng_Username = CryptDlg.Namebox.Text
                    End If
                End If
                If ng_Passwort <> "" Then
                    hauptdaten.speichern(ssave)
                    ssave.cryptstring(ng_Username, ng_Passwort)
                    DoBackup(NG_Dateiname)
                    Dim writestream As StreamWriter = My.Computer.FileSystem.OpenTextFileWriter(NG_Dateiname, False)
                    writestream.Write(ssave.Text)
                    writestream.Close()
                Else
                    saveAs()
                End If
            End If
        Else
            saveAs()
        End If
    End Sub

    ''' <summary>
    ''' Public save entry, also used on exit: the Verschlüsseln menu check picks save or saveU.
    ''' </summary>
    Public Sub speichern()
        If VerschlüsselnToolStripMenuItem.Checked Then
            save()
        Else
            saveU()
        End If
    End Sub

    Private Sub HalbJahreszeugnisseToolStripMenuItem_Click_1(sender As Object, e As EventArgs) Handles HalbJahreszeugnisseToolStripMenuItem.Click
        Dim zeilen() As String
        On Error GoTo Beyond
        Using client As New WebClient With {.Proxy = Nothing}
            zeilen = Split(client.DownloadString("https://www.update-server.example/version.txt"), vbLf)
            If zeilen(0) = "Punkteprogramm" Then
                If CDbl(Split(zeilen(1), ".")(3)) > My.Application.Info.Version.MinorRevision Then
                    MsgBox("Export nicht möglich!" & vbLf & vbCr & "Sie nutzen nicht die aktuelle Version des Punkteprogramms!", MsgBoxStyle.Critical, My.Resources.progname)
                    Exit Sub
                End If
            End If
        End Using
Beyond:
        ' Dates become day counts with 31 days per month and 372 per year, compared with
        ' Sdaten_Zeit in the same units, so 62 is two such months. Data stamped on day 10 of a
        ' month pass until day 10 two months later and warn from day 11 on.
        If (Now.Year * 372) + (Now.Month * 31) + Now.Day > hauptdaten.Sdaten_Zeit + 62 Then
            If MsgBox("Die Schülerdaten sind älter als zwei Monate!" & vbLf & vbCr & "Das könnte zu Probleme beim Import führen." & vbLf & vbCr & "Trotzdem exportieren?", MsgBoxStyle.YesNo, My.Resources.progname) = MsgBoxResult.No Then
                Exit Sub
            End If
        End If
        NG_DLG_HalbjahresExport.ShowDialog()
    End Sub

    Private Sub mw_DragEnter(sender As Object, e As System.Windows.Forms.DragEventArgs) Handles Me.DragEnter, SplitContainer1.DragEnter, TreeView1.DragEnter
        ' Accepts a drop of exactly one file whose last four characters match a known ending. Mid
        ' from Length-3 yields those four, so "pdmx", "bpd1" and "bpd2" match without their dot.
        ' Any other drop keeps the default effect and is refused.
        If e.Data.GetDataPresent(DataFormats.FileDrop) Then
            Dim Dateien As String() = e.Data.GetData(DataFormats.FileDrop)
            If Dateien.Length = 1 Then
                Dim s As String = Mid(Dateien(0), Dateien(0).Length - 3)
                Select Case s
                    Case "pdmx", ".pli", ".prn", ".csv", ".txt", ".pge", "bpd1", "bpd2"
                        e.Effect = DragDropEffects.All
                End Select
            End If
        End If
    End Sub

End Class
