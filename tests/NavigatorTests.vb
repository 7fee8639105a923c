Imports System.IO
Imports System.Reflection

''' <summary>
''' The navigator's jobs (issue 3): classes, groups, subjects, lists, list info, export/import,
''' teacher name and the half-year export, each run through the handler the context menu calls.
''' </summary>
Public Class NavigatorTests
    ''' <summary>
    ''' xUnit creates a new instance of the class for each test, so the main window is read again
    ''' for every test.
    ''' </summary>
    Private ReadOnly h As mw = Hauptfenster

    ''' <summary>
    ''' Refills the tree and stores the node at the given path as the right-clicked node, as
    ''' TreeView1_NodeMouseClick does.
    ''' </summary>
    Private Sub Waehle(ParamArray pfad() As Integer)
        ' Refilling first keeps the stored node part of the tree the handlers will see.
        h.Listenanzeigen(False)
        ' pfad(0) picks a top node (0 is class 5a in the sample data), and the further indexes go
        ' down to subject and list. An empty path throws IndexOutOfRangeException.
        Dim n As TreeNode = h.TreeView1.Nodes(pfad(0))
        For i = 1 To pfad.Length - 1
            n = n.Nodes(pfad(i))
        Next
        GetType(mw).GetField("aktivNode", BindingFlags.NonPublic Or BindingFlags.Instance).SetValue(h, n)
    End Sub

    ''' <summary>
    ''' Runs a menu entry's Click handler (the context entries are hidden until the menu opens).
    ''' </summary>
    Private Sub Klick(ByVal handler As String)
        ' Only non-public instance methods are searched, unlike Rufe in ListenTests, so a public
        ' handler would not be found and Invoke on Nothing would throw. Each handler gets a
        ' Nothing sender and EventArgs.Empty.
        GetType(mw).GetMethod(handler, BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(h, {Nothing, EventArgs.Empty})
    End Sub

    ''' <summary>
    ''' Drops a file on the main window.
    ''' </summary>
    Private Sub Fallenlassen(ByVal datei As String)
        ' A file drop carries a string array of paths, here a single one.
        Dim d As New DataObject(DataFormats.FileDrop, New String() {datei})
        ' The DragEventArgs carry key state 0, position 0,0 and every effect allowed, and the main
        ' window is passed as sender.
        GetType(mw).GetMethod("mw_DragDrop", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(h, {h, New DragEventArgs(d, 0, 0, 0, DragDropEffects.All, DragDropEffects.All)})
    End Sub

    ''' <summary>
    ''' A step that types text into the first text box of a window (the string dialog) and confirms.
    ''' </summary>
    Private Function Eingabe(ByVal text As String) As Action(Of Form)
        Return Sub(f)
                   ' Only the form's direct children are searched, and First throws if none of
                   ' them is a TextBox.
                   Dim tb = f.Controls.Cast(Of Control)().OfType(Of TextBox)().First()
                   tb.Text = text
                   ' Setting DialogResult closes the modal dialog as OK without any button click.
                   f.DialogResult = DialogResult.OK
               End Sub
    End Function

    ''' <summary>
    ''' Presses the window's OK button once the step has returned, so windows it opens go to the next step.
    ''' </summary>
    Private Sub Bestaetigen(ByVal f As Form)
        ' BeginInvoke queues the click on the form's message loop, so it runs after the step has
        ' returned. AcceptButton must be a Button, or the cast fails.
        f.BeginInvoke(Sub() DirectCast(f.AcceptButton, Button).PerformClick())
    End Sub

    Private Function Ordner() As String
        ' A new GUID per call, in N format (32 hex digits, no hyphens), keeps tests from sharing
        ' files.
        Dim o As String = Path.Combine(Path.GetTempPath(), "pp_navi_" & Guid.NewGuid().ToString("N"))
        Directory.CreateDirectory(o)
        Return o
    End Function

    ''' <summary>
    ''' Exports class 5a's node (or a subject below it) through the export entry into folder o.
    ''' </summary>
    Private Function Exportieren(ByVal o As String, ByVal passwort As String, ByVal entfernen As Boolean, ParamArray pfad() As Integer) As List(Of String)
        ' pfad selects the node: (0) is the whole class, and (0, 0) is its first subject.
        Waehle(pfad)
        ' The folder is preset on the main window's export folder dialog, so no step is given for
        ' it.
        h.ExportZielDLG.SelectedPath = o
        Return Bedienen(Sub() Klick("ExportierenToolStripMenuItem_Click"),
                        Sub(f)
                            Dim d = DirectCast(f, NG_DLG_Export)
                            ' The password box is checked only for a non-empty password.
                            d.CheckBox1.Checked = passwort <> ""
                            d.TextBox1.Text = passwort
                            ' CheckBox2 decides whether the exported node leaves the data: the
                            ' export with True removes 5a, and the ones with False keep it.
                            d.CheckBox2.Checked = entfernen
                            f.DialogResult = DialogResult.OK
                        End Sub,
                        Antwort(DialogResult.OK))
    End Function

    Private Function PunktelisteIn(ByVal fa As FData, ByVal titel As String) As NG_Arbeitliste
        ' The new list is appended, so it is the last one.
        fa.ArbeitlisteAnlegen(titel)
        Dim li As NG_Arbeitliste = fa(fa.listenzahl - 1)
        ' The test sets two tasks, a title and a maximum of 6 for task 1, and the key linear
        ' straight into the data without a tab. The clone and list-info tests check that exactly
        ' these values arrive.
        li.setaufgaben(2)
        li.etitel(0) = "Aufgabe 1"
        li.mpunkt(0) = 6
        li.keyname = "linear"
        Return li
    End Function

    <Fact>
    Public Sub Klasse_und_Gruppe_anlegen()
        Dim d = Beispieldaten()
        Dim klasse = Sub(f As Form)
                         Dim k = DirectCast(f, NG_DLG_KlasseAnlegen)
                         ' The students' classes are offered, once each, on every showing.
                         Assert.Equal({"5a", "6b"}, k.KlassenName.Items.Cast(Of String)().ToArray())
                         ' Choosing 6b creates a class that takes the sample's student 201.
                         k.KlassenName.SelectedItem = "6b"
                         f.DialogResult = DialogResult.OK
                     End Sub
        ' A group comes from the same dialog, given by a name in GruppenName instead of a chosen
        ' class.
        Dim gruppe = Sub(name As String) Bedienen(Sub() Klick("KlasseGruppeHinzufügenToolStripMenuItem_Click"),
                                                  Sub(f)
                                                      DirectCast(f, NG_DLG_KlasseAnlegen).GruppenName.Text = name
                                                      f.DialogResult = DialogResult.OK
                                                  End Sub)
        Bedienen(Sub() Klick("KlasseGruppeHinzufügenToolStripMenuItem_Click"), klasse)
        gruppe("Förder")
        Assert.True(d("6b").IstKlasse)
        Assert.Equal(201, d("6b").SchuelerSID(0))
        Assert.False(d("Förder").IstKlasse)
        Assert.Equal(0, d("Förder").Schuelerzahl)
        ' The three are 5a, 6b and Förder.
        Assert.Equal(3, d.Gruppenzahl)

        ' A duplicate is refused, an empty name creates nothing.
        Dim texte = Bedienen(Sub() Klick("KlasseGruppeHinzufügenToolStripMenuItem_Click"), klasse, Antwort(DialogResult.OK))
        Assert.Contains("bereits angelegt", texte(1))
        gruppe("")
        ' The count is still three.
        Assert.Equal(3, d.Gruppenzahl)
    End Sub

    <Fact>
    Public Sub Fach_anlegen_aendern_entfernen()
        Dim d = Beispieldaten()
        Dim anlegen = Function(name As String) Bedienen(Sub() Klick("FachAnlegenToolStripMenuItem_Click"),
                                                        Sub(f)
                                                            Dim a = DirectCast(f, NG_DLG_FachAnlegen)
                                                            ' The name box is empty on every showing.
                                                            Assert.Equal("", a.Fachname.Text)
                                                            a.Fachname.Text = name
                                                            a.Fachkurz.Text = "D"
                                                            a.Schulaufgaben.Value = 2
                                                            a.Pruefungsfach.Checked = True
                                                            ' OK is clicked after the step returns, so the
                                                            ' refusal message for a duplicate reaches Antwort.
                                                            Bestaetigen(f)
                                                        End Sub, Antwort(DialogResult.OK))
        ' Node 0, class 5a, is the target.
        Waehle(0)
        anlegen("Deutsch")
        ' Deutsch follows Mathematik as subject 1.
        Dim de = d("5a").Fach(1)
        Assert.Equal({"Deutsch", "D"}, {de.Fach, de.Fachk})
        Assert.Equal(2, de.Schulaufgabenzahl)
        Assert.True(de.hatpruefung)

        ' A second subject of the same name is refused.
        Waehle(0)
        ' The refusal is the second window returned.
        Assert.Contains("schon ein Fach", anlegen("Deutsch")(1))
        Assert.Equal(2, d("5a").Faecherzahl)

        ' (0, 1) is the Deutsch node.
        Waehle(0, 1)
        Bedienen(Sub() Klick("FacheigenschaftenÄndernToolStripMenuItem_Click"),
                 Sub(f)
                     Dim b = DirectCast(f, NG_DLG_FachBearbeiten)
                     ' NumericUpDown.Value is a Decimal, hence 2D; it shows the stored 2.
                     Assert.Equal(2D, b.Schulaufgaben.Value)
                     b.Schulaufgaben.Value = 4
                     b.Fachlehrer.Text = "M.Muster"
                     b.Pruefungsfach.Checked = False
                     Bestaetigen(f)
                 End Sub)
        Assert.Equal(4, de.Schulaufgabenzahl)
        Assert.Equal("M.Muster", de.Fachlehrer)
        ' Unchecking Pruefungsfach clears IsPrFach.
        Assert.False(de.IsPrFach)

        ' With M hidden, Deutsch is the first subject node; removing it must not remove M.
        Waehle(0, 0)
        ' This hides Mathematik.
        Klick("FachUnsichtbarToolStripMenuItem1_Click")
        ' The tree is refilled, so (0, 0) is now Deutsch.
        Waehle(0, 0)
        Bedienen(Sub() Klick("FachEntfernenToolStripMenuItem_Click"), Antwort(DialogResult.Yes))
        Assert.Equal(1, d("5a").Faecherzahl)
        Assert.Equal("Mathematik", d("5a").Fach(0).Fach)
    End Sub

    <Fact>
    Public Sub Listen_anlegen_und_loeschen()
        Dim d = Beispieldaten()
        Dim fa = d("5a").Fach(0)
        Dim neu = Function(art As String, titel As String) Bedienen(Sub() Klick("FachItem3_Click"),
                                                          Sub(f)
                                                              Dim a = DirectCast(f, DLG_ListeAnlegen)
                                                              ' Controls(art) finds the radio button by its Name.
                                                              DirectCast(a.Controls(art), RadioButton).Checked = True
                                                              a.Listenname.Text = titel
                                                              f.DialogResult = DialogResult.OK
                                                          End Sub, Antwort(DialogResult.OK))
        Waehle(0, 0)
        neu("RB_Punkteliste", "SA1")
        neu("RB_Sammelliste", "Tests")
        neu("RB_Einfacheliste", "Referat")
        ' An empty title creates no list.
        neu("RB_Punkteliste", "")
        ' A second main list is refused with a message, the second window.
        Assert.Contains("bereits eine Hauptliste", neu("RB_Hauptliste", "Zweite")(1))
        ' In list order, typenr reads 11 for the main list, 14 for SA1, 13 for Tests and 12 for
        ' Referat; four lists in all.
        Assert.Equal({11, 14, 13, 12}, Enumerable.Range(0, fa.listenzahl).Select(Function(i) fa(i).typenr).ToArray())
        Assert.Equal("PL: SA1", h.TreeView1.Nodes(0).Nodes(0).Nodes(1).Text)

        ' In an exam subject the exam list node follows the main list; the selected list is the
        ' one removed.
        fa.IsPrFach = True
        Waehle(0, 0, 2)
        Assert.Equal("PL: SA1", h.TreeView1.Nodes(0).Nodes(0).Nodes(2).Text)
        ' Deleting node (0, 0, 2) removes SA1 and not the inserted node.
        Bedienen(Sub() Klick("ListeItem3_Click"), Antwort(DialogResult.Yes))
        Assert.Equal({"Hauptliste", "Tests", "Referat"}, Enumerable.Range(0, fa.listenzahl).Select(Function(i) fa(i).titel).ToArray())
    End Sub

    <Fact>
    Public Sub Liste_klonen()
        Dim d = Beispieldaten()
        ' A second class 6b with its own Mathematik is the clone target.
        d.GruppeAnlegen("6b", True)
        d("6b").neuesFach("Mathematik", "M", 2)
        Dim li = PunktelisteIn(d("5a").Fach(0), "SA1")
        ' Adler gets 5 in task 1, so the test can show that points are not copied.
        li.eintrag(0, 0) = 5
        Waehle(0, 0, 1)
        Bedienen(Sub() Klick("ListeItem4_Click"),
                 Sub(f)
                     Dim c = DirectCast(f, NG_DLG_PunkteListeClonen)
                     Assert.Equal("SA1", c.Listenname.Text)
                     c.Klassen.SelectedItem = "6b"
                     ' Subject index 0 in the dialog is 6b's Mathematik.
                     c.Faecher.SelectedIndex = 0
                     c.Listenname.Text = "SA1 6b"
                     Bestaetigen(f)
                 End Sub)
        ' The clone is list 0 of 6b's Mathematik.
        Dim k As NG_Arbeitliste = d("6b").Fach(0)(0)
        Assert.Equal("SA1 6b", k.titel)
        Assert.Equal({2, 6}, {k.aufgaben, CInt(k.mpunkt(0))})
        Assert.Equal("Aufgabe 1", k.etitel(0))
        Assert.Equal("linear", k.keyname)
        ' The clone has the target's students and no points.
        Assert.Equal({1, 201}, {k.AnzSchueler, k.SchuelerId(0)})
        ' -0.25 is the empty entry.
        Assert.Equal(-0.25, k.eintrag(0, 0))
    End Sub

    <Fact>
    Public Sub Listeninfo_exportieren_und_importieren()
        Dim d = Beispieldaten()
        Dim li = PunktelisteIn(d("5a").Fach(0), "SA1")
        Dim datei As String = Path.Combine(Ordner(), "sa1.pli")
        ' topli writes the list info to the stream, and the writer is closed before the drop so
        ' the file is complete.
        Dim sw As StreamWriter = My.Computer.FileSystem.OpenTextFileWriter(datei, False)
        li.topli(sw)
        sw.Close()
        Bedienen(Sub() Fallenlassen(datei),
                 Sub(f)
                     Dim l = DirectCast(f, NG_DLG_ListenInfoLaden)
                     ' The info is loaded into 5a Mathematik, which already holds the main list
                     ' and SA1.
                     l.Klassen.SelectedItem = "5a"
                     l.Faecher.SelectedIndex = 0
                     Bestaetigen(f)
                 End Sub)
        Dim fa = d("5a").Fach(0)
        Assert.Equal(3, fa.listenzahl)
        Dim k As NG_Arbeitliste = fa(2)
        Assert.Equal({"SA1", "Aufgabe 1", "linear"}, {k.titel, k.etitel(0), k.keyname})
        ' The imported list has 5a's three students.
        Assert.Equal({2, 6, 3}, {k.aufgaben, CInt(k.mpunkt(0)), k.AnzSchueler})

        ' A file that is no list info is refused and leaves no empty list behind.
        File.WriteAllText(datei, "<KGData>" & vbCrLf)
        Dim texte = Bedienen(Sub() Fallenlassen(datei),
                             Sub(f)
                                 DirectCast(f, NG_DLG_ListenInfoLaden).Klassen.SelectedIndex = 0
                                 DirectCast(f, NG_DLG_ListenInfoLaden).Faecher.SelectedIndex = 0
                                 Bestaetigen(f)
                             End Sub, Antwort(DialogResult.OK))
        ' The error message is the second window.
        Assert.Contains("Fehler beim Lesen der Listeninfo", texte(1))
        Assert.Equal(3, fa.listenzahl)
    End Sub

    <Fact>
    Public Sub Export_und_Import_ohne_Passwort()
        Dim d = Beispieldaten()
        Dim o = Ordner()
        ' Class 5a (node 0) is exported without a password and then removed.
        Exportieren(o, "", True, 0)
        ' The file name joins the group name with the subjects' short names.
        Dim datei = Path.Combine(o, "5a_M.pge")
        ' Without a password the file is plain text starting with <KGData>.
        Assert.StartsWith("<KGData>", File.ReadAllText(datei))
        Assert.Null(d("5a"))
        ' Dropping the file imports the class again.
        Fallenlassen(datei)
        Assert.Equal(3, d("5a").Schuelerzahl)
        Assert.Equal("Mathematik", d("5a").Fach(0).Fach)
        Assert.True(d("5a").Fach(0).hatpunkte)
    End Sub

    <Fact>
    Public Sub Import_in_die_vorhandene_Klasse_uebergeht_nur_das_doppelte_Fach()
        Dim d = Beispieldaten()
        d("5a").neuesFach("Deutsch", "D")
        Dim o = Ordner()
        ' Both subjects are exported, and the class is kept.
        Exportieren(o, "", False, 0)
        ' Deutsch is removed, so only Mathematik still exists when the file comes back.
        d("5a").fachentf(1)
        ' The only window is the message about the existing Mathematik.
        Dim texte = Bedienen(Sub() Fallenlassen(Path.Combine(o, "5a_M_D.pge")), Antwort(DialogResult.OK))
        Assert.Contains("bereits vorhanden", texte.Single())
        Assert.Equal(2, d("5a").Faecherzahl)
        ' Deutsch is imported after Mathematik.
        Assert.Equal("Deutsch", d("5a").Fach(1).Fach)
    End Sub

    <Fact>
    Public Sub Export_und_Import_mit_Passwort()
        Dim d = Beispieldaten()
        Dim o = Ordner()
        ' A single subject, kept in the dataset.
        Exportieren(o, "geheim", False, 0, 0)
        Dim datei = Path.Combine(o, "5a_M.pge")
        ' With a password, the <KGData> text does not appear in the file.
        Assert.DoesNotContain("<KGData>", File.ReadAllText(datei))
        Assert.NotNull(d("5a"))
        ' The class is removed by hand because the export kept it.
        d.GruppeEntfernen("5a")

        ' A wrong password is refused and imports nothing.
        Dim texte = Bedienen(Sub() Fallenlassen(datei), Eingabe("falsch"), Antwort(DialogResult.OK))
        Assert.Contains("Kennwort falsch", texte(1))
        ' Nothing was imported.
        Assert.Null(d("5a"))

        Bedienen(Sub() Fallenlassen(datei), Eingabe("geheim"))
        Assert.Equal("Mathematik", d("5a").Fach(0).Fach)
    End Sub

    <Fact>
    Public Sub Import_einer_vorhandenen_Gruppe_fragt_nach_neuem_Namen()
        Dim d = Beispieldaten()
        d.GruppeAnlegen("Förder")
        d("Förder").neuesFach("Deutsch", "D")
        Dim o = Ordner()
        ' Node 1 is the new group Förder.
        Exportieren(o, "", False, 1)
        ' Förder still exists, so the import asks for another name, which is given as Förder 2.
        Bedienen(Sub() Fallenlassen(Path.Combine(o, "Förder_D.pge")), Eingabe("Förder 2"))
        Assert.Equal("Deutsch", d("Förder 2").Fach(0).Fach)
    End Sub

    <Fact>
    Public Sub Gruppe_entfernen_schliesst_ihre_Ansichten()
        Dim d = Beispieldaten()
        Waehle(0)
        ' The group's list view entry is run twice before the removal.
        Klick("KlasseItem3b_Click")
        Klick("KlasseItem3b_Click")
        Dim texte = Bedienen(Sub() Klick("GruppeEntfernenToolStripMenuItem_Click"), Antwort(DialogResult.Yes))
        Assert.Null(d("5a"))
        ' Removing the group closes its views, and no tab page is left.
        Assert.Equal(0, h.TabAnsichten.TabPages.Count)
    End Sub

    <Fact>
    Public Sub Lehrernamen_aendern()
        Dim d = Beispieldaten()
        ' The new name reaches both the dataset and the subject's teacher.
        Bedienen(Sub() Klick("LehrernamenÄndernToolStripMenuItem_Click"), Eingabe("L.Neu"))
        Assert.Equal("L.Neu", d.Lehrer)
        Assert.Equal("L.Neu", d("5a").Fach(0).Fachlehrer)
    End Sub

    <Fact>
    Public Sub Halbjahresexport_schreibt_die_Datei()
        Dim d = Beispieldaten()
        Dim o = Ordner()
        ' A warning about old student data may come first; the folder dialog opens from the button.
        Dim schritt = Sub(f As Form)
                          Dim x = TryCast(f, NG_DLG_HalbjahresExport)
                          If x Is Nothing Then
                              f.DialogResult = DialogResult.OK
                          Else
                              ' The folder is preset and the first class-subject entry selected.
                              ' Button1 is clicked after the step returns, so the windows it opens
                              ' reach the next step.
                              x.FolderBrowserDialog1.SelectedPath = o
                              x.AuswahlKlFa.SetSelected(0, True)
                              x.BeginInvoke(Sub() x.Button1.PerformClick())
                          End If
                      End Sub
        ' Up to three windows are handled by the same step, whatever order they come in.
        Bedienen(Sub() Klick("HalbJahreszeugnisseToolStripMenuItem_Click_1"), schritt, schritt, schritt)
        Dim zeilen = File.ReadAllLines(Path.Combine(o, "K.Lehrer_Export.txt"))
        ' There is one line for each of 5a's three students. Each line has 11 semicolon-separated
        ' fields, starts with id 101 and subject M, and ends with the class.
        Assert.Equal(3, zeilen.Length)
        Assert.StartsWith("101;M;", zeilen(0))
        Assert.EndsWith(";5a", zeilen(0))
        Assert.Equal(11, zeilen(0).Split(";"c).Length)
    End Sub

    <Fact>
    Public Sub Schueler_anzeigen_alle_und_Gruppe()
        Beispieldaten()
        Klick("SchülerAnzeigenToolStripMenuItem1_Click")
        ' The form is the project's default instance, so the test reads the same form the handler
        ' showed.
        Dim f = Punkteprogramm.My.MyProject.Forms.NG_DLG_SchuelerUebersicht
        Assert.True(f.SList_All.Visible)
        ' All four students of the sample: the three of 5a and 201.
        Assert.Equal(4, f.SList_All.Items.Count)
        f.Close()
        Waehle(0)
        Klick("SchülerAnzeigenToolStripMenuItem_Click")
        f = Punkteprogramm.My.MyProject.Forms.NG_DLG_SchuelerUebersicht
        Assert.True(f.SList_All.Visible)
        ' The group list holds the three students of 5a.
        Assert.Equal(3, f.SList_Gruppe.Items.Count)
        f.Close()
    End Sub

    <Fact>
    Public Sub Gruppenliste_Spalten_und_Titel()
        Beispieldaten()
        Waehle(0)
        Klick("KlasseItem3b_Click")
        Dim tab = DirectCast(h.TabAnsichten.SelectedTab, NG_TAB_KlassenListe)
        ' Menu items are found by their text, and the step adds two column names to the dialog's
        ' list.
        Bedienen(Sub() tab.TAB_Menu.Items.Cast(Of ToolStripItem)().First(Function(i) i.Text = "Spalten bearbeiten").PerformClick(),
                 Sub(f)
                     DirectCast(f, DLG_klassenliste_spalten).ListBox1.Items.AddRange({"Anwesend", "Geld"})
                     f.DialogResult = DialogResult.OK
                 End Sub)
        Bedienen(Sub() tab.TAB_Menu.Items.Cast(Of ToolStripItem)().First(Function(i) i.Text = "Überschrift bearbeiten").PerformClick(), Eingabe("Ausflug"))
        ' There are two columns, and the second is titled Geld.
        Assert.Equal(2, tab.List_Spalten)
        Assert.Equal("Geld", tab.List_STitle(1))
        Assert.Equal("Ausflug", tab.List_Title)
        tab.schließen()
        ' Copying the names of a group without students leaves the clipboard empty.
        h.hauptdaten.GruppeAnlegen("Förder", False)
        ' The clipboard gets a known text first, so if it holds no text afterwards, copying
        ' cleared it.
        Clipboard.SetText("alt")
        Waehle(1)
        Klick("KlasseItem3b_Click")
        tab = DirectCast(h.TabAnsichten.SelectedTab, NG_TAB_KlassenListe)
        tab.TAB_Menu.Items.Cast(Of ToolStripItem)().First(Function(i) i.Text = "Namen in Zwischenablage").PerformClick()
        Assert.False(Clipboard.ContainsText())
        tab.schließen()
    End Sub

    <Fact>
    Public Sub Daten_pruefen_fuer_mehr_als_101_Faecher()
        Dim d = Beispieldaten()
        ' 51 groups with two subjects each, plus 5a Mathematik, make 103 class-subject pairs, more
        ' than 101.
        For g = 1 To 51
            d.GruppeAnlegen("G" & g, False)
            d("G" & g).neuesFach("Deutsch", "D", 2)
            d("G" & g).neuesFach("Physik", "Ph", 2)
        Next
        Bedienen(Sub() Klick("PrüfenToolStripMenuItem_Click_1"))
        Dim tab = DirectCast(h.TabAnsichten.SelectedTab, TAB_Pruefen)
        Dim lb = tab.TAB_layer.Controls.OfType(Of ListBox)().Single()
        Assert.Equal(103, lb.Items.Count)
        ' The last pair is checked as well: it has no main list.
        lb.SetSelected(102, True)
        ' checkHj1 is private and is run directly by reflection with no arguments.
        GetType(TAB_Pruefen).GetMethod("checkHj1", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(tab, Nothing)
        Assert.Contains("G51 - Physik kat keine Hauptliste", tab.TAB_layer.Controls.OfType(Of TextBox)().Single().Text)
        tab.schließen()
    End Sub

    <Fact>
    Public Sub Info_Schulname_der_Datei_gilt_fuer_Drucke()
        Dim d = Beispieldaten()
        ' The school name is stored in the dataset and saved with it.
        d.Schule = "FOS Musterstadt"
        Dim s As New StringSave("", Nothing)
        d.speichern(s)
        ' A new run: the settings hold no school name until a file is loaded.
        h.config.Schule = ""
        ' The data are rebuilt from the saved text.
        h.hauptdaten = New MData(New StringSave(s.Text, Nothing))
        Klick("AboutToolStripMenuItem_Click")
        Dim info = DirectCast(h.TabAnsichten.SelectedTab, TAB_Info)
        ' Activating the info tab copies the file's school name into the settings.
        info.ActivateTab()
        Assert.Equal("FOS Musterstadt", h.config.Schule)
        Assert.Equal("FOS Musterstadt", h.hauptdaten.Schule)
        info.schließen()
    End Sub
End Class
