Imports System.IO
Imports System.Reflection

''' <summary>
''' The data file jobs (issue 2): saving and loading plain and encrypted, backups, the student
''' import, dropping files and the new-dataset wizard, each through mw's own code.
''' </summary>
Public Class DateiTests
    ''' <summary>
    ''' Binding flags for reaching mw's private methods and fields and the dialogs' private handlers
    ''' through reflection, so each test runs the program's own code instead of copying it.
    ''' </summary>
    Private Const Privat As BindingFlags = BindingFlags.NonPublic Or BindingFlags.Instance
    ''' <summary>
    ''' The one shared main window; every test changes its hauptdaten, ischanged and NG_Dateiname,
    ''' so each test first sets up the data it needs.
    ''' </summary>
    Private ReadOnly h As mw = Hauptfenster

    Private Shared Function Ordner() As String
        ' A new folder per call, named with a GUID in "N" format (no dashes), so files and backups
        ' from one test never meet another's; the folders are left in place.
        Dim d As String = Path.Combine(Path.GetTempPath(), "pp_datei_" & Guid.NewGuid().ToString("N"))
        Directory.CreateDirectory(d)
        Return d
    End Function

    ''' <summary>
    ''' Loads a file as Öffnen does (HauptdatenLaden); returns whether it was accepted.
    ''' </summary>
    Private Function Laden(ByVal datei As String) As Boolean
        Dim args() As Object = {datei, h.hauptdaten}
        Dim ok As Boolean = GetType(mw).GetMethod("HauptdatenLaden", Privat).Invoke(h, args)
        h.hauptdaten = args(1)
        Return ok
    End Function

    ''' <summary>
    ''' Saves as Speichern does, with the format chosen by the Verschlüsseln mark; a fresh backup
    ''' rotation as after opening a file.
    ''' </summary>
    Private Sub Speichern(ByVal datei As String, ByVal verschluesselt As Boolean, ParamArray schritte() As Action(Of Form))
        ' Clearing BackupDone makes the next save rotate the backups again, as it does for the
        ' first save after a file is opened.
        GetType(mw).GetField("BackupDone", Privat).SetValue(h, False)
        ' With force_crypt cleared, only the menu mark decides whether the file is encrypted.
        h.force_crypt = False
        h.VerschlüsselnToolStripMenuItem.Checked = verschluesselt
        h.NG_Dateiname = datei
        ' Bedienen runs speichern and answers the dialogs it opens with the given steps, in order.
        Bedienen(AddressOf h.speichern, schritte)
    End Sub

    Private Shared Function Code(ByVal name As String, ByVal codewort As String) As Action(Of Form)
        ' The step fills the name and code boxes of whichever dialog it gets. Find searches only
        ' direct children (False), so both boxes must sit directly on the form. Setting
        ' DialogResult closes the modal dialog with OK.
        Return Sub(f)
                   Dim n As TextBox = f.Controls.Find("Namebox", False)(0)
                   Dim c As TextBox = f.Controls.Find("Codebox", False)(0)
                   n.Text = name
                   c.Text = codewort
                   f.DialogResult = DialogResult.OK
               End Sub
    End Function

    ''' <summary>
    ''' Clicks a button once the step has returned, so dialogs that open further dialogs from
    ''' their OK handler are handed on in turn.
    ''' </summary>
    Private Shared Sub Klicken(ByVal f As Form, ByVal b As Button)
        ' BeginInvoke queues the click on the form's message loop, so the step returns first. When
        ' the OK handler then opens the next modal dialog, Bedienen is free to hand it the next
        ' step.
        f.BeginInvoke(New Action(AddressOf b.PerformClick))
    End Sub

    <Fact>
    Public Sub Unverschluesselt_speichern_und_laden()
        Dim d = Beispieldaten()
        Dim dir = Ordner()
        Speichern(Path.Combine(dir, "klasse"), False)
        Assert.Equal(Path.Combine(dir, "klasse.pdmx"), h.NG_Dateiname)
        Assert.StartsWith("<Punktemanager>", File.ReadAllText(h.NG_Dateiname))
        Assert.False(h.ischanged)

        Assert.True(Laden(h.NG_Dateiname))
        ' NotSame proves the data was read back from the file and is not the object still held in
        ' d.
        Assert.NotSame(d, h.hauptdaten)
        Assert.Equal("K.Lehrer", h.hauptdaten.Lehrer)
        Assert.Equal(4, h.hauptdaten.Schuelerzahl)
        Assert.Equal("Mathematik", h.hauptdaten("5a").Fach(0).Fach)
        Assert.Equal(1, h.hauptdaten("5a").Fach(0).listenzahl)
        Assert.False(h.VerschlüsselnToolStripMenuItem.Checked)
    End Sub

    <Fact>
    Public Sub Verschluesselt_speichern_und_laden()
        Beispieldaten()
        Dim datei = Path.Combine(Ordner(), "klasse.pdmx")
        ' Loading a plain file forgets any earlier code, so saving asks for name and code.
        Speichern(datei, False)
        Laden(datei)
        Speichern(datei, True, Code("Lehrer", "geheim"))
        Dim text = File.ReadAllText(datei)
        Assert.DoesNotContain("<Punktemanager>", text)
        ' Neither the root tag nor a student's surname may appear as plain text in the encrypted
        ' file.
        Assert.DoesNotContain("Adler", text)

        Dim ok As Boolean
        Bedienen(Sub() ok = Laden(datei), Code("Lehrer", "geheim"))
        Assert.True(ok)
        Assert.Equal("K.Lehrer", h.hauptdaten.Lehrer)
        Assert.Equal("Adler", h.hauptdaten.SchuelerVonId(101).Nachname)
        Assert.True(h.VerschlüsselnToolStripMenuItem.Checked)
    End Sub

    <Fact>
    Public Sub Falscher_Code_laedt_nichts()
        Beispieldaten()
        Dim datei = Path.Combine(Ordner(), "klasse.pdmx")
        Speichern(datei, False)
        Laden(datei)
        Speichern(datei, True, Code("Lehrer", "geheim"))

        ' ok starts as True, so the Assert.False below can only pass if Laden really returned
        ' False.
        Dim ok As Boolean = True
        Bedienen(Sub() ok = Laden(datei), Code("Lehrer", "falsch"))
        Assert.False(ok)
        ' A refused code does not keep the old data; an empty dataset with no groups and no
        ' students is left in its place.
        Assert.Equal(0, h.hauptdaten.Gruppenzahl)
        Assert.Equal(0, h.hauptdaten.Schuelerzahl)
        ' The empty data left behind is not offered for saving.
        Assert.False(h.ischanged)

        ' Cancelling the code dialog loads nothing either.
        Bedienen(Sub() ok = Laden(datei), Antwort(DialogResult.Cancel))
        Assert.False(ok)
        Assert.Equal(0, h.hauptdaten.Gruppenzahl)
    End Sub

    <Fact>
    Public Sub Neuere_oder_unvollstaendige_Datei_wird_nicht_geladen()
        Beispieldaten()
        Dim datei = Path.Combine(Ordner(), "klasse.pdmx")
        Speichern(datei, False)
        Dim zeilen = File.ReadAllLines(datei)
        ' Dropping the last line leaves a truncated file. Single() also checks that exactly one
        ' message was shown.
        File.WriteAllLines(datei, zeilen.Take(zeilen.Length - 1))
        Dim ok As Boolean = True
        Assert.Contains("Fehler beim Einladen", Bedienen(Sub() ok = Laden(datei)).Single())
        Assert.False(ok)
        ' The second line is replaced with "99". The loader reports this as a file from a newer
        ' version and refuses it.
        zeilen(1) = "99"
        File.WriteAllLines(datei, zeilen)
        Assert.Contains("neuere Version", Bedienen(Sub() ok = Laden(datei)).Single())
        Assert.False(ok)
    End Sub

    <Fact>
    Public Sub Erstes_Speichern_rotiert_die_Sicherungen()
        Beispieldaten()
        Dim dir = Ordner()
        Dim datei = Path.Combine(dir, "klasse.pdmx")
        ' Before the save, "alt" is in the data file, "aelter" in bpd1 and "am aeltesten" in bpd2.
        ' The first save shifts each file down one step: "alt" goes to bpd1, "aelter" goes to
        ' bpd2, and the oldest text is gone.
        File.WriteAllText(datei, "alt")
        File.WriteAllText(Path.Combine(dir, "klasse.bpd1"), "aelter")
        File.WriteAllText(Path.Combine(dir, "klasse.bpd2"), "am aeltesten")
        Speichern(datei, False)
        Assert.Equal("alt", File.ReadAllText(Path.Combine(dir, "klasse.bpd1")))
        Assert.Equal("aelter", File.ReadAllText(Path.Combine(dir, "klasse.bpd2")))
        Assert.StartsWith("<Punktemanager>", File.ReadAllText(datei))

        ' Further saves of the same file keep the backups of the opened version.
        h.hauptdaten.Lehrer = "K.Zweiter"
        ' speichern is called directly, without resetting BackupDone, so no second rotation
        ' happens and bpd1 still holds "alt".
        h.speichern()
        Assert.Equal("alt", File.ReadAllText(Path.Combine(dir, "klasse.bpd1")))
        Assert.Contains("K.Zweiter", File.ReadAllText(datei))
    End Sub

    <Fact>
    Public Sub Ohne_Lehrernamen_wird_nicht_gespeichert()
        Beispieldaten()
        h.hauptdaten.Lehrer = ""
        Dim datei = Path.Combine(Ordner(), "klasse.pdmx")
        ' No dialog steps are given here. Both calls stop on the empty teacher name before any
        ' code dialog opens or any file is written.
        Speichern(datei, False)
        Assert.False(File.Exists(datei))
        Speichern(datei, True)
        Assert.False(File.Exists(datei))
    End Sub

    <Fact>
    Public Sub Schuelerdaten_einlesen_und_aktualisieren()
        Beispieldaten()
        Dim prn = Path.Combine(Ordner(), "neu.csv")
        ' 101 has a new first name, 104 is new, 201 is no longer in the file; an empty line ends it.
        File.WriteAllText(prn, "101;5a;Adler;Annabell;W;5" & vbCrLf & "102;5a;Bauer;Ben;W;5" & vbCrLf & "103;5a;Cramer;Clara;W;5" & vbCrLf & "104;5a;Dietz;Dora;W;5" & vbCrLf & vbCrLf, Text.Encoding.Default)
        ' The two steps answer the two dialogs in order: Yes to the warning about students missing
        ' from the file, then OK to the summary. texte holds the texts in that same order.
        Dim texte = Bedienen(Sub() h.SchuelerEinlesen(prn), Antwort(DialogResult.Yes), Antwort(DialogResult.OK))
        Assert.Contains("1 Schüler im Datensatz nicht mehr gefunden", texte(0))
        Assert.Contains("Es wurden 1 Schüler in die Datenbank übernommen", texte(1))
        Assert.Contains("und 1 Datensätze abgeglichen", texte(1))
        ' The four students afterwards are 101 to 104. Student 104 was added and 201 dropped, so
        ' 5a now holds four.
        Assert.Equal(4, h.hauptdaten.Schuelerzahl)
        Assert.Equal("Annabell", h.hauptdaten.SchuelerVonId(101).Vorname)
        Assert.True(h.hauptdaten.SchuelerIdgueltig(104))
        Assert.False(h.hauptdaten.SchuelerIdgueltig(201))
        Assert.Equal(4, h.hauptdaten("5a").Schuelerzahl)
        Assert.True(h.ischanged)
    End Sub

    <Fact>
    Public Sub Kurze_Zeile_bricht_den_Import_mit_Meldung_ab()
        Beispieldaten()
        Dim prn = Path.Combine(Ordner(), "kaputt.prn")
        ' The second line has only two fields, so the import stops with one error message and no
        ' question or summary.
        File.WriteAllText(prn, "105;5a;Eck;Eva;W;5" & vbCrLf & "106;5a" & vbCrLf, Text.Encoding.Default)
        Dim texte = Bedienen(Sub() h.SchuelerEinlesen(prn))
        Assert.Single(texte)
        Assert.Contains("trat ein Fehler auf", texte(0))
    End Sub

    <Fact>
    Public Sub Dateien_ablegen()
        Beispieldaten()
        Dim dir = Ordner()
        Speichern(Path.Combine(dir, "klasse.pdmx"), False)
        ' After the move, the saved data exists only under the backup extension.
        File.Move(Path.Combine(dir, "klasse.pdmx"), Path.Combine(dir, "klasse.bpd1"))
        ' Empty, unchanged data lets the drop go ahead without asking whether to save first.
        h.hauptdaten = New MData("", 0)
        h.ischanged = False
        Dim ablegen = Sub(datei As String)
                          Dim d As New DataObject(DataFormats.FileDrop, New String() {datei})
                          ' The file list is wrapped as FileDrop data and passed to the private
                          ' mw_DragDrop handler, as a real drop from Explorer would be.
                          GetType(mw).GetMethod("mw_DragDrop", Privat).Invoke(h, {h, New DragEventArgs(d, 0, 0, 0, DragDropEffects.All, DragDropEffects.All)})
                      End Sub

        ' A backup asks first and is then saved under the data file's name.
        Dim texte = Bedienen(Sub() ablegen(Path.Combine(dir, "klasse.bpd1")), Antwort(DialogResult.Yes))
        ' After Yes, the backup's data carries the data file's name, and the navigator shows its
        ' class 5a.
        Assert.Contains("Backupdatei", texte(0))
        Assert.Equal(Path.Combine(dir, "klasse.pdmx"), h.NG_Dateiname)
        Assert.Equal("5a", h.TreeView1.Nodes(0).Text)

        Dim prn = Path.Combine(dir, "neu.prn")
        ' 101 to 103 and 201 are already in the loaded data; only 301 in 7c is new. With nobody
        ' missing, no question comes, so one OK step answers the summary.
        File.WriteAllText(prn, "101;5a;Adler;Anna;W;5" & vbCrLf & "102;5a;Bauer;Ben;W;5" & vbCrLf & "103;5a;Cramer;Clara;W;5" & vbCrLf & "201;6b;Dorn;David;T;6" & vbCrLf & "301;7c;Ernst;Emil;W;7" & vbCrLf, Text.Encoding.Default)
        texte = Bedienen(Sub() ablegen(prn), Antwort(DialogResult.OK))
        Assert.Contains("Es wurden 1 Schüler", texte(0))
        Assert.True(h.hauptdaten.SchuelerIdgueltig(301))

        ' The data file itself loads as Öffnen does.
        File.Copy(Path.Combine(dir, "klasse.bpd1"), Path.Combine(dir, "zweite.pdmx"))
        ' With the changes marked as saved, dropping the data file replaces the data without a
        ' save question.
        h.ischanged = False
        ablegen(Path.Combine(dir, "zweite.pdmx"))
        Assert.Equal(Path.Combine(dir, "zweite.pdmx"), h.NG_Dateiname)
        ' The copy was made before the import, so 301 is unknown again.
        Assert.False(h.hauptdaten.SchuelerIdgueltig(301))
    End Sub

    <Fact>
    Public Sub Neuer_Datensatz_mit_dem_Assistenten()
        ' A school year that does not start with its year is refused with a message.
        Dim alt = h.hauptdaten
        Dim erster = Punkteprogramm.My.MyProject.Forms.NG_DLG_NeuerDatensatz_1
        erster.schuljahr.Text = "Herbst"
        ' OK_Button_Click is invoked directly with the school year "Herbst". It only shows its
        ' message and leaves hauptdaten as it was.
        Dim texte = Bedienen(Sub() GetType(NG_DLG_NeuerDatensatz_1).GetMethod("OK_Button_Click", Privat).Invoke(erster, {Nothing, EventArgs.Empty}))
        Assert.Contains("Schuljahr", texte.Single())
        Assert.Same(alt, h.hauptdaten)
        Dim dir = Ordner()
        File.WriteAllText(Path.Combine(dir, "schueler.prn"), "1001;11T;Adler;Anna;T;11" & vbCrLf & "1002;11T;Bauer;Ben;T;11" & vbCrLf & "2001;12S;Dorn;David;S;12" & vbCrLf, Text.Encoding.Default)
        Dim vorher = Environment.CurrentDirectory
        ' The wizard is given no path for schueler.prn, so the working directory is switched to
        ' the test folder. Finally restores it even if a step throws.
        Environment.CurrentDirectory = dir
        h.hauptdaten = New MData("", 0)
        h.ischanged = False
        Try
            ' The steps follow the order the dialogs open: teacher and year, class 11T, subject
            ' Mathematik, one group, the group's name, and the closing message.
            Bedienen(Sub() GetType(mw).GetMethod("anlegen", Privat).Invoke(h, {Nothing, EventArgs.Empty}),
                     Sub(f)
                         Dim d = DirectCast(f, NG_DLG_NeuerDatensatz_1)
                         d.Lehrer.Text = "T.Test"
                         d.schuljahr.Text = My.Resources.Str_Schuljahr
                         Klicken(f, d.OK_Button)
                     End Sub,
                     Sub(f)
                         Dim d = DirectCast(f, NG_DLG_NeuerDatensatz_2)
                         ' IndexOf returns -1 for an entry that is missing, and SetSelected then
                         ' throws, so a list without 11T fails the test here.
                         d.ListBox1.SetSelected(d.ListBox1.Items.IndexOf("11T"), True)
                         Klicken(f, d.OK_Button)
                     End Sub,
                     Sub(f)
                         Dim d = DirectCast(f, NG_DLG_NeuerDatensatz_3_KFach)
                         d.ListBox1.SetSelected(d.ListBox1.Items.IndexOf("M-Mathematik"), True)
                         Klicken(f, d.OK_Button)
                     End Sub,
                     Sub(f)
                         ' Step 4 stays open under step 5: one group, then Fertig.
                         Dim d = DirectCast(f, NG_DLG_NeuerDatensatz_4_WK_1)
                         ' Both clicks are queued together. Gruppe_Button opens step 5 modally,
                         ' and the OK click only runs once step 5 has closed.
                         f.BeginInvoke(New Action(Sub()
                                                      d.Gruppe_Button.PerformClick()
                                                      d.OK_Button.PerformClick()
                                                  End Sub))
                     End Sub,
                     Sub(f)
                         ' The subject is left as preselected (the first one).
                         Dim d = DirectCast(f, NG_DLG_NeuerDatensatz_5_Gruppen)
                         d.TextBox1.Text = "Reli"
                         Klicken(f, d.OK_Button)
                     End Sub,
                     Antwort(DialogResult.OK))
        Finally
            Environment.CurrentDirectory = vorher
        End Try
        Dim m = h.hauptdaten
        Assert.Equal("T.Test", m.Lehrer)
        ' The three students in the file include 2001 from 12S. 11T holds only its two, and the
        ' course Reli is the second group.
        Assert.Equal(3, m.Schuelerzahl)
        Assert.Equal(2, m.Gruppenzahl)
        Assert.True(m("11T").IstKlasse)
        Assert.Equal(2, m("11T").Schuelerzahl)
        Assert.Equal("Mathematik", m("11T").Fach(0).Fach)
        Assert.Equal(1, m("11T").Fach(0).listenzahl)
        Assert.False(m("Reli").IstKlasse)
        Assert.Equal("Biologie", m("Reli").Fach(0).Fach)
        Assert.Equal(1, m("Reli").Fach(0).listenzahl)
        Assert.Equal(2, h.TreeView1.Nodes.Count)
        ' The new dataset has never been saved, so it has no file name and counts as changed.
        Assert.Equal("", h.NG_Dateiname)
        Assert.True(h.ischanged)
    End Sub

    <Fact>
    Public Sub Oeffnen_schliesst_die_Tabs_bevor_die_Daten_gehen()
        ' Focus only works in a shown window.
        SichtbaresHauptfenster()
        Beispieldaten()
        h.AboutToolStripMenuItem.PerformClick()
        ' The info tab's private school box is reached by reflection so the text can be typed in
        ' as a user would.
        Dim schule = CType(GetType(TAB_Info).GetField("textb", Privat).GetValue(h.TabAnsichten.SelectedTab), TextBox)
        schule.Focus()
        schule.Text = "FOS Neu"
        Dim alt = h.hauptdaten
        ' Unsaved changes: not saved; the file dialog is cancelled.
        Bedienen(AddressOf h.OpenToolStripMenuItem.PerformClick, Antwort(DialogResult.No))
        Assert.Empty(h.TabAnsichten.TabPages)
        ' Open closed the tabs before the data was replaced, so the typed school name reached the
        ' old dataset.
        Assert.Equal("FOS Neu", alt.Schule)
        ' Nothing is open now: Speichern writes nothing and asks nothing.
        Assert.Empty(Bedienen(AddressOf h.SaveToolStripMenuItem.PerformClick))
        Assert.False(h.ischanged)
        ' Hiding the window again leaves it hidden for the tests that follow.
        h.Hide()
    End Sub
End Class
