Imports System.Drawing.Printing
''' <summary>
''' The prints of the lists and their dialogs, run through the program's shared print document with
''' a preview controller, so no printer is needed and the pages can be counted.
''' </summary>
Public Class DruckTests
    ''' <summary>
    ''' The sample dataset with marks in the main list, and a work list (3 tasks, points and key), an
    ''' SListe (2 parts) and an EListe beside it, each with entries for the three students of 5a.
    ''' </summary>
    Private Function Druckdaten() As FData
        Dim fa As FData = Beispieldaten()("5a").Fach(0)
        Dim hl As NG_Hauptliste = fa(0)
        For i As Integer = 0 To 2
            hl.sax(i, 0) = 12 - 4 * i
            hl.mn(i, 0) = 11 - 3 * i
        Next
        fa.ArbeitlisteAnlegen("1. Schulaufgabe")
        Dim al As NG_Arbeitliste = fa(1)
        al.setaufgaben(3)
        Dim schluessel() As Integer = {0, 20, 27, 33, 40, 45, 50, 55, 60, 65, 70, 75, 80, 85, 90, 95}
        For p As Integer = 0 To 15
            al.spkey(p) = schluessel(p)
        Next
        For j As Integer = 0 To 2
            al.etitel(j) = "A" & (j + 1)
            al.mpunkt(j) = 10
            For i As Integer = 0 To 2
                al.eintrag(i, j) = 9 - 3 * i + j
            Next
        Next
        fa.SammellisteAnlegen("Tests")
        Dim sl As NG_SListe = fa(2)
        sl.steile = 2
        For i As Integer = 0 To 2
            sl.eintrag(i, 0) = 13 - 4 * i
            sl.eintrag(i, 1) = 10 - 4 * i
        Next
        fa.EinfachelisteAnlegen("Stegreifaufgabe")
        Dim el As NG_Data_EListe = fa(3)
        For i As Integer = 0 To 2
            el.punktzahl(i) = 14 - 5 * i
        Next
        Return fa
    End Function

    ''' <summary>
    ''' Class 5a with 40 students (the most a class takes), its exam subject Physik with the main
    ''' list and an SListe, built as the program builds them.
    ''' </summary>
    Private Function GrosseKlasse() As FData
        Dim h = Hauptfenster
        h.hauptdaten = New MData("K.Lehrer", 2026)
        Dim prn As String = Path.Combine(Path.GetTempPath(), "pp_gross.prn")
        File.WriteAllLines(prn, Enumerable.Range(101, 40).Select(Function(i) i & ";5a;Name" & i & ";Vorname;W;5"), Text.Encoding.Default)
        Bedienen(Sub() h.SchuelerEinlesen(prn, True))
        h.hauptdaten.GruppeAnlegen("5a", True)
        h.hauptdaten("5a").neuesFach("Physik", "Ph", 2, True)
        Dim fa As FData = h.hauptdaten("5a").Fach(0)
        fa.HauptlisteAnlegen("Hauptliste")
        fa.SammellisteAnlegen("Tests")
        Return fa
    End Function

    ''' <summary>
    ''' The number of pages that job prints (see Vorschau).
    ''' </summary>
    Private Function Seiten(ByVal job As Action, ParamArray schritte() As Action(Of Form)) As Integer
        Return Vorschau(job, schritte).GetPreviewPageInfo().Length
    End Function

    ''' <summary>
    ''' Runs job with the shared print document on a preview controller (the print dialog answered
    ''' with OK) and gives the controller with the pages printed.
    ''' </summary>
    Private Function Vorschau(ByVal job As Action, ParamArray schritte() As Action(Of Form)) As PreviewPrintController
        Dim steuerung As New Vorschausteuerung
        ' Set as each print begins, after the start's own controller (mw_Load) is put in.
        Dim setzen As PrintEventHandler = Sub() Hauptfenster.FastPrint.PrintController = steuerung
        AddHandler Hauptfenster.FastPrint.BeginPrint, setzen
        Hauptfenster.drucken = True
        Bedienen(job, If(schritte.Length > 0, schritte, {Antwort(DialogResult.OK)}))
        RemoveHandler Hauptfenster.FastPrint.BeginPrint, setzen
        Return steuerung
    End Function

    ''' <summary>
    ''' A preview that ends a print after twenty pages, so a print that would not end fails the
    ''' test instead of running on.
    ''' </summary>
    Private Class Vorschausteuerung
        Inherits PreviewPrintController
        Private seiten As Integer

        Public Overrides Sub OnEndPage(ByVal document As PrintDocument, ByVal e As PrintPageEventArgs)
            MyBase.OnEndPage(document, e)
            seiten += 1
            If seiten = 20 Then e.HasMorePages = False
        End Sub
    End Class

    <Fact>
    Public Sub Liste_drucken_gibt_je_Liste_eine_Seite()
        Dim fa = Druckdaten()
        For i As Integer = 0 To 3
            Assert.Equal(1, Seiten(Sub() Hauptfenster.NG_Printlist(fa(i), 0)))
        Next
    End Sub

    <Fact>
    Public Sub Lange_Listen_gehen_auf_weitere_Seiten()
        Dim fa = GrosseKlasse()
        ' 40 rows of the SListe fill the page; the statistics and the chart follow on a second.
        Assert.Equal(2, Seiten(Sub() Hauptfenster.NG_Printlist(fa(1), 0)))
        ' The exam list by classes: rows are 30 high, so the 40 rows and the statistics take two pages.
        Dim hl As NG_Hauptliste = fa(0)
        hl.Sortierung = 1
        Assert.Equal(2, Seiten(Sub() Hauptfenster.NG_Printlist(hl, 1)))
        ' A work list of 23 tasks whose four subtotals after the last task do not fit beside them:
        ' the subtotals, the sum and the summary go on a third page, and the print ends there.
        Dim al As NG_Arbeitliste = Druckdaten()(1)
        al.setaufgaben(23)
        al.zws = 4
        For i = 0 To 3
            al.zspos(i) = 22
            al.zstitel(i) = "Z" & (i + 1)
        Next
        Assert.Equal(3, Seiten(Sub() Hauptfenster.NG_Printlist(al, 0)))
    End Sub

    <Fact>
    Public Sub Mantelbogen_behaelt_Angaben_und_druckt_eine_Seite()
        Dim al As NG_Unterliste = Druckdaten()(1)
        Punkteprogramm.My.MyProject.Forms.NG_Manteldrucken.fuellen(al)
        Dim n = Seiten(Sub() Punkteprogramm.My.MyProject.Forms.NG_Manteldrucken.ShowDialog(),
                       Sub(f)
                           Punkteprogramm.My.MyProject.Forms.NG_Manteldrucken.Geschriebenbox.Text = "12.10.2026"
                           f.BeginInvoke(New Action(Sub() Punkteprogramm.My.MyProject.Forms.NG_Manteldrucken.OK_Button.PerformClick()))
                       End Sub, Antwort(DialogResult.OK))
        Assert.Equal(1, n)
        Assert.Equal("12.10.2026", al.geschrieben)
        ' Abbrechen keeps the list's texts.
        Punkteprogramm.My.MyProject.Forms.NG_Manteldrucken.fuellen(al)
        Bedienen(Sub() Punkteprogramm.My.MyProject.Forms.NG_Manteldrucken.ShowDialog(), Sub(f)
                                                          Punkteprogramm.My.MyProject.Forms.NG_Manteldrucken.Geschriebenbox.Text = "anders"
                                                          f.DialogResult = DialogResult.Cancel
                                                      End Sub)
        Assert.Equal("12.10.2026", al.geschrieben)
    End Sub

    <Fact>
    Public Sub Punktestreifen_fuer_die_gewaehlten_Schueler()
        Dim al As NG_Arbeitliste = Druckdaten()(1)
        Punkteprogramm.My.MyProject.Forms.NG_NotenblattplusDruckDlg.vorbereiten(al, al.top.top, al.top)
        Punkteprogramm.My.MyProject.Forms.NG_NotenblattplusDruckDlg.Show()
        Punkteprogramm.My.MyProject.Forms.NG_NotenblattplusDruckDlg.Schuelerliste.SetItemChecked(1, False)
        Assert.Equal(1, Seiten(Sub() Punkteprogramm.My.MyProject.Forms.NG_NotenblattplusDruckDlg.Drucken.PerformClick()))
        ' A strip too tall for two on a page: 140 tasks take ten rows of columns, so each of the
        ' three students gets a page.
        al.setaufgaben(140)
        Punkteprogramm.My.MyProject.Forms.NG_NotenblattplusDruckDlg.vorbereiten(al, al.top.top, al.top)
        Punkteprogramm.My.MyProject.Forms.NG_NotenblattplusDruckDlg.Show()
        Assert.Equal(3, Seiten(Sub() Punkteprogramm.My.MyProject.Forms.NG_NotenblattplusDruckDlg.Drucken.PerformClick()))
    End Sub

    <Fact>
    Public Sub Druckgroesse_der_Arbeitsliste_waehlen()
        Dim al As NG_Arbeitliste = Druckdaten()(1)
        Dim tab As NG_Punkteliste = Nothing
        Bedienen(Sub() tab = New NG_Punkteliste(al))
        Bedienen(Sub() tab.GetType().GetMethod("druckgroesse", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(tab, Nothing),
                 Sub(f)
                     Punkteprogramm.My.MyProject.Forms.ALP_DruckgroesseDLG.RadioButton2.Checked = True
                     f.DialogResult = DialogResult.OK
                 End Sub)
        Assert.Equal(2, al.printmult)
        tab.schließen()
        ' The closing block keeps its size at twice the size: with a gap that leaves room for it
        ' only unscaled, it stays on the last page, and the first page names the right total.
        al.setaufgaben(10)
        al.vabstand(0) = 300
        Dim gesamt = GetType(mw).GetField("p_sz", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance)
        Dim angekuendigt As Integer = 0
        Dim seite As PrintPageEventHandler = Sub() If angekuendigt = 0 Then angekuendigt = gesamt.GetValue(Hauptfenster)
        Dim steuerung = Vorschau(Sub()
                                     AddHandler Hauptfenster.FastPrint.BeginPrint, Sub() AddHandler Hauptfenster.FastPrint.PrintPage, seite
                                     Hauptfenster.NG_Printlist(al, 0)
                                 End Sub)
        RemoveHandler Hauptfenster.FastPrint.PrintPage, seite
        Assert.Equal(steuerung.GetPreviewPageInfo().Length, angekuendigt)
    End Sub

    ''' <summary>
    ''' The exam list's node in the navigator prints the exam list, not the main list beside it.
    ''' </summary>
    <Fact>
    Public Sub Pruefungsliste_drucken_aus_dem_Navigator()
        Dim h = Hauptfenster
        Dim fa As FData = Beispieldaten()("5a").Fach(0)
        fa.IsPrFach = True
        Dim hl As NG_Hauptliste = fa(0)
        h.Listenanzeigen()
        Dim knoten As TreeNode = h.TreeView1.Nodes(0).Nodes(0).Nodes(1)
        Assert.Equal("Prüfungsliste", knoten.Text)
        Dim bild = Function(job As Action)
                       Dim ms As New IO.MemoryStream
                       Vorschau(job).GetPreviewPageInfo()(0).Image.Save(ms, Drawing.Imaging.ImageFormat.Png)
                       Return Convert.ToBase64String(ms.ToArray())
                   End Function
        ' The right-click on the node sets the active node, then Liste drucken.
        Dim ausNavigator = bild(Sub()
                                    GetType(mw).GetField("aktivNode", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).SetValue(h, h.TreeView1.Nodes(0).Nodes(0).Nodes(1))
                                    GetType(mw).GetMethod("ListeItem7_Click", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(h, {Nothing, EventArgs.Empty})
                                End Sub)
        Assert.Equal(bild(Sub() h.NG_Printlist(hl, knoten.Index)), ausNavigator)
        Assert.NotEqual(bild(Sub() h.NG_Printlist(hl, hl.Node)), ausNavigator)
    End Sub
End Class
