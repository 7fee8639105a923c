Public Class NG_Hauptliste
    Inherits NG_Unterliste

    ''' <summary>
    ''' One flag per row and half-year (second index 0 or 1), read and written through Hj_gueltigx;
    ''' Abschlussergebnis and WWAbschlussergebnis only produce a result when both flags of a row are
    ''' True, and SchuelerHinzufügen starts every new row with both set.
    ''' </summary>
    Private pl_gueltig(90, 2) As Boolean
    ''' <summary>
    ''' Seven slot values per row; half-year h reads the slots starting at 3*h, so half-year 0 uses
    ''' slots from 0 and half-year 1 slots from 3. Setters accept -2 to 15, where -1 means an empty
    ''' cell and -2 a cell shown as "-"; the averages skip both.
    ''' </summary>
    Private pl_sa(90, 6) As Integer
    ''' <summary>
    ''' Per-row label for each pl_sa slot; a new row copies them from pl_ssa, and the ssa setter
    ''' with alle overwrites one column in every row.
    ''' </summary>
    Private pl_sad(90, 6) As String
    ''' <summary>
    ''' List-wide default labels for the pl_sa slots; speichern and the loading constructor handle
    ''' indices 0 to 5 as six lines.
    ''' </summary>
    Public pl_ssa(6) As String
    ''' <summary>
    ''' Fifteen slot values per row; SchnittSonst reads slots 7*h to 7*h+6 for half-year h, so slot
    ''' 14 takes no part in it. The value codes are the same as in pl_sa: -1 empty, -2 shown as "-".
    ''' </summary>
    Private pl_mn(90, 14) As Integer
    ''' <summary>
    ''' Per-row label for each pl_mn slot, seeded from pl_ma when a row is added.
    ''' </summary>
    Private pl_mnd(90, 14) As String
    ''' <summary>
    ''' Per-row free text for each pl_mn slot; SchuelerHinzufügen sets it to an empty string.
    ''' </summary>
    Private pl_mne(90, 14) As String
    ''' <summary>
    ''' Per-row weight for each pl_mn slot, used by SchnittSonst; the setters keep it between 0 and
    ''' 10 and round it up to one decimal.
    ''' </summary>
    Private pl_meg(90, 14) As Double
    ''' <summary>
    ''' First exam score per row, 0 to 15 or one of the codes -1 and -2; Pruefungsergebnis counts it
    ''' twice against pl_apm. Rows loaded from a file below level 2 get -1.
    ''' </summary>
    Private pl_aps(90) As Integer
    ''' <summary>
    ''' Second exam score per row, the single-weight part of Pruefungsergebnis; -1 means none was
    ''' entered, in which case the WW properties put their mu argument in its place.
    ''' </summary>
    Private pl_apm(90) As Integer
    ''' <summary>
    ''' Extra per-row score that enters Abschlussergebnis, WWAbschlussergebnis and
    ''' SchnittAllerHalbjahre only when it is 0 or more and pl_ahjg flag 0 is set; -1 when loaded
    ''' from a file below level 3.
    ''' </summary>
    Private pl_ahj11(90) As Integer
    ''' <summary>
    ''' Inclusion flags per row: index 0 for pl_ahj11, 1 for the half-year 0 result and 2 for the
    ''' half-year 1 result; new rows and rows from files below level 3 get True for all three.
    ''' </summary>
    Private pl_ahjg(90, 3) As Boolean


    ''' <summary>
    ''' Default weight for each pl_mn slot, copied into pl_meg when a row is added; a new list
    ''' starts every entry at 1.
    ''' </summary>
    Public pl_mg(14) As Double
    ''' <summary>
    ''' Default label for each pl_mn slot, copied into pl_mnd when a row is added; a new list starts
    ''' every entry as "mü".
    ''' </summary>
    Public pl_ma(14) As String

    Private pl_touch As Integer

    ''' <summary>
    ''' Per-row flag read by legastx; when True, SchnittHalbjahr folds the pl_sa slots of a
    ''' half-year into their mean before weighing them against SchnittSonst.
    ''' </summary>
    Private pl_legast(90) As Boolean


    ''' <summary>
    ''' These four settings are initialised, copied, saved and loaded here; of them only
    ''' anzeigenAlle is read by this class, in Schuelerzeilen.
    ''' </summary>
    Public versteckt As Boolean
    Public Sortierung As Integer
    Public anzeigenAlle As Boolean
    Public printkomma As Boolean

    ''' <summary>
    ''' Creates a list for fach: every pl_mn slot gets weight 1 and label "mü", the pl_sa labels
    ''' start empty, and then one row is added for each student listed through top.top.
    ''' </summary>
    Sub New(ByRef titel As String, ByRef fach As FData)
        L_FData = fach
        L_Name = titel
        touch = 0
        Sortierung = 0
        For n = 0 To 14
            pl_mg(n) = 1
            pl_ma(n) = "mü"
        Next
        For n = 0 To 6
            pl_ssa(n) = ""
        Next

        ' Must follow the default loops, because SchuelerHinzufügen copies pl_ssa, pl_ma and pl_mg
        ' into each row it creates.
        SchuelerSync()
        L_Unsichtbar = False

        versteckt = False
        anzeigenAlle = False
        printkomma = False

        ' A new list always counts as an unsaved change and gets today as its change date.
        mw.ischanged = True
        AenderungSetzen()

    End Sub

    ''' <summary>
    ''' Builds a copy of Liste for fach, taking over its defaults, settings and every row's entries
    ''' through Liste's accessors; the copy then gets a fresh change date rather than Liste's.
    ''' </summary>
    Sub New(ByRef Liste As NG_Hauptliste, ByRef fach As FData)
        L_FData = fach
        L_Name = Liste.titel
        touch = 0

        Sortierung = Liste.Sortierung

        For n = 0 To 14
            pl_mg(n) = Liste.pl_mg(n)
            pl_ma(n) = Liste.pl_ma(n)
        Next
        For n = 0 To 6
            pl_ssa(n) = Liste.pl_ssa(n)
        Next
        ' Rows 0 to 90 are copied one by one; Hj_gueltigx ignores row 90, so in the copy that row
        ' keeps False in both half-year flags.
        For n = 0 To 90
            L_Schueler(n) = Liste.SchuelerId(n)
            For l = 0 To 1
                Hj_gueltigx(n, l) = Liste.Hj_gueltigx(n, l)
            Next
            ' Copies pl_sa slots 0 to 5 here and pl_mn slots 0 to 13 below, the same ranges
            ' speichern writes, so a copy holds what a save and reload would.
            For l = 0 To 5
                pl_sa(n, l) = Liste.sax(n, l)
                pl_sad(n, l) = Liste.sad(n, l)
            Next
            For l = 0 To 13
                pl_mn(n, l) = Liste.mn(n, l)
                pl_mnd(n, l) = Liste.mnd(n, l)
                pl_mne(n, l) = Liste.mne(n, l)
                pl_meg(n, l) = Liste.meg(n, l)
            Next
            pl_legast(n) = Liste.legastx(n)
            pl_aps(n) = Liste.pl_aps(n)
            pl_apm(n) = Liste.pl_apm(n)
            pl_ahj11(n) = Liste.pl_ahj11(n)
            For l = 0 To 2
                pl_ahjg(n, l) = Liste.pl_ahjg(n, l)
            Next
        Next
        ' Runs after the copy so that students listed through top.top but absent from Liste get
        ' new rows seeded with the copied defaults.
        SchuelerSync()
        L_Unsichtbar = False

        versteckt = Liste.versteckt
        anzeigenAlle = Liste.anzeigenAlle
        printkomma = Liste.printkomma

        mw.ischanged = True
        AenderungSetzen()
    End Sub


    ''' <summary>
    ''' Loads a list from file, reading one value per line in the order speichern writes them; level
    ''' tells which per-row fields the file contains, and for a lower level those fields get
    ''' defaults. Strings become numbers and flags through implicit conversion.
    ''' </summary>
    Sub New(ByVal file As StringSave, ByVal level As Integer, fa As FData)

        L_FData = fa
        touch = 0
        Dim id As String
        Dim i As Integer

        ' The first read is the name, so the caller must already have consumed the "<Hauptliste>"
        ' line that speichern writes first.
        L_Name = file.readline
        pl_lastchange = file.readline
        For i = 0 To 5
            pl_ssa(i) = file.readline
        Next
        For i = 0 To 13
            pl_mg(i) = file.readline
            pl_ma(i) = file.readline
        Next

        L_Unsichtbar = file.readline
        versteckt = file.readline
        Sortierung = file.readline
        anzeigenAlle = file.readline
        printkomma = file.readline
        ' Each row block starts with its student id; the line "</Hauptliste>" in that position
        ' ends the loop, so a list without rows stops right here.
        id = file.readline
        i = 0
        Do While id <> "</Hauptliste>"
            L_Schueler(i) = id
            For l = 0 To 1
                Hj_gueltigx(i, l) = file.readline
            Next
            For l = 0 To 5
                pl_sa(i, l) = file.readline
                pl_sad(i, l) = file.readline
            Next
            For l = 0 To 13
                pl_mn(i, l) = file.readline
                pl_mnd(i, l) = file.readline
                pl_mne(i, l) = file.readline
                pl_meg(i, l) = file.readline
            Next
            pl_legast(i) = file.readline
            ' Level 1 files carry no exam scores; both become -1, so Pruefungsergebnis returns -1
            ' for these rows.
            If level > 1 Then
                pl_aps(i) = file.readline
                pl_apm(i) = file.readline
            Else
                pl_aps(i) = -1
                pl_apm(i) = -1
            End If
            ' Below level 3 the extra score is empty and all three inclusion flags are True, so
            ' Abschlussergebnis weighs both half-years and the exam only.
            If level > 2 Then
                pl_ahj11(i) = file.readline
                For l = 0 To 2
                    pl_ahjg(i, l) = file.readline
                Next
            Else
                pl_ahj11(i) = -1
                For l = 0 To 2
                    pl_ahjg(i, l) = True
                Next
            End If

            ' Reads the next row's id or the closing tag before the row counter moves on.
            id = file.readline
            i += 1

            ' bugfix im Mai 2012 für einen vermutlich durch irgendeinen alten Bug korrupten Datensatz
            If i > 90 Then
                ' The check follows the increment, so it fires once row 90 has been filled: rows 0
                ' to 90 are read, then the message is shown and loading stops.
                MsgBox("Fehler beim Laden von " & titel)
                Finalize()
                Exit Do
            End If

        Loop

    End Sub

    ''' <summary>
    ''' Writes the list as the line sequence the loading constructor reads, framed by
    ''' "&lt;Hauptliste&gt;" and "&lt;/Hauptliste&gt;"; a field added here must be added there in
    ''' the same position.
    ''' </summary>
    Public Overrides Sub speichern(ByVal file As StringSave)
        file.WriteLine("<Hauptliste>")
        file.WriteLine(L_Name)
        file.WriteLine(pl_lastchange)
        For i = 0 To 5
            file.WriteLine(pl_ssa(i))
        Next
        For i = 0 To 13
            file.WriteLine(pl_mg(i))
            file.WriteLine(pl_ma(i))
        Next
        file.WriteLine(L_Unsichtbar)
        file.WriteLine(versteckt)
        file.WriteLine(Sortierung)
        file.WriteLine(anzeigenAlle)
        file.WriteLine(printkomma)
        ' Only rows 0 to 89 are written, and only those whose L_Schueler entry converts to True,
        ' the same test SchuelerHinzufügen uses to tell an occupied slot from a free one.
        For i = 0 To 89
            If L_Schueler(i) Then
                file.WriteLine(L_Schueler(i))
                For l = 0 To 1
                    file.WriteLine(Hj_gueltigx(i, l))
                Next
                For l = 0 To 5
                    file.WriteLine(pl_sa(i, l))
                    file.WriteLine(pl_sad(i, l))
                Next
                For l = 0 To 13
                    file.WriteLine(pl_mn(i, l))
                    file.WriteLine(pl_mnd(i, l))
                    file.WriteLine(pl_mne(i, l))
                    file.WriteLine(pl_meg(i, l))
                Next
                file.WriteLine(pl_legast(i))
                ' The exam scores, extra score and flags are always written, so a saved file must
                ' be read back with level greater than 2, or these lines would be taken for the
                ' next row's id.
                file.WriteLine(pl_aps(i))
                file.WriteLine(pl_apm(i))
                file.WriteLine(pl_ahj11(i))
                For l = 0 To 2
                    file.WriteLine(pl_ahjg(i, l))
                Next
            End If
        Next
        file.WriteLine("</Hauptliste>")
    End Sub


    ''' <summary>
    ''' Plain wrapper around pl_touch; all three constructors reset it to 0.
    ''' </summary>
    Public Property touch As Integer
        Get
            touch = pl_touch
        End Get
        Set(ByVal value As Integer)
            pl_touch = value
        End Set
    End Property

    ''' <summary>
    ''' Flags the change before disposal; unlike the other members it first checks that mw is set.
    ''' </summary>
    Public Overrides Sub kill()
        If Not mw Is Nothing Then mw.ischanged = True
        Finalize()
    End Sub
    ''' <summary>
    ''' Fixed type name returned for this kind of list.
    ''' </summary>
    Public Overrides ReadOnly Property type As String
        Get
            type = "Hauptliste"
        End Get
    End Property

    ''' <summary>
    ''' Fixed type number returned for this kind of list.
    ''' </summary>
    Public Overrides ReadOnly Property typenr As Integer
        Get
            typenr = 11
        End Get
    End Property

    ''' <summary>
    ''' DateString yields month-day-year separated by dashes; characters 4-5 (day), 1-2 (month) and
    ''' 7-10 (year) are joined into day.month.year. Every setter of row data or defaults calls this
    ''' after a real change.
    ''' </summary>
    Public Sub AenderungSetzen()
        pl_lastchange = Mid(DateString, 4, 2) & "." & Mid(DateString, 1, 2) & "." & Mid(DateString, 7, 4)
    End Sub

    ''' <summary>
    ''' Change date as day.month.year text, kept in datum; AenderungSetzen renews it, the loading
    ''' constructor restores it and speichern writes it.
    ''' </summary>
    Public Property pl_lastchange As String
        Get
            pl_lastchange = datum
        End Get
        Set(ByVal value As String)
            datum = value
        End Set
    End Property

    ''' <summary>
    ''' Adds a row for id if top.top.top accepts the id and the list does not yet hold it; an id
    ''' already present changes nothing, and an unaccepted id only shows a message.
    ''' </summary>
    Public Overridable Sub SchuelerHinzufügen(id As Integer)
        If top.top.top.SchuelerIdgueltig(id) Then
            If Me.IstSchueler(id) = False Then
                Dim index As Integer = 0

                ' Finds the first free slot, stopping at 90; a slot is free when its L_Schueler
                ' entry converts to False.
                Do While L_Schueler(index)
                    index += 1
                    If index = 90 Then Exit Do
                Loop

                ' Rows 0 to 89 are all taken, so the id is refused with a message and nothing
                ' changes.
                If index = 90 Then
                    MsgBox("Fehler: Die Hauptliste enthält bereits 90 Einträge über Schülerdaten.", MsgBoxStyle.Critical, My.Resources.progname)
                    Exit Sub
                End If

                L_Schueler(index) = id
                ' A new row counts in both half-years and in all three inclusion flags. Every
                ' grade slot starts empty (-1), with label and weight copied from the list
                ' defaults, so later changes to the defaults only reach existing rows through a
                ' setter called with alle.
                For i = 0 To 1
                    Me.Hj_gueltigx(index, i) = True
                Next
                For i = 0 To 6
                    pl_sa(index, i) = -1
                    pl_sad(index, i) = pl_ssa(i)
                Next
                For i = 0 To 14
                    pl_mn(index, i) = -1
                    pl_mnd(index, i) = pl_ma(i)
                    pl_mne(index, i) = ""
                    pl_meg(index, i) = pl_mg(i)
                Next
                pl_legast(index) = False
                pl_aps(index) = -1
                pl_apm(index) = -1
                pl_ahj11(index) = -1
                For i = 0 To 2
                    pl_ahjg(index, i) = True
                Next

                AenderungSetzen()
                L_Schuelerzahl = index
                mw.ischanged = True
            End If
        Else
            MsgBox("Fehler: Die Id führt zu keinem gültigen Schüler.", MsgBoxStyle.Exclamation, My.Resources.progname)
        End If
    End Sub

    ''' <summary>
    ''' Adds a row for every student id listed through top.top that the list lacks; existing rows,
    ''' including those of students no longer listed there, stay untouched.
    ''' </summary>
    Public Sub SchuelerSync()
        For index = 0 To top.top.Schuelerzahl - 1
            If Not IstSchueler(top.top.SchuelerSID(index)) Then SchuelerHinzufügen(top.top.SchuelerSID(index))
        Next
    End Sub

    ''' <summary>
    ''' Default property, so list(i) reads or sets the flag of row i. Rows outside 0 to 89 read as
    ''' False and ignore writes; only a write that changes the flag marks the change.
    ''' </summary>
    Default Public Overridable Property legastx(ByVal schueler As Integer) As Boolean
        Get
            If schueler >= 0 And schueler < 90 Then
                legastx = pl_legast(schueler)
            Else
                legastx = False
            End If
        End Get
        Set(ByVal value As Boolean)
            If schueler >= 0 And schueler < 90 Then
                If pl_legast(schueler) <> value Then
                    pl_legast(schueler) = value
                    mw.ischanged = True
                    AenderungSetzen()
                End If
            End If
        End Set
    End Property

    ''' <summary>
    ''' Same flag looked up by student id through SchuelerIndex.
    ''' </summary>
    Public Overridable ReadOnly Property legastID(ByVal ID As Integer) As Boolean
        Get
            legastID = legastx(SchuelerIndex(ID))
        End Get
    End Property

    ''' <summary>
    ''' Row count for display: every row of the list when anzeigenAlle is set, otherwise the student
    ''' count from top.top.
    ''' </summary>
    Public ReadOnly Property Schuelerzeilen As Integer
        Get
            If anzeigenAlle Then
                Schuelerzeilen = AnzSchueler
            Else
                Schuelerzeilen = top.top.Schuelerzahl
            End If
        End Get
    End Property

    ''' <summary>
    ''' Counts distinct class names among the first AnzSchueler rows by comparing each row's class
    ''' with the names already collected. A row whose id does not resolve through mw.hauptdaten is
    ''' never matched, so each such row adds its own "Gelöscht" entry; for example, rows in 9a, 9a
    ''' and 9b plus two unresolved ids give 4.
    ''' </summary>
    Public ReadOnly Property Klassenzeilen As Integer
        Get
            Dim klassen(40) As String
            Dim z As Integer = 0
            For n = 0 To AnzSchueler - 1
                Dim neu As Boolean = True
                For m = 0 To z - 1
                    If Not mw.hauptdaten.SchuelerVonId(L_Schueler(n)) Is Nothing Then
                        If klassen(m) = mw.hauptdaten.SchuelerVonId(L_Schueler(n)).Klasse Then
                            neu = False
                            Exit For
                        End If
                    End If
                Next
                If neu Then
                    If Not mw.hauptdaten.SchuelerVonId(L_Schueler(n)) Is Nothing Then
                        klassen(z) = mw.hauptdaten.SchuelerVonId(L_Schueler(n)).Klasse
                        z += 1
                    Else
                        klassen(z) = "Gelöscht"
                        z += 1
                    End If
                End If
            Next
            Klassenzeilen = z
        End Get
    End Property


    ''' <summary>
    ''' Half-year flag by row index; rows outside 0 to 89 read False and ignore writes, while
    ''' halbjahr is not range-checked. Only a real change sets mw.ischanged and the change date.
    ''' </summary>
    Public Property Hj_gueltigx(ByVal schueler As Integer, ByVal halbjahr As Integer) As Boolean
        Get
            If schueler >= 0 And schueler < 90 Then
                Hj_gueltigx = pl_gueltig(schueler, halbjahr)
            Else
                Hj_gueltigx = False
            End If
        End Get
        Set(ByVal value As Boolean)
            If schueler >= 0 And schueler < 90 Then
                If pl_gueltig(schueler, halbjahr) <> value Then
                    pl_gueltig(schueler, halbjahr) = value
                    mw.ischanged = True
                    AenderungSetzen()
                End If
            End If
        End Set
    End Property

    ''' <summary>
    ''' Same flag looked up by student id through SchuelerIndex.
    ''' </summary>
    Public Property Hj_gueltigID(ByVal Id As Integer, ByVal halbjahr As Integer) As Boolean
        Get
            Return Hj_gueltigx(SchuelerIndex(Id), halbjahr)
        End Get
        Set(value As Boolean)
            Hj_gueltigx(SchuelerIndex(Id), halbjahr) = value
        End Set
    End Property

    ''' <summary>
    ''' Another name for Hj_gueltigID; HalbjahresErgebnisStr uses it to decide on parentheses.
    ''' </summary>
    Public Property Hj_zaehlen(ByVal id As Integer, ByVal hj As Integer) As Boolean
        Get
            Hj_zaehlen = Hj_gueltigID(id, hj)
        End Get
        Set(value As Boolean)
            Hj_gueltigID(id, hj) = value
        End Set

    End Property

    ''' <summary>
    ''' Weighted mean of the seven pl_mn slots of a half-year: each slot holding 0 or more adds its
    ''' value times its pl_meg weight, and the sum is divided by the weights used. For example, 10
    ''' with weight 1 and 12 with weight 2, rest empty, give (10 + 24) / 3 = 11.333. Returns -1 for
    ''' an unknown id or when no filled slot carries a positive weight.
    ''' </summary>
    Public ReadOnly Property SchnittSonst(ByVal id As Integer, ByVal halbjahr As Integer) As Double
        Get
            If Me.IstSchueler(id) Then
                Dim gewichte As Double = 0
                Dim ges As Double = 0


                For n = 0 To 6
                    ' Slot n + 7 * halbjahr maps half-year 0 to slots 0-6 and half-year 1 to slots
                    ' 7-13.
                    If pl_mn(SchuelerIndex(id), n + 7 * halbjahr) >= 0 Then
                        ges += pl_mn(SchuelerIndex(id), n + 7 * halbjahr) * pl_meg(SchuelerIndex(id), n + 7 * halbjahr)
                        gewichte += pl_meg(SchuelerIndex(id), n + 7 * halbjahr)
                    End If
                Next
                If gewichte > 0 Then SchnittSonst = ges / gewichte Else SchnittSonst = -1
            Else
                SchnittSonst = -1
            End If
        End Get
    End Property

    ''' <summary>
    ''' Plain mean of the filled pl_sa slots of a half-year, used instead of the single slots for
    ''' rows with the legastx flag. Returns -1 for an unknown id, when top.Schulaufgabenzahl is 0,
    ''' or when no slot holds 0 or more.
    ''' </summary>
    Public ReadOnly Property SchnittSA(ByVal id As Integer, ByVal halbjahr As Integer) As Double
        Get
            If Me.IstSchueler(id) And top.Schulaufgabenzahl > 0 Then
                Dim anzahl As Integer = 0
                Dim ges As Integer = 0

                ' The bound top.Schulaufgabenzahl / 2 - 1 is a Double: with 4 it is 1, so slots 0
                ' and 1 (or 3 and 4) are read; with 3 it is 0.5, so only slot 0 (or 3) is read.
                For n = 0 To top.Schulaufgabenzahl / 2 - 1
                    If pl_sa(SchuelerIndex(id), n + 3 * halbjahr) >= 0 Then
                        ' Kein Restschnitt
                        ges += pl_sa(SchuelerIndex(id), n + 3 * halbjahr)
                        anzahl += 1
                    End If
                Next
                ' ges and anzahl are integers, but / yields a Double, so the values 8 and 11 give
                ' 9.5.
                If anzahl > 0 Then SchnittSA = ges / anzahl Else SchnittSA = -1
            Else
                SchnittSA = -1
            End If
        End Get
    End Property

    ''' <summary>
    ''' Half-year average: SchnittSonst, if present, counts as one value. The pl_sa slots then
    ''' either add each filled slot as a value of its own or, for rows with the legastx flag, add
    ''' only their mean. For example, SchnittSonst 10 and slots 6 and 8 give (10 + 6 + 8) / 3 = 8,
    ''' but with the flag (10 + 7) / 2 = 8.5. Returns -1 when nothing is filled.
    ''' </summary>
    Public ReadOnly Property SchnittHalbjahr(ByVal id As Integer, ByVal halbjahr As Integer) As Double
        Get
            If Me.IstSchueler(id) Then
                Dim anzahl, punktsumme As Double
                If SchnittSonst(id, halbjahr) >= 0 Then
                    anzahl = 1
                    punktsumme = SchnittSonst(id, halbjahr)
                Else
                    anzahl = 0
                    punktsumme = 0
                End If

                If legastID(id) Then
                    If SchnittSA(id, halbjahr) >= 0 Then
                        punktsumme += SchnittSA(id, halbjahr)
                        anzahl += 1
                    End If
                ElseIf top.Schulaufgabenzahl > 0 Then
                    ' Same slot range as SchnittSA: half-year h reads from slot 3*h, as many slots
                    ' as the loop bound allows.
                    For n = 0 To top.Schulaufgabenzahl / 2 - 1
                        If pl_sa(SchuelerIndex(id), n + 3 * halbjahr) >= 0 Then
                            punktsumme += pl_sa(SchuelerIndex(id), n + 3 * halbjahr)
                            anzahl += 1
                        End If
                    Next
                End If

                If anzahl > 0 Then SchnittHalbjahr = punktsumme / anzahl Else SchnittHalbjahr = -1
            Else
                SchnittHalbjahr = -1
            End If
        End Get
    End Property
    ''' <summary>
    ''' Whole points for a half-year, or -1 when there is no average.
    ''' </summary>
    Public Overridable ReadOnly Property HalbjahresErgebnis(ByVal id As Integer, ByVal halbjahr As Integer) As Integer
        Get
            If Me.IstSchueler(id) Then
                If SchnittHalbjahr(id, halbjahr) >= 0 Then
                    ' An average below 1 becomes 0. Otherwise 0.0049 is added and the implicit
                    ' conversion to Integer rounds to the nearest whole number, so 8.4966 gives 9,
                    ' 8.49 gives 8, and 0.8 gives 0 instead of 1.
                    If SchnittHalbjahr(id, halbjahr) < 1 Then HalbjahresErgebnis = 0 Else HalbjahresErgebnis = SchnittHalbjahr(id, halbjahr) + 0.0049
                Else
                    HalbjahresErgebnis = -1
                End If
            Else
                HalbjahresErgebnis = -1
            End If
        End Get
    End Property
    ''' <summary>
    ''' Year result from the two half-year points; -1 unless both exist.
    ''' </summary>
    Public Overridable ReadOnly Property JahresErgebnis(ByVal id As Integer) As Integer
        Get
            If Me.IstSchueler(id) Then
                If HalbjahresErgebnis(id, 0) >= 0 And HalbjahresErgebnis(id, 1) >= 0 Then
                    ' The mean of two integers ends in .0 or .5; adding 0.0049 makes .5 round up
                    ' in the Integer conversion, so 8 and 9 give 9 instead of the
                    ' round-half-to-even result 8.
                    JahresErgebnis = (HalbjahresErgebnis(id, 0) + HalbjahresErgebnis(id, 1)) / 2 + 0.0049
                Else
                    JahresErgebnis = -1
                End If
            Else
                JahresErgebnis = -1
            End If
        End Get
    End Property

    ''' <summary>
    ''' Half-year average rounded to three decimals, as text with exactly three decimals, or empty
    ''' when there is none. The padding looks for a comma as the decimal separator: 8 becomes
    ''' "8,000" and 8,5 becomes "8,500".
    ''' </summary>
    Public Overridable ReadOnly Property SchnittHalbjahrStr(ByVal id As Integer, ByVal halbjahr As Integer) As String
        Get
            Dim schnitt As Double = Math.Round(SchnittHalbjahr(id, halbjahr), 3)
            If schnitt < 0 Then
                SchnittHalbjahrStr = ""
            Else
                SchnittHalbjahrStr = schnitt
                If InStr(SchnittHalbjahrStr, ",") = 0 Then SchnittHalbjahrStr = SchnittHalbjahrStr & ",000"
                ' Two appends are enough because after the comma check at most two decimals can be
                ' missing; for "8,5" the comma is at position 2, so the text grows until its
                ' length reaches 5.
                If Len(SchnittHalbjahrStr) < InStr(SchnittHalbjahrStr, ",") + 3 Then SchnittHalbjahrStr = SchnittHalbjahrStr & "0"
                If Len(SchnittHalbjahrStr) < InStr(SchnittHalbjahrStr, ",") + 3 Then SchnittHalbjahrStr = SchnittHalbjahrStr & "0"
            End If
        End Get
    End Property
    ''' <summary>
    ''' Same formatting as SchnittHalbjahrStr, applied to SchnittSonst.
    ''' </summary>
    Public Overridable ReadOnly Property SchnittSonstStr(ByVal id As Integer, ByVal halbjahr As Integer) As String
        Get
            Dim schnitt As Double = Math.Round(SchnittSonst(id, halbjahr), 3)
            If schnitt < 0 Then
                SchnittSonstStr = ""
            Else
                SchnittSonstStr = schnitt
                If InStr(SchnittSonstStr, ",") = 0 Then SchnittSonstStr = SchnittSonstStr & ",000"
                If Len(SchnittSonstStr) < InStr(SchnittSonstStr, ",") + 3 Then SchnittSonstStr = SchnittSonstStr & "0"
                If Len(SchnittSonstStr) < InStr(SchnittSonstStr, ",") + 3 Then SchnittSonstStr = SchnittSonstStr & "0"
            End If
        End Get
    End Property
    ''' <summary>
    ''' Half-year points as text, empty when missing; with gu set, a half-year whose Hj_zaehlen flag
    ''' is off is shown in parentheses, for example "(7)".
    ''' </summary>
    Public Overridable ReadOnly Property HalbjahresErgebnisStr(ByVal id As Integer, ByVal halbjahr As Integer, Optional gu As Boolean = False) As String
        Get
            If Me.IstSchueler(id) Then
                If HalbjahresErgebnis(id, halbjahr) >= 0 Then
                    If gu And Not Hj_zaehlen(id, halbjahr) Then
                        HalbjahresErgebnisStr = "(" & HalbjahresErgebnis(id, halbjahr) & ")"
                    Else
                        HalbjahresErgebnisStr = HalbjahresErgebnis(id, halbjahr)
                    End If
                Else
                    HalbjahresErgebnisStr = ""
                End If
            Else
                HalbjahresErgebnisStr = ""
            End If
        End Get
    End Property
    ''' <summary>
    ''' Year points as text, empty when there is no year result.
    ''' </summary>
    Public Overridable ReadOnly Property JahresErgebnisStr(ByVal id As Integer) As String
        Get
            If Me.IstSchueler(id) Then
                If JahresErgebnis(id) >= 0 Then
                    JahresErgebnisStr = JahresErgebnis(id)
                Else
                    JahresErgebnisStr = ""
                End If
            Else
                JahresErgebnisStr = ""
            End If
        End Get
    End Property


    ''' <summary>
    ''' Default label of pl_sa slot nummer; outside 0 to 6 it reads empty and ignores writes.
    ''' </summary>
    Public Overridable Property ssa(ByVal nummer As Integer, Optional ByVal alle As Boolean = False) As String
        Get
            If nummer >= 0 And nummer < 7 Then
                ssa = pl_ssa(nummer)
            Else
                ssa = ""
            End If
        End Get
        Set(ByVal value As String)
            If nummer >= 0 And nummer < 7 Then
                If pl_ssa(nummer) <> value Then
                    pl_ssa(nummer) = value
                    AenderungSetzen()
                    mw.ischanged = True
                End If
                ' With alle the value is also written into that slot's label in every row from 0
                ' to 90 through sad, even if the default itself was unchanged; sad only flags rows
                ' whose label really differs.
                If alle Then
                    For n = 0 To 90
                        sad(n, nummer) = value
                    Next
                End If
            End If
        End Set
    End Property

    ''' <summary>
    ''' Default label of pl_mn slot nummer (0 to 14), with the same rules as ssa.
    ''' </summary>
    Public Overridable Property ma(ByVal nummer As Integer, Optional ByVal alle As Boolean = False) As String
        Get
            If nummer >= 0 And nummer < 15 Then
                ma = pl_ma(nummer)
            Else
                ma = ""
            End If
        End Get
        Set(ByVal value As String)
            If nummer >= 0 And nummer < 15 Then
                If pl_ma(nummer) <> value Then
                    pl_ma(nummer) = value
                    AenderungSetzen()
                    mw.ischanged = True
                End If
                ' With alle the label is copied into every row's pl_mnd entry through mnd, whether
                ' or not the default changed.
                If alle Then
                    For n = 0 To 90
                        mnd(n, nummer) = value
                    Next
                End If
            End If
        End Set
    End Property

    ''' <summary>
    ''' Default weight of pl_mn slot nummer; it reads -1 outside 0 to 14, and a new default must lie
    ''' between 0 and 10.
    ''' </summary>
    Public Overridable Property mg(ByVal nummer As Integer, Optional ByVal warn As Boolean = False, Optional ByVal alle As Boolean = False) As Double
        Get
            If nummer >= 0 And nummer < 15 Then
                mg = pl_mg(nummer)
            Else
                mg = -1
            End If
        End Get
        Set(ByVal value As Double)
            If nummer >= 0 And nummer < 15 Then
                If pl_mg(nummer) <> value Then
                    If value >= 0 And value <= 10 Then
                        Dim erg As MsgBoxResult
                        ' Without warn the change is applied without asking. If the user answers
                        ' No, the default and the rows stay unchanged.
                        If warn Then erg = MsgBox("Soll die Gewichtung geändert werden?", MsgBoxStyle.YesNo, My.Resources.progname) Else erg = MsgBoxResult.Yes
                        If erg = MsgBoxResult.Yes Then
                            ' Rounds up to one decimal: 1.23 is stored as 1.3, while 2 stays 2.
                            pl_mg(nummer) = Math.Ceiling(value * 10) / 10
                            AenderungSetzen()
                            mw.ischanged = True
                        Else
                            Exit Property
                        End If
                    End If
                End If
                ' This is also reached when value equals the stored default or lies outside 0 to
                ' 10. meg then writes each row without asking, and its own range check drops
                ' values outside 0 to 10; row weights are rounded the same way as the default.
                If alle Then
                    For n = 0 To 90
                        meg(n, nummer) = value
                    Next
                End If
            End If
        End Set
    End Property


    ''' <summary>
    ''' Reads or writes pl_sa slot nummer of row index. Reads outside rows 0 to 90 or slots 0 to 6
    ''' give -1; writes outside -2 to 15 are dropped without notice.
    ''' </summary>
    Public Overridable Property sax(ByVal index As Integer, ByVal nummer As Integer, Optional ByVal warn As Boolean = False) As Integer
        Get
            If index >= 0 And index < 91 And nummer >= 0 And nummer < 7 Then
                sax = pl_sa(index, nummer)
            Else
                sax = -1
            End If
        End Get
        Set(ByVal value As Integer)
            If index >= 0 And index < 91 And nummer >= 0 And nummer < 7 Then

                If value >= -2 And value < 16 Then
                    Dim erg As MsgBoxResult
                    Dim alt As String
                    ' alt renders the current value for the question text: -2 as "-", -1 as empty,
                    ' otherwise the number.
                    Select Case pl_sa(index, nummer)
                        Case -2
                            alt = "-"
                        Case -1
                            alt = ""
                        Case Else
                            alt = pl_sa(index, nummer)
                    End Select
                    ' With warn, the user is asked only when the cell already holds something (not
                    ' -1) and the new value differs, so filling an empty cell never asks. The
                    ' wording depends on whether the new value is "-", empty or a number, and
                    ' answering No leaves the cell as it was.
                    If warn And pl_sa(index, nummer) <> -1 And value <> pl_sa(index, nummer) Then
                        Select Case value
                            Case -2
                                erg = MsgBox("Soll der Eintrag überschrieben werden?" & vbLf & vbCr & """" & alt & """ durch ""-""", MsgBoxStyle.YesNo, My.Resources.progname)
                            Case -1
                                erg = MsgBox("Soll der Eintrag """ & alt & """ gelöscht werden?", MsgBoxStyle.YesNo, My.Resources.progname)
                            Case Else
                                erg = MsgBox("Soll der Eintrag überschrieben werden?" & vbLf & vbCr & """" & alt & """ durch """ & value & """", MsgBoxStyle.YesNo, My.Resources.progname)
                        End Select

                    Else
                        erg = MsgBoxResult.Yes
                    End If
                    If erg = MsgBoxResult.Yes Then
                        ' Even after Yes, only a real change sets mw.ischanged and the change
                        ' date.
                        If pl_sa(index, nummer) <> value Then
                            pl_sa(index, nummer) = value
                            mw.ischanged = True
                            AenderungSetzen()
                        End If
                    End If
                End If
            End If
        End Set
    End Property

    ''' <summary>
    ''' pl_sa slot access by student id; an unknown id reads -1 and ignores writes.
    ''' </summary>
    Public Overridable Property sabyid(ByVal id As Integer, ByVal nummer As Integer, Optional ByVal warn As Boolean = False) As Integer
        Get
            If Me.IstSchueler(id) Then sabyid = sax(SchuelerIndex(id), nummer, warn) Else sabyid = -1
        End Get
        Set(ByVal value As Integer)
            If Me.IstSchueler(id) Then sax(SchuelerIndex(id), nummer, warn) = value
        End Set
    End Property


    ''' <summary>
    ''' Reads or writes pl_mn slot nummer of row index with the same ranges, codes and confirmation
    ''' rules as sax, but for slots 0 to 14.
    ''' </summary>
    Public Overridable Property mn(ByVal index As Integer, ByVal nummer As Integer, Optional ByVal warn As Boolean = False) As Integer
        Get
            If index >= 0 And index < 91 And nummer >= 0 And nummer < 15 Then
                mn = pl_mn(index, nummer)
            Else
                mn = -1
            End If
        End Get
        Set(ByVal value As Integer)
            If index >= 0 And index < 91 And nummer >= 0 And nummer < 15 Then
                If value >= -2 And value < 16 Then
                    Dim erg As MsgBoxResult
                    Dim alt As String
                    Select Case pl_mn(index, nummer)
                        Case -2
                            alt = "-"
                        Case -1
                            alt = ""
                        Case Else
                            alt = pl_mn(index, nummer)
                    End Select
                    If warn And pl_mn(index, nummer) <> -1 And value <> pl_mn(index, nummer) Then
                        Select Case value
                            Case -2
                                erg = MsgBox("Soll der Eintrag überschrieben werden?" & vbLf & vbCr & """" & alt & """ durch ""-""", MsgBoxStyle.YesNo, My.Resources.progname)
                            Case -1
                                erg = MsgBox("Soll der Eintrag """ & alt & """ gelöscht werden?", MsgBoxStyle.YesNo, My.Resources.progname)
                            Case Else
                                erg = MsgBox("Soll der Eintrag überschrieben werden?" & vbLf & vbCr & """" & alt & """ durch """ & value & """", MsgBoxStyle.YesNo, My.Resources.progname)
                        End Select
                    Else
                        erg = MsgBoxResult.Yes
                    End If
                    If erg = MsgBoxResult.Yes Then
                        If pl_mn(index, nummer) <> value Then
                            pl_mn(index, nummer) = value
                            mw.ischanged = True
                            AenderungSetzen()
                        End If
                    End If
                End If
            End If
        End Set
    End Property

    ''' <summary>
    ''' pl_mn slot access by student id; an unknown id reads -1 and ignores writes.
    ''' </summary>
    Public Overridable Property mnbyid(ByVal id As Integer, ByVal nummer As Integer, Optional ByVal warn As Boolean = False) As Integer
        Get
            If Me.IstSchueler(id) Then mnbyid = mn(SchuelerIndex(id), nummer, warn) Else mnbyid = -1
        End Get
        Set(ByVal value As Integer)
            If Me.IstSchueler(id) Then mn(SchuelerIndex(id), nummer, warn) = value
        End Set
    End Property

    ''' <summary>
    ''' Label of pl_sa slot nummer in row index; empty outside range, and only a real change marks
    ''' the list changed.
    ''' </summary>
    Public Overridable Property sad(ByVal index As Integer, ByVal nummer As Integer) As String
        Get
            If index >= 0 And index < 91 And nummer >= 0 And nummer < 7 Then
                sad = pl_sad(index, nummer)
            Else
                sad = ""
            End If
        End Get
        Set(ByVal value As String)
            If index >= 0 And index < 91 And nummer >= 0 And nummer < 7 Then
                If pl_sad(index, nummer) <> value Then
                    pl_sad(index, nummer) = value
                    AenderungSetzen()
                    mw.ischanged = True
                End If
            End If
        End Set
    End Property

    ''' <summary>
    ''' pl_sa label access by student id; writes for an unknown id are ignored.
    ''' </summary>
    Public Overridable Property sadbyid(ByVal id As Integer, ByVal nummer As Integer) As String
        Get
            If Me.IstSchueler(id) Then sadbyid = sad(SchuelerIndex(id), nummer) Else sadbyid = -1
        End Get
        Set(ByVal value As String)
            If Me.IstSchueler(id) Then sad(SchuelerIndex(id), nummer) = value
        End Set
    End Property


    ''' <summary>
    ''' Label of pl_mn slot nummer in row index, with the same rules as sad.
    ''' </summary>
    Public Overridable Property mnd(ByVal index As Integer, ByVal nummer As Integer) As String
        Get
            If index >= 0 And index < 91 And nummer >= 0 And nummer < 15 Then
                mnd = pl_mnd(index, nummer)
            Else
                mnd = ""
            End If
        End Get
        Set(ByVal value As String)
            If index >= 0 And index < 91 And nummer >= 0 And nummer < 15 Then
                If pl_mnd(index, nummer) <> value Then
                    pl_mnd(index, nummer) = value
                    AenderungSetzen()
                    mw.ischanged = True
                End If
            End If
        End Set
    End Property

    ''' <summary>
    ''' pl_mn label access by student id; writes for an unknown id are ignored.
    ''' </summary>
    Public Overridable Property mndbyid(ByVal id As Integer, ByVal nummer As Integer) As String
        Get
            If Me.IstSchueler(id) Then mndbyid = mnd(SchuelerIndex(id), nummer) Else mndbyid = -1
        End Get
        Set(ByVal value As String)
            If Me.IstSchueler(id) Then mnd(SchuelerIndex(id), nummer) = value
        End Set
    End Property


    ''' <summary>
    ''' Free text of pl_mn slot nummer in row index, with the same rules as sad.
    ''' </summary>
    Public Overridable Property mne(ByVal index As Integer, ByVal nummer As Integer) As String
        Get
            If index >= 0 And index < 91 And nummer >= 0 And nummer < 15 Then
                mne = pl_mne(index, nummer)
            Else
                mne = ""
            End If
        End Get
        Set(ByVal value As String)
            If index >= 0 And index < 91 And nummer >= 0 And nummer < 15 Then
                If pl_mne(index, nummer) <> value Then
                    pl_mne(index, nummer) = value
                    AenderungSetzen()
                    mw.ischanged = True
                End If
            End If
        End Set
    End Property

    ''' <summary>
    ''' Free-text access by student id; writes for an unknown id are ignored.
    ''' </summary>
    Public Overridable Property mnebyid(ByVal id As Integer, ByVal nummer As Integer) As String
        Get
            If Me.IstSchueler(id) Then mnebyid = mne(SchuelerIndex(id), nummer) Else mnebyid = -1
        End Get
        Set(ByVal value As String)
            If Me.IstSchueler(id) Then mne(SchuelerIndex(id), nummer) = value
        End Set
    End Property


    ''' <summary>
    ''' Weight of pl_mn slot nummer in row index, used by SchnittSonst. A new value is only taken
    ''' when it differs and lies between 0 and 10, and then only after confirmation if warn is set;
    ''' it is stored rounded up to one decimal, so 0.25 becomes 0.3.
    ''' </summary>
    Public Overridable Property meg(ByVal index As Integer, ByVal nummer As Integer, Optional ByVal warn As Boolean = False) As Double
        Get
            If index >= 0 And index < 91 And nummer >= 0 And nummer < 15 Then
                meg = pl_meg(index, nummer)
            Else
                meg = ""
            End If
        End Get
        Set(ByVal value As Double)
            If index >= 0 And index < 91 And nummer >= 0 And nummer < 15 Then
                If pl_meg(index, nummer) <> value Then
                    If value >= 0 And value <= 10 Then
                        Dim erg As MsgBoxResult
                        If warn Then erg = MsgBox("Soll die Gewichtung geändert werden?", MsgBoxStyle.YesNo, My.Resources.progname) Else erg = MsgBoxResult.Yes
                        If erg = MsgBoxResult.Yes Then
                            pl_meg(index, nummer) = Math.Ceiling(value * 10) / 10
                            AenderungSetzen()
                            mw.ischanged = True
                        End If
                    End If
                End If
            End If
        End Set
    End Property

    ''' <summary>
    ''' Weight access by student id; warn reaches only the setter.
    ''' </summary>
    Public Overridable Property megbyid(ByVal id As Integer, ByVal nummer As Integer, Optional ByVal warn As Boolean = False) As Double
        Get
            If Me.IstSchueler(id) Then megbyid = meg(SchuelerIndex(id), nummer) Else megbyid = -1
        End Get
        Set(ByVal value As Double)
            If Me.IstSchueler(id) Then meg(SchuelerIndex(id), nummer, warn) = value
        End Set
    End Property


    ''' <summary>
    ''' Text form of a pl_sa cell: -2 shows as "-", -1 as empty, anything else as its number.
    ''' </summary>
    Public Overridable Property SaStr(ByVal index As Integer, ByVal nummer As Integer, Optional ByVal warn As Boolean = False) As String
        Get
            Select Case sax(index, nummer)
                Case -2
                    SaStr = "-"
                Case -1
                    SaStr = ""
                Case Else
                    SaStr = sax(index, nummer)
            End Select
        End Get
        Set(ByVal Value As String)
            Select Case Value
                Case "-"
                    sax(index, nummer, warn) = -2
                Case ""
                    sax(index, nummer, warn) = -1
                Case Else
                    ' Numeric text is cut to a whole number with Int, so "7,9" in a comma culture
                    ' becomes 7. Text that is not numeric is stored as "-" (-2), and numbers
                    ' outside -2 to 15, such as "20", leave the cell unchanged because sax drops
                    ' them.
                    If IsNumeric(Value) Then sax(index, nummer, warn) = Int(Value) Else sax(index, nummer, warn) = -2
            End Select
        End Set
    End Property

    ''' <summary>
    ''' Same text mapping as SaStr, addressed by student id.
    ''' </summary>
    Public Overridable Property SaByIdStr(ByVal id As Integer, ByVal nummer As Integer, Optional ByVal warn As Boolean = False) As String
        Get
            Select Case sabyid(id, nummer)
                Case -2
                    SaByIdStr = "-"
                Case -1
                    SaByIdStr = ""
                Case Else
                    SaByIdStr = sabyid(id, nummer)
            End Select
        End Get
        Set(ByVal Value As String)
            Select Case Value
                Case "-"
                    sabyid(id, nummer, warn) = -2
                Case ""
                    sabyid(id, nummer, warn) = -1
                Case Else
                    If IsNumeric(Value) Then sabyid(id, nummer, warn) = Int(Value) Else sabyid(id, nummer, warn) = -2
            End Select

        End Set
    End Property

    ''' <summary>
    ''' Same text mapping as SaStr for pl_mn cells by row index.
    ''' </summary>
    Public Overridable Property MnStr(ByVal index As Integer, ByVal nummer As Integer, Optional ByVal warn As Boolean = False) As String
        Get
            Select Case mn(index, nummer)
                Case -2
                    MnStr = "-"
                Case -1
                    MnStr = ""
                Case Else
                    MnStr = mn(index, nummer)
            End Select
        End Get
        Set(ByVal Value As String)
            Select Case Value
                Case "-"
                    mn(index, nummer, warn) = -2
                Case ""
                    mn(index, nummer, warn) = -1
                Case Else
                    If IsNumeric(Value) Then mn(index, nummer, warn) = Int(Value) Else mn(index, nummer, warn) = -2
            End Select
        End Set
    End Property

    ''' <summary>
    ''' Same text mapping as SaStr for pl_mn cells by student id.
    ''' </summary>
    Public Overridable Property MnByIdStr(ByVal id As Integer, ByVal nummer As Integer, Optional ByVal warn As Boolean = False) As String
        Get
            Select Case mnbyid(id, nummer)
                Case -2
                    MnByIdStr = "-"
                Case -1
                    MnByIdStr = ""
                Case Else
                    MnByIdStr = mnbyid(id, nummer)
            End Select
        End Get
        Set(ByVal Value As String)
            Select Case Value
                Case "-"
                    mnbyid(id, nummer, warn) = -2
                Case ""
                    mnbyid(id, nummer, warn) = -1
                Case Else
                    If IsNumeric(Value) Then mnbyid(id, nummer, warn) = Int(Value) Else mnbyid(id, nummer, warn) = -2
            End Select

        End Set
    End Property


    ''' <summary>
    ''' Counts the students listed through top.top whose half-year points (halbjahr 0 or 1) or, for
    ''' halbjahr 2 or more, year points equal punkte; punkte outside 0 to 15 gives 0. Students
    ''' without a row here score -1 and are never counted.
    ''' </summary>
    Public ReadOnly Property AnzahlPunkte(ByVal punkte As Integer, ByVal halbjahr As Integer) As Integer
        Get
            AnzahlPunkte = 0
            If punkte >= 0 And punkte < 16 Then
                For n = 0 To top.top.Schuelerzahl - 1
                    If halbjahr < 2 Then
                        If HalbjahresErgebnis(top.top.SchuelerSID(n), halbjahr) = punkte Then AnzahlPunkte += 1
                    Else
                        If JahresErgebnis(top.top.SchuelerSID(n)) = punkte Then AnzahlPunkte += 1
                    End If
                Next
            End If
        End Get
    End Property


    ''' <summary>
    ''' Count as text, with "-" in place of 0.
    ''' </summary>
    Public ReadOnly Property AnzahlPunkteStr(ByVal punkte As Integer, ByVal halbjahr As Integer) As String
        Get
            If AnzahlPunkte(punkte, halbjahr) > 0 Then AnzahlPunkteStr = AnzahlPunkte(punkte, halbjahr) Else AnzahlPunkteStr = "-"
        End Get
    End Property

    ''' <summary>
    ''' Mean points over all counted students, built from the AnzahlPunkte histogram as the sum of
    ''' points times count divided by the total count. For example, two students with 10 and one
    ''' with 13 give 33 / 3 = 11, shown as "11,00"; empty when nobody is counted.
    ''' </summary>
    Public ReadOnly Property PunkteSchnittStr(ByVal halbjahr As Integer) As String
        Get
            Dim erg, anzahl As Integer
            anzahl = 0
            erg = 0
            For n = 0 To 15
                erg += n * AnzahlPunkte(n, halbjahr)
                anzahl += AnzahlPunkte(n, halbjahr)
            Next
            If anzahl > 0 Then
                ' CInt(100 * x) / 100 rounds to two decimals; the next lines pad with a comma as
                ' decimal separator, so 10,5 becomes "10,50".
                PunkteSchnittStr = CInt(100 * erg / anzahl) / 100
                If InStr(PunkteSchnittStr, ",") = 0 Then PunkteSchnittStr = PunkteSchnittStr & ",00"
                If Len(PunkteSchnittStr) < InStr(PunkteSchnittStr, ",") + 2 Then PunkteSchnittStr = PunkteSchnittStr & "0"
            Else
                PunkteSchnittStr = ""
            End If
        End Get
    End Property

    ''' <summary>
    ''' Mean grade over the counted students, mapping points to grades in steps of three: 15-13 to
    ''' 1, 12-10 to 2, 9-7 to 3, 6-4 to 4, 3-1 to 5 and 0 to 6. For example, one student with 14 and
    ''' one with 8 give (1 + 3) / 2, shown as "2,00".
    ''' </summary>
    Public ReadOnly Property NotenSchnittStr(ByVal halbjahr As Integer) As String
        Get
            Dim erg, anzahl As Integer
            erg = AnzahlPunkte(15, halbjahr) + AnzahlPunkte(14, halbjahr) + AnzahlPunkte(13, halbjahr) _
            + 2 * (AnzahlPunkte(12, halbjahr) + AnzahlPunkte(11, halbjahr) + AnzahlPunkte(10, halbjahr)) _
            + 3 * (AnzahlPunkte(9, halbjahr) + AnzahlPunkte(8, halbjahr) + AnzahlPunkte(7, halbjahr)) _
            + 4 * (AnzahlPunkte(6, halbjahr) + AnzahlPunkte(5, halbjahr) + AnzahlPunkte(4, halbjahr)) _
            + 5 * (AnzahlPunkte(3, halbjahr) + AnzahlPunkte(2, halbjahr) + AnzahlPunkte(1, halbjahr)) _
            + 6 * (AnzahlPunkte(0, halbjahr))
            anzahl = 0
            For n = 0 To 15
                anzahl += AnzahlPunkte(n, halbjahr)
            Next
            If anzahl > 0 Then
                NotenSchnittStr = CInt(100 * erg / anzahl) / 100
                If InStr(NotenSchnittStr, ",") = 0 Then NotenSchnittStr = NotenSchnittStr & ",00"
                If Len(NotenSchnittStr) < InStr(NotenSchnittStr, ",") + 2 Then NotenSchnittStr = NotenSchnittStr & "0"
            Else
                NotenSchnittStr = ""
            End If
        End Get
    End Property

    ''' <summary>
    ''' Share of counted students with 0 to 3 points, the points NotenSchnittStr maps to grades 5
    ''' and 6, as a percentage with one decimal.
    ''' </summary>
    Public ReadOnly Property Proz56Str(ByVal halbjahr As Integer) As String
        Get
            Dim erg, anzahl As Integer
            erg = AnzahlPunkte(3, halbjahr) + AnzahlPunkte(2, halbjahr) + AnzahlPunkte(1, halbjahr) + AnzahlPunkte(0, halbjahr)
            anzahl = 0
            For n = 0 To 15
                anzahl += AnzahlPunkte(n, halbjahr)
            Next
            If anzahl > 0 Then
                ' CInt(1000 * erg / anzahl) / 10 keeps one decimal: 2 of 7 gives 285.7, rounded to
                ' 286, shown as 28,6%.
                Proz56Str = CInt(1000 * erg / anzahl) / 10 & "%"
            Else
                Proz56Str = ""
            End If
        End Get
    End Property


    ''' <summary>
    ''' Exam points with mu in the role of the second score. When pl_apm is -1 the result is (2 *
    ''' pl_aps + mu) / 3; when pl_apm holds anything else, -2 included, a result exists only if mu
    ''' equals it. Returns -1 when pl_aps is below 0 or the values disagree. For example, pl_aps 9
    ''' and mu 11 give 29 / 3 = 9.667, rounded to 10.
    ''' </summary>
    Public ReadOnly Property WWPruefungsergebnis(ByVal id As Integer, ByVal mu As Integer) As Integer
        Get

            Dim index, ergr As Integer

            ergr = -1
            If Me.IstSchueler(id) Then index = SchuelerIndex(id)
            If index >= 0 And index < 91 Then
                If pl_aps(index) >= 0 Then
                    If pl_apm(index) <> -1 Then

                        If pl_apm(index) = mu Then
                            Dim neu As Double = (2 * pl_aps(index) + pl_apm(index)) / 3
                            If neu < 1 Then neu = 0
                            ' Int(neu + 0.505) rounds up from a fraction of .495, so 9.333 gives
                            ' 9; an average below 1 has already been set to 0.
                            ergr = Int(neu + 0.505)
                        End If
                    Else
                        Dim neu As Double = (2 * pl_aps(index) + mu) / 3
                        If neu < 1 Then neu = 0
                        ergr = Int(neu + 0.505)
                    End If
                End If
            End If
            WWPruefungsergebnis = ergr
        End Get
    End Property

    ''' <summary>
    ''' Text form, empty when there is no result.
    ''' </summary>
    Public ReadOnly Property WWPruefungsergebnisStr(ByVal id As Integer, ByVal mu As Integer) As String
        Get
            If WWPruefungsergebnis(id, mu) >= 0 Then WWPruefungsergebnisStr = WWPruefungsergebnis(id, mu) Else WWPruefungsergebnisStr = ""
        End Get
    End Property

    ''' <summary>
    ''' Colour for the difference between WWPruefungsergebnis and Pruefungsergebnis, from DarkRed at
    ''' -5 through Yellow at 0 to DarkGreen at +5, and LightGray when WWPruefungsergebnis is
    ''' negative. A difference outside -5 to 5 matches no case, so the getter returns the default
    ''' Color value.
    ''' </summary>
    Public ReadOnly Property WWPEFarbe(ByVal id As Integer, ByVal mu As Integer) As Drawing.Color
        Get
            If WWPruefungsergebnis(id, mu) < 0 Then
                WWPEFarbe = Drawing.Color.LightGray
            Else
                Select Case WWPruefungsergebnis(id, mu) - Pruefungsergebnis(id)
                    Case -5
                        WWPEFarbe = Drawing.Color.DarkRed
                    Case -4
                        WWPEFarbe = Drawing.Color.Red
                    Case -3
                        WWPEFarbe = Drawing.Color.OrangeRed
                    Case -2
                        WWPEFarbe = Drawing.Color.DarkOrange
                    Case -1
                        WWPEFarbe = Drawing.Color.Orange
                    Case 0
                        WWPEFarbe = Drawing.Color.Yellow
                    Case 1
                        WWPEFarbe = Drawing.Color.LightGreen
                    Case 2
                        WWPEFarbe = Drawing.Color.GreenYellow
                    Case 3
                        WWPEFarbe = Drawing.Color.LightSeaGreen
                    Case 4
                        WWPEFarbe = Drawing.Color.Green
                    Case 5
                        WWPEFarbe = Drawing.Color.DarkGreen
                End Select
            End If
        End Get
    End Property

    ''' <summary>
    ''' Brush version of WWPEFarbe with the same steps; because it starts at LightGray, a difference
    ''' outside -5 to 5 also yields LightGray rather than an empty value.
    ''' </summary>
    Public ReadOnly Property WWPEBrush(ByVal id As Integer, ByVal mu As Integer) As Drawing.Brush
        Get
            WWPEBrush = Drawing.Brushes.LightGray
            If WWPruefungsergebnis(id, mu) < 0 Then
                WWPEBrush = Drawing.Brushes.LightGray
            Else
                Select Case WWPruefungsergebnis(id, mu) - Pruefungsergebnis(id)
                    Case -5
                        WWPEBrush = Drawing.Brushes.DarkRed
                    Case -4
                        WWPEBrush = Drawing.Brushes.Red
                    Case -3
                        WWPEBrush = Drawing.Brushes.OrangeRed
                    Case -2
                        WWPEBrush = Drawing.Brushes.DarkOrange
                    Case -1
                        WWPEBrush = Drawing.Brushes.Orange
                    Case 0
                        WWPEBrush = Drawing.Brushes.Yellow
                    Case 1
                        WWPEBrush = Drawing.Brushes.LightGreen
                    Case 2
                        WWPEBrush = Drawing.Brushes.GreenYellow
                    Case 3
                        WWPEBrush = Drawing.Brushes.LightSeaGreen
                    Case 4
                        WWPEBrush = Drawing.Brushes.Green
                    Case 5
                        WWPEBrush = Drawing.Brushes.DarkGreen
                End Select
            End If
        End Get
    End Property


    ''' <summary>
    ''' Final points computed as in Abschlussergebnis, but with WWPruefungsergebnis(id, mu) as the
    ''' exam part. It needs both pl_gueltig half-year flags, both half-year points and the exam
    ''' points; otherwise it returns -1.
    ''' </summary>
    Public ReadOnly Property WWAbschlussergebnis(ByVal id As Integer, ByVal mu As Integer) As Integer
        Get

            Dim index, ergr, gewichte, punktsumme As Integer

            ergr = -1

            If Me.IstSchueler(id) Then index = SchuelerIndex(id)

            gewichte = 0
            punktsumme = 0

            If index >= 0 And index < 91 Then
                If pl_gueltig(index, 0) = True And pl_gueltig(index, 1) = True And HalbjahresErgebnis(id, 0) >= 0 And HalbjahresErgebnis(id, 1) >= 0 And WWPruefungsergebnis(id, mu) >= 0 Then
                    ' With an extra score the exam weighs 3 against up to three single values; for
                    ' example, pl_ahj11 10, half-years 9 and 11 and exam 12 with all flags set
                    ' give (10 + 9 + 11 + 36) / 6 = 11.
                    If pl_ahj11(index) >= 0 Then
                        If pl_ahjg(index, 0) Then
                            gewichte = 1
                            punktsumme = pl_ahj11(index)
                        End If
                        If pl_ahjg(index, 1) Then
                            gewichte += 1
                            punktsumme += HalbjahresErgebnis(id, 0)
                        End If
                        If pl_ahjg(index, 2) Then
                            gewichte += 1
                            punktsumme += HalbjahresErgebnis(id, 1)
                        End If
                        gewichte += 3
                        punktsumme += 3 * WWPruefungsergebnis(id, mu)
                        Dim neu As Double = punktsumme / gewichte
                        If neu < 1 Then neu = 0
                        ergr = Int(neu + 0.505)
                    Else
                        ' Without an extra score the exam weighs 2 against up to two half-years:
                        ' 8, 9 and exam 10 give (8 + 9 + 20) / 4 = 9.25, rounded to 9.
                        If pl_ahjg(index, 1) Then
                            gewichte += 1
                            punktsumme += HalbjahresErgebnis(id, 0)
                        End If
                        If pl_ahjg(index, 2) Then
                            gewichte += 1
                            punktsumme += HalbjahresErgebnis(id, 1)
                        End If
                        gewichte += 2
                        punktsumme += 2 * WWPruefungsergebnis(id, mu)
                        Dim neu As Double = punktsumme / gewichte
                        If neu < 1 Then neu = 0
                        ergr = Int(neu + 0.505)
                    End If

                End If
            End If
            WWAbschlussergebnis = ergr
        End Get
    End Property

    ''' <summary>
    ''' Text form, empty when there is no result.
    ''' </summary>
    Public ReadOnly Property WWAbschlussergebnisStr(ByVal id As Integer, ByVal mu As Integer) As String
        Get
            If WWAbschlussergebnis(id, mu) >= 0 Then WWAbschlussergebnisStr = WWAbschlussergebnis(id, mu) Else WWAbschlussergebnisStr = ""
        End Get
    End Property

    ''' <summary>
    ''' Colour for the difference between WWAbschlussergebnis and Abschlussergebnis, stepped like
    ''' WWPEFarbe, with the same default Color value outside -5 to 5.
    ''' </summary>
    Public ReadOnly Property WWAEFarbe(ByVal id As Integer, ByVal mu As Integer) As Drawing.Color
        Get
            If WWAbschlussergebnis(id, mu) < 0 Then
                WWAEFarbe = Drawing.Color.LightGray
            Else
                Select Case WWAbschlussergebnis(id, mu) - Abschlussergebnis(id)
                    Case -5
                        WWAEFarbe = Drawing.Color.DarkRed
                    Case -4
                        WWAEFarbe = Drawing.Color.Red
                    Case -3
                        WWAEFarbe = Drawing.Color.OrangeRed
                    Case -2
                        WWAEFarbe = Drawing.Color.DarkOrange
                    Case -1
                        WWAEFarbe = Drawing.Color.Orange
                    Case 0
                        WWAEFarbe = Drawing.Color.Yellow
                    Case 1
                        WWAEFarbe = Drawing.Color.LightGreen
                    Case 2
                        WWAEFarbe = Drawing.Color.GreenYellow
                    Case 3
                        WWAEFarbe = Drawing.Color.LightSeaGreen
                    Case 4
                        WWAEFarbe = Drawing.Color.Green
                    Case 5
                        WWAEFarbe = Drawing.Color.DarkGreen
                End Select
            End If
        End Get
    End Property

    ''' <summary>
    ''' Brush version of WWAEFarbe; LightGray covers both a missing result and differences outside
    ''' -5 to 5.
    ''' </summary>
    Public ReadOnly Property WWAEBrush(ByVal id As Integer, ByVal mu As Integer) As Drawing.Brush
        Get
            WWAEBrush = Drawing.Brushes.LightGray
            If WWAbschlussergebnis(id, mu) < 0 Then
                WWAEBrush = Drawing.Brushes.LightGray
            Else
                Select Case WWAbschlussergebnis(id, mu) - Abschlussergebnis(id)
                    Case -5
                        WWAEBrush = Drawing.Brushes.DarkRed
                    Case -4
                        WWAEBrush = Drawing.Brushes.Red
                    Case -3
                        WWAEBrush = Drawing.Brushes.OrangeRed
                    Case -2
                        WWAEBrush = Drawing.Brushes.DarkOrange
                    Case -1
                        WWAEBrush = Drawing.Brushes.Orange
                    Case 0
                        WWAEBrush = Drawing.Brushes.Yellow
                    Case 1
                        WWAEBrush = Drawing.Brushes.LightGreen
                    Case 2
                        WWAEBrush = Drawing.Brushes.GreenYellow
                    Case 3
                        WWAEBrush = Drawing.Brushes.LightSeaGreen
                    Case 4
                        WWAEBrush = Drawing.Brushes.Green
                    Case 5
                        WWAEBrush = Drawing.Brushes.DarkGreen
                End Select
            End If
        End Get
    End Property


    ''' <summary>
    ''' Exam points: pl_aps and pl_apm weighted 2 to 1 when both are 0 or more, pl_aps alone when
    ''' pl_apm is -1 or -2, and -1 when pl_aps is below 0. For example, 12 and 9 give 33 / 3 = 11.
    ''' </summary>
    Public ReadOnly Property Pruefungsergebnis(ByVal id As Integer) As Integer
        Get

            Dim index, ergr As Integer

            ergr = -1
            If Me.IstSchueler(id) Then index = SchuelerIndex(id)
            If index >= 0 And index < 91 Then
                If pl_aps(index) >= 0 Then
                    If pl_apm(index) >= 0 Then
                        Dim neu As Double = (2 * pl_aps(index) + pl_apm(index)) / 3
                        If neu < 1 Then neu = 0
                        ' Same rounding as the WW properties: an average below 1 becomes 0, then
                        ' Int(neu + 0.505).
                        ergr = Int(neu + 0.505)
                    Else
                        ergr = pl_aps(index)
                    End If
                End If
            End If
            Pruefungsergebnis = ergr
        End Get
    End Property

    ''' <summary>
    ''' Text form; here a missing result shows as "-", not as an empty string.
    ''' </summary>
    Public ReadOnly Property PruefungsergebnisStr(ByVal id As Integer) As String
        Get
            If Pruefungsergebnis(id) >= 0 Then PruefungsergebnisStr = Pruefungsergebnis(id) Else PruefungsergebnisStr = "-"
        End Get
    End Property

    ''' <summary>
    ''' Final points for a row: both pl_gueltig flags, both half-year points and Pruefungsergebnis
    ''' must exist, otherwise the result is -1.
    ''' </summary>
    Public ReadOnly Property Abschlussergebnis(ByVal id As Integer) As Integer
        Get

            Dim index, ergr, gewichte, punktsumme As Integer

            ergr = -1

            If Me.IstSchueler(id) Then index = SchuelerIndex(id)

            gewichte = 0
            punktsumme = 0

            If index >= 0 And index < 91 Then
                If pl_gueltig(index, 0) = True And pl_gueltig(index, 1) = True And HalbjahresErgebnis(id, 0) >= 0 And HalbjahresErgebnis(id, 1) >= 0 And Pruefungsergebnis(id) >= 0 Then
                    ' An extra score of 0 or more switches to exam weight 3. pl_ahj11 and each of
                    ' the two half-years join with weight 1 only while their pl_ahjg flag is set.
                    ' For example, with flags 1 and 2 off, pl_ahj11 12 and exam 9 give (12 + 27) /
                    ' 4 = 9.75, rounded to 10.
                    If pl_ahj11(index) >= 0 Then
                        If pl_ahjg(index, 0) Then
                            gewichte = 1
                            punktsumme = pl_ahj11(index)
                        End If
                        If pl_ahjg(index, 1) Then
                            gewichte += 1
                            punktsumme += HalbjahresErgebnis(id, 0)
                        End If
                        If pl_ahjg(index, 2) Then
                            gewichte += 1
                            punktsumme += HalbjahresErgebnis(id, 1)
                        End If
                        gewichte += 3
                        punktsumme += 3 * Pruefungsergebnis(id)
                        Dim neu As Double = punktsumme / gewichte
                        If neu < 1 Then neu = 0
                        ergr = Int(neu + 0.505)
                    Else
                        ' Without an extra score the exam weighs 2; with both half-year flags off,
                        ' the result is just the exam points.
                        If pl_ahjg(index, 1) Then
                            gewichte += 1
                            punktsumme += HalbjahresErgebnis(id, 0)
                        End If
                        If pl_ahjg(index, 2) Then
                            gewichte += 1
                            punktsumme += HalbjahresErgebnis(id, 1)
                        End If
                        gewichte += 2
                        punktsumme += 2 * Pruefungsergebnis(id)
                        Dim neu As Double = punktsumme / gewichte
                        If neu < 1 Then neu = 0
                        ergr = Int(neu + 0.505)
                    End If

                End If
            End If
            Abschlussergebnis = ergr
        End Get
    End Property

    ''' <summary>
    ''' Text form; "-" when there is no result.
    ''' </summary>
    Public ReadOnly Property AbschlussergebnisStr(ByVal id As Integer) As String
        Get
            If Abschlussergebnis(id) >= 0 Then AbschlussergebnisStr = Abschlussergebnis(id) Else AbschlussergebnisStr = "-"
        End Get
    End Property

    ''' <summary>
    ''' pl_ahjg flag hj for the row of id: 0 for pl_ahj11, 1 and 2 for the half-years. It reads
    ''' False and ignores writes unless the row lies in 0 to 89, and hj is not range-checked.
    ''' </summary>
    Public Property EinbringenHj(ByVal id As Integer, ByVal hj As Integer) As Boolean
        Get
            Dim index As Integer
            If Me.IstSchueler(id) Then index = SchuelerIndex(id)
            If index >= 0 And index < 90 Then
                EinbringenHj = pl_ahjg(index, hj)
            Else
                EinbringenHj = False
            End If
        End Get
        Set(ByVal value As Boolean)
            Dim index As Integer
            If Me.IstSchueler(id) Then index = SchuelerIndex(id)
            If index >= 0 And index < 90 Then
                If pl_ahjg(index, hj) <> value Then
                    pl_ahjg(index, hj) = value
                    mw.ischanged = True
                    AenderungSetzen()
                End If
            End If
        End Set
    End Property

    ''' <summary>
    ''' Reads or writes pl_ahj11 of row index with the value range, codes and confirmation rules of
    ''' sax.
    ''' </summary>
    Public Property Leistung11x(ByVal index As Integer, Optional ByVal warn As Boolean = False) As Integer
        Get
            If index >= 0 And index < 91 Then
                Leistung11x = pl_ahj11(index)
            Else
                Leistung11x = -1
            End If
        End Get
        Set(ByVal value As Integer)
            If index >= 0 And index < 91 Then
                If value >= -2 And value < 16 Then
                    Dim erg As MsgBoxResult
                    Dim alt As String
                    Select Case pl_ahj11(index)
                        Case -2
                            alt = "-"
                        Case -1
                            alt = ""
                        Case Else
                            alt = pl_ahj11(index)
                    End Select
                    If warn And pl_ahj11(index) <> -1 And value <> pl_ahj11(index) Then
                        Select Case value
                            Case -2
                                erg = MsgBox("Soll der Eintrag überschrieben werden?" & vbLf & vbCr & """" & alt & """ durch ""-""", MsgBoxStyle.YesNo, My.Resources.progname)
                            Case -1
                                erg = MsgBox("Soll der Eintrag """ & alt & """ gelöscht werden?", MsgBoxStyle.YesNo, My.Resources.progname)
                            Case Else
                                erg = MsgBox("Soll der Eintrag überschrieben werden?" & vbLf & vbCr & """" & alt & """ durch """ & value & """", MsgBoxStyle.YesNo, My.Resources.progname)
                        End Select
                    Else
                        erg = MsgBoxResult.Yes
                    End If
                    If erg = MsgBoxResult.Yes Then
                        If pl_ahj11(index) <> value Then
                            pl_ahj11(index) = value
                            mw.ischanged = True
                            AenderungSetzen()
                        End If
                    End If
                End If
            End If
        End Set
    End Property

    ''' <summary>
    ''' pl_ahj11 access by student id; an unknown id reads -1 and ignores writes.
    ''' </summary>
    Public Property Leistung11byid(ByVal id As Integer, Optional ByVal warn As Boolean = False) As Integer
        Get
            If Me.IstSchueler(id) Then Leistung11byid = Leistung11x(SchuelerIndex(id), warn) Else Leistung11byid = -1
        End Get
        Set(ByVal value As Integer)
            If Me.IstSchueler(id) Then Leistung11x(SchuelerIndex(id), warn) = value
        End Set
    End Property

    ''' <summary>
    ''' Text form of pl_ahj11 by row index, mapped to and from text like SaStr.
    ''' </summary>
    Public Overridable Property Leistung11Strx(ByVal index As Integer, Optional ByVal warn As Boolean = False) As String
        Get
            Select Case Leistung11x(index)
                Case -2
                    Leistung11Strx = "-"
                Case -1
                    Leistung11Strx = ""
                Case Else
                    Leistung11Strx = Leistung11x(index)
            End Select
        End Get
        Set(ByVal Value As String)
            Select Case Value
                Case "-"
                    Leistung11x(index, warn) = -2
                Case ""
                    Leistung11x(index, warn) = -1
                Case Else
                    If IsNumeric(Value) Then Leistung11x(index, warn) = Int(Value) Else Leistung11x(index, warn) = -2
            End Select
        End Set
    End Property

    ''' <summary>
    ''' Text form of pl_ahj11 by student id, mapped like SaStr.
    ''' </summary>
    Public Overridable Property Leistung11ByIdStr(ByVal id As Integer, Optional ByVal warn As Boolean = False) As String
        Get
            Select Case Leistung11byid(id)
                Case -2
                    Leistung11ByIdStr = "-"
                Case -1
                    Leistung11ByIdStr = ""
                Case Else
                    Leistung11ByIdStr = Leistung11byid(id)
            End Select
        End Get
        Set(ByVal Value As String)
            Select Case Value
                Case "-"
                    Leistung11byid(id, warn) = -2
                Case ""
                    Leistung11byid(id, warn) = -1
                Case Else
                    If IsNumeric(Value) Then Leistung11byid(id, warn) = Int(Value) Else Leistung11byid(id, warn) = -2
            End Select

        End Set
    End Property

    ''' <summary>
    ''' Reads or writes pl_aps of row index with the value range, codes and confirmation rules of
    ''' sax.
    ''' </summary>
    Public Property SPruefx(ByVal index As Integer, Optional ByVal warn As Boolean = False) As Integer
        Get
            If index >= 0 And index < 91 Then
                SPruefx = pl_aps(index)
            Else
                SPruefx = -1
            End If
        End Get
        Set(ByVal value As Integer)
            If index >= 0 And index < 91 Then
                If value >= -2 And value < 16 Then
                    Dim erg As MsgBoxResult
                    Dim alt As String
                    Select Case pl_aps(index)
                        Case -2
                            alt = "-"
                        Case -1
                            alt = ""
                        Case Else
                            alt = pl_aps(index)
                    End Select
                    If warn And pl_aps(index) <> -1 And value <> pl_aps(index) Then
                        Select Case value
                            Case -2
                                erg = MsgBox("Soll der Eintrag überschrieben werden?" & vbLf & vbCr & """" & alt & """ durch ""-""", MsgBoxStyle.YesNo, My.Resources.progname)
                            Case -1
                                erg = MsgBox("Soll der Eintrag """ & alt & """ gelöscht werden?", MsgBoxStyle.YesNo, My.Resources.progname)
                            Case Else
                                erg = MsgBox("Soll der Eintrag überschrieben werden?" & vbLf & vbCr & """" & alt & """ durch """ & value & """", MsgBoxStyle.YesNo, My.Resources.progname)
                        End Select
                    Else
                        erg = MsgBoxResult.Yes
                    End If
                    If erg = MsgBoxResult.Yes Then
                        If pl_aps(index) <> value Then
                            pl_aps(index) = value
                            mw.ischanged = True
                            AenderungSetzen()
                        End If
                    End If
                End If
            End If
        End Set
    End Property

    ''' <summary>
    ''' pl_aps access by student id; an unknown id reads -1 and ignores writes.
    ''' </summary>
    Public Property SPruefbyid(ByVal id As Integer, Optional ByVal warn As Boolean = False) As Integer
        Get
            If Me.IstSchueler(id) Then SPruefbyid = SPruefx(SchuelerIndex(id), warn) Else SPruefbyid = -1
        End Get
        Set(ByVal value As Integer)
            If Me.IstSchueler(id) Then SPruefx(SchuelerIndex(id), warn) = value
        End Set
    End Property


    ''' <summary>
    ''' Text form of pl_aps; with exp set, -2 also shows as empty instead of "-". Writing maps text
    ''' back like SaStr.
    ''' </summary>
    Public Overridable Property SPruef11Strx(ByVal index As Integer, Optional ByVal warn As Boolean = False, Optional exp As Boolean = False) As String
        Get
            Select Case SPruefx(index)
                Case -2
                    If exp Then
                        SPruef11Strx = ""
                    Else
                        SPruef11Strx = "-"
                    End If
                Case -1
                    SPruef11Strx = ""
                Case Else
                    SPruef11Strx = SPruefx(index)
            End Select
        End Get
        Set(ByVal Value As String)
            Select Case Value
                Case "-"
                    SPruefx(index, warn) = -2
                Case ""
                    SPruefx(index, warn) = -1
                Case Else
                    If IsNumeric(Value) Then SPruefx(index, warn) = Int(Value) Else SPruefx(index, warn) = -2
            End Select
        End Set
    End Property

    ''' <summary>
    ''' Same as SPruef11Strx, addressed by student id.
    ''' </summary>
    Public Overridable Property SPruefByIdStr(ByVal id As Integer, Optional ByVal warn As Boolean = False, Optional exp As Boolean = False) As String
        Get
            Select Case SPruefbyid(id)
                Case -2
                    If exp Then
                        SPruefByIdStr = ""
                    Else
                        SPruefByIdStr = "-"
                    End If
                Case -1
                    SPruefByIdStr = ""
                Case Else
                    SPruefByIdStr = SPruefbyid(id)
            End Select
        End Get
        Set(ByVal Value As String)
            Select Case Value
                Case "-"
                    SPruefbyid(id, warn) = -2
                Case ""
                    SPruefbyid(id, warn) = -1
                Case Else
                    If IsNumeric(Value) Then SPruefbyid(id, warn) = Int(Value) Else SPruefbyid(id, warn) = -2
            End Select
        End Set
    End Property

    ''' <summary>
    ''' Picks the exam score by pa: 0 selects pl_aps through SPruefx, and any other value selects
    ''' pl_apm through MPruefx.
    ''' </summary>
    Public Property Pruefx(ByVal index As Integer, ByVal pa As Integer, Optional ByVal warn As Boolean = False) As Integer
        Get
            If pa = 0 Then
                Pruefx = SPruefx(index, warn)
            Else
                Pruefx = MPruefx(index, warn)
            End If
        End Get
        Set(value As Integer)
            If pa = 0 Then
                SPruefx(index, warn) = value
            Else
                MPruefx(index, warn) = value
            End If
        End Set
    End Property


    ''' <summary>
    ''' Reads or writes pl_apm of row index with the value range, codes and confirmation rules of
    ''' sax.
    ''' </summary>
    Public Property MPruefx(ByVal index As Integer, Optional ByVal warn As Boolean = False) As Integer
        Get
            If index >= 0 And index < 91 Then
                MPruefx = pl_apm(index)
            Else
                MPruefx = -1
            End If
        End Get
        Set(ByVal value As Integer)
            If index >= 0 And index < 91 Then
                If value >= -2 And value < 16 Then
                    Dim erg As MsgBoxResult
                    Dim alt As String
                    Select Case pl_apm(index)
                        Case -2
                            alt = "-"
                        Case -1
                            alt = ""
                        Case Else
                            alt = pl_apm(index)
                    End Select
                    If warn And pl_apm(index) <> -1 And value <> pl_apm(index) Then
                        Select Case value
                            Case -2
                                erg = MsgBox("Soll der Eintrag überschrieben werden?" & vbLf & vbCr & """" & alt & """ durch ""-""", MsgBoxStyle.YesNo, My.Resources.progname)
                            Case -1
                                erg = MsgBox("Soll der Eintrag """ & alt & """ gelöscht werden?", MsgBoxStyle.YesNo, My.Resources.progname)
                            Case Else
                                erg = MsgBox("Soll der Eintrag überschrieben werden?" & vbLf & vbCr & """" & alt & """ durch """ & value & """", MsgBoxStyle.YesNo, My.Resources.progname)
                        End Select
                    Else
                        erg = MsgBoxResult.Yes
                    End If
                    If erg = MsgBoxResult.Yes Then
                        If pl_apm(index) <> value Then
                            pl_apm(index) = value
                            mw.ischanged = True
                            AenderungSetzen()
                        End If
                    End If
                End If
            End If
        End Set
    End Property

    ''' <summary>
    ''' pl_apm access by student id; an unknown id reads -1 and ignores writes.
    ''' </summary>
    Public Property MPruefbyid(ByVal id As Integer, Optional ByVal warn As Boolean = False) As Integer
        Get
            If Me.IstSchueler(id) Then MPruefbyid = MPruefx(SchuelerIndex(id), warn) Else MPruefbyid = -1
        End Get
        Set(ByVal value As Integer)
            If Me.IstSchueler(id) Then MPruefx(SchuelerIndex(id), warn) = value
        End Set
    End Property


    ''' <summary>
    ''' Text form of pl_apm, with exp handled as in SPruef11Strx.
    ''' </summary>
    Public Overridable Property MPruef11Strx(ByVal index As Integer, Optional ByVal warn As Boolean = False, Optional exp As Boolean = False) As String
        Get
            Select Case MPruefx(index)
                Case -2
                    If exp Then
                        MPruef11Strx = ""
                    Else
                        MPruef11Strx = "-"
                    End If
                Case -1
                    MPruef11Strx = ""
                Case Else
                    MPruef11Strx = MPruefx(index)
            End Select
        End Get
        Set(ByVal Value As String)
            Select Case Value
                Case "-"
                    MPruefx(index, warn) = -2
                Case ""
                    MPruefx(index, warn) = -1
                Case Else
                    If IsNumeric(Value) Then MPruefx(index, warn) = Int(Value) Else MPruefx(index, warn) = -2
            End Select
        End Set
    End Property

    ''' <summary>
    ''' Same as MPruef11Strx, addressed by student id.
    ''' </summary>
    Public Overridable Property MPruefByIdStr(ByVal id As Integer, Optional ByVal warn As Boolean = False, Optional exp As Boolean = False) As String
        Get
            Select Case MPruefbyid(id)
                Case -2
                    If exp Then
                        MPruefByIdStr = ""
                    Else
                        MPruefByIdStr = "-"
                    End If
                Case -1
                    MPruefByIdStr = ""
                Case Else
                    MPruefByIdStr = MPruefbyid(id)
            End Select
        End Get
        Set(ByVal Value As String)
            Select Case Value
                Case "-"
                    MPruefbyid(id, warn) = -2
                Case ""
                    MPruefbyid(id, warn) = -1
                Case Else
                    If IsNumeric(Value) Then MPruefbyid(id, warn) = Int(Value) Else MPruefbyid(id, warn) = -2
            End Select
        End Set
    End Property

    ''' <summary>
    ''' Rounded mean of the values pl_ahjg selects for row index. Each half-year result joins when
    ''' its Hj_gueltigID flag and its pl_ahjg flag are set and it exists; pl_ahj11 joins when flag 0
    ''' is set and it is 0 or more. Unlike Abschlussergebnis, missing values are simply left out and
    ''' no exam enters. Returns -1 for a negative index or when nothing joins.
    ''' </summary>
    Public ReadOnly Property SchnittAllerHalbjahre(ByVal index As Integer) As Integer
        Get
            Dim ges, anzahl As Integer
            ges = 0
            anzahl = 0
            If index >= 0 Then
                If Hj_gueltigID(SchuelerId(index), 0) And pl_ahjg(index, 1) And HalbjahresErgebnis(SchuelerId(index), 0) >= 0 Then
                    ges += HalbjahresErgebnis(SchuelerId(index), 0)
                    anzahl += 1
                End If
                If Hj_gueltigID(SchuelerId(index), 1) And pl_ahjg(index, 2) And HalbjahresErgebnis(SchuelerId(index), 1) >= 0 Then
                    ges += HalbjahresErgebnis(SchuelerId(index), 1)
                    anzahl += 1
                End If
                If pl_ahjg(index, 0) And pl_ahj11(index) >= 0 Then
                    ges += pl_ahj11(index)
                    anzahl += 1
                End If
                If anzahl > 0 Then
                    ' For example, 9, 10 and 12 give 31 / 3 = 10.333, and Int(10.838) = 10.
                    SchnittAllerHalbjahre = Int(ges / anzahl + 0.505)
                Else
                    SchnittAllerHalbjahre = -1
                End If
            Else
                SchnittAllerHalbjahre = -1
            End If
        End Get
    End Property
    ''' <summary>
    ''' Same mean looked up by student id; -1 for an unknown id.
    ''' </summary>
    Public ReadOnly Property SchnittAllerHalbjahrebyID(ByVal id As Integer) As Integer
        Get
            If Me.IstSchueler(id) Then
                SchnittAllerHalbjahrebyID = SchnittAllerHalbjahre(SchuelerIndex(id))
            Else
                SchnittAllerHalbjahrebyID = -1
            End If
        End Get
    End Property

    ''' <summary>
    ''' Counts results equal to punkte for one table row. zeile 0 uses SchnittAllerHalbjahrebyID
    ''' over the students listed through top.top; zeile 1 uses Pruefungsergebnis and zeile 2
    ''' Abschlussergebnis over this list's first AnzSchueler rows. Any other zeile, or punkte
    ''' outside 0 to 15, gives 0.
    ''' </summary>
    Public ReadOnly Property AnzahlPunktePr(ByVal punkte As Integer, ByVal zeile As Integer) As Integer
        Get
            AnzahlPunktePr = 0
            If zeile = 0 Then
                If punkte >= 0 And punkte < 16 Then
                    For n = 0 To top.top.Schuelerzahl - 1
                        If SchnittAllerHalbjahrebyID(top.top.SchuelerSID(n)) = punkte Then AnzahlPunktePr += 1
                    Next
                End If
            End If
            If zeile = 1 Then
                If punkte >= 0 And punkte < 16 Then
                    For n = 0 To AnzSchueler - 1
                        If Pruefungsergebnis(SchuelerId(n)) = punkte Then AnzahlPunktePr += 1
                    Next
                End If
            End If
            If zeile = 2 Then
                If punkte >= 0 And punkte < 16 Then
                    For n = 0 To AnzSchueler - 1
                        If Abschlussergebnis(SchuelerId(n)) = punkte Then AnzahlPunktePr += 1
                    Next
                End If
            End If
        End Get
    End Property

    ''' <summary>
    ''' Count as text, with "-" in place of 0.
    ''' </summary>
    Public ReadOnly Property AnzahlPunktePrStr(ByVal punkte As Integer, ByVal zeile As Integer) As String
        Get
            If AnzahlPunktePr(punkte, zeile) > 0 Then AnzahlPunktePrStr = AnzahlPunktePr(punkte, zeile) Else AnzahlPunktePrStr = "-"
        End Get
    End Property

    ''' <summary>
    ''' Mean points for the table row passed as halbjahr (used as zeile), computed and formatted
    ''' like PunkteSchnittStr.
    ''' </summary>
    Public ReadOnly Property PunkteSchnittPrStr(ByVal halbjahr As Integer) As String
        Get
            Dim erg, anzahl As Integer
            anzahl = 0
            erg = 0
            For n = 0 To 15
                erg += n * AnzahlPunktePr(n, halbjahr)
                anzahl += AnzahlPunktePr(n, halbjahr)
            Next
            If anzahl > 0 Then
                PunkteSchnittPrStr = CInt(100 * erg / anzahl) / 100
                If InStr(PunkteSchnittPrStr, ",") = 0 Then PunkteSchnittPrStr = PunkteSchnittPrStr & ",00"
                If Len(PunkteSchnittPrStr) < InStr(PunkteSchnittPrStr, ",") + 2 Then PunkteSchnittPrStr = PunkteSchnittPrStr & "0"
            Else
                PunkteSchnittPrStr = ""
            End If
        End Get
    End Property

    ''' <summary>
    ''' Mean grade for the table row passed as halbjahr, using the points-to-grade steps of
    ''' NotenSchnittStr.
    ''' </summary>
    Public ReadOnly Property NotenSchnittPrStr(ByVal halbjahr As Integer) As String
        Get
            Dim erg, anzahl As Integer
            erg = AnzahlPunktePr(15, halbjahr) + AnzahlPunktePr(14, halbjahr) + AnzahlPunktePr(13, halbjahr) _
            + 2 * (AnzahlPunktePr(12, halbjahr) + AnzahlPunktePr(11, halbjahr) + AnzahlPunktePr(10, halbjahr)) _
            + 3 * (AnzahlPunktePr(9, halbjahr) + AnzahlPunktePr(8, halbjahr) + AnzahlPunktePr(7, halbjahr)) _
            + 4 * (AnzahlPunktePr(6, halbjahr) + AnzahlPunktePr(5, halbjahr) + AnzahlPunktePr(4, halbjahr)) _
            + 5 * (AnzahlPunktePr(3, halbjahr) + AnzahlPunktePr(2, halbjahr) + AnzahlPunktePr(1, halbjahr)) _
            + 6 * (AnzahlPunktePr(0, halbjahr))
            anzahl = 0
            For n = 0 To 15
                anzahl += AnzahlPunktePr(n, halbjahr)
            Next
            If anzahl > 0 Then
                NotenSchnittPrStr = CInt(100 * erg / anzahl) / 100
                If InStr(NotenSchnittPrStr, ",") = 0 Then NotenSchnittPrStr = NotenSchnittPrStr & ",00"
                If Len(NotenSchnittPrStr) < InStr(NotenSchnittPrStr, ",") + 2 Then NotenSchnittPrStr = NotenSchnittPrStr & "0"
            Else
                NotenSchnittPrStr = ""
            End If
        End Get
    End Property

    ''' <summary>
    ''' Percentage of results with 0 to 3 points for the table row passed as halbjahr, formatted
    ''' like Proz56Str.
    ''' </summary>
    Public ReadOnly Property Proz56PrStr(ByVal halbjahr As Integer) As String
        Get
            Dim erg, anzahl As Integer
            erg = AnzahlPunktePr(3, halbjahr) + AnzahlPunktePr(2, halbjahr) + AnzahlPunktePr(1, halbjahr) + AnzahlPunktePr(0, halbjahr)
            anzahl = 0
            For n = 0 To 15
                anzahl += AnzahlPunktePr(n, halbjahr)
            Next
            If anzahl > 0 Then
                Proz56PrStr = CInt(1000 * erg / anzahl) / 10 & "%"
            Else
                Proz56PrStr = ""
            End If
        End Get
    End Property

End Class
