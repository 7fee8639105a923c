Imports System.Reflection

''' <summary>
''' Main list and exam list tabs (NG_TAB_Hauptliste, NG_TAB_Pruefungsliste) driven through their
''' boxes as a user types: text in, the box left, the row recomputed.
''' </summary>
Public Class HauptlisteTests
    Private Const Privat As BindingFlags = BindingFlags.NonPublic Or BindingFlags.Instance

    Private Shared Function Feld(ByVal o As Object, ByVal name As String) As Object
        Return o.GetType().GetField(name, Privat).GetValue(o)
    End Function

    ''' <summary>Types text into a box and leaves it, as Return or a click elsewhere does.</summary>
    Private Shared Sub Eingeben(ByVal t As TextBox, ByVal text As String)
        t.Text = text
        GetType(Control).GetMethod("OnLeave", Privat).Invoke(t, {EventArgs.Empty})
    End Sub

    Private Shared Sub Klicken(ByVal c As Control)
        c.GetType().GetMethod("OnClick", Privat).Invoke(c, {EventArgs.Empty})
    End Sub

    Private Shared Function Hauptliste() As NG_Hauptliste
        Return CType(Beispieldaten()("5a").Fach(0)(0), NG_Hauptliste)
    End Function

    <Fact>
    Public Sub Hauptliste_rechnet_Schnitte_und_Ergebnisse_beim_Eingeben()
        Dim tab As New NG_TAB_Hauptliste(Hauptliste())
        Dim f = CType(Feld(tab, "dyntextfeld"), TextBox(,))
        Dim l = CType(Feld(tab, "dyntext"), Label(,))
        Assert.Contains("Adler", l(0, 1).Text)
        ' Half-year 1: exam 10, oral 12 with weight 2 and 6 -> other marks (24 + 6) / 3 = 10.
        Eingeben(f(0, 0), "10")
        ' With "Warnen bei Gewichtungsänderungen" on, a new weight is asked for first.
        Dim gesehen = Bedienen(Sub() Eingeben(f(0, 18), "2"), Antwort(DialogResult.Yes))
        Assert.Contains("Gewichtung", gesehen.Single())
        Eingeben(f(0, 32), "12")
        Eingeben(f(0, 33), "6")
        ' Half-year 2: exam 7 and oral 8 -> 7,5 -> 8; year (10 + 8) / 2 -> 9.
        Eingeben(f(0, 2), "7")
        Eingeben(f(0, 39), "8")
        Assert.Equal({"10,000", "10,000", "10", "8,000", "7,500", "8", "9"},
                     {l(0, 3).Text, l(0, 4).Text, l(0, 5).Text, l(0, 6).Text, l(0, 7).Text, l(0, 8).Text, l(0, 9).Text})
        ' The statistics count the row's year result 9.
        Dim st = CType(Feld(tab, "statext"), Label(,))
        Assert.Equal("1", st(3, 10).Text)
        tab.schließen()
    End Sub
    <Fact>
    Public Sub Note_ausserhalb_wird_abgewiesen_und_Ueberschreiben_wird_erfragt()
        Dim pl = Hauptliste()
        Dim tab As New NG_TAB_Hauptliste(pl)
        Dim f = CType(Feld(tab, "dyntextfeld"), TextBox(,))
        Eingeben(f(0, 32), "12")
        ' 16 lies outside 0 to 15: nothing is stored and the box shows the stored mark again.
        Eingeben(f(0, 32), "16")
        Assert.Equal("12", f(0, 32).Text)
        ' Overwriting asks first; No keeps the mark, Yes replaces it.
        Dim gesehen = Bedienen(Sub() Eingeben(f(0, 32), "9"), Antwort(DialogResult.No))
        Assert.Contains("überschrieben", gesehen.Single())
        Assert.Equal("12", f(0, 32).Text)
        Bedienen(Sub() Eingeben(f(0, 32), "9"), Antwort(DialogResult.Yes))
        Assert.Equal("9", f(0, 32).Text)
        Assert.Equal(9, pl.mnbyid(101, 0))
        tab.schließen()
    End Sub

    <Fact>
    Public Sub Kopfgewichtung_geht_nach_Wahl_in_DLG_Aendern1_in_die_Zeilen()
        Dim pl = Hauptliste()
        Dim tab As New NG_TAB_Hauptliste(pl)
        tab.wbag = False
        Dim f = CType(Feld(tab, "dyntextfeld"), TextBox(,))
        Dim k = CType(Feld(tab, "kopftextfeld"), TextBox())
        Eingeben(f(1, 18), "2")
        ' Choice 2: only rows still holding the old weight 1 take the new header weight 3.
        Dim gesehen = Bedienen(Sub() Eingeben(k(14), "3"),
                               Sub(d)
                                   Assert.Contains("Achtung", d.Controls("Label1").Text)
                                   CType(d.Controls("RadioButton2"), RadioButton).Checked = True
                                   CType(d.Controls("OK_Button"), Button).PerformClick()
                               End Sub)
        Assert.Single(gesehen)
        Assert.Equal(3.0, pl.mg(0))
        Assert.Equal({"3", "2", "3"}, {f(0, 18).Text, f(1, 18).Text, f(2, 18).Text})
        ' Cancel stores nothing, and the header shows the stored name again.
        Bedienen(Sub() Eingeben(k(0), "Ex"), Antwort(DialogResult.Cancel))
        Assert.Equal("mü", pl.ma(0))
        Assert.Equal("mü", k(0).Text)
        ' Refused with warn and alle: neither the header nor the rows take the new weight.
        Bedienen(Sub() pl.mg(1, True, True) = 4, Antwort(DialogResult.No))
        Assert.Equal({1.0, 1.0}, {pl.mg(1), pl.meg(0, 1)})
        tab.schließen()
    End Sub

    <Fact>
    Public Sub Pruefungsliste_rechnet_Pruefungs_und_Abschlussergebnis()
        Dim d = Beispieldaten()
        d("5a").neuesFach("Physik", "Ph", 2, True)
        d("5a").Fach(1).HauptlisteAnlegen("Hauptliste")
        Dim pl = CType(d("5a").Fach(1)(0), NG_Hauptliste)
        ' Half-year results 10 and 8 from the main list.
        pl.MnByIdStr(101, 0) = "10"
        pl.MnByIdStr(101, 7) = "8"
        Dim tab As New NG_TAB_Pruefungsliste(pl)
        Dim f = CType(Feld(tab, "dyntextf"), TextBox(,))
        Dim l = CType(Feld(tab, "dyntext"), Label(,))
        Dim w = CType(Feld(tab, "vsprtext"), Label(,))
        ' Written 8 counts twice, oral 11 once: 27 / 3 = 9; final (10 + 8 + 2 * 9) / 4 = 9.
        Eingeben(f(0, 1), "8")
        Eingeben(f(0, 2), "11")
        Assert.Equal({"10", "8", "9", "9"}, {l(0, 2).Text, l(0, 3).Text, l(0, 4).Text, l(0, 5).Text})
        ' With an oral mark entered, only its own what-if cell (column 15 - 11) shows a result.
        Assert.Equal("9", w(0, 4).Text)
        Assert.Equal("", w(0, 5).Text)
        ' A half-year that does not count (main list validity) shows "-" and leaves no final result.
        pl.Hj_gueltigID(101, 1) = False
        tab.ActivateTab()
        Assert.Equal({"-", "-"}, {l(0, 3).Text, l(0, 5).Text})
        tab.schließen()
    End Sub

    <Fact>
    Public Sub Tab_loesen_und_binden()
        Dim tab As New NG_TAB_Hauptliste(Hauptliste())
        tab.toggleScreen()
        Assert.True(tab.TAB_isfree)
        Assert.Same(tab.TAB_Form, tab.FindForm())
        Assert.True(tab.TAB_Form.Visible)
        ' The rows' panel, with its scrollbar, fits below the header in the window's new size.
        Assert.InRange(CType(Feld(tab, "Panel1"), Panel).Bottom, 0, CType(Feld(tab, "L_Main"), Panel).Height)
        tab.toggleScreen()
        Assert.False(tab.TAB_isfree)
        Assert.Same(Hauptfenster.TabAnsichten, tab.Parent)
        tab.schließen()
        Assert.DoesNotContain(tab, Hauptfenster.TabAnsichten.TabPages.Cast(Of TabPage)())
    End Sub

    <Fact>
    Public Sub Einzigen_Tab_mit_dem_Fokus_in_einem_Feld_schliessen()
        Dim h = SichtbaresHauptfenster()
        Dim tab As New NG_TAB_Hauptliste(Hauptliste())
        CType(Feld(tab, "dyntextfeld"), TextBox(,))(0, 0).Focus()
        tab.TAB_Menu.Items.Cast(Of ToolStripItem)().First(Function(i) i.Text = "Ansicht schließen").PerformClick()
        Assert.Empty(h.TabAnsichten.TabPages)
        h.Hide()
    End Sub
End Class
