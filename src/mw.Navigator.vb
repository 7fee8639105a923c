' Handles the main window's navigation: files dropped on the window, importing student records,
' the three-level tree of groups, subjects and lists with its right-click menu, and the new, save
' and close commands. A dropped or chosen file is routed by its ending to one of four actions:
' loading the data set into hauptdaten, reading student records, loading list info or importing
' points. After a load or import the tree is rebuilt with treeViewfuellen. Tree node indices are
' turned back into data objects through GfromNode, FfromNode and LfromNode. The state shared
' across these handlers is hauptdaten, ischanged, NG_Dateiname, aktivNode and the open tabs in
' My_Tabs, which are closed before the data they show is removed or re-sorted.
Imports System.Text
Imports System.IO
Partial Public Class mw
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Reacts only when exactly one file is dropped; several files at once are ignored. The case is
    ''' chosen by the last four characters of the path, so the data and backup endings are matched
    ''' without their dot, while the three-letter endings are matched with it.
    ''' </summary>
    Private Sub mw_DragDrop(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles Me.DragDrop, TreeView1.DragDrop, SplitContainer1.DragDrop
        ''Erstmal die Änderungen speichern??
        If (e.Data.GetDataPresent(DataFormats.FileDrop) AndAlso e.Data.GetDataPresent(DataFormats.FileDrop)) Then
            Dim filenames() As String = e.Data.GetData(DataFormats.FileDrop)
            If filenames.Length = 1 Then
                ' Mid starts at position Length-3 and runs to the end, giving the last four
                ' characters: "a.pdmx" yields "pdmx" and "a.pli" yields ".pli".
                Dim dateityp As String = Mid(filenames(0), filenames(0).Length - 3)

                Select Case dateityp
                    Case "pdmx"
                        If ischanged Then
                            If MsgBox("Es liegen ungespeicherte Änderungen vor." + vbCrLf + "Jetzt speichern?", MsgBoxStyle.YesNo, My.Resources.progname) = MsgBoxResult.Yes Then
                                speichern()
                            End If
                        End If
                        ' altes hauptdaten-Blatt freigeben, falls vorhanden
                        If hauptdaten IsNot Nothing Then
                            hauptdaten.kill()
                        End If
                        ' The old data set is released before loading, so the user is asked about
                        ' unsaved changes first. On a failed load the file name is cleared and the
                        ' newly filled hauptdaten is released as well.
                        If HauptdatenLaden(filenames(0), hauptdaten) Then
                            NG_Dateiname = filenames(0)
                            ' Teacher and school year are copied to the status bar only when the
                            ' loaded data names a teacher.
                            If hauptdaten.Lehrer <> "" Then
                                SLLehrer.Text = hauptdaten.Lehrer
                                SLschuljahr.Text = hauptdaten.Schuljahr
                            End If
                            ischanged = False
                            treeViewfuellen()
                        Else
                            NG_Dateiname = ""
                            hauptdaten.kill()
                        End If
                    ' A backup is loaded like a normal data file after an extra warning, but its
                    ' name is switched to the ".pdmx" ending so that a later save writes the
                    ' normal file and not the backup.
                    Case "bpd1", "bpd2"
                        ' Backupdatei laden, gespeichert wird unter dem normalen Dateinamen
                        Dim pos As Integer
                        If MsgBox("Sie sind dabei eine Backupdatei zu öffnen! Diese könnte alte Daten enthalten." + vbCrLf + "Wenn Sie speichern könnten neuere Daten überschrieben werden." + vbCrLf + "Trotzdem fortsetzen?", MsgBoxStyle.YesNo, My.Resources.progname) = MsgBoxResult.Yes Then
                            If ischanged Then
                                If MsgBox("Es liegen ungespeicherte Änderungen vor." + vbCrLf + "Jetzt speichern?", MsgBoxStyle.YesNo, My.Resources.progname) = MsgBoxResult.Yes Then
                                    speichern()
                                End If
                            End If
                            ' altes hauptdaten-Blatt freigeben, falls vorhanden
                            If hauptdaten IsNot Nothing Then
                                hauptdaten.kill()
                            End If
                            If HauptdatenLaden(filenames(0), hauptdaten) Then
                                ' Walks back from the last character to the last dot. For "x.bpd1"
                                ' the loop stops at pos 2, Left takes 1 character and the result
                                ' is "x.pdmx".
                                pos = Len(filenames(0))
                                Do While Mid(filenames(0), pos, 1) <> "."
                                    pos -= 1
                                Loop
                                NG_Dateiname = Strings.Left(filenames(0), pos - 1) + ".pdmx"
                                If hauptdaten.Lehrer <> "" Then
                                    SLLehrer.Text = hauptdaten.Lehrer
                                    SLschuljahr.Text = hauptdaten.Schuljahr
                                End If
                                ischanged = False
                                treeViewfuellen()
                            Else
                                NG_Dateiname = ""
                                hauptdaten.kill()
                            End If
                        End If
                    ' The list-info file and the student files need an open data set; with none,
                    ' the drop is ignored.
                    Case ".pli"     ' Listeninfodatei laden falls vorhanden
                        If hauptdaten Is Nothing Then Exit Sub
                        NG_DLG_ListenInfoLaden.dname = filenames(0)
                        NG_DLG_ListenInfoLaden.ShowDialog()
                    Case ".prn", ".csv", ".txt"
                        If hauptdaten Is Nothing Then Exit Sub
                        SchuelerEinlesen(filenames(0))
                    ' A points-transfer file is only imported when a data set is present;
                    ' otherwise nothing happens.
                    Case ".pge"
                        'Punkteübertragungsdatei Übernehmen
                        If hauptdaten IsNot Nothing Then DatenImportieren(filenames(0))
                End Select
            End If
        End If
    End Sub
    ''' <summary>
    ''' Turns the file's modification date into one comparable integer: year*372 + month*31 + day.
    ''' Since 12*31 = 372, a later day always gives a larger number; month 3, day 5 gives year*372 +
    ''' 98. Returns 0 when the file does not exist. The date text is read by fixed positions:
    ''' characters 1-2 as day, 4-5 as month and 7-10 as year.
    ''' </summary>
    Public Function FileDStamp(ByRef datei As String) As Integer
        If My.Computer.FileSystem.FileExists(My.Computer.FileSystem.CombinePath(My.Computer.FileSystem.CurrentDirectory, datei)) Then
            Dim FStamp As String = FileDateTime(My.Computer.FileSystem.CombinePath(My.Computer.FileSystem.CurrentDirectory, datei))
            FileDStamp = CInt(Mid(FStamp, 7, 4)) * 372 + CInt(Mid(FStamp, 4, 2)) * 31 + CInt(Mid(FStamp, 1, 2))
        Else
            FileDStamp = 0
        End If
    End Function
    ''' <summary>
    ''' The path is resolved against the current directory. Each line is split on ';'. Field 0 is
    ''' the student id and decides between updating an existing student and creating a new one. The
    ''' other fields are handed on in the order 2, 3, 1, 4, 5. Students not touched by the import
    ''' are offered for removal at the end.
    ''' </summary>
    Public Sub SchuelerEinlesen(ByRef datei As String, Optional ByRef silent As Boolean = False)
        ' Diese Routine liest eine Prn-Datei ein.
        ' Eigentlich werden nur die Schüler in die Datenbank übernommen, deren IDs im Schild
        ' sich geändert haben oder die noch nich vorhanden sind.
        Dim prnFile As StreamReader
        Dim satz() As String
        Dim angelegt, konvertiert, geloescht As Integer
        Dim dateistempel As Integer
        Dim fehler As Boolean = False
        ' A missing file only produces a message. fehler is then set to True so the error branch
        ' below stays silent.
        If My.Computer.FileSystem.FileExists(My.Computer.FileSystem.CombinePath(My.Computer.FileSystem.CurrentDirectory, datei)) Then
            dateistempel = FileDStamp(datei)
            ' Sdaten_Zeit holds the file stamp of the last successful import. If the stored data
            ' is newer than this file, the user must confirm before it is overwritten.
            If (hauptdaten.Sdaten_Zeit > dateistempel) AndAlso (MsgBox("Die Schülerdaten sind neuer als die in der Datei!" + vbCr + "Sollen sie trotzdem aktualisiert werden?", _
                                                              MsgBoxStyle.YesNo, My.Resources.progname) = MsgBoxResult.No) Then
                Exit Sub
            End If
            prnFile = My.Computer.FileSystem.OpenTextFileReader(My.Computer.FileSystem.CombinePath(My.Computer.FileSystem.CurrentDirectory, datei), Encoding.Default)
            angelegt = 0
            konvertiert = 0
            ' Errors are trapped only from here on, after the reader has been opened, so that the
            ' error branch can always close prnFile.
            On Error GoTo Fehlerbehandlung
            ' Marks all students before the loop. Every one that Update reaches is then touched,
            ' and untouched afterwards counts the ones the file no longer lists.
            hauptdaten.SchuelerMarkieren()
            Do Until prnFile.EndOfStream
                ' Each line needs at least six ';'-separated fields (index 0 to 5). A shorter line
                ' raises an error that jumps to Fehlerbehandlung and aborts the rest of the
                ' import. An empty line, such as one at the end of the file, holds no record and is
                ' skipped.
                satz = Split(prnFile.ReadLine, ";")
                If UBound(satz) = 0 AndAlso satz(0) = "" Then Continue Do
                ' Es ergaben sich Fehler, daher wurden die "kleinen Klassen" speziell behandelt
                If satz(4) = "WVR" Then satz(4) = "W"
                ' Only a successful Update or SchuelerAnlegen is counted, so lines that change
                ' nothing add to neither counter.
                If hauptdaten.SchuelerIdgueltig(satz(0)) Then
                    If hauptdaten.SchuelerVonId(satz(0)).Update(satz(0), satz(2), satz(3), satz(1), satz(4), satz(5)) Then konvertiert += 1
                Else
                    If hauptdaten.SchuelerAnlegen(satz(0), satz(2), satz(3), satz(1), satz(4), satz(5)) Then angelegt += 1
                End If
            Loop
            prnFile.Close()
            ' Removing students may invalidate open tabs, so all tabs, free and bound, are closed
            ' before Killuntouched runs.
            geloescht = hauptdaten.untouched
            If geloescht > 0 Then
                If MsgBox("Bei der Aktualisierung wurden " + CStr(geloescht) + " Schüler im Datensatz nicht mehr gefunden. Sollen diese entfernt werden?", _
                          MsgBoxStyle.YesNo, My.Resources.progname) = MsgBoxResult.Yes Then
                    TabsSchliessen(True, True)
                    hauptdaten.Killuntouched()
                End If
            End If
            If Not silent Then MsgBox("Es wurden " + angelegt.ToString + " Schüler in die Datenbank übernommen" + vbCr + "und " + konvertiert.ToString + " Datensätze abgeglichen.", MsgBoxStyle.Information, My.Resources.progname)
            ' Sorting and refreshing the classes only happens when at least one record was created
            ' or updated. In that case open tabs are closed first and the data is flagged as
            ' changed. The file stamp is stored only then, so an import that changed nothing
            ' leaves Sdaten_Zeit as it was.
            If angelegt + konvertiert > 0 Then
                TabsSchliessen(True, True)
                hauptdaten.SchuelerSortieren()
                hauptdaten.KlSchuelerAktualisieren()
                'statt der alten Daten neue in die Datenbank kopieren
                ischanged = True
                hauptdaten.Sdaten_Zeit = dateistempel
            End If
            ' Set on both normal paths, so reaching the label without an error skips the close and
            ' the error message.
            fehler = True
        Else
            MsgBox("Die Datei " + datei + " konnte nicht gefunden werden!", MsgBoxStyle.Exclamation, My.Resources.progname)
            fehler = True
        End If
' Reached either by falling through from the code above or by a jump from On Error. Only the jump
' arrives with fehler still False.
Fehlerbehandlung:
        ' Der Fehler wird nur ausgegeben, wenn es im Try an keiner Stelle geklappt hat
        If Not fehler Then prnFile.Close()
        If Not fehler Then MsgBox("Beim Einlesen der Datei " + datei + " trat ein Fehler auf!", MsgBoxStyle.Exclamation, My.Resources.progname)
    End Sub

    ''' <summary>
    ''' Acts only on an empty tree with a data set present. With a school year set, a right click
    ''' opens the context menu with every item hidden. Without a school year, any mouse button
    ''' starts creating a new data set through anlegen.
    ''' </summary>
    Private Sub TreeView1_MouseDown(sender As Object, e As MouseEventArgs) Handles TreeView1.MouseDown, SplitContainer1.MouseDown, ListenPanel.MouseClick, ListenPanel.MouseDown
        If TreeView1.Nodes.Count = 0 And Not hauptdaten Is Nothing Then
            If hauptdaten.Schuljahr <> "" Then
                If e.Button = Windows.Forms.MouseButtons.Right Then
                    TCM_vorb()
                    ' e.X and e.Y are relative to the clicked control; adding the form's location
                    ' and fixed offsets of 10 and 60 places the menu near the pointer in screen
                    ' coordinates.
                    TCM.Show(e.X + Me.Location.X + 10, e.Y + Me.Location.Y + 60)
                End If
            Else
                Call anlegen(sender, e)
            End If
        End If
    End Sub

    Private Sub TreeView1_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles TreeView1.DoubleClick, SplitContainer1.DoubleClick
    End Sub

    ''' <summary>
    ''' Opens a list on a double click of a level-2 node. The grandparent's index selects the group,
    ''' the parent's index the subject and the node's own index the list. Each lookup is checked for
    ''' Nothing before it is used.
    ''' </summary>
    Private Sub TreeView1_NodeMouseDoubleClick(ByVal sender As Object, ByVal e As System.Windows.Forms.TreeNodeMouseClickEventArgs) Handles TreeView1.NodeMouseDoubleClick
        Dim aktNode As TreeNode = CType(sender, TreeView).SelectedNode
        Dim FachS As FData
        Dim KlassenS As KGData
        Dim Liste As NG_Unterliste

        If aktNode IsNot Nothing Then
            If aktNode.Level = 2 Then
                KlassenS = hauptdaten.GfromNode(aktNode.Parent.Parent.Index)
                If KlassenS IsNot Nothing Then
                    FachS = KlassenS.FfromNode(aktNode.Parent.Index)
                    If FachS IsNot Nothing Then
                        Liste = FachS.LfromNode(aktNode.Index)
                        If Liste IsNot Nothing Then
                            ' The node index is passed along with the list object.
                            Call NG_ListeOeffnen(Liste, aktNode.Index)
                        End If
                    End If
                End If
            End If
            If aktNode.Level = 1 Then
                KlassenS = hauptdaten.GfromNode(aktNode.Parent.Index)
                If KlassenS IsNot Nothing Then
                    FachS = KlassenS.FfromNode(aktNode.Index)
                End If
            End If
        End If


    End Sub
    ''' <summary>
    ''' On a right click the clicked node is stored in aktivNode, which the menu handlers below
    ''' read. Every item is then hidden, and only the items for the node's level (0 group, 1
    ''' subject, 2 list) are shown again.
    ''' </summary>
    Private Sub TreeView1_NodeMouseClick(ByVal sender As Object, ByVal e As System.Windows.Forms.TreeNodeMouseClickEventArgs) Handles TreeView1.NodeMouseClick
        ' Schaltet die Kontextmenüs für TreeView ein und aus
        If e.Button = Windows.Forms.MouseButtons.Right Then
            aktivNode = e.Node
            TCM_vorb()
            If e.Node IsNot Nothing Then
                Select Case e.Node.Level
                    Case 0
                        SchülerAnzeigenToolStripMenuItem.Visible = True
                        GruppeEntfernenToolStripMenuItem.Visible = True
                        ' Editing members is offered only for a group, never for a class; renaming
                        ' likewise is shown only for a group.
                        If Not hauptdaten.GfromNode(aktivNode.Index).IstKlasse Then GruppenmitgliederBearbeitenToolStripMenuItem.Visible = True
                        GruppenlisteMenuItem.Visible = True
                        FachAnlegenToolStripMenuItem.Visible = True
                        KopfToolStripMenuItem.Text = "Klasse/Gruppe " + e.Node.Text
                        KlasseUnsichtbarToolStripMenuItem.Visible = True
                        KlasseUnsichtbarToolStripMenuItem.Checked = hauptdaten.GfromNode(e.Node.Index).UnSichtbar
                        ExportierenToolStripMenuItem.Visible = True
                        If hauptdaten.GfromNode(e.Node.Index).IstKlasse Then
                            GruppeUmbenennenToolStripMenuItem.Visible = False
                        Else
                            GruppeUmbenennenToolStripMenuItem.Visible = True
                        End If

                    Case 1
                        FacheigenschaftenÄndernToolStripMenuItem.Visible = True
                        FachEntfernenToolStripMenuItem.Visible = True
                        FachItem3.Visible = True
                        FachItem4.Visible = True
                        FachUnsichtbarToolStripMenuItem1.Visible = True
                        FachUnsichtbarToolStripMenuItem1.Checked = hauptdaten.GfromNode(aktivNode.Parent.Index).FfromNode(aktivNode.Index).UnSichtbar
                        KopfToolStripMenuItem.Text = "Gruppe/Klasse " + e.Node.Parent.Text + "; Fach " + e.Node.Text
                        ExportierenToolStripMenuItem.Visible = True
                    Case 2
                        ListeItem1.Visible = True
                        ' The two print-related items are shown only when the drucken flag is set.
                        If drucken Then ListeItem7.Visible = True
                        If drucken Then ListeItem8.Visible = True
                        ' ListeItem3 is hidden for list type 11 and shown for every other type.
                        If hauptdaten.GfromNode(e.Node.Parent.Parent.Index).FfromNode(e.Node.Parent.Index).LfromNode(e.Node.Index).typenr = 11 Then
                            ListeItem3.Visible = False
                        Else
                            ListeItem3.Visible = True
                        End If
                        ' List types 14, 13 and 12 each show the Mantelbogen and Respizienz print
                        ' items. ErgebnisÜbertragen also needs hatpunkte on the subject, and ISL
                        ' needs numSammel above 0. Type 14 adds ListeItem5, ListeItem4 and
                        ' ListeItem2, and type 13 adds only ListeItem2.
                        If hauptdaten.GfromNode(e.Node.Parent.Parent.Index).FfromNode(e.Node.Parent.Index).LfromNode(e.Node.Index).typenr = 14 Then
                            ListeItem5.Visible = True
                            ListeItem4.Visible = True
                            ListeItem2.Visible = True
                            MantelbogenDruckenToolStripMenuItem.Visible = True
                            If hauptdaten.GfromNode(e.Node.Parent.Parent.Index).FfromNode(e.Node.Parent.Index).hatpunkte Then
                                ErgebnisÜbertragenToolStripMenuItem.Visible = True
                            End If
                            RespizienzformularDruckenToolStripMenuItem.Visible = True
                            If hauptdaten.GfromNode(e.Node.Parent.Parent.Index).FfromNode(e.Node.Parent.Index).numSammel > 0 Then ISLToolStripMenuItem.Visible = True
                        End If
                        If hauptdaten.GfromNode(e.Node.Parent.Parent.Index).FfromNode(e.Node.Parent.Index).LfromNode(e.Node.Index).typenr = 13 Then
                            ListeItem2.Visible = True
                            MantelbogenDruckenToolStripMenuItem.Visible = True
                            If hauptdaten.GfromNode(e.Node.Parent.Parent.Index).FfromNode(e.Node.Parent.Index).hatpunkte Then
                                ErgebnisÜbertragenToolStripMenuItem.Visible = True
                            End If
                            RespizienzformularDruckenToolStripMenuItem.Visible = True
                            If hauptdaten.GfromNode(e.Node.Parent.Parent.Index).FfromNode(e.Node.Parent.Index).numSammel > 0 Then ISLToolStripMenuItem.Visible = True
                        End If
                        If hauptdaten.GfromNode(e.Node.Parent.Parent.Index).FfromNode(e.Node.Parent.Index).LfromNode(e.Node.Index).typenr = 12 Then
                            MantelbogenDruckenToolStripMenuItem.Visible = True
                            If hauptdaten.GfromNode(e.Node.Parent.Parent.Index).FfromNode(e.Node.Parent.Index).hatpunkte Then
                                ErgebnisÜbertragenToolStripMenuItem.Visible = True
                            End If
                            RespizienzformularDruckenToolStripMenuItem.Visible = True
                            If hauptdaten.GfromNode(e.Node.Parent.Parent.Index).FfromNode(e.Node.Parent.Index).numSammel > 0 Then ISLToolStripMenuItem.Visible = True
                        End If
                        KopfToolStripMenuItem.Text = "Klasse " + e.Node.Parent.Parent.Text + "; Fach " + e.Node.Parent.Text + "; Liste " + e.Node.Text
                End Select
            End If
            ' The menu is shown even when e.Node is Nothing, in which case only the reset state
            ' from TCM_vorb is visible.
            TCM.Show(e.X + Me.Location.X + 10, e.Y + Me.Location.Y + 60)
        End If
    End Sub

    ''' <summary>
    ''' Clears the header text and hides every item of the tree context menu. Each level branch in
    ''' TCM_NodeMouseClick relies on starting from this fully hidden state.
    ''' </summary>
    Private Sub TCM_vorb()
        KopfToolStripMenuItem.Text = ""
        SchülerAnzeigenToolStripMenuItem.Visible = False
        GruppeEntfernenToolStripMenuItem.Visible = False
        GruppenmitgliederBearbeitenToolStripMenuItem.Visible = False
        GruppenlisteMenuItem.Visible = False
        FachAnlegenToolStripMenuItem.Visible = False
        FacheigenschaftenÄndernToolStripMenuItem.Visible = False
        FachEntfernenToolStripMenuItem.Visible = False
        FachUnsichtbarToolStripMenuItem1.Visible = False
        KlasseUnsichtbarToolStripMenuItem.Visible = False
        ExportierenToolStripMenuItem.Visible = False
        GruppeUmbenennenToolStripMenuItem.Visible = False

        FachItem3.Visible = False
        FachItem4.Visible = False

        ListeItem1.Visible = False
        ListeItem2.Visible = False
        ListeItem3.Visible = False
        ListeItem4.Visible = False
        ListeItem5.Visible = False
        ListeItem7.Visible = False
        ListeItem8.Visible = False
        MantelbogenDruckenToolStripMenuItem.Visible = False
        ErgebnisÜbertragenToolStripMenuItem.Visible = False
        RespizienzformularDruckenToolStripMenuItem.Visible = False
        ISLToolStripMenuItem.Visible = False
    End Sub
    ''' <summary>
    ''' When no node was right-clicked, the menu is reset before opening so items left over from an
    ''' earlier node are not offered.
    ''' </summary>
    Private Sub TCM_Opening(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles TCM.Opening
        If aktivNode Is Nothing Then Call TCM_vorb()
    End Sub
    ''' <summary>
    ''' free closes tabs whose TAB_isfree is True, bind closes the others; passing both as True
    ''' closes all. The loop runs from the last tab to the first, so if schließen removes a tab from
    ''' My_Tabs, the tabs still to visit keep their indices.
    ''' </summary>
    Public Sub TabsSchliessen(free As Boolean, bind As Boolean)

        Dim activeTab As Integer = My_Tabs_count - 1
        Do While activeTab >= 0
            If My_Tabs(activeTab).TAB_isfree Then
                If free Then My_Tabs(activeTab).schließen()
            Else
                If bind Then My_Tabs(activeTab).schließen()
            End If
            activeTab -= 1
        Loop

    End Sub

    ''' <summary>
    ''' The checked state of VerschlüsselnToolStripMenuItem picks save() when checked and saveU()
    ''' otherwise. anlegen and the closing handler make the same choice.
    ''' </summary>
    Private Sub SaveToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SaveToolStripButton.Click, SaveToolStripMenuItem.Click
        If VerschlüsselnToolStripMenuItem.Checked Then
            save()
        Else
            saveU()
        End If
    End Sub
    ''' <summary>
    ''' A data set without a teacher is dropped without asking; one with a teacher triggers the
    ''' unsaved-changes prompt first. Either way the old data is released and the new-data dialog is
    ''' shown.
    ''' </summary>
    Private Sub anlegen(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles NewToolStripButton.Click, NewToolStripMenuItem.Click
        If hauptdaten Is Nothing Then
            NG_DLG_NeuerDatensatz_1.ShowDialog()
        Else
            If hauptdaten.Lehrer = "" Then
                hauptdaten.kill()
                hauptdaten = Nothing
                NG_DLG_NeuerDatensatz_1.ShowDialog()
            Else
                If ischanged Then
                    If MsgBox("Es liegen ungespeicherte Änderungen vor." + vbCrLf + "Jetzt speichern?", MsgBoxStyle.YesNo, My.Resources.progname) = MsgBoxResult.Yes Then
                        If VerschlüsselnToolStripMenuItem.Checked Then
                            save()
                        Else
                            saveU()
                        End If
                    End If
                End If
                hauptdaten.kill()
                hauptdaten = Nothing
                NG_DLG_NeuerDatensatz_1.ShowDialog()
            End If
        End If
        NG_Dateiname = ""
        ' If the dialog left no data set, an empty MData is put in place. hauptdaten is then never
        ' Nothing after this method, and the tree is rebuilt from it.
        If hauptdaten Is Nothing Then
            'Programm/Screen in einen sauberen Status versetzen (kein offener Datensatz)
            hauptdaten = New MData("", 0)
            ischanged = False
            NG_Dateiname = ""
        End If
        treeViewfuellen()
    End Sub

    Private Sub ToolBarToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolBarToolStripMenuItem.Click
        ToolStrip.Visible = ToolBarToolStripMenuItem.Checked
    End Sub

    Private Sub StatusBarToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles StatusBarToolStripMenuItem.Click
        StatusStrip.Visible = StatusBarToolStripMenuItem.Checked
    End Sub

    Private Sub mw_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        ' With errors ignored, a failing save or release cannot stop the window from closing.
        On Error Resume Next
        If ischanged Then
            If MsgBox("Es liegen ungespeicherte Änderungen vor." + vbCrLf + "Jetzt speichern?", MsgBoxStyle.YesNo, My.Resources.progname) = MsgBoxResult.Yes Then
                If VerschlüsselnToolStripMenuItem.Checked Then
                    save()
                Else
                    saveU()
                End If
            End If
            ' The data set is released only on the path where unsaved changes were reported;
            ' config is released in every case.
            If Not hauptdaten Is Nothing Then hauptdaten.kill()
        End If
        config.kill()
        ' Application.Exit closes this form again; that second round must not call it once more.
        If e.CloseReason <> CloseReason.ApplicationExitCall Then Application.Exit()
    End Sub

    ''' <summary>
    ''' Needs a data set with a teacher. The import runs only when the file dialog returned OK with
    ''' a non-empty file name.
    ''' </summary>
    Private Sub SchülerdatenEinlesenaktualisierenToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles SchülerdatenEinlesenaktualisierenToolStripMenuItem.Click
        ' Ich definier' mir mal ein paar lokale Variablen...
        Dim ergebnis As DialogResult

        If hauptdaten Is Nothing Then Exit Sub
        If hauptdaten.Lehrer = "" Then Exit Sub
        ergebnis = SchuelerEinlesenDlg.ShowDialog
        If (SchuelerEinlesenDlg.FileName <> "") And (ergebnis = Windows.Forms.DialogResult.OK) Then
            SchuelerEinlesen(SchuelerEinlesenDlg.FileName)
        End If
    End Sub

    ''' <summary>
    ''' A class or group can only be added once the data set holds students. The dialog's fields are
    ''' cleared before it opens, so no earlier choice carries over.
    ''' </summary>
    Private Sub KlasseGruppeHinzufügenToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles KlasseGruppeHinzufügenToolStripMenuItem.Click, ToolStripMenuItem3.Click
        Dim neueKlasse As Boolean

        If hauptdaten IsNot Nothing Then
            If hauptdaten.Schuelerzahl > 0 Then
                NG_DLG_KlasseAnlegen.KlassenName.SelectedIndex = -1
                NG_DLG_KlasseAnlegen.GruppenName.Text = ""
                If NG_DLG_KlasseAnlegen.ShowDialog() = Windows.Forms.DialogResult.OK Then
                    neueKlasse = NG_DLG_KlasseAnlegen.Klasse.Checked
                    ' The Klasse check box decides which name field is read. An empty name creates
                    ' nothing, but the tree is still rebuilt.
                    If neueKlasse Then
                        If NG_DLG_KlasseAnlegen.KlassenName.Text <> "" Then
                            hauptdaten.GruppeAnlegen(NG_DLG_KlasseAnlegen.KlassenName.Text, neueKlasse)
                        End If
                    Else
                        If NG_DLG_KlasseAnlegen.GruppenName.Text <> "" Then
                            hauptdaten.GruppeAnlegen(NG_DLG_KlasseAnlegen.GruppenName.Text, neueKlasse)
                        End If
                    End If

                End If
            End If
            treeViewfuellen()
        End If
    End Sub

    ''' <summary>
    ''' Opens the student overview with Gruppe set to Nothing, unlike the context-menu version
    ''' below, which passes the selected group.
    ''' </summary>
    Private Sub SchülerAnzeigenToolStripMenuItem1_Click(sender As Object, e As EventArgs) Handles SchülerAnzeigenToolStripMenuItem1.Click
        NG_DLG_SchuelerUebersicht.Gruppe = Nothing
        NG_DLG_SchuelerUebersicht.Show()
    End Sub

    ''' <summary>
    ''' Works only on a level-0 node. After confirmation, every tab bound to this group is closed,
    ''' from the last to the first, before the group is removed and the tree rebuilt. Classes and
    ''' groups differ only in the wording of the prompt.
    ''' </summary>
    Private Sub GruppeEntfernenToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles GruppeEntfernenToolStripMenuItem.Click
        Dim KS As KGData

        If aktivNode IsNot Nothing Then
            If aktivNode.Level = 0 Then
                KS = hauptdaten.GfromNode(aktivNode.Index)
                If KS IsNot Nothing Then
                    If KS.IstKlasse Then
                        If MsgBox("Soll die Klasse " + KS.Klasse + " mit allen Fächern und Listen" + ControlChars.Lf + ControlChars.Cr + "gelöscht werden?", MsgBoxStyle.YesNo, My.Resources.progname) = MsgBoxResult.Yes Then
                            For T = My_Tabs_count - 1 To 0 Step -1
                                If My_Tabs(T).TAB_Klasse Is KS Then My_Tabs(T).schließen()
                            Next
                            hauptdaten.GruppeEntfernen(KS.Klasse)
                            Call treeViewfuellen()
                        End If
                    Else
                        If MsgBox("Soll die Gruppe " + KS.Klasse + " mit allen Fächern und Listen" + ControlChars.Lf + ControlChars.Cr + "gelöscht werden?", MsgBoxStyle.YesNo, My.Resources.progname) = MsgBoxResult.Yes Then
                            For T = My_Tabs_count - 1 To 0 Step -1
                                If My_Tabs(T).TAB_Klasse Is KS Then My_Tabs(T).schließen()
                            Next
                            hauptdaten.GruppeEntfernen(KS.Klasse)
                            Call treeViewfuellen()
                        End If
                    End If

                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' If no node or group is found, the dialog opens with whatever Gruppe it already held.
    ''' </summary>
    Private Sub GruppenmitgliederBearbeitenToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles GruppenmitgliederBearbeitenToolStripMenuItem.Click
        If aktivNode IsNot Nothing Then
            If hauptdaten.GfromNode(aktivNode.Index) IsNot Nothing Then
                NG_DLG_GruppenMitgliederBearbeiten.Gruppe = hauptdaten.GfromNode(aktivNode.Index)
            End If
        End If
        NG_DLG_GruppenMitgliederBearbeiten.Show()
    End Sub
    ''' <summary>
    ''' Toggles the hidden flag of the group under aktivNode and rebuilds the tree.
    ''' </summary>
    Private Sub KlasseUnsichtbarToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles KlasseUnsichtbarToolStripMenuItem.Click
        If aktivNode IsNot Nothing Then
            If hauptdaten.GfromNode(aktivNode.Index) IsNot Nothing Then
                hauptdaten.GfromNode(aktivNode.Index).UnSichtbar = Not hauptdaten.GfromNode(aktivNode.Index).UnSichtbar
                Call treeViewfuellen()
                ' Cleared so that later menu actions and TCM_Opening do not use the node from
                ' before the tree was refilled.
                aktivNode = Nothing
            End If
        End If
    End Sub

    ''' <summary>
    ''' Opens the student overview for the right-clicked group. If the lookup fails, the dialog
    ''' keeps its previous Gruppe.
    ''' </summary>
    Private Sub SchülerAnzeigenToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles SchülerAnzeigenToolStripMenuItem.Click
        If aktivNode IsNot Nothing Then
            If hauptdaten.GfromNode(aktivNode.Index) IsNot Nothing Then
                NG_DLG_SchuelerUebersicht.Gruppe = hauptdaten.GfromNode(aktivNode.Index)
            End If
        End If
        NG_DLG_SchuelerUebersicht.Show()
    End Sub
End Class
