Imports System.Reflection
''' <summary>
''' Work list, Sammelliste and simple list: set-up dialogs, entering and computing, and the
''' transfer of results, reached through the tabs' and the navigator's own handlers.
''' </summary>
Public Class ListenTests
    ''' <summary>
    ''' Calls a handler of a tab or of the main window by name, as its menu entry does.
    ''' </summary>
    Private Shared Sub Rufe(ByVal o As Object, ByVal name As String, ParamArray args() As Object)
        ' Looks the name up on the runtime type among public and non-public instance methods, so
        ' private handlers such as DynCtrl_Event or skalaaendern can be reached. args must match
        ' the handler's parameters: parameterless handlers get an empty array, event handlers get
        ' a sender and EventArgs. If no method has that name, GetMethod returns Nothing and Invoke
        ' fails with a NullReferenceException. An exception thrown inside the handler arrives
        ' wrapped in a TargetInvocationException, and an overloaded name raises
        ' AmbiguousMatchException.
        o.GetType().GetMethod(name, BindingFlags.NonPublic Or BindingFlags.Public Or BindingFlags.Instance).Invoke(o, args)
    End Sub
    ''' <summary>
    ''' Types text into a grid box and leaves it, which stores it through the tab's Leave handler.
    ''' </summary>
    Private Shared Sub Eingeben(ByVal tab As Object, ByVal tb As TextBox, ByVal text As String)
        ' The text has to be in place before the handler runs, because setting Text alone stores
        ' nothing in the list.
        tb.Text = text
        ' The box is the sender, as in a real Leave event. The handler is called directly because
        ' no focus change happens in a test.
        Rufe(tab, "DynCtrl_Event", tb, EventArgs.Empty)
    End Sub
    ''' <summary>
    ''' Right-clicks node n of subject Mathematik in the navigator (sets the active node).
    ''' </summary>
    Private Shared Sub Knoten(ByVal h As mw, ByVal n As Integer)
        ' Refilling first makes sure the nodes read on the next line belong to the current tree
        ' and not to one built before the list existed.
        h.Listenanzeigen()
        ' The path is first group node, its first subject, then list n of that subject; n = 1 is
        ' the list right after the main list, which is where Arbeitsliste puts its work list. An
        ' index outside the tree throws ArgumentOutOfRangeException.
        GetType(mw).GetField("aktivNode", BindingFlags.NonPublic Or BindingFlags.Instance).SetValue(h, h.TreeView1.Nodes(0).Nodes(0).Nodes(n))
    End Sub
    ''' <summary>
    ''' Sample data with a work list "Ex 1" of three tasks (maximum 10, 10, 20) set up through its
    ''' tab, with Adler 10, 8, 20 (38 of 40) and Bauer 5, 5, 10 (20 of 40) entered; Cramer has none.
    ''' </summary>
    Private Shared Function Arbeitsliste(ByRef tab As NG_Punkteliste) As NG_Arbeitliste
        Dim h = Hauptfenster
        ' Tabs left open by earlier tests are closed first, so the only list views open are the
        ' ones this fixture creates.
        Bedienen(Sub() h.TabsSchliessen(True, True))
        ' On fresh sample data the first subject of 5a holds only its main list, so the list
        ' appended next lands at index 1.
        Dim fa = Beispieldaten()("5a").Fach(0)
        fa.ArbeitlisteAnlegen("Ex 1")
        Dim li As NG_Arbeitliste = fa(1)
        ' VB does not allow a ByRef parameter inside a lambda, so the tab is built into the local
        ' t and copied to tab afterwards.
        Dim t As NG_Punkteliste = Nothing
        ' Creating the tab opens its set-up dialog, and the step passed with it chooses three task
        ' columns and confirms.
        Bedienen(Sub() t = New NG_Punkteliste(li), Sub(f)
                                                         Dim d = DirectCast(f, NG_PunktelisteEinrichten)
                                                         d.NumericUpDown1.Value = 3
                                                         d.OK_Button.PerformClick()
                                                     End Sub)
        tab = t
        ' Row 0 of werte holds the maxima, row 1 Adler's points and row 2 Bauer's; each column is
        ' one task.
        Dim werte = {{"10", "10", "20"}, {"10", "8", "20"}, {"5", "5", "10"}}
        ' For each task column j the maxima go into grid row 62 and the two students into rows 0
        ' and 1. Row 2, Cramer, is left empty.
        For j = 0 To 2
            Eingeben(tab, tab.dyntextfeld(62, j), werte(0, j))
            Eingeben(tab, tab.dyntextfeld(0, j), werte(1, j))
            Eingeben(tab, tab.dyntextfeld(1, j), werte(2, j))
        Next
        ' The list comes back as the result and the tab through the ByRef argument, so tests can
        ' check data and display side by side.
        Return li
    End Function

    <Fact>
    Public Sub Arbeitsliste_rechnet_Summen_und_Punkte_nach_dem_Schluessel()
        Dim tab As NG_Punkteliste = Nothing
        Dim li = Arbeitsliste(tab)
        ' The usual key: 95 % (38 of 40) gives 15 points, 50 % gives 6.
        Assert.Equal("abi", li.keyname)
        ' In dyntext, column 2 is a student's sum and column 3 the points derived from it, while
        ' row 62, column 2 shows the maximum total 10 + 10 + 20 = 40. Cramer's points cell (row 2,
        ' column 3) is empty because he has no entries.
        Assert.Equal({"40", "38", "15", "20", "6", ""}, {tab.dyntext(62, 2).Text, tab.dyntext(0, 2).Text, tab.dyntext(0, 3).Text, tab.dyntext(1, 2).Text, tab.dyntext(1, 3).Text, tab.dyntext(2, 3).Text})
        ' Punkteschlüssel anpassen: 6 points now need 55 %, so 50 % gives 5.
        Bedienen(Sub() Rufe(tab, "skalaaendern"), Sub(f)
                                                      ' The key's threshold boxes are taken in control
                                                      ' order from Panel1. The test addresses the box for
                                                      ' 6 points as index 15 - 6 = 9, and its value 50
                                                      ' matches the rule that 50 % gives 6.
                                                      Dim d = DirectCast(f, NG_DLG_AL_SkalierungAendern)
                                                      Dim boxen = d.Panel1.Controls.OfType(Of TextBox)().ToList()
                                                      Assert.Equal("50", boxen(15 - 6).Text)
                                                      ' Raising the threshold to 55 puts Bauer's 50 %
                                                      ' below it, while Adler's 95 % still reaches 15.
                                                      boxen(15 - 6).Text = "55"
                                                      ' A new key name is entered, so the changed key is
                                                      ' stored under eigen instead of abi.
                                                      d.TextBox1.Text = "eigen"
                                                      d.OK_Button.PerformClick()
                                                  End Sub)
        Assert.Equal("eigen", li.keyname)
        ' Bauer has 20 of 40 = 50 %, under the new 55 % mark, so he gets one point less than
        ' before.
        Assert.Equal("5", tab.dyntext(1, 3).Text)
        Assert.Equal("15", tab.dyntext(0, 3).Text)
    End Sub

    <Fact>
    Public Sub Einrichten_setzt_Zwischensumme_und_Schueler_und_behaelt_eigenen_Schluessel()
        Dim tab As NG_Punkteliste = Nothing
        Dim li = Arbeitsliste(tab)
        ' A custom value is written straight into the key before the set-up runs; the test checks
        ' afterwards that the dialog keeps it.
        li.spkey(15) = 90
        ' Listeneinstellungen ändern: a subtotal of tasks 1 and 2 after task 2; Cramer leaves.
        Bedienen(Sub() Rufe(tab, "EinstellungenAendern", Nothing, EventArgs.Empty), Sub(f)
                                                                                       Dim d = DirectCast(f, NG_PunktelisteEinrichten)
                                                                                       ' The dialog opens with the current task count of 3.
                                                                                       Assert.Equal(3, CInt(d.NumericUpDown1.Value))
                                                                                       d.DataGridView1.Rows.Add("A", 2, 1, 2)
                                                                                       ' Item 2 of the student list is Cramer; unchecking
                                                                                       ' him removes him from the list.
                                                                                       d.CheckedListBox1.SetItemChecked(2, False)
                                                                                       d.OK_Button.PerformClick()
                                                                                   End Sub)
        Assert.Equal(1, li.zws)
        ' Adler's subtotal over tasks 1 and 2 is 10 + 8 = 18. Row -1 gives the subtotal of the
        ' maxima, 10 + 10 = 20.
        Assert.Equal(18, li.ZWSumme(0, 0))
        Assert.Equal(20, li.ZWSumme(-1, 0))
        Assert.Equal(2, li.AnzSchueler)
        ' The custom key entry survives the new set-up.
        Assert.Equal(90, li.spkey(15))
        ' The old tab closed and a new one shows the list.
        Assert.Equal(1, li.touch)
        ' A "-" only in the task outside the subtotal leaves Bauer's subtotal empty.
        li.eintrag(1, 0) = -0.25
        ' Bauer's first two tasks hold -0.25, the value a cell with no points holds (the clone
        ' test shows the same for an empty entry), and task 3 holds -0.75. The subtotal of two
        ' empty entries is itself -0.25, untouched by the -0.75 outside it.
        li.eintrag(1, 1) = -0.25
        li.eintrag(1, 2) = -0.75
        Assert.Equal(-0.25, li.ZWSumme(1, 0))
        ' Cancelling the setup of a new list closes its tab, and the next opening asks again.
        li.top.ArbeitlisteAnlegen("Ex 2")
        ' The list just appended is the subject's last one.
        Dim neu As NG_Arbeitliste = li.top(li.top.listenzahl - 1)
        ' The set-up dialog of this opening gets no step, so it is not confirmed and the tab
        ' closes again.
        Bedienen(Sub() tab = New NG_Punkteliste(neu))
        ' On the second opening Bedienen reports exactly one window, the set-up dialog again, so
        ' the cancelled first set-up left the list unconfigured.
        Assert.Single(Bedienen(Sub() tab = New NG_Punkteliste(neu)))
        ' touch is 0 here, while a list shown in a tab reads 1 (as checked above).
        Assert.Equal(0, neu.touch)
    End Sub

    <Fact>
    Public Sub Zeilen_und_Spalten_Einstellungen_werden_gespeichert_und_wieder_angezeigt()
        Dim tab As NG_Punkteliste = Nothing
        Dim li = Arbeitsliste(tab)
        ' The second option with 5 is stored in habstand(0) as 20. The value is converted on the
        ' way in and back when the dialog opens again.
        Bedienen(Sub() Rufe(tab, "SpalteEinstellen", Nothing, EventArgs.Empty), Sub(f)
                                                                                   Dim d = DirectCast(f, ALP_SpalteEinstellenDLG)
                                                                                   d.RadioButton2.Checked = True
                                                                                   d.TextBox1.Text = "5"
                                                                                   d.OK_Button.PerformClick()
                                                                               End Sub)
        Assert.Equal(20, li.habstand(0))
        Bedienen(Sub() Rufe(tab, "ZeilenEinstellen", Nothing, EventArgs.Empty), Sub(f)
                                                                                   ' The third row option is stored as -2 in
                                                                                   ' vabstand(0).
                                                                                   DirectCast(f, ALP_ZeileEinstellenDLG).RadioButton3.Checked = True
                                                                                   DirectCast(f, ALP_ZeileEinstellenDLG).OK_Button.PerformClick()
                                                                               End Sub)
        Assert.Equal(-2, li.vabstand(0))
        Dim gesehen As Boolean() = Nothing
        ' On reopening, the stored 20 shows up again as the second option with 5. The values are
        ' captured in gesehen and checked outside the step.
        Bedienen(Sub() Rufe(tab, "SpalteEinstellen", Nothing, EventArgs.Empty), Sub(f)
                                                                                   Dim d = DirectCast(f, ALP_SpalteEinstellenDLG)
                                                                                   gesehen = {d.RadioButton2.Checked, d.TextBox1.Text = "5"}
                                                                                   ' Setting DialogResult on a modally shown form
                                                                                   ' closes it, here as Cancel, so nothing is stored.
                                                                                   f.DialogResult = DialogResult.Cancel
                                                                               End Sub)
        Assert.Equal({True, True}, gesehen)
        ' With -1 in habstand(0) the dialog shows its first option.
        li.habstand(0) = -1
        Bedienen(Sub() Rufe(tab, "SpalteEinstellen", Nothing, EventArgs.Empty), Sub(f)
                                                                                   gesehen = {DirectCast(f, ALP_SpalteEinstellenDLG).RadioButton1.Checked}
                                                                                   f.DialogResult = DialogResult.Cancel
                                                                               End Sub)
        Assert.Equal({True}, gesehen)
    End Sub

    ''' <summary>
    ''' A Sammelliste with parts weighted 2 and 1, set up through its tab.
    ''' </summary>
    Private Shared Function Sammelliste(ByRef tab As NG_TAB_SL, ByVal fa As FData) As NG_SListe
        ' The new Sammelliste is appended, so it is the subject's last list.
        fa.SammellisteAnlegen("SL")
        Dim sl As NG_SListe = fa(fa.listenzahl - 1)
        Dim t As NG_TAB_SL = Nothing
        ' This uses the same closure pattern as Arbeitsliste, because the ByRef tab cannot be used
        ' inside the lambda.
        Bedienen(Sub() t = New NG_TAB_SL(sl), Sub(f)
                                                  Dim d = DirectCast(f, NG_SListEinrichten)
                                                  ' There are two parts. Part 1 gets weight 2 in cell
                                                  ' 1 and the name SA in cell 0, and part 2 keeps the
                                                  ' grid's weight of 1.
                                                  d.NumericUpDown1.Value = 2
                                                  d.DataGridView1.Rows(0).Cells(1).Value = "2"
                                                  d.DataGridView1.Rows(0).Cells(0).Value = "SA"
                                                  d.OK_Button.PerformClick()
                                              End Sub)
        tab = t
        Return sl
    End Function

    <Fact>
    Public Sub Sammelliste_rechnet_gewichteten_Schnitt()
        Dim h = Hauptfenster
        Bedienen(Sub() h.TabsSchliessen(True, True))
        Dim tab As NG_TAB_SL = Nothing
        Dim sl = Sammelliste(tab, Beispieldaten()("5a").Fach(0))
        Assert.Equal("SA", sl.teiltitel(0))
        ' Adler's row 0 gets 12 in part 1 and 9 in part 2; columns 2 and 3 of dyntext both show
        ' the weighted result.
        Eingeben(tab, tab.dyntextfeld(0, 0), "12")
        Eingeben(tab, tab.dyntextfeld(0, 1), "9")
        ' (2 * 12 + 9) / 3 = 11
        Assert.Equal({"11", "11"}, {tab.dyntext(0, 2).Text, tab.dyntext(0, 3).Text})
        ' (2 * 12 + 10) / 3 = 11.333 shows two decimals, rounded down.
        Eingeben(tab, tab.dyntextfeld(1, 0), "12")
        Eingeben(tab, tab.dyntextfeld(1, 1), "10")
        ' The expected text uses a comma as the decimal separator.
        Assert.Equal("11,33", tab.dyntext(1, 3).Text)
        ' Warnen beim Überschreiben toggles its own menu entry.
        Rufe(tab, "WarnenUb", Nothing, EventArgs.Empty)
        ' Menu item 12 is this entry. It reads unchecked after one call, so it started checked.
        Assert.False(DirectCast(tab.TAB_Menu.Items(12), ToolStripMenuItem).Checked)
    End Sub

    <Fact>
    Public Sub Sammelliste_ohne_entfernten_Teil_rechnet_ihn_nicht_mehr()
        Dim h = Hauptfenster
        Bedienen(Sub() h.TabsSchliessen(True, True))
        Dim tab As NG_TAB_SL = Nothing
        Dim sl = Sammelliste(tab, Beispieldaten()("5a").Fach(0))
        ' With both parts, Adler's result would be (2 * 12 + 3) / 3 = 9.
        Eingeben(tab, tab.dyntextfeld(0, 0), "12")
        Eingeben(tab, tab.dyntextfeld(0, 1), "3")
        Bedienen(Sub() Rufe(tab, "EinstellungenAendern", Nothing, EventArgs.Empty), Sub(f)
                                                                                       ' Lowering the part count to 1 drops part 2 together
                                                                                       ' with its 3.
                                                                                       DirectCast(f, NG_SListEinrichten).NumericUpDown1.Value = 1
                                                                                       DirectCast(f, NG_SListEinrichten).OK_Button.PerformClick()
                                                                                   End Sub)
        Assert.Equal(1, sl.steile)
        ' Only part 1 remains, so the weighted mean is 12 itself; a leftover 3 would have given 9.
        Assert.Equal(12, sl.ergebnis(0))
        ' Cancelling the setup of a new list closes its tab, and the next opening asks again.
        sl.top.SammellisteAnlegen("SL 2")
        Dim neu As NG_SListe = sl.top(sl.top.listenzahl - 1)
        Bedienen(Sub() tab = New NG_TAB_SL(neu))
        ' As with the work list, a single window on the second opening shows that the unconfirmed
        ' first set-up left nothing configured.
        Assert.Single(Bedienen(Sub() tab = New NG_TAB_SL(neu)))
        Assert.Equal(0, neu.touch)
    End Sub

    <Fact>
    Public Sub Leer_geladene_Sammelliste_nimmt_den_ersten_Schueler_ohne_Teile_auf()
        Dim h = Hauptfenster
        Bedienen(Sub() h.TabsSchliessen(True, True))
        Dim d = Beispieldaten()
        d("5a").Fach(0).SammellisteAnlegen("Leer")
        ' Index 1, because the new list follows the main list.
        Dim leer As NG_SListe = d("5a").Fach(0)(1)
        ' Removing index 0 three times takes all three students of 5a out of the list.
        For i = 1 To 3
            leer.schuelerentf(0)
        Next
        ' Saving to a string and building a new MData from it turns the list into one that was
        ' loaded from a file.
        Dim s As New StringSave("", Nothing)
        d.speichern(s)
        ' The reloaded data replace the main window's data, so the list has to be fetched again
        ' from h.hauptdaten and not from d.
        h.hauptdaten = New MData(New StringSave(s.Text, Nothing))
        Dim sl As NG_SListe = h.hauptdaten("5a").Fach(0)(1)
        ' Set up with two parts and Adler: no question about old entries, no part left at 0.
        Dim tab As NG_TAB_SL = Nothing
        Dim gesehen = Bedienen(Sub() tab = New NG_TAB_SL(sl), Sub(f)
                                                                  Dim e = DirectCast(f, NG_SListEinrichten)
                                                                  e.NumericUpDown1.Value = 2
                                                                  ' Checking item 0 takes Adler into the empty list.
                                                                  e.CheckedListBox1.SetItemChecked(0, True)
                                                                  ' OK is clicked after the step returns, so any
                                                                  ' window opened by it would need a further step;
                                                                  ' none is given.
                                                                  e.BeginInvoke(Sub() e.OK_Button.PerformClick())
                                                              End Sub)
        ' Only the set-up dialog appeared.
        Assert.Single(gesehen)
        ' 101 is Adler's id. Parts 0 and 2 and the far index 10 all read -1, so no part holds a 0
        ' for him.
        Assert.Equal({-1, -1, -1}, {sl.teilergID(101, 0), sl.teilergID(101, 2), sl.teilergID(101, 10)})
    End Sub

    <Fact>
    Public Sub Einfache_Liste_einstellen_und_Punkte_eintragen()
        Dim h = Hauptfenster
        Bedienen(Sub() h.TabsSchliessen(True, True))
        Dim fa = Beispieldaten()("5a").Fach(0)
        fa.EinfachelisteAnlegen("EL")
        Dim el As NG_Data_EListe = fa(1)
        ' This tab is created without a set-up dialog, outside Bedienen.
        Dim tab As New NG_TAB_EL(el)
        Eingeben(tab, tab.dyntextfeld(0, 0), "16")
        Eingeben(tab, tab.dyntextfeld(1, 0), "9")
        ' The 16 is not stored and Adler keeps -1, while Bauer's 9 is stored.
        Assert.Equal({-1, 9}, {el.punktzahl(0), el.punktzahl(1)})
        Bedienen(Sub() Rufe(tab, "EinstellungenAendern", Nothing, EventArgs.Empty), Sub(f)
                                                                                       Dim d = DirectCast(f, NG_EListeinstellen)
                                                                                       d.TextBox1.Text = "Abfrage"
                                                                                       ' Unchecking item 0 removes Adler, and Bauer moves
                                                                                       ' up to index 0 with his 9.
                                                                                       d.CheckedListBox1.SetItemChecked(0, False)
                                                                                       d.OK_Button.PerformClick()
                                                                                   End Sub)
        Assert.Equal("Abfrage", el.titel)
        Assert.Equal(2, el.AnzSchueler)
        Assert.Equal(9, el.punktzahl(0))
        ' touch is 1, as for a list shown in one tab.
        Assert.Equal(1, el.touch)
    End Sub

    <Fact>
    Public Sub Ergebnis_in_Hauptliste_uebertragen_und_erneut_beim_Schliessen()
        Dim tab As NG_Punkteliste = Nothing
        Dim li = Arbeitsliste(tab)
        ' The subject's main list is the transfer target.
        Dim hl = li.top.HauptlisteSenden
        ' 2. Halbjahr, 2. sonstige Note (after the one exam of the half-year): code 22, mn column 8.
        Bedienen(Sub() Rufe(tab, "uebertragenNachPL"), Sub(f)
                                                           Dim d = DirectCast(f, NG_uebertragenDLG)
                                                           d.RadioButton2.Checked = True
                                                           ' With the second half-year chosen, the list offers
                                                           ' eight targets, and index 2 is picked.
                                                           Assert.Equal(8, d.ListBox1.Items.Count)
                                                           d.ListBox1.SelectedIndex = 2
                                                           d.OK_Button.PerformClick()
                                                       End Sub)
        ' Points go to column 8 by student id: Adler (101) gets 15, Bauer (102) gets 6, and Cramer
        ' (103) gets -1 for no result.
        Assert.Equal({15, 6, -1}, {hl.mnbyid(101, 8), hl.mnbyid(102, 8), hl.mnbyid(103, 8)})
        ' The chosen target is stored on the work list, which lets the next transfer preselect it.
        Assert.Equal({22, 2}, {li.Trans_nummer, li.Trans_radio})
        ' A changed point makes closing offer the transfer again; the same target is chosen and the
        ' main list asks before it overwrites, here refused.
        Bedienen(Sub() Eingeben(tab, tab.dyntextfeld(0, 2), "10"), Antwort(DialogResult.Yes))
        Dim ausgewaehlt As Integer
        ' Closing brings up three windows in order: the offer to transfer (Yes), the transfer
        ' dialog, and the main list's question before overwriting (No). texte holds their texts in
        ' that order, so index 2 is that question.
        Dim texte = Bedienen(Sub() tab.schließen(), Antwort(DialogResult.Yes),
                             Sub(f)
                                 ausgewaehlt = DirectCast(f, NG_uebertragenDLG).ListBox1.SelectedIndex
                                 ' Clicked after this step returns, so the main list's question reaches the next step.
                                 f.BeginInvoke(Sub() DirectCast(f, NG_uebertragenDLG).OK_Button.PerformClick())
                             End Sub, Antwort(DialogResult.No))
        ' The dialog opened with the stored target, index 2, already selected.
        Assert.Equal(2, ausgewaehlt)
        Assert.Contains("überschrieben", texte(2))
        ' Refusing to overwrite leaves Adler's earlier 15 in column 8.
        Assert.Equal(15, hl.mnbyid(101, 8))
        ' touch is 0 because the tab is closed.
        Assert.Equal(0, li.touch)
    End Sub

    <Fact>
    Public Sub In_Sammelliste_uebertragen_vom_Navigator()
        Dim tab As NG_Punkteliste = Nothing
        Dim li = Arbeitsliste(tab)
        Dim tsl As NG_TAB_SL = Nothing
        ' The Sammelliste is appended to the same subject after the work list, so the work list is
        ' still node 1.
        Dim sl = Sammelliste(tsl, li.top)
        Dim h = Hauptfenster
        Knoten(h, 1)
        Bedienen(Sub() Rufe(h, "ISLToolStripMenuItem_Click", Nothing, EventArgs.Empty), Sub(f)
                                                                                            Dim d = DirectCast(f, NG_DLG_uebertragenSL)
                                                                                            ' SL is preselected as the target, and ListBox1
                                                                                            ' index 1 picks its second part.
                                                                                            Assert.Equal("SL", d.ComboBox1.Text)
                                                                                            d.ListBox1.SelectedIndex = 1
                                                                                            d.OK_Button.PerformClick()
                                                                                        End Sub)
        ' The work list's points arrive in part index 1 by id: 15 and 6, and -1 for Cramer.
        Assert.Equal({15, 6, -1}, {sl.teilergID(101, 1), sl.teilergID(102, 1), sl.teilergID(103, 1)})
    End Sub

    <Fact>
    Public Sub Listeneigenschaften_vom_Navigator_nur_bei_geschlossener_Liste()
        Dim tab As NG_Punkteliste = Nothing
        Dim li = Arbeitsliste(tab)
        Dim h = Hauptfenster
        Knoten(h, 1)
        ' While the list is open in a tab, the entry only shows a message saying it is opened,
        ' which is acknowledged with OK.
        Dim texte = Bedienen(Sub() Rufe(h, "ListeItem2_Click", Nothing, EventArgs.Empty), Antwort(DialogResult.OK))
        Assert.Contains("geöffnet", texte(0))
        ' Once the tab is closed, the same entry opens the list's set-up dialog instead.
        tab.schließen()
        ' setname sets the title that the dialog then shows in TextBox1.
        li.setname("Probe")
        Dim gezeigt As String = ""
        texte = Bedienen(Sub() Rufe(h, "ListeItem2_Click", Nothing, EventArgs.Empty), Sub(f)
                                                                                          gezeigt = DirectCast(f, NG_PunktelisteEinrichten).TextBox1.Text
                                                                                          DirectCast(f, NG_PunktelisteEinrichten).TextBox1.Text = "Ex 2"
                                                                                          DirectCast(f, NG_PunktelisteEinrichten).OK_Button.PerformClick()
                                                                                      End Sub)
        Assert.Equal("Probe", gezeigt)
        ' Confirming with a new name renames the list.
        Assert.Equal("Ex 2", li.titel)
    End Sub

    <Fact>
    Public Sub Liste_loeschen_schliesst_ihre_Ansicht()
        Dim tab As NG_Punkteliste = Nothing
        Dim li = Arbeitsliste(tab)
        Dim h = Hauptfenster
        tab.FreeMe()
        ' Node 1 is the work list.
        Knoten(h, 1)
        Bedienen(Sub() Rufe(h, "ListeItem3_Click", Nothing, EventArgs.Empty), Antwort(DialogResult.Yes))
        ' Only the main list is left.
        Assert.Equal(1, li.top.listenzahl)
        Assert.Equal(0, li.touch)
        ' The tab object of the deleted list is disposed.
        Assert.True(tab.IsDisposed)
    End Sub
End Class
