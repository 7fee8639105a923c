' Holds one written test's marking sheet for a subject: per-student points for up to 140 tasks,
' task maxima, a grade key, subtotal columns, print layout gaps and cover-sheet texts. Points are
' kept as Doubles in al_eintrag and al_mpunkt, with -0.25 meaning an empty cell and -0.75 a dash;
' the Str properties turn these into "" and "-" and back. Summe, mini and ergebnis build on each
' other: a student's total is compared with thresholds derived from the maximum total and spkey to
' give a result from 0 to 15, which anzpunkt, teilnehmer and the averages then aggregate.
' speichern and the StringSave constructor write and read one shared field order, as topli and
' frompli do for a template without students. Setters raise mw.ischanged so the program knows data
' changed.
Imports System.IO

Public Class NG_Arbeitliste
    Inherits NG_Unterliste
    ''' <summary>
    ''' Number of tasks; getters treat every column at or beyond it as empty, and a new list starts
    ''' at 0 because the first constructor never sets it.
    ''' </summary>
    Private teilaufgaben As Integer
    ''' <summary>
    ''' Points per student row and task column; -0.25 marks an empty cell and -0.75 a dash that
    ''' counts as taking part with zero points.
    ''' </summary>
    Private al_eintrag(50, 140) As Double
    Public etitel(140) As String
    Private al_mpunkt(140) As Double
    ''' <summary>
    ''' Percentage thresholds indexed by result 0 to 15; mini turns spkey(p) into the lowest total
    ''' that still reaches result p.
    ''' </summary>
    Public spkey(16) As Double
    Public keyname As String
    ''' <summary>
    ''' Count of subtotal columns; ZWSumme and zs_spalten use indices 0 to zws-1, while saving and
    ''' loading handle zws+1 blocks.
    ''' </summary>
    Public zws As Integer
    ''' <summary>
    ''' Task index after which each subtotal column is placed, as counted by zs_spalten for the
    ''' layout routines.
    ''' </summary>
    Public zspos(40) As Integer
    Public zstitel(40) As String
    ''' <summary>
    ''' zscount(n, i) is True when task i belongs to subtotal n.
    ''' </summary>
    Public zscount(40, 140) As Boolean
    Public nhseite(10) As Integer
    Public nvseite(10) As Integer
    ''' <summary>
    ''' Extra vertical gap after each student row in the print layout; -1 moves that row to a new
    ''' page.
    ''' </summary>
    Public vabstand(50) As Integer
    ''' <summary>
    ''' Extra horizontal gap after each task column; -1 moves that column to a new page.
    ''' </summary>
    Public habstand(140) As Integer
    ''' <summary>
    ''' Scale factor applied to the fixed sizes in h_size, h_seiten and v_seiten.
    ''' </summary>
    Public printmult As Integer
    Public touch As Integer
    Private alp_fach As FData
    Private landscape As Boolean
    Private m_geschrieben As String
    Private m_arbeitszeit As String
    Private m_zurueck As String
    Private m_fach_vor As String
    Private m_dir_vor As String
    Private m_Lehrstoff As String
    Private m_fehl As String
    Private m_schueler As String
    Private m_eingetragen As String
    ''' <summary>
    ''' Set by the eintrag setter when a stored value changes; read through lich and cleared by
    ''' relich.
    ''' </summary>
    Private t_ch As Boolean
    ''' <summary>
    ''' Code kept as set through Trans_nummer and grouped by Trans_radio.
    ''' </summary>
    Private al_transto As Integer

    ''' <summary>
    ''' Creates an empty list for subject fa: takes the first Schuelerzahl student IDs of fa.top,
    ''' zeroes the other rows up to 49, fills every cell and maximum with the empty marker and
    ''' clears keys, subtotals and layout gaps.
    ''' </summary>
    Sub New(ByVal t As String, ByRef fa As FData)
        alp_fach = fa
        L_Name = t
        touch = 0
        al_transto = 0
        t_ch = False
        For i = 0 To 49
            If i < fa.top.Schuelerzahl Then
                L_Schueler(i) = fa.top.SchuelerSID(i)
            Else
                L_Schueler(i) = 0
            End If
            For j = 0 To 139
                al_eintrag(i, j) = -0.25
            Next
        Next
        landscape = True
        For i = 0 To 10
            nhseite(i) = -1
            nvseite(i) = -1
        Next
        For i = 0 To 50
            vabstand(i) = 0
        Next
        For i = 0 To 140
            habstand(i) = 0
        Next
        printmult = 1
        For i = 0 To 139
            etitel(i) = ""
            ' Goes through the mpunkt setter with wueb False, so no prompt appears and -0.25 is
            ' stored unchanged.
            mpunkt(i) = -0.25
        Next
        For i = 0 To 15
            spkey(i) = -1
        Next
        keyname = ""
        zws = 0
        For i = 0 To 39
            zspos(i) = 0
            zstitel(i) = ""
            For j = 0 To 139
                zscount(i, j) = False
            Next
        Next
        ' DateString returns MM-dd-yyyy, so the Mid calls reorder it into dd.MM.yyyy; without the
        ' config flag the date stays empty.
        If mw.config.D_Vorbes Then
            datum = Mid(DateString, 4, 2) & "." & Mid(DateString, 1, 2) & "." & Mid(DateString, 7, 4)
        Else
            datum = ""
        End If
        mw.ischanged = True
        halbeBE = True
        miBE = False
        aufr = False
        m_geschrieben = ""
        m_arbeitszeit = ""
        m_zurueck = ""
        m_fach_vor = ""
        m_dir_vor = ""
        m_Lehrstoff = ""
        m_fehl = ""
        m_schueler = ""
        m_eingetragen = ""
        L_Unsichtbar = False
    End Sub
    ''' <summary>
    ''' Deep copy of another list; cells are read through t.eintrag, so rows beyond t's students and
    ''' columns beyond its task count arrive as -0.25.
    ''' </summary>
    Sub New(ByVal t As NG_Arbeitliste, ByVal fa As FData)
        alp_fach = fa
        L_Name = t.titel
        touch = 0
        al_transto = 0
        t_ch = False
        For i = 0 To 50
            L_Schueler(i) = t.SchuelerId(i)
            For j = 0 To 139
                al_eintrag(i, j) = t.eintrag(i, j, False, False)
            Next
        Next
        For i = 0 To 10
            nhseite(i) = t.nhseite(i)
            nvseite(i) = t.nvseite(i)
        Next
        For i = 0 To 50
            vabstand(i) = t.vabstand(i)
        Next
        For i = 0 To 140
            habstand(i) = t.habstand(i)
        Next
        printmult = t.printmult
        landscape = t.landscape
        For i = 0 To 139
            etitel(i) = t.etitel(i)
            ' The mpunkt setter writes al_mpunkt whatever teilaufgaben is, so copying maxima
            ' before teilaufgaben is assigned below still keeps them.
            mpunkt(i) = t.mpunkt(i)
        Next
        For i = 0 To 15
            spkey(i) = t.spkey(i)
        Next
        keyname = t.keyname
        zws = t.zws
        For i = 0 To 39
            zspos(i) = t.zspos(i)
            zstitel(i) = t.zstitel(i)
            For j = 0 To 139
                zscount(i, j) = t.zscount(i, j)
            Next
        Next
        datum = t.datum
        mw.ischanged = True
        teilaufgaben = t.teilaufgaben
        halbeBE = t.halbeBE
        miBE = t.miBE
        aufr = t.aufr
        m_geschrieben = t.m_geschrieben
        m_arbeitszeit = t.m_arbeitszeit
        m_zurueck = t.m_zurueck
        m_fach_vor = t.m_fach_vor
        m_dir_vor = t.m_dir_vor
        m_Lehrstoff = t.m_Lehrstoff
        m_fehl = t.m_fehl
        m_schueler = t.m_schueler
        m_eingetragen = t.m_eingetragen
        L_Unsichtbar = t.L_Unsichtbar
    End Sub
    ''' <summary>
    ''' Copies layout, tasks, key, subtotals and most cover texts, but leaves student rows, cell
    ''' entries, subject, transfer code, m_fehl and m_schueler as they are.
    ''' </summary>
    Public Sub Clone(ByVal t As NG_Arbeitliste) ' Achtung: nur für Sekundärliste!
        L_Name = t.titel
        touch = 0
        For i = 0 To 10
            nhseite(i) = t.nhseite(i)
            nvseite(i) = t.nvseite(i)
        Next
        For i = 0 To 50
            vabstand(i) = t.vabstand(i)
        Next
        For i = 0 To 140
            habstand(i) = t.habstand(i)
        Next
        printmult = t.printmult
        landscape = t.landscape
        For i = 0 To 139
            etitel(i) = t.etitel(i)
            mpunkt(i) = t.mpunkt(i)
        Next
        For i = 0 To 15
            spkey(i) = t.spkey(i)
        Next
        keyname = t.keyname
        zws = t.zws
        For i = 0 To 39
            zspos(i) = t.zspos(i)
            zstitel(i) = t.zstitel(i)
            For j = 0 To 139
                zscount(i, j) = t.zscount(i, j)
            Next
        Next
        datum = t.datum
        mw.ischanged = True
        teilaufgaben = t.teilaufgaben
        halbeBE = t.halbeBE
        miBE = t.miBE
        aufr = t.aufr
        m_geschrieben = t.m_geschrieben
        m_arbeitszeit = t.m_arbeitszeit
        m_Lehrstoff = t.m_Lehrstoff
        L_Unsichtbar = t.L_Unsichtbar
        m_zurueck = t.m_zurueck
        m_fach_vor = t.m_fach_vor
        m_dir_vor = t.m_dir_vor
        m_eingetragen = t.m_eingetragen
    End Sub
    Public Overrides Sub kill()
        Me.Finalize()
    End Sub
    Public Overrides ReadOnly Property type As String
        Get
            Return "Arbeitliste"
        End Get
    End Property
    Public Overrides ReadOnly Property typenr As Integer
        Get
            Return 14
        End Get
    End Property
    ''' <summary>
    ''' Writes header, tasks, key, options, layout, cover texts, subtotals, then one block per
    ''' student; the StringSave constructor reads back the exact same order, so both must be changed
    ''' together.
    ''' </summary>
    Public Overrides Sub speichern(ByVal file As StringSave)
        Dim i As Integer
        file.WriteLine("<Arbeitliste>")
        file.WriteLine(titel)
        file.WriteLine(datum)
        file.WriteLine(teilaufgaben)
        file.WriteLine(al_transto)
        file.WriteLine(AnzSchueler)
        ' Loops up to teilaufgaben inclusive, one entry more than there are tasks; mpunkt returns
        ' -0.25 for that last index, and the reader expects the same count.
        For i = 0 To teilaufgaben
            file.WriteLine(etitel(i))
            file.WriteLine(mpunkt(i))
        Next
        file.WriteLine(keyname)
        For i = 0 To 15
            file.WriteLine(spkey(i))
        Next
        file.WriteLine(halbeBE)
        file.WriteLine(miBE)
        file.WriteLine(aufr)
        file.WriteLine(landscape)
        For i = 0 To 10
            file.WriteLine(nhseite(i))
            file.WriteLine(nvseite(i))
        Next
        For i = 0 To 50
            file.WriteLine(vabstand(i))
        Next
        file.WriteLine(printmult)
        For i = 0 To 140
            file.WriteLine(habstand(i))
        Next
        file.WriteLine(m_geschrieben)
        file.WriteLine(m_arbeitszeit)
        file.WriteLine(m_zurueck)
        file.WriteLine(m_fach_vor)
        file.WriteLine(m_dir_vor)
        ' The two free-text fields may contain line breaks, so each is written as its length
        ' followed by the raw text with no newline; the reader then takes exactly that many
        ' characters.
        file.WriteLine(m_Lehrstoff.Length)
        file.Write(m_Lehrstoff)
        file.WriteLine(m_fehl.Length)
        file.Write(m_fehl)
        file.WriteLine(m_schueler)
        file.WriteLine(m_eingetragen)
        file.WriteLine(L_Unsichtbar)
        file.WriteLine(zws)
        For i = 0 To zws
            file.WriteLine(zspos(i))
            file.WriteLine(zstitel(i))
            For j = 0 To teilaufgaben
                file.WriteLine(zscount(i, j))
            Next
        Next

        ' Only rows whose ID is above 0 are saved, each as the ID followed by teilaufgaben cell
        ' values; the reader stops at the closing tag rather than relying on the saved count.
        For i = 0 To AnzSchueler
            If L_Schueler(i) > 0 Then
                file.WriteLine(L_Schueler(i))
                For j = 0 To teilaufgaben - 1
                    file.WriteLine(eintrag(i, j))
                Next
            End If
        Next
        file.WriteLine("</Arbeitliste>")
    End Sub
    ''' <summary>
    ''' Loads a list written by speichern in the same field order; reading starts at the name, so
    ''' the opening tag has to be consumed before this constructor runs.
    ''' </summary>
    Sub New(ByVal file As StringSave, ByVal fv As Integer, ByVal fa As FData)
        Dim i As Integer, j As Integer, zeile As String, t(2) As Char
        alp_fach = fa
        touch = 0
        L_Name = file.readline()
        datum = file.readline()
        ' teilaufgaben must be known before the loops below, since task, subtotal and cell counts
        ' all depend on it.
        teilaufgaben = file.readline()
        t_ch = False
        al_transto = file.readline()
        ' The saved student count is read only to advance the stream; i is overwritten by the next
        ' loop.
        i = file.readline()
        For i = 0 To teilaufgaben
            etitel(i) = file.readline()
            ' Assigns through the mpunkt setter, which rounds to halves (3.3 becomes 3.5) and
            ' rejects negatives other than the two markers with a message.
            mpunkt(i) = file.readline()
        Next
        For i = teilaufgaben + 1 To 139
            etitel(i) = ""
            mpunkt(i) = -0.25
        Next
        keyname = file.readline()
        For i = 0 To 15
            spkey(i) = file.readline()
        Next
        ' Lines written as True or False are converted back to Boolean implicitly.
        halbeBE = file.readline()
        miBE = file.readline()
        aufr = file.readline()
        landscape = file.readline()
        For i = 0 To 10
            nhseite(i) = file.readline()
            nvseite(i) = file.readline()
        Next
        For i = 0 To 50
            vabstand(i) = file.readline()
        Next
        printmult = file.readline()
        For i = 0 To 140
            habstand(i) = file.readline()
        Next
        m_geschrieben = file.readline()
        m_arbeitszeit = file.readline()
        m_zurueck = file.readline()
        m_fach_vor = file.readline()
        m_dir_vor = file.readline()
        ' Length prefix from speichern; reading j single characters one by one keeps embedded line
        ' breaks intact.
        j = file.readline()
        m_Lehrstoff = ""
        For i = 1 To j
            file.read(t, 0, 1)
            m_Lehrstoff += t(0)
        Next
        j = file.readline()
        m_fehl = ""
        For i = 1 To j
            file.read(t, 0, 1)
            m_fehl += t(0)
        Next
        m_schueler = file.readline()
        m_eingetragen = file.readline()
        L_Unsichtbar = file.readline()
        zws = file.readline()
        ' Reads zws+1 subtotal blocks, matching speichern, and clears membership for columns past
        ' the task count.
        For i = 0 To zws
            zspos(i) = file.readline
            zstitel(i) = file.readline
            For j = 0 To teilaufgaben
                zscount(i, j) = file.readline
            Next
            For j = teilaufgaben + 1 To 139
                zscount(i, j) = False
            Next
        Next
        zeile = file.readline
        i = 0
        ' One student block per pass: the ID line, then teilaufgaben values written straight into
        ' al_eintrag, so the setter's rounding, deduction and prompts do not run while loading.
        Do While zeile <> "</Arbeitliste>"
            L_Schueler(i) = zeile
            For j = 0 To teilaufgaben - 1
                al_eintrag(i, j) = file.readline
            Next
            For j = teilaufgaben To 139
                al_eintrag(i, j) = -0.25
            Next
            zeile = file.readline()
            i = i + 1
            ' More than 51 blocks cannot fit the arrays, so loading stops with a message.
            If i > 50 Then
                MsgBox("Fehler beim Laden von " & titel)
                Me.Finalize()
                Exit Sub
            End If
        Loop
        ' Rows after the last loaded one get ID 0 and empty cells.
        For j = i To 50
            L_Schueler(j) = 0
            For k = 0 To 139
                eintrag(j, k) = -0.25
            Next
        Next
    End Sub
    Public Overrides ReadOnly Property top As FData
        Get
            Return alp_fach
        End Get

    End Property

    Public Overrides Sub relich()
        t_ch = False
    End Sub
    Public ReadOnly Property lich As Boolean
        Get
            Return t_ch
        End Get
    End Property

    ''' <summary>
    ''' Average share of the maximum total reached by students who have a total, with one decimal.
    ''' Example: maximum 40, totals 30 and 20 give 50 / (2 * 40) = 0.625, shown as 62.5. Returns ""
    ''' when there is no maximum or no student total.
    ''' </summary>
    Public ReadOnly Property sumProzentStr As String
        Get
            Dim i As Integer, j As Integer, k As Double, a As Double
            j = 0
            a = 0
            k = Summe(-1)
            If k > 0 Then
                For i = 0 To AnzSchueler - 1
                    If Summe(i) >= 0 Then
                        j = j + 1
                        a = a + Summe(i)
                    End If
                Next
                If j > 0 Then
                    ' Multiplying by 1000, rounding and dividing by 10 gives a percentage with one
                    ' decimal.
                    k = Math.Round((a / (j * k)) * 1000) / 10
                Else
                    k = -0.25
                End If
                If k = -0.25 Then
                    Return ""
                Else
                    Return k
                End If
            Else
                Return ""
            End If
        End Get
    End Property
    ''' <summary>
    ''' Same calculation as sumProzentStr, restricted to subtotal zs through ZWSumme; as the default
    ''' property it is read as list(zs).
    ''' </summary>
    Default Public ReadOnly Property zsProzentStr(ByVal zs As Integer) As String
        Get
            Dim i As Integer, j As Integer, k As Double, a As Double
            j = 0
            a = 0
            k = ZWSumme(-1, zs)
            If k > 0 Then
                For i = 0 To AnzSchueler - 1
                    If ZWSumme(i, zs) >= 0 Then
                        j = j + 1
                        a = a + ZWSumme(i, zs)
                    End If
                Next
                If j > 0 Then
                    k = Math.Round((a / (j * k)) * 1000) / 10
                Else
                    k = -0.25
                End If
                If k = -0.25 Then
                    Return ""
                Else
                    Return k
                End If
            Else
                Return ""
            End If
        End Get
    End Property
    ''' <summary>
    ''' Per-task average percentage: students with a dash count in the divisor with zero points,
    ''' empty cells are skipped. Example: maximum 10, entries 8, "-", 6 and one empty give 14 / (3 *
    ''' 10), shown as 46.7.
    ''' </summary>
    Public ReadOnly Property eintragProzentStr(ByVal pos As Integer) As String
        Get
            Dim i As Integer, j As Integer, k As Double, a As Double
            j = 0
            a = 0
            k = mpunkt(pos)
            If k > 0 Then
                For i = 0 To AnzSchueler - 1
                    If eintrag(i, pos) >= 0 Then
                        j = j + 1
                        ' Adds the string form; VB converts it back to a Double for the sum.
                        a = a + eintragstr(i, pos)
                    End If
                    If eintrag(i, pos) = -0.75 Then
                        j = j + 1
                    End If
                Next
                If j > 0 Then
                    k = Math.Round((a / (j * k)) * 1000) / 10
                Else
                    k = -0.25
                End If
                If k = -0.25 Then
                    Return ""
                Else
                    Return k
                End If
            Else
                Return ""
            End If
        End Get
    End Property
    ''' <summary>
    ''' True only when the base class's default property yields True for Id and the result at
    ''' SchuelerIndex(Id) is 0 or higher.
    ''' </summary>
    Public Overrides ReadOnly Property hatergebnis(ByVal Id As Integer) As Boolean
        Get
            If DirectCast(Me, NG_Unterliste)(Id) Then
                If ergebnis(SchuelerIndex(Id)) >= 0 Then
                    Return True
                Else
                    Return False
                End If
            Else
                Return False
            End If
        End Get
    End Property
    ''' <summary>
    ''' True when any cover-sheet text field holds text.
    ''' </summary>
    Public Overrides ReadOnly Property mantelinfo As Boolean
        Get
            If m_arbeitszeit <> "" Or m_dir_vor <> "" Or m_eingetragen <> "" Or m_eingetragen <> "" Or _
                    m_fach_vor <> "" Or m_fehl <> "" Or m_geschrieben <> "" Or m_Lehrstoff <> "" Or _
                    m_schueler <> "" Or m_zurueck <> "" Then
                Return True
            Else
                Return False
            End If
        End Get
    End Property

    ''' <summary>
    ''' Percentage of participants whose result is 0 to 3, the range noschnitt maps to 6 and 5,
    ''' rounded to one decimal; 4 of 25 gives 16. Returns -1 with no participants.
    ''' </summary>
    Public ReadOnly Property prozent56 As Double
        Get
            If teilnehmer > 0 Then
                Return Math.Round(((anzpunkt(3) + anzpunkt(2) + anzpunkt(1) + anzpunkt(0)) / teilnehmer) * 100, 1)
            Else
                Return -1
            End If
        End Get
    End Property
    Public Overloads Overrides ReadOnly Property prozent56str As String
        Get
            If prozent56 >= 0 Then
                Return "= " & prozent56 & "%"
            Else
                Return ""
            End If
        End Get
    End Property
    ''' <summary>
    ''' These text setters raise mw.ischanged only when the value really differs, so assigning the
    ''' same text again does not mark the data as changed.
    ''' </summary>
    Public Overloads Overrides Property geschrieben As String
        Get
            Return m_geschrieben
        End Get
        Set(ByVal value As String)
            If value <> m_geschrieben Then
                m_geschrieben = value
                mw.ischanged = True
            End If
        End Set
    End Property
    Public Overloads Overrides Property arbeitszeit As String
        Get
            Return m_arbeitszeit
        End Get
        Set(ByVal value As String)
            If value <> m_arbeitszeit Then
                mw.ischanged = True
                m_arbeitszeit = value
            End If
        End Set
    End Property
    Public Overloads Overrides Property zurueck As String
        Get
            Return m_zurueck
        End Get
        Set(ByVal value As String)
            If value <> m_zurueck Then
                m_zurueck = value
                mw.ischanged = True
            End If
        End Set
    End Property
    Public Overloads Overrides Property vorgelegt1 As String
        Get
            Return m_fach_vor
        End Get
        Set(ByVal value As String)
            If value <> m_fach_vor Then mw.ischanged = True
            m_fach_vor = value
        End Set
    End Property
    Public Overloads Overrides Property vorgelegt2 As String
        Get
            Return m_dir_vor
        End Get
        Set(ByVal value As String)
            If value <> m_dir_vor Then mw.ischanged = True
            m_dir_vor = value
        End Set
    End Property
    Public Overloads Overrides Property lehrstoff As String
        Get
            Return m_Lehrstoff
        End Get
        Set(ByVal value As String)
            If value <> m_Lehrstoff Then mw.ischanged = True
            m_Lehrstoff = value
        End Set
    End Property
    Public Overloads Overrides Property fehlend As String
        Get
            Return m_fehl
        End Get
        Set(ByVal value As String)
            If value <> m_fehl Then mw.ischanged = True
            m_fehl = value
        End Set
    End Property
    Public Overloads Overrides Property gesamtschueler As String
        Get
            Return m_schueler
        End Get
        Set(ByVal value As String)
            If value <> m_schueler Then mw.ischanged = True
            m_schueler = value
        End Set
    End Property
    Public Overloads Overrides Property eingetragen As String
        Get
            Return m_eingetragen
        End Get
        Set(ByVal value As String)
            If value <> m_eingetragen Then mw.ischanged = True
            m_eingetragen = value
        End Set
    End Property
    ''' <summary>
    ''' Text view of a task maximum: -0.25 shows as "", -0.75 as "-", anything else as the number.
    ''' The setter maps "" to empty, numeric text to its value and other text, such as "x", to the
    ''' dash marker.
    ''' </summary>
    Public Property mpunktStr(ByVal pos As Integer, Optional ByVal wueb As Boolean = False) As String
        Get
            Dim temp As Double = mpunkt(pos)
            If temp = -0.25 Then
                Return ""
            ElseIf temp = -0.75 Then
                Return "-"
            Else
                Return temp
            End If
        End Get
        Set(ByVal value As String)
            Dim temp As Double
            If value = "" Then
                temp = -0.25
            ElseIf IsNumeric(value) Then
                temp = value
            Else
                temp = -0.75
            End If
            mpunkt(pos, wueb) = temp
        End Set
    End Property
    ''' <summary>
    ''' Raw task maximum; indices at or beyond teilaufgaben read as empty although the array keeps
    ''' older values.
    ''' </summary>
    Public Property mpunkt(ByVal pos As Integer, Optional ByVal wueb As Boolean = False) As Double
        Get
            If pos < teilaufgaben Then
                Return al_mpunkt(pos)
            Else
                Return -0.25
            End If
        End Get
        Set(ByVal value As Double)
            ' Real values are rounded to halves; Math.Round rounds to even, so 1.25 becomes 1.0.
            ' Negatives are refused with a message and nothing is stored.
            If value <> -0.25 And value <> -0.75 Then
                value = Math.Round(value * 2) / 2
                If value < 0 Then
                    MsgBox("Fehler!" & vbLf & vbCr & _
                           "Negative Maximal-BEs sind nicht zugelassen!", vbCritical, My.Resources.progname)
                    Return
                End If
                ' With wueb, replacing a different existing maximum asks first; answering No
                ' leaves the old value.
                If al_mpunkt(pos) <> -0.25 And al_mpunkt(pos) <> value And wueb Then
                    If MsgBox("Soll der Wert '" & mpunktStr(pos) & "' durch '" & value & "' ersetzt werden?", _
                    MsgBoxStyle.YesNo, My.Resources.progname) = MsgBoxResult.No Then Return
                End If

            ElseIf value = -0.25 Then
                If al_mpunkt(pos) <> -0.25 And wueb Then
                    If MsgBox("Soll der Wert '" & mpunktStr(pos) & "' gelöscht werden?", _
                    MsgBoxStyle.YesNo, My.Resources.progname) = MsgBoxResult.No Then Return
                End If

            ElseIf value = -0.75 Then
                If al_mpunkt(pos) <> -0.25 And al_mpunkt(pos) <> value And wueb Then
                    If MsgBox("Soll der Wert '" & mpunktStr(pos) & "' durch '-' ersetzt werden?", _
                    MsgBoxStyle.YesNo, My.Resources.progname) = MsgBoxResult.No Then Return
                End If
            End If
            ' ischanged is raised only on a real change, but the value is stored either way.
            If value <> al_mpunkt(pos) Then mw.ischanged = True
            al_mpunkt(pos) = value
        End Set
    End Property

    ''' <summary>
    ''' Text wrapper of eintrag with the same mapping as mpunktStr, passing both prompt flags
    ''' through.
    ''' </summary>
    Public Property eintragstr(ByVal schueler As Integer, ByVal pos As Integer, Optional ByVal wueb As Boolean = False, Optional ByVal wmehr As Boolean = False) As String
        Get
            Dim temp As Double = eintrag(schueler, pos, wueb, wmehr)
            If temp = -0.25 Then
                Return ""
            ElseIf temp = -0.75 Then
                Return "-"
            Else
                Return temp
            End If
        End Get
        Set(ByVal value As String)
            Dim temp As Double
            If value = "" Then
                temp = -0.25
            ElseIf IsNumeric(value) Then
                temp = value
            Else
                temp = -0.75
            End If
            eintrag(schueler, pos, wueb, wmehr) = temp
        End Set
    End Property
    ''' <summary>
    ''' The getter returns -0.25 for rows at or beyond AnzSchueler and columns at or beyond
    ''' teilaufgaben, so reading past the filled area yields empty cells.
    ''' </summary>
    Public Property eintrag(ByVal schueler As Integer, ByVal pos As Integer, Optional ByVal wueb As Boolean = False, Optional ByVal wmehr As Boolean = False) As Double
        Get
            If schueler < AnzSchueler Then
                If pos < teilaufgaben Then
                    Return al_eintrag(schueler, pos)
                Else
                    Return -0.25
                End If
            Else
                Return -0.25
            End If
        End Get
        Set(ByVal value As Double)
            ' Writes to rows at or beyond AnzSchueler are ignored without a message.
            If schueler < AnzSchueler Then
                If value <> -0.25 And value <> -0.75 Then
                    ' halbeBE allows half points; otherwise values are rounded to whole points.
                    If halbeBE Then
                        value = Math.Round(value * 2) / 2
                    Else
                        value = Math.Round(value)
                    End If
                    ' Without miBE a negative input is a deduction from the task maximum: maximum
                    ' 8 and input -2.5 store 5.5, input -10 stores 0. Without a maximum the input
                    ' is refused.
                    If value < 0 And miBE = False Then
                        If mpunkt(pos) = -0.25 Then
                            MsgBox("Fehler!" & vbLf & vbCr & _
                            "Abzügliche Korrektur nur möglich, wenn eine" & vbLf & vbCr & _
                            "Maximalpunktzahl angegeben ist!", MsgBoxStyle.Critical, My.Resources.progname)
                            Return
                        Else
                            value = mpunkt(pos) + value
                            If value < 0 Then value = 0 'keine negativen Ergebnisse!
                        End If
                    End If
                    ' wmehr enables warnings when no maximum exists or the value exceeds it; wueb
                    ' enables the replace and delete confirmations below. Any No leaves the cell
                    ' unchanged.
                    If mpunkt(pos) = -0.25 And wmehr Then
                        If MsgBox("Es wurden für diese Aufgabe noch keine Maximal-BEs angegeben. Wert '" & value & "' trotzdem eintragen?", MsgBoxStyle.YesNo, My.Resources.progname) = MsgBoxResult.No Then Return
                    End If
                    If value > mpunkt(pos) And wmehr Then
                        If MsgBox("Der Wert '" & value & "' ist größer als die Maximal-BEs dieser Aufgabe. Trotzdem eintragen?", MsgBoxStyle.YesNo, My.Resources.progname) = MsgBoxResult.No Then Return
                    End If
                    If al_eintrag(schueler, pos) <> -0.25 And al_eintrag(schueler, pos) <> value And wueb Then
                        If MsgBox("Soll der Wert '" & eintragstr(schueler, pos) & "' durch '" & value & "' ersetzt werden?", MsgBoxStyle.YesNo, My.Resources.progname) = MsgBoxResult.No Then Return
                    End If


                ElseIf value = -0.25 Then
                    If al_eintrag(schueler, pos) <> -0.25 And wueb Then
                        If MsgBox("Soll der Wert '" & eintragstr(schueler, pos) & "' gelöscht werden?", MsgBoxStyle.YesNo, My.Resources.progname) = MsgBoxResult.No Then Return
                    End If
                ElseIf value = -0.75 Then
                    If al_eintrag(schueler, pos) <> -0.25 And al_eintrag(schueler, pos) <> value And wueb Then
                        If MsgBox("Soll der Wert '" & eintragstr(schueler, pos) & "' durch '-' ersetzt werden?", MsgBoxStyle.YesNo, My.Resources.progname) = MsgBoxResult.No Then Return
                    End If
                End If
                ' A real change marks both mw.ischanged and t_ch.
                If value <> al_eintrag(schueler, pos) Then
                    mw.ischanged = True
                    t_ch = True
                End If
                al_eintrag(schueler, pos) = value
            End If
        End Set
    End Property
    ''' <summary>
    ''' Total of a student row, or with -1 the total of all task maxima. Dashes count as taking part
    ''' without adding points; a row with only empty cells gives -0.25. Example: 3, 4.5, "-" and
    ''' empty give 7.5, or 8 with aufr.
    ''' </summary>
    Public Overrides ReadOnly Property Summe(ByVal schueler As Integer) As Double
            Get
                Dim j As Double = 0, temp As Double, k As Integer = 0, i As Integer
                If schueler < AnzSchueler And schueler >= 0 Then
                    For i = 0 To teilaufgaben - 1
                        temp = al_eintrag(schueler, i)
                        If temp <> -0.25 And temp <> -0.75 Then
                            k = k + 1
                            j = j + temp
                        End If
                        If temp = -0.75 Then k = k + 1
                    Next
                ElseIf schueler = -1 Then
                    For i = 0 To teilaufgaben - 1
                        temp = mpunkt(i)
                        If temp <> -0.25 And temp <> -0.75 Then
                            k = k + 1
                            j = j + temp
                        End If
                    If temp = -0.75 Then k = k + 1
                Next
                End If
                ' aufr rounds every total up to whole points, including the maximum total that
                ' mini and maxi build on.
                If aufr Then j = Math.Ceiling(j)
                If k > 0 Then Return j Else Return -0.25
            End Get
        End Property
    Public Overrides ReadOnly Property SummeStr(ByVal schueler As Integer) As String
            Get
                If Summe(schueler) <> -0.25 Then Return Summe(schueler) Else Return ""
            End Get
        End Property
    ''' <summary>
    ''' Like Summe but only over tasks with zscount(nr, i) True, for rows and -1 alike, and without
    ''' aufr rounding; nr must be below zws, otherwise the result is -0.25.
    ''' </summary>
    Public ReadOnly Property ZWSumme(ByVal schueler As Integer, ByVal nr As Integer) As Double
        Get
            Dim j As Double = 0, temp As Double, k As Integer = 0, i As Integer
            If nr < zws And schueler < AnzSchueler And schueler >= 0 Then
                For i = 0 To teilaufgaben - 1
                    temp = al_eintrag(schueler, i)
                    If temp <> -0.25 And temp <> -0.75 And zscount(nr, i) Then
                        k = k + 1
                        j = j + temp
                    End If
                    If temp = -0.75 And zscount(nr, i) Then k = k + 1
                Next
            ElseIf nr < zws And schueler = -1 Then
                For i = 0 To teilaufgaben - 1
                    temp = mpunkt(i)
                    If temp <> -0.25 And temp <> -0.75 And zscount(nr, i) Then
                        k = k + 1
                        j = j + temp
                    End If
                    If temp = -0.75 And zscount(nr, i) Then k = k + 1
                Next
            End If
            If k > 0 Then Return j Else Return -0.25
        End Get
    End Property
    Public ReadOnly Property ZWSummeStr(ByVal schueler As Integer, ByVal nr As Integer) As String
        Get
            If ZWSumme(schueler, nr) <> -0.25 Then Return ZWSumme(schueler, nr) Else Return ""
        End Get
    End Property
    ''' <summary>
    ''' Lowest total reaching result punkt: spkey(punkt) percent of the maximum total, rounded up to
    ''' a half point when half points are used without aufr, else to a whole point. Example: maximum
    ''' 47, spkey 45 give 2115 / 50 = 42.3, ceiling 43, halved 21.5; in whole points 21.15 becomes
    ''' 22. Result 0 starts at 0.
    ''' </summary>
    Public Overrides ReadOnly Property mini(ByVal punkt As Integer) As Double
        Get
            If punkt > 15 Or punkt < 0 Then
                Return -0.25
            ElseIf Summe(-1) = -0.25 Then
                    Return -0.25
                Else
                    Dim j As Double
                    If halbeBE And aufr = False Then
                        j = Math.Ceiling((Summe(-1) * spkey(punkt)) / 50) / 2
                    Else
                        j = Math.Ceiling((Summe(-1) * spkey(punkt)) / 100)
                    End If
                    If punkt = 0 Then j = 0
                    Return j
                End If
        End Get
    End Property
    ''' <summary>
    ''' Highest total still inside result punkt: the lower bound of punkt + 1 minus one step of 0.5
    ''' or 1. Example: maximum 47 and spkey(punkt + 1) = 50 give ceiling 47, halved 23.5, minus 0.5,
    ''' so 23. Result 15 ends at the maximum total.
    ''' </summary>
    Public Overrides ReadOnly Property maxi(ByVal punkt As Integer) As Double
        Get
            If punkt > 15 Or punkt < 0 Then
                Return -0.25
            ElseIf Summe(-1) = -0.25 Then
                Return -0.25
            ElseIf punkt = 15 Then
                Return Summe(-1)
            Else
                Dim j As Double
                If halbeBE And aufr = False Then
                    j = (Math.Ceiling((Summe(-1) * spkey(punkt + 1)) / 50) / 2) - 0.5
                Else
                    j = (Math.Ceiling((Summe(-1) * spkey(punkt + 1)) / 100)) - 1
                End If
                Return j
            End If
        End Get
    End Property
    Public ReadOnly Property ministr(ByVal punkt As Integer) As String
        Get
            If mini(punkt) = -0.25 Then Return "" Else Return mini(punkt)
        End Get
    End Property
    Public ReadOnly Property maxistr(ByVal punkt As Integer) As String
        Get
            If maxi(punkt) = -0.25 Then Return "" Else Return maxi(punkt)
        End Get
    End Property
    Public Overrides ReadOnly Property ergebnisStr(ByVal schueler As Integer) As String
        Get
            If ergebnis(schueler) = -1 Then Return "" Else Return ergebnis(schueler)
        End Get
    End Property
    ''' <summary>
    ''' Starts at 15 and steps down until the total reaches mini(j), so the highest level whose
    ''' lower bound is met wins; with a bound of 21.5, a total of 21.5 lands in that level and 21
    ''' falls below. Gives -1 for rows outside the list, rows without a total, or when there is no
    ''' maximum total.
    ''' </summary>
    Public Overrides ReadOnly Property ergebnis(ByVal schueler As Integer) As Integer
        Get
            If schueler < AnzSchueler Then
                Dim j As Integer = 15, temp As Double
                temp = Summe(schueler)
                If temp >= 0 Then
                    Do Until temp >= mini(j) Or j = 0
                        j = j - 1
                    Loop
                    If Summe(-1) <> -0.25 Then Return j Else Return -1
                Else
                    Return -1
                End If
            Else
                Return -1
            End If
        End Get
    End Property
    ''' <summary>
    ''' Counts students whose result equals punkt; anzpunktstr shows "" for an empty list and "-"
    ''' for a zero count.
    ''' </summary>
    Public Overrides ReadOnly Property anzpunkt(ByVal punkt As Integer) As Integer
        Get
            Dim j As Integer = 0
            For i = 0 To AnzSchueler - 1
                If ergebnis(i) = punkt Then j = j + 1
            Next
            Return j
        End Get
    End Property
    Public Overrides ReadOnly Property anzpunktstr(ByVal punkt As Integer) As String
        Get
            If AnzSchueler = 0 Then Return ""
            If anzpunkt(punkt) = 0 Then Return "-"
            Return anzpunkt(punkt)
        End Get
    End Property
    ''' <summary>
    ''' Students whose result is 0 or more; the averages divide by this number.
    ''' </summary>
    Public ReadOnly Property teilnehmer As Integer
        Get
            Dim j As Integer = 0
            For i = 0 To AnzSchueler - 1
                If ergebnis(i) >= 0 Then j = j + 1
            Next
            Return j
        End Get
    End Property
    Public Overrides ReadOnly Property teilnehmerstr As String
        Get
            If teilnehmer > 0 Then
                Return teilnehmer
            Else
                Return ""
            End If
        End Get
    End Property
    ''' <summary>
    ''' Mean result of participants rounded to two decimals, -1 without participants.
    ''' </summary>
    Public ReadOnly Property puschnitt As Double
        Get
            If teilnehmer = 0 Then Return -1
            Dim j As Integer, temp As Double = 0
            For j = 0 To AnzSchueler - 1
                If ergebnis(j) >= 0 Then temp = temp + ergebnis(j)
            Next
            temp = Math.Round(temp / teilnehmer, 2)
            Return temp
        End Get
    End Property
    Public Overrides ReadOnly Property puschnittstr As String
        Get
            If puschnitt >= 0 Then
                Return puschnitt
            Else
                Return ""
            End If
        End Get
    End Property
    ''' <summary>
    ''' Mean on a 1 to 6 scale: 0 maps to 6, 1 to 3 to 5, and so on up to 13 to 15 mapping to 1.
    ''' Students without a result match no case and add nothing, and the sum is divided by
    ''' participants only. Example: results 15, 8 and 2 give (1 + 3 + 5) / 3 = 3.
    ''' </summary>
    Public ReadOnly Property noschnitt As Double
        Get
            If teilnehmer = 0 Then Return -1
            Dim j As Integer, temp As Double = 0
            For j = 0 To AnzSchueler - 1
                Select Case ergebnis(j)
                    Case 0
                        temp = temp + 6
                    Case 1, 2, 3
                        temp = temp + 5
                    Case 4, 5, 6
                        temp = temp + 4
                    Case 7, 8, 9
                        temp = temp + 3
                    Case 10, 11, 12
                        temp = temp + 2
                    Case 13, 14, 15
                        temp = temp + 1
                End Select
            Next
            temp = Math.Round(temp / teilnehmer, 2)
            Return temp
        End Get
    End Property
    Public Overrides ReadOnly Property noschnittstr As String
        Get
            If noschnitt >= 0 Then
                Return noschnitt
            Else
                Return ""
            End If
        End Get
    End Property
    ''' <summary>
    ''' Counts subtotal columns whose zspos lies between start and ende inclusive; ende defaults to
    ''' the task count. Example: zws 3 with zspos 2, 2 and 5 gives zs_spalten(2, 2) = 2.
    ''' </summary>
    Public ReadOnly Property zs_spalten(Optional ByVal start As Integer = 0, Optional ByVal ende As Integer = -1) As Integer
        Get
            Dim j As Integer, k As Integer, i As Integer
            j = 0
            If ende = -1 Then ende = aufgaben
            If start > ende Then Return 0
            j = 0
            For i = start To ende
                For k = 0 To zws - 1
                    If zspos(k) = i Then
                        j = j + 1
                    End If
                Next
            Next
            Return j
        End Get
    End Property
    ''' <summary>
    ''' Full print width: intro, then per task 40 * printmult plus its habstand gap, preceded by the
    ''' subtotal columns placed after the previous task, then the subtotal columns after the last
    ''' task and extro. Example: printmult 1, three tasks, no gaps or subtotals: 180 + 120 + 130 =
    ''' 430.
    ''' </summary>
    Public Function h_size(Optional ByVal intro As Integer = 180, Optional ByVal extro As Integer = 130) As Integer
        Dim i As Integer = 0
        h_size = intro * printmult
        Do Until i = aufgaben
            If i > 0 Then h_size = h_size + printmult * 40 * zs_spalten(i - 1, i - 1)
            If habstand(i) >= 0 Then h_size = h_size + (40 * printmult + habstand(i))
            ' A -1 gap adds 1000000 in place of the column width.
            If habstand(i) = -1 Then h_size = h_size + 1000000
            i = i + 1
        Loop
        h_size = h_size + printmult * 40 * zs_spalten(i - 1, i - 1)
        h_size = h_size + extro * printmult
    End Function
    ''' <summary>
    ''' Fills pages of width sb from left to right and returns how many are used; each new page
    ''' reserves intro again. Example: sb 400, printmult 1, six tasks without gaps: after five tasks
    ''' 20 remains, the sixth opens page two with 400 - 220 = 180, extro fits, result 2.
    ''' </summary>
    Public Function h_seiten(ByVal sb As Integer, Optional ByVal intro As Integer = 180, Optional ByVal extro As Integer = 130) As Integer
        ' Remaining width for up to 51 pages, each starting at sb.
        Dim breite(50) As Integer
        For n = 0 To 50
            breite(n) = sb
        Next
        h_seiten = 0
        Dim zsSpalten As Integer
        Dim i As Integer = 0

        If aufgaben > 0 Then breite(h_seiten) = breite(h_seiten) - intro * printmult
        Do Until i = aufgaben
            If i > 0 Then
                zsSpalten = zs_spalten(i - 1, i - 1)
                ' Subtotal columns after the previous task that no longer fit start a new page
                ' behind its intro.
                If breite(h_seiten) < zsSpalten * 40 * printmult Then
                    h_seiten = h_seiten + 1
                    breite(h_seiten) = breite(h_seiten) - (intro + zsSpalten * 40) * printmult
                Else
                    breite(h_seiten) = breite(h_seiten) - zsSpalten * 40 * printmult
                End If
            End If
            If habstand(i) >= 0 Then
                If breite(h_seiten) < 40 * printmult + habstand(i) Then
                    h_seiten = h_seiten + 1
                    breite(h_seiten) = breite(h_seiten) - (intro + 40) * printmult
                Else
                    breite(h_seiten) = breite(h_seiten) - 40 * printmult - habstand(i)
                End If
            End If
            ' A -1 gap forces the column onto a new page.
            If habstand(i) = -1 Then
                h_seiten = h_seiten + 1
                breite(h_seiten) = breite(h_seiten) - (intro + 40) * printmult
            End If
            i = i + 1
        Loop
        zsSpalten = zs_spalten(i - 1, i - 1)
        If breite(h_seiten) < zsSpalten * 40 * printmult Then
            h_seiten = h_seiten + 1
            breite(h_seiten) = breite(h_seiten) - (intro + zsSpalten * 40) * printmult
        Else
            breite(h_seiten) = breite(h_seiten) - zsSpalten * 40 * printmult
        End If
        ' The closing block moves to an extra page when the remaining width is smaller than extro.
        If breite(h_seiten) < extro * printmult Then
            h_seiten = h_seiten + 1
            breite(h_seiten) = breite(h_seiten) - (intro + extro) * printmult
        Else
            breite(h_seiten) = breite(h_seiten) - extro * printmult
        End If
        Return h_seiten + 1
    End Function
    ''' <summary>
    ''' Same fill vertically: height sh, intro on top, one 15 * printmult row per student plus its
    ''' vabstand gap, -1 forcing a new page, then extro. Example: sh 300, printmult 1, 20 rows
    ''' without gaps: 18 rows use 270, row 19 opens page two with 255 left, row 20 leaves 240, extro
    ''' fits, result 2.
    ''' </summary>
    Function v_seiten(ByVal sh As Integer, Optional ByVal intro As Integer = 30, Optional ByVal extro As Integer = 180) As Integer
        Dim hoehe(50) As Integer, i As Integer, j As Integer
        For i = 0 To 50
            hoehe(i) = sh
        Next
        v_seiten = 0
        i = 0
        j = 0
        If AnzSchueler > 0 Then hoehe(v_seiten) = hoehe(v_seiten) - intro * printmult
        Do Until j = AnzSchueler
            If vabstand(j) >= 0 Then
                If hoehe(v_seiten) < 15 * printmult + vabstand(j) Then
                    v_seiten = v_seiten + 1
                    hoehe(v_seiten) = hoehe(v_seiten) - (intro + 15) * printmult
                Else
                    hoehe(v_seiten) = hoehe(v_seiten) - 15 * printmult - vabstand(j)
                End If
            End If
            If vabstand(j) = -1 Then
                v_seiten = v_seiten + 1
                hoehe(v_seiten) = hoehe(v_seiten) - (intro + 15) * printmult
            End If
            j = j + 1
        Loop
        If hoehe(v_seiten) < extro Then
            v_seiten = v_seiten + 1
            hoehe(v_seiten) = hoehe(v_seiten) - (intro + extro) * printmult
        Else
            hoehe(v_seiten) = hoehe(v_seiten) - extro * printmult
        End If

        Return v_seiten + 1
    End Function
    ''' <summary>
    ''' Repeats the v_seiten fill and reports whether the closing block extro had to move to a page
    ''' of its own. The two must stay in step, or page counts and layout will disagree. The closing
    ''' block prints at its own size at every printmult, so extro is not scaled in the test.
    ''' </summary>
    Function infoseite(ByVal sh As Integer, Optional ByVal intro As Integer = 30, Optional ByVal extro As Integer = 180) As Boolean
        Dim hoehe(50) As Integer, i As Integer, j As Integer
        For i = 0 To 50
            hoehe(i) = sh
        Next

        i = 0
        j = 0
        If AnzSchueler > 0 Then hoehe(i) = hoehe(i) - intro * printmult

        Do Until j = AnzSchueler
            If vabstand(j) >= 0 Then
                If hoehe(i) < 15 * printmult + vabstand(j) Then
                    i = i + 1
                    hoehe(i) = hoehe(i) - (intro + 15) * printmult
                Else
                    hoehe(i) = hoehe(i) - 15 * printmult - vabstand(j)
                End If
            End If
            If vabstand(j) = -1 Then
                i = i + 1
                hoehe(i) = hoehe(i) - (intro + 15) * printmult
            End If
            j = j + 1
        Loop

        If hoehe(i) < extro Then
            i = i + 1
            hoehe(i) = hoehe(i) - (intro + extro) * printmult
            infoseite = True
        Else
            hoehe(i) = hoehe(i) - extro * printmult
            infoseite = False
        End If

    End Function

    ''' <summary>
    ''' Read-only view of teilaufgaben.
    ''' </summary>
    Public ReadOnly Property aufgaben() As Integer
        Get
            Return teilaufgaben
        End Get
    End Property
    ''' <summary>
    ''' Indices 0 to 89 resolve through SchuelerId to a name from mw.hauptdaten; any other index
    ''' gives "".
    ''' </summary>
    Public Overrides ReadOnly Property names(ByVal i As Integer) As String
        Get
            If i >= 0 And i < 90 Then
                Return mw.hauptdaten.SchuelerName(SchuelerId(i))
            Else
                Return ""
            End If
        End Get
    End Property
    ''' <summary>
    ''' Inserts ID in name order: the first row whose name sorts after the new name takes it, later
    ''' rows shift down and the new row gets empty cells; if none sorts after, it goes to row
    ''' AnzSchueler. The list is capped at 40 students, and an ID already present is not checked
    ''' for.
    ''' </summary>
    Public Sub schuelerdazu(ByVal ID As Integer)
        Dim j As Integer, k As Integer, t_dazu As Boolean
        If AnzSchueler > 0 Then
            If AnzSchueler = 40 Then
                MsgBox("Fehler !" & vbLf & vbCr & _
                       "Der Schüler " & mw.hauptdaten.SchuelerName(ID) & " kann nicht mehr hinzugefügt werden," & vbLf & vbCr & _
                       "da die Liste bereits 40 Schüler enthält.", MsgBoxStyle.Critical, My.Resources.progname)
                Return
            End If
            t_dazu = False
            For i = 0 To AnzSchueler - 1
                If String.Compare(mw.hauptdaten.SchuelerName(ID), names(i)) < 0 Then
                    ' Shifting from row 48 down into row 49 overwrites whatever row 49 held.
                    For j = 48 To i Step -1
                        L_Schueler(j + 1) = L_Schueler(j)
                        For k = 0 To 139
                            eintrag(j + 1, k) = eintrag(j, k)
                        Next
                    Next
                    L_Schueler(i) = ID
                    For k = 0 To 139
                        eintrag(i, k) = -0.25
                    Next
                    mw.ischanged = True
                    t_dazu = True
                    Exit For
                End If
            Next
            If t_dazu = False Then
                L_Schueler(AnzSchueler) = ID
                For k = 0 To 139
                    eintrag(AnzSchueler, k) = -0.25
                Next
                mw.ischanged = True
            End If
        Else
            L_Schueler(0) = ID
            For k = 0 To 139
                eintrag(0, k) = -0.25
            Next
            mw.ischanged = True
        End If
    End Sub
    ''' <summary>
    ''' Removes row nummer by moving each later row up one and blanking row 49; a negative nummer
    ''' only raises mw.ischanged.
    ''' </summary>
    Public Sub schuelerentf(ByVal nummer As Integer)
        If nummer >= 0 Then
            Dim i As Integer, j As Integer
            For i = nummer To 48
                L_Schueler(i) = L_Schueler(i + 1)
                For j = 0 To 139
                    eintrag(i, j) = eintrag(i + 1, j)
                Next
            Next
            L_Schueler(49) = 0
            For i = 0 To 139
                eintrag(49, i) = -0.25
            Next
        End If
        mw.ischanged = True
    End Sub
    Public Sub setname(ByVal name As String)
        L_Name = name
        mw.ischanged = True
    End Sub

    ''' <summary>
    ''' Only the count changes; cells and maxima past it stay in the arrays, hidden by the getters,
    ''' and reappear if the count is raised again before a save drops them.
    ''' </summary>
    Public Sub setaufgaben(ByVal anzahl As Integer)
        teilaufgaben = anzahl
        mw.ischanged = True
    End Sub
    ''' <summary>
    ''' Writes a template without students: version 2, tasks, key, options, layout, subtotals and
    ''' part of the cover texts, in the order frompli reads.
    ''' </summary>
    Public Sub topli(ByVal file As StreamWriter)
        Dim i As Integer
        file.WriteLine("<Arbeitliste>")
            file.WriteLine("<Version>")
            file.WriteLine(2)
            file.WriteLine("</Version>")
            file.WriteLine(titel)
            file.WriteLine(datum)
            file.WriteLine(teilaufgaben)
            ' Again teilaufgaben + 1 task entries, matching frompli.
            For i = 0 To teilaufgaben
                file.WriteLine(etitel(i))
                file.WriteLine(mpunkt(i))
            Next
            file.WriteLine(keyname)
            For i = 0 To 15
                file.WriteLine(spkey(i))
            Next
            file.WriteLine(halbeBE)
            file.WriteLine(miBE)
            file.WriteLine(aufr)
            For i = 0 To 10
                file.WriteLine(nhseite(i))
                file.WriteLine(nvseite(i))
            Next
            For i = 0 To 50
                file.WriteLine(vabstand(i))
            Next
            file.WriteLine(printmult)
            For i = 0 To 140
                file.WriteLine(habstand(i))
            Next
            file.WriteLine(zws)
            For i = 0 To zws
                file.WriteLine(zspos(i))
                file.WriteLine(zstitel(i))
                For j = 0 To teilaufgaben
                    file.WriteLine(zscount(i, j))
                Next
            Next
            file.WriteLine(m_geschrieben)
            file.WriteLine(m_arbeitszeit)
            file.WriteLine(m_zurueck)
            file.WriteLine(m_fach_vor)
            file.WriteLine(m_dir_vor)
            file.WriteLine(m_eingetragen)
        file.WriteLine("</Arbeitliste>")
    End Sub
    ''' <summary>
    ''' Loads a topli template, but only into a list with no tasks yet; a wrong tag or a version
    ''' other than 2 ends with a message after the header lines already read. Fields follow topli's
    ''' order, and the closing tag is left unread.
    ''' </summary>
    Sub frompli(ByVal file As StreamReader)
        Dim i As Integer, j As Integer
        If aufgaben <> 0 Then
            Return
        End If
        If file.ReadLine <> "<Arbeitliste>" Then
            MsgBox("Fehler beim Lesen der Listeninfo!", MsgBoxStyle.Critical, My.Resources.progname)
            Return
        End If
        If file.ReadLine = "<Version>" Then
            j = file.ReadLine
        Else
            MsgBox("Fehler beim Lesen der Listeninfo!", MsgBoxStyle.Critical, My.Resources.progname)
            Return
        End If
        If file.ReadLine <> "</Version>" Then
            MsgBox("Fehler beim Lesen der Listeninfo!", MsgBoxStyle.Critical, My.Resources.progname)
            Return
        End If
        If j = 2 Then
            L_Name = file.readline
            datum = file.readline
            teilaufgaben = file.readline
            For i = 0 To teilaufgaben
                etitel(i) = file.readline
                ' Goes through the mpunkt setter, so maxima are rounded to halves.
                mpunkt(i) = file.readline
            Next
            For i = teilaufgaben + 1 To 139
                etitel(i) = ""
                mpunkt(i) = -0.25
            Next
            keyname = file.readline
            For i = 0 To 15
                spkey(i) = file.readline
            Next
            halbeBE = file.readline
            miBE = file.readline
            aufr = file.readline
            For i = 0 To 10
                nhseite(i) = file.readline
                nvseite(i) = file.readline
            Next
            For i = 0 To 50
                vabstand(i) = file.readline
            Next
            printmult = file.readline
            For i = 0 To 140
                habstand(i) = file.readline
            Next
            zws = file.readline
            For i = 0 To zws
                zspos(i) = file.readline
                zstitel(i) = file.readline
                For j = 0 To teilaufgaben
                    zscount(i, j) = file.readline
                Next
                For j = teilaufgaben + 1 To 139
                    zscount(i, j) = False
                Next
            Next
            m_geschrieben = file.readline
            m_arbeitszeit = file.readline
            m_zurueck = file.readline
            m_fach_vor = file.readline
            m_dir_vor = file.readline
            m_eingetragen = file.readline
        Else
            MsgBox("Diese Version der Listeninfo wird noch nicht unterstützt!", MsgBoxStyle.Critical, My.Resources.progname)
            Return
        End If
    End Sub

    ''' <summary>
    ''' Landscape flag for printing; a change marks mw.ischanged.
    ''' </summary>
    Public Property Querformat As Boolean
        Get
            Return landscape
        End Get
        Set(ByVal val As Boolean)
            If val <> landscape Then mw.ischanged = True
            landscape = val
        End Set
    End Property
    ''' <summary>
    ''' Groups al_transto codes into classes 0 to 3; a code not listed falls through the Select and
    ''' the getter returns 0, the Integer default.
    ''' </summary>
    Public Overrides ReadOnly Property Trans_radio As Integer
        Get
            Select Case al_transto
                Case 0
                    Return 0
                Case 1, 2, 3, 11, 12, 13, 14, 15, 16, 31
                    Return 1
                Case 4, 5, 6, 21, 22, 23, 24, 25, 26, 32
                    Return 2
                Case 41, 42
                    Return 3
            End Select
        End Get
    End Property
    ''' <summary>
    ''' Stores the code without raising mw.ischanged.
    ''' </summary>
    Public Overrides Property Trans_nummer As Integer
        Get
            Return al_transto
        End Get
        Set(ByVal value As Integer)
            al_transto = value
        End Set
    End Property
End Class
