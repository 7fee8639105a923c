' Keeps a collection list that combines up to eleven weighted partial scores per student into one
' result on the 0 to 15 point scale, and derives counts, averages and display strings from it.
' Student IDs sit in the inherited L_Schueler slots, sorted by name and ended by the first 0. The
' teile rows run parallel to them, so every insert or removal shifts both together. Nothing is
' cached: ergebnis is recomputed on each read, and punktzahl, anzpunkt, anznote, teilnehmer and
' the averages all build on it. Edits through the setters raise mw.ischanged, and speichern and
' the file-reading constructor must agree line by line.
Imports Punkteprogramm.FData
Public Class NG_SListe
    Inherits NG_Unterliste
    ''' <summary>
    ''' One row per student slot and one column per partial score; -1 means no entry, so that part
    ''' adds neither points nor weight to the mean.
    ''' </summary>
    Private teile(90, 10) As Integer
    Private gewicht(10) As Double
    Private ueberschrift(10) As String
    ''' <summary>
    ''' Number of leading columns of teile, gewicht and ueberschrift in use. Columns at or beyond it
    ''' keep their values but are ignored until it is raised again.
    ''' </summary>
    Private anzteil As Integer
    Public touch As Integer
    ''' <summary>
    ''' Weighted mean of the entered parts only, so a missing part does not count as zero. Assigning
    ''' the Double to an Integer rounds half to even, and the 0.0049 pushes exact halves up.
    ''' Example: parts 10 and 11 with weight 1 give 10.5, nudged to 10.5049, result 11, where plain
    ''' rounding would give 10. Returns -1 for an index outside the list or when no weighted part is
    ''' entered.
    ''' </summary>
    Public Overrides Default ReadOnly Property ergebnis(schueler As Integer) As Integer
        Get
            If (schueler >= 0) And (schueler < AnzSchueler) Then
                Dim gew As Double = 0
                Dim erg As Double = 0
                For i = 0 To anzteil - 1
                    If teile(schueler, i) >= 0 Then
                        gew = gew + gewicht(i)
                        erg = erg + teile(schueler, i) * gewicht(i)
                    End If
                Next
                Dim ret As Integer
                If (gew > 0) Then
                    ret = (erg / gew) + 0.0049
                Else
                    ret = (-1)
                End If

                Return ret
            Else
                Return (-1)
            End If
        End Get
    End Property
    ''' <summary>
    ''' Same weighted mean as ergebnis, but kept to two decimals instead of whole points, with the
    ''' same -1 cases.
    ''' </summary>
    Public ReadOnly Property Dergebniss(snr) As Double
        Get


            If (snr >= 0) And (snr < AnzSchueler) Then

                Dim gew As Double = 0
                Dim erg As Double = 0
                For i = 0 To anzteil - 1
                    If teile(snr, i) >= 0 Then
                        gew = gew + gewicht(i)
                        erg = erg + teile(snr, i) * gewicht(i)
                    End If
                Next
                Dim ret As Double
                If gew > 0 Then
                    ' Two decimal places, nudged by the same 0.0049 after scaling. Example: a mean
                    ' of 11.3333 becomes 1133.3382, CInt gives 1133, so the result is 11.33.
                    ret = CInt((erg / gew) * 100 + 0.0049) / 100
                Else
                    ret = -1
                End If
                Return ret
            Else
                Return -1
            End If
        End Get
    End Property
    ''' <summary>
    ''' Id is a student ID, not a list index; it is mapped to the row first, and true means that
    ''' student has a computed result.
    ''' </summary>
    Public Overrides ReadOnly Property hatergebnis(Id As Integer) As Boolean
        Get
            If IstSchueler(Id) Then
                If punktzahl(SchuelerIndex(Id)) >= 0 Then
                    Return True
                Else
                    Return False
                End If
            Else
                Return False
            End If
        End Get
    End Property
    '######################################################################################
    Public Overrides ReadOnly Property mantelinfo As System.Boolean
        Get

            ' True as soon as any of the cover text fields holds text.
            If (m_arbeitszeit <> "") Or
                (m_dir_vor <> "") Or
                (m_eingetragen <> "") Or
                (m_eingetragen <> "") Or
                (m_fach_vor <> "") Or
                (m_fehl <> "") Or
                (m_geschrieben <> "") Or
                (m_Lehrstoff <> "") Or
                (m_schueler <> "") Or
                (m_zurueck <> "") Then Return True
            Return False
        End Get
    End Property
    ''' <summary>
    ''' Share of participants whose result is 0 to 3 points, as a percentage with one decimal.
    ''' Example: 3 of 24 participants gives 12.5; -1 when nobody has a result.
    ''' </summary>
    Public ReadOnly Property prozent56 As Double
        Get
            If teilnehmer > 0 Then
                Return Math.Round((anzpunkt(3) + anzpunkt(2) + anzpunkt(1) + anzpunkt(0)) / teilnehmer * 100, 1)
            Else
                Return -1
            End If
        End Get
    End Property
    Public Overrides ReadOnly Property prozent56str As String
        Get
            If prozent56 >= 0 Then
                Return "= " & prozent56 & "%"
            Else
                Return ""
            End If
        End Get
    End Property
    Private m_geschrieben As String
    Private m_arbeitszeit As String
    Private m_zurueck As String
    Private m_fach_vor As String
    Private m_dir_vor As String
    Private m_Lehrstoff As String
    Private m_fehl As String
    Private m_schueler As String
    Private m_eingetragen As String

    Public Overrides Property geschrieben As String
        Get
            Return m_geschrieben
        End Get
        Set(value As String)

            ' The change flag is only raised when the text really differs, so writing back an
            ' unchanged value keeps the document clean.
            If value <> m_geschrieben Then
                m_geschrieben = value
                mw.ischanged = True
            End If
        End Set
    End Property
    Public Overrides Property arbeitszeit As String
        Get
            Return m_arbeitszeit
        End Get
        Set(value As String)
            If value <> m_arbeitszeit Then
                mw.ischanged = True
                m_arbeitszeit = value
            End If
        End Set
    End Property
    Public Overrides Property zurueck As String
        Get
            Return m_zurueck
        End Get
        Set(value As String)
            If value <> m_zurueck Then
                m_zurueck = value
                mw.ischanged = True
            End If
        End Set
    End Property
    Public Overrides Property vorgelegt1 As String
        Get
            Return m_fach_vor
        End Get
        Set(value As String)
            ' Unlike the setters above, this one and the ones below assign unconditionally, but
            ' the flag still depends only on a real difference.
            If value <> m_fach_vor Then mw.ischanged = True
            m_fach_vor = value
        End Set
    End Property
    Public Overrides Property vorgelegt2 As String
        Get
            Return m_dir_vor
        End Get
        Set(value As String)
            If value <> m_dir_vor Then mw.ischanged = True
            m_dir_vor = value
        End Set
    End Property
    Public Overrides Property lehrstoff As String
        Get
            Return m_Lehrstoff
        End Get
        Set(value As String)
            If value <> m_Lehrstoff Then mw.ischanged = True
            m_Lehrstoff = value
        End Set
    End Property
    Public Overrides Property fehlend As String
        Get
            Return m_fehl
        End Get
        Set(value As String)
            If value <> m_fehl Then mw.ischanged = True
            m_fehl = value
        End Set
    End Property
    Public Overrides Property gesamtschueler As String
        Get
            Return m_schueler
        End Get
        Set(value As String)
            If value <> m_schueler Then mw.ischanged = True
            m_schueler = value
        End Set
    End Property
    Public Overrides Property eingetragen As String
        Get
            Return m_eingetragen
        End Get
        Set(value As String)
            If value <> m_eingetragen Then mw.ischanged = True
            m_eingetragen = value
        End Set
    End Property
    ''' <summary>
    ''' Counts students whose computed result equals punkt; each call recomputes every student's
    ''' result.
    ''' </summary>
    Public ReadOnly Overrides Property anzpunkt(punkt As Integer) As Integer
        Get

            Dim count As Integer
            count = 0
            For i = 0 To AnzSchueler - 1
                If punktzahl(i) = punkt Then count = count + 1
            Next i
            Return count
        End Get
    End Property
    ''' <summary>
    ''' Converts the 0 to 15 point scale into grades 1 to 6 in bands of three points, with 0 points
    ''' alone forming grade 6; any other grade number counts 0.
    ''' </summary>
    Public ReadOnly Property anznote(note As Integer) As Integer
        Get
            Select Case note
                Case 1
                    Return anzpunkt(15) + anzpunkt(14) + anzpunkt(13)
                Case 2
                    Return anzpunkt(12) + anzpunkt(11) + anzpunkt(10)
                Case 3
                    Return anzpunkt(9) + anzpunkt(8) + anzpunkt(7)
                Case 4
                    Return anzpunkt(6) + anzpunkt(5) + anzpunkt(4)
                Case 5
                    Return anzpunkt(3) + anzpunkt(2) + anzpunkt(1)
                Case 6
                    Return anzpunkt(0)
                Case Else

                    Return 0
            End Select
        End Get
    End Property
    Public Overrides ReadOnly Property anzpunktstr(punkt As Integer) As String
        Get

            ' Empty string for an empty list, "-" for a zero count, otherwise the count converted
            ' to text.
            If AnzSchueler = 0 Then Return ""
            If anzpunkt(punkt) = 0 Then Return "-"


            Return anzpunkt(punkt)
        End Get
    End Property
    Public ReadOnly Property anznotestr(note As Integer) As String
        Get
            If AnzSchueler = 0 Then Return ""
            If anznote(note) = 0 Then Return "-"
            Return anznote(note)
        End Get
    End Property
    ''' <summary>
    ''' Students with a result of 0 or more; they form the divisor for all averages and the
    ''' percentage.
    ''' </summary>
    Public ReadOnly Property teilnehmer As Integer
        Get
            Dim i As Integer
            Dim tn As Integer
            tn = 0
            For i = 0 To AnzSchueler - 1
                If punktzahl(i) >= 0 Then tn = tn + 1
            Next
            Return tn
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
    ''' Mean points of the participants, rounded to two decimals with Math.Round's default
    ''' half-to-even rule. Example: 10, 11 and 13 points give 34 / 3 = 11.33; -1 when nobody has a
    ''' result.
    ''' </summary>
    Public ReadOnly Property puschnitt() As Double
        Get
            If teilnehmer = 0 Then Return -1
            Dim i As Integer
            Dim sum As Double = 0
            For i = 0 To AnzSchueler - 1
                If punktzahl(i) >= 0 Then sum += punktzahl(i)

            Next

            sum = sum / teilnehmer
            sum = Math.Round(sum, 2)
            Return sum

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
    ''' Mean grade using the same bands as anznote. Students with -1 match no Case and add nothing,
    ''' and teilnehmer excludes them too. Example: 15, 7 and 0 points give grades 1, 3 and 6, so 10
    ''' / 3 = 3.33.
    ''' </summary>
    Public ReadOnly Property noschnitt() As Double
        Get
            If teilnehmer = 0 Then Return -1
            Dim i As Integer
            Dim sum As Double = 0
            For i = 0 To AnzSchueler - 1
                Select Case punktzahl(i)
                    Case 0
                        sum += 6
                    Case 1, 2, 3
                        sum += 5
                    Case 4, 5, 6
                        sum += 4
                    Case 7, 8, 9
                        sum += 3
                    Case 10, 11, 12
                        sum += 2
                    Case 13
                        sum += 1
                    Case 14
                        sum += 1
                    Case 15
                        sum += 1
                End Select

            Next

            sum = sum / teilnehmer
            sum = Math.Round(sum, 2)
            Return sum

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
    Public Overrides ReadOnly Property ergebnisStr(schueler As Integer) As String
        Get
            ' punktzahl already yields -1 for indices past the list, so those also show as empty.
            If punktzahl(schueler) = -1 Then
                Return ""
            Else
                Return punktzahl(schueler)
            End If
        End Get
    End Property
    Public ReadOnly Property DergebnisStr(schueler As Integer) As String
        Get
            ' -1 is the marker for no result; any other value is returned as text with up to two
            ' decimals.
            If Dergebniss(schueler) = -1 Then
                Return ""
            Else
                Return Dergebniss(schueler)
            End If
        End Get
    End Property
    Public Overrides ReadOnly Property top As FData
        Get

            Return L_FData
        End Get
    End Property


    ''' <summary>
    ''' New list for the class in fa: the first Schuelerzahl slots take its student IDs, and the
    ''' rest are set to 0 so AnzSchueler stops there. All parts start empty, weights start at 1 and
    ''' no part is active.
    ''' </summary>
    Public Sub New(t As String, ByRef fa As FData)
        L_FData = fa
        L_Name = t
        touch = 0
        sl_transto = 0
        For i = 0 To 89
            If i < fa.top.Schuelerzahl Then L_Schueler(i) = fa.top.SchuelerSID(i) Else L_Schueler(i) = 0
            For j = 0 To 10
                teile(i, j) = -1
            Next
        Next
        anzteil = 0
        For i = 0 To 10
            gewicht(i) = 1
            ueberschrift(i) = ""
        Next

        ' DateString has the form MM-dd-yyyy; the Mid calls reorder it to dd.MM.yyyy.
        If mw.config.D_Vorbes Then datum = Mid(DateString, 4, 2) & "." & Mid(DateString, 1, 2) & "." & Mid(DateString, 7, 4) Else datum = ""
        m_geschrieben = ""
        m_arbeitszeit = ""
        m_zurueck = ""
        m_fach_vor = ""
        m_dir_vor = ""
        m_Lehrstoff = ""
        m_fehl = ""
        m_schueler = ""
        m_eingetragen = ""
        ' A freshly created list counts as an unsaved change.
        mw.ischanged = True
        L_Unsichtbar = False
        landscape = False
    End Sub

    ''' <summary>
    ''' Copies every stored value from t but attaches the copy to fa and resets touch. The arrays
    ''' are filled element by element, so the copy shares no array with t.
    ''' </summary>
    Public Sub New(t As NG_SListe, fa As FData)
        L_FData = fa
        L_Unsichtbar = t.L_Unsichtbar
        L_Name = t.L_Name
        touch = 0
        sl_transto = t.sl_transto
        For i = 0 To 89
            L_Schueler(i) = t.L_Schueler(i)
            For j = 0 To 10
                teile(i, j) = t.teile(i, j)
            Next
        Next
        For i = 0 To 10
            gewicht(i) = t.gewicht(i)
            ueberschrift(i) = t.ueberschrift(i)
        Next
        anzteil = t.anzteil


        datum = t.datum
        m_geschrieben = t.m_geschrieben
        m_arbeitszeit = t.m_arbeitszeit
        m_zurueck = t.m_zurueck
        m_fach_vor = t.m_fach_vor
        m_dir_vor = t.m_dir_vor
        m_Lehrstoff = t.m_Lehrstoff
        m_fehl = t.m_fehl
        m_schueler = t.m_schueler
        m_eingetragen = t.m_eingetragen
        landscape = t.landscape
        mw.ischanged = True
    End Sub
    Public Overrides Sub kill()
        Finalize()
    End Sub
    Public ReadOnly Overrides Property type As String
        Get
            Return "NG_Sammelliste"
        End Get
    End Property
    Public ReadOnly Overrides Property typenr As Integer
        Get
            Return 13
        End Get
    End Property

    ''' <summary>
    ''' Line layout read back by the file constructor; any change in order or count here must be
    ''' made there too.
    ''' </summary>
    Public Overrides Sub speichern(file As StringSave)

        file.WriteLine("<SListe>")
        ' The file constructor reads this line back into L_Name.
        file.WriteLine(titel)
        file.WriteLine(landscape)
        file.WriteLine(datum)
        file.WriteLine(L_Unsichtbar)

        file.WriteLine(sl_transto)
        file.WriteLine(anzteil) ' Die Anzahl der VorbesTeile die Gewertet werden        
        For i = 0 To 10
            file.WriteLine(gewicht(i))
        Next
        file.WriteLine(m_geschrieben)
        file.WriteLine(m_arbeitszeit)
        file.WriteLine(m_zurueck)
        file.WriteLine(m_fach_vor)
        file.WriteLine(m_dir_vor)

        ' These two texts are written as a length line followed by the raw characters with no line
        ' end, so they may span several lines. The loader reads exactly that many characters back.
        file.WriteLine(m_Lehrstoff.Length)
        file.Write(m_Lehrstoff)
        file.WriteLine(m_fehl.Length)
        file.Write(m_fehl)

        file.WriteLine(m_schueler)
        file.WriteLine(m_eingetragen)
        For i = 0 To 10
            file.WriteLine(ueberschrift(i))

        Next
        ' Only occupied slots are written, each as its ID followed by all eleven part values,
        ' including columns beyond anzteil.
        For i = 0 To 89
            If L_Schueler(i) <> 0 Then
                file.WriteLine(L_Schueler(i))
                For j = 0 To 10
                    file.WriteLine(teile(i, j))
                Next
            End If
        Next
        file.WriteLine("</SListe>")
    End Sub
    ''' <summary>
    ''' Reads the layout written by speichern, starting after the opening tag line, which must
    ''' already have been consumed. String lines become Boolean, Integer and Double through implicit
    ''' conversion.
    ''' </summary>
    Public Sub New(file As StringSave, fv As Integer, fa As FData)
        L_FData = fa
        touch = 0
        Dim inline As String
        L_Name = file.readline
        landscape = file.readline
        datum = file.readline
        L_Unsichtbar = file.readline
        sl_transto = file.readline
        Dim i As Integer
        Dim j As Integer
        anzteil = file.readline
        For i = 0 To 10
            gewicht(i) = file.readline
        Next
        m_geschrieben = file.readline
        m_arbeitszeit = file.readline
        m_zurueck = file.readline
        m_fach_vor = file.readline
        m_dir_vor = file.readline
        Dim anz As Integer = file.readline
        Dim s(2) As Char
        m_Lehrstoff = ""
        ' Reads one character per step into s(0), rebuilding the text exactly, line breaks
        ' included.
        For i = 1 To anz
            file.read(s, 0, 1)
            m_Lehrstoff = m_Lehrstoff & s(0)
        Next
        anz = file.readline
        m_fehl = ""
        For i = 1 To anz
            file.read(s, 0, 1)
            m_fehl = m_fehl & s(0)
        Next

        m_schueler = file.readline
        m_eingetragen = file.readline
        For i = 0 To 10
            ueberschrift(i) = file.readline
        Next
        ' Clears all slots first, so unread slots end the list with 0.
        For i = 0 To 89
            L_Schueler(i) = 0
        Next
        inline = file.readline
        Dim z As Integer = 0
        ' Each iteration takes one ID line and eleven part lines, until the closing tag appears
        ' where an ID would be. More than 90 rows aborts with a message.
        Do While inline <> "</SListe>"
            L_Schueler(z) = inline
            For j = 0 To 10
                teile(z, j) = file.readline
            Next
            inline = file.readline
            z = z + 1
            If z > 89 And inline <> "</SListe>" Then
                MsgBox("Fehler beim Laden von " & titel)
                Finalize()
                Exit Sub
            End If
        Loop
    End Sub
    '########################################################################################################

    Public ReadOnly Overrides Property names(i As Integer) As String
        Get
            ' i is a list index; the slot's student ID is resolved to a name through the main
            ' data.
            If i >= 0 And i < 90 Then
                Return mw.hauptdaten.SchuelerName(SchuelerId(i))
            End If
            Return ""
        End Get
    End Property
    ''' <summary>
    ''' Inserts the student before the first listed name that compares greater, so equal names keep
    ''' insertion order and the list stays sorted. Rows are shifted from slot 88 downward so no row
    ''' is overwritten before it is moved. An ID already in the list is not detected and would be
    ''' added again. With 89 students the insert is refused with a message.
    ''' </summary>
    Sub schuelerdazu(Id As Integer)
        If AnzSchueler > 0 Then
            If AnzSchueler = 89 Then
                MsgBox("Fehler !" & vbLf & vbCr & "Der Schüler " & mw.hauptdaten.SchuelerName(Id) & " kann nicht mehr hinzugefügt werden," & vbLf & vbCr & "da die Liste bereits 40 Schüler enthält.", MsgBoxStyle.OkOnly + vbCritical, My.Resources.progname)
            Else
                Dim i As Integer
                Dim add As Boolean = False
                For i = 0 To AnzSchueler - 1
                    If String.Compare(mw.hauptdaten.SchuelerName(Id), names(i)) < 0 Then
                        Dim j As Integer
                        For j = 88 To i Step -1
                            L_Schueler(j + 1) = L_Schueler(j)
                            For k = 0 To 10
                                teile(j + 1, k) = teile(j, k)
                            Next
                        Next
                        L_Schueler(i) = Id
                        For k = 0 To 10
                            teile(i, k) = (-1)
                        Next
                        mw.ischanged = True
                        add = True
                        Exit For
                    End If
                Next
                ' No listed name sorts after the new one, so it goes into the first free slot,
                ' right after the last student.
                If Not add Then
                    L_Schueler(AnzSchueler) = Id
                    For k = 0 To 10
                        teile(AnzSchueler, k) = (-1)
                    Next
                    mw.ischanged = True
                End If
            End If
        Else
            L_Schueler(0) = Id
            For k = 0 To 10
                teile(0, k) = (-1)
            Next
            mw.ischanged = True
        End If
    End Sub
    ''' <summary>
    ''' Closes the gap by moving every later row up one slot and clearing the last slot to ID 0 with
    ''' empty parts. A negative index changes nothing but still sets the change flag.
    ''' </summary>
    Sub schuelerentf(nummer As Integer)
        Dim i As Integer
        Dim j As Integer

        If nummer < 0 Then

        Else
            For i = nummer To 88
                L_Schueler(i) = L_Schueler(i + 1)
                For j = 0 To 10
                    teile(i, j) = teile(i + 1, j)
                Next
            Next
            L_Schueler(89) = 0
            For j = 0 To 10
                teile(89, j) = (-1)
            Next
        End If
        mw.ischanged = True
    End Sub
    Sub setname(name As String)
        L_Name = name
        mw.ischanged = True
    End Sub
    ''' <summary>
    ''' Position of the first ID 0, or 90 when every slot is taken; so an ID of 0 can never be
    ''' stored as a student.
    ''' </summary>
    Public Overrides ReadOnly Property AnzSchueler As Integer
        Get
            Dim i As Integer
            For i = 0 To 89
                If L_Schueler(i) = 0 Then Return i

            Next
            Return 90
        End Get
    End Property
    Public ReadOnly Property punktzahl(ind As Integer) As Integer
        Get
            If ind >= AnzSchueler Then Return (-1)
            Return ergebnis(ind)
        End Get
    End Property

    ''' <summary>
    ''' Only snr is range-checked; teil must lie in 0 to 10. The setter stores any value without
    ''' asking, without the 0 to 15 check and without raising the change flag.
    ''' </summary>
    Public Property teilerg(snr As Integer, teil As Integer) As Integer
        Get
            If ((snr >= 0) And (snr < AnzSchueler)) Then
                Return teile(snr, teil)
            End If
            Return (-1)
        End Get
        Set(value As Integer)
            If ((snr >= 0) And (snr < AnzSchueler)) Then
                teile(snr, teil) = value
            End If
        End Set
    End Property
    ''' <summary>
    ''' Same as teilerg but addressed by student ID, mapped to the row through SchuelerIndex.
    ''' </summary>
    Public Property teilergID(SID As Integer, teil As Integer) As Integer
        Get

            If SchuelerIndex(SID) >= 0 Then
                Return teile(SchuelerIndex(SID), teil)
            End If
            Return (-1)
        End Get
        Set(value As Integer)
            If SchuelerIndex(SID) >= 0 Then teile(SchuelerIndex(SID), teil) = value
        End Set
    End Property
    Public Property teiltitel(n As Integer) As String
        Get
            If n >= 0 And n < anzteil Then Return ueberschrift(n)
            Return ""
        End Get
        Set(ByVal value As String)
            If n >= 0 And n < anzteil Then ueberschrift(n) = value
        End Set
    End Property
    ''' <summary>
    ''' The new count is stored unchecked; ergebnis reads columns up to it, so it must stay within 0
    ''' to 11.
    ''' </summary>
    Public Property steile As Integer
        Get
            Return anzteil
        End Get
        Set(ByVal value As Integer)
            If steile <> value Then mw.ischanged = True
            anzteil = value
        End Set
    End Property
    ''' <summary>
    ''' With warn set, the user confirms a changed weight first, and answering No leaves the weight
    ''' and the change flag untouched. Indices outside 0 to 10 are ignored on write and read as -1.
    ''' </summary>
    Public Property tgewicht(t As Integer, Optional warn As Boolean = True) As Double
        Get
            If t >= 0 And t < 11 Then Return gewicht(t)
            Return (-1)
        End Get
        Set(ByVal value As Double)
            If t >= 0 And t < 11 Then
                If gewicht(t) <> value Then
                    If warn Then
                        If MsgBox("Soll die Gewichtung von '" & gewicht(t) & "' auf '" & value & "' geändert werden?", MsgBoxStyle.YesNo, My.Resources.progname) = MsgBoxResult.No Then Exit Property
                    End If
                    gewicht(t) = value
                    mw.ischanged = True
                End If
            End If

        End Set
    End Property
    ''' <summary>
    ''' Validated edit of one part: both indices must lie inside the list and the active parts.
    ''' Values from -1 to 15 are accepted, -1 clearing the entry. With checkueb, replacing or
    ''' clearing an existing entry needs confirmation. Example: changing 8 to -1 asks whether to
    ''' delete the 8.
    ''' </summary>
    Public Property eintrag(sn As Integer, pos As Integer, Optional checkueb As Boolean = True) As Integer
        Get
            If ((sn >= 0) And (sn < AnzSchueler)) Then
                If ((pos >= 0) And (pos < steile)) Then
                    Return teile(sn, pos)
                End If
            End If
            Return (-1)
        End Get
        Set(ByVal value As Integer)
            If ((sn >= 0) And (sn < AnzSchueler)) Then
                If ((pos >= 0) And (pos < steile)) Then
                    If ((value < (-1)) Or (value > 15)) Then
                        MsgBox("Fehler!" & vbLf & vbCr & "Punkte sind nur von 0 bis 15 möglich!", MsgBoxStyle.OkOnly + vbCritical, My.Resources.progname)
                    Else
                        If value <> teile(sn, pos) Then
                            If (checkueb And teile(sn, pos) > (-1)) Then
                                Dim meld As MsgBoxResult
                                If value <> (-1) Then
                                    meld = MsgBox("Soll der Eintrag '" & teile(sn, pos) & "' durch '" & value & "' ersetzt werden?", MsgBoxStyle.YesNo, My.Resources.progname)
                                Else
                                    meld = MsgBox("Soll der Eintrag '" & teile(sn, pos) & "' gelöscht werden?", MsgBoxStyle.YesNo, My.Resources.progname)
                                End If
                                If meld = MsgBoxResult.No Then
                                    Exit Property
                                End If
                            End If
                            teile(sn, pos) = value
                            mw.ischanged = True
                        End If
                    End If
                End If
            End If
        End Set
    End Property
    Public Property eintragstr(sn As Integer, pos As Integer, Optional checkueb As Boolean = True) As String
        Get
            If eintrag(sn, pos, checkueb) >= 0 Then Return eintrag(sn, pos, checkueb) Else Return ""
        End Get
        Set(value As String)
            ' Any non-numeric text, including an empty string, clears the entry by writing -1
            ' through eintrag, so all its checks still apply.
            If IsNumeric(value) Then
                eintrag(sn, pos, checkueb) = value
            Else
                eintrag(sn, pos, checkueb) = -1
            End If
        End Set
    End Property
    ''' <summary>
    ''' Transfer code saved with the list; Trans_radio maps it to one of four groups.
    ''' </summary>
    Private sl_transto As Integer
    Private landscape As Boolean

    Public Overrides ReadOnly Property Trans_radio As Integer
        Get
            ' Codes not listed fall into group 0, the same group as code 0.
            Select Case sl_transto
                Case 0 ' keine Übertragung 
                    Return 0

                Case 1, 2, 3, 11, 12, 13, 14, 15, 16, 31 ' Fachkennzahl 1-19
                    Return 1

                Case 4, 5, 6, 21, 22, 23, 24, 25, 26, 32 ' Klassenstufe 1-5
                    Return 2

                Case 41, 42 ' Begabtenförderung
                    Return 3
                Case Else
                    Return 0
            End Select

        End Get

    End Property
    Public Overrides Property Trans_nummer As Integer
        Get
            Return sl_transto
        End Get
        Set(value As Integer)
            ' Stored unchecked and without raising the change flag.
            sl_transto = value
        End Set
    End Property
End Class
