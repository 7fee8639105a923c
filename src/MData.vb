' Holds one data file's worth of school, teacher and school-year data, a list of students (SData)
' and a list of groups (KGData), each in a fixed-size array whose used prefix is tracked by a
' count. speichern writes everything as a tagged line-per-value text stream, and the loading
' constructor reads the same lines back in the same order. Groups are looked up by name and
' students by ID. Removal shifts later entries down, so indices are not stable across deletions.
' Most changes also set the shared mw.ischanged flag, and both constructors write into mw.config.
Option Explicit On

Public Class MData
    Private M_Schulname As String
    Private M_Lehrer As String
    Private M_Schuljahr As Integer
    Private M_Sdata_Date As Integer
    ''' <summary>
    ''' Only slots 0 to M_S_Anz-1 hold students; slots beyond the count are Nothing or stale.
    ''' </summary>
    Private M_Schueler(8000) As SData
    Private M_S_Anz As Integer
    ''' <summary>
    ''' Only slots 0 to M_G_Anz-1 are in use; GruppeAnlegen refuses to add once the count reaches
    ''' 200.
    ''' </summary>
    Private M_Gruppen(200) As KGData
    Private M_G_Anz As Integer
    ''' <summary>
    ''' Filled by KlassenUebersicht with the distinct class names of the students, sorted;
    ''' M_S_Klassenzahl counts the valid entries.
    ''' </summary>
    Private M_S_Klassen(300) As String
    Private M_S_Klassenzahl
    ''' <summary>
    ''' True once the loading constructor has read a file up to its closing tag; HauptdatenLaden
    ''' accepts nothing less.
    ''' </summary>
    Public Gelesen As Boolean

    ''' <summary>
    ''' The order of lines written here is the file format, and the loading constructor reads them
    ''' in exactly this order, so both must change together. Each student and group writes its own
    ''' tagged block after its count line. A successful save clears mw.ischanged.
    ''' </summary>
    Public Sub speichern(ByVal file As StringSave)
        file.WriteLine("<Punktemanager>")
        file.WriteLine(My.Resources.FileVersion)
        file.WriteLine(M_Schulname)
        file.WriteLine(M_Lehrer)
        file.WriteLine(M_Schuljahr)
        file.WriteLine(M_Sdata_Date)
        ' Read back only by files of version 4 or later; see the version check in the loading
        ' constructor.
        file.WriteLine(mw.config.D_Vorbes)
        file.WriteLine(M_S_Anz)
        If M_S_Anz > 0 Then
            For i = 0 To (M_S_Anz - 1)
                M_Schueler(i).Speichern(file)
            Next
        End If
        file.WriteLine(M_G_Anz)
        If M_G_Anz > 0 Then
            For i = 0 To (M_G_Anz - 1)
                M_Gruppen(i).speichern(file)
            Next
        End If
        file.WriteLine("</Punktemanager>")
        mw.ischanged = False
    End Sub
    ''' <summary>
    ''' Expects the opening tag, then a version number v that must not exceed the program's
    ''' FileVersion. v is passed to each SData and KGData so they can read older layouts. Gelesen
    ''' becomes True only when the closing tag is found right after the last group.
    ''' </summary>
    Public Sub New(ByVal file As StringSave)
        If file.readline = "<Punktemanager>" Then
            Dim v As Integer = file.readline
            If v <= My.Resources.FileVersion Then
                M_Schulname = file.readline
                mw.config.Schule = M_Schulname
                M_Lehrer = file.readline
                M_Schuljahr = file.readline
                M_Sdata_Date = file.readline
                ' Files below version 4 have no D_Vorbes line, so none is read and True is
                ' assumed. Reading a line here would shift every later value by one.
                If v < 4 Then
                    mw.config.D_Vorbes = True
                Else
                    mw.config.D_Vorbes = file.readline
                End If
                Dim anzahl As Integer = file.readline
                If anzahl > 0 Then
                    For i = 0 To anzahl - 1
                        ' Each SData consumes its own <SData>…</SData> block from the stream.
                        M_Schueler(M_S_Anz) = New SData(file, v)
                        If M_Schueler(M_S_Anz) IsNot Nothing Then
                            M_S_Anz += 1
                        End If
                    Next
                End If
                anzahl = file.readline
                If anzahl > 0 Then
                    For i = 0 To anzahl - 1
                        M_Gruppen(M_G_Anz) = New KGData(file, v, Me)
                        If M_Gruppen(M_G_Anz) IsNot Nothing Then
                            M_G_Anz += 1
                        End If
                    Next
                End If
                If file.readline = "</Punktemanager>" Then
                    mw.ischanged = False
                    Gelesen = True
                Else
                    MsgBox("Fehler beim Einladen der Dateiinfo.")
                    Me.Finalize()
                    Exit Sub
                End If
                ' Only a notice; the data is kept and Gelesen stays True.
                If v < My.Resources.FileVersion Then
                    MsgBox("Die Daten sind von einer älteren Version des Punkteprogramms." & vbCrLf &
                           "Dieses wird die Daten nicht mehr lesen können, wenn diese mit dieser Version geschrieben werden!", MsgBoxStyle.Information, My.Resources.progname)
                End If
                ' The data stays loaded and Gelesen stays True. The early exit only skips the rest
                ' of the constructor after clearing mw.ischanged.
                If M_Schuljahr > My.Resources.Jahr Then
                    MsgBox("Die Daten sind von einem neueren Schuljahr als " & My.Resources.Str_Schuljahr & "." & vbCrLf &
                    "Dieses Programm ist für das Schuljahr " & My.Resources.Str_Schuljahr & " vorgesehen!" & vbCrLf &
                           "Bitte besorgen Sie sich eine aktuelle Version!", MsgBoxStyle.Exclamation, My.Resources.progname)
                    mw.ischanged = False
                    Exit Sub
                End If
            Else
                MsgBox("Die Datendatei ist für eine neuere Version des Punkteprogramms!", MsgBoxStyle.Critical, My.Resources.progname)
                Me.Finalize()
                Exit Sub
            End If
        Else
            MsgBox("Keine gültige Datendatei!", MsgBoxStyle.Critical, My.Resources.progname)
            Me.Finalize()
        End If
    End Sub
    Public Property Schule() As String
        Get
            Return M_Schulname
        End Get
        Set(ByVal value As String)
            M_Schulname = value
        End Set
    End Property
    ''' <summary>
    ''' The getter builds the two-year label, so 2023 gives "2023/24" (2024 Mod 2000 = 24), and 2008
    ''' gives "2008/9" with no leading zero. The setter keeps only the first four characters, so
    ''' "2023/24" stores 2023. A non-numeric start shows a message and leaves the old year
    ''' unchanged.
    ''' </summary>
    Public Property Schuljahr() As String
        Get
            Return M_Schuljahr & "/" & ((M_Schuljahr + 1) Mod 2000)
        End Get
        Set(ByVal value As String)
            If IsNumeric(Left(value, 4)) Then
                M_Schuljahr = Left(value, 4)
            Else
                MsgBox("Fehler: Ungüliges Format für Schuljahr." & vbLf & vbCr &
                       "Verlangt: 20nn/no", MsgBoxStyle.Exclamation, My.Resources.progname)
            End If
        End Set
    End Property
    Public Property Lehrer() As String
        Get
            Return M_Lehrer
        End Get
        Set(ByVal value As String)
            M_Lehrer = value
        End Set
    End Property
    ''' <summary>
    ''' Creates an empty data set. On a new object M_Schulname is still Nothing, which VB treats as
    ''' equal to "", so the school name always comes from My.Resources.Schule. Setting mw.ischanged
    ''' marks the new data as unsaved.
    ''' </summary>
    Public Sub New(ByVal Lehrer As String, ByVal Schuljahr As Integer)
        M_Lehrer = Lehrer
        M_Schuljahr = Schuljahr
        If M_Schuljahr > My.Resources.Jahr Then
            MsgBox("Die Daten sind von einem neueren Schuljahr als " & My.Resources.Str_Schuljahr & "." & vbCrLf &
            "Dieses Programm ist für das Schuljahr " & My.Resources.Str_Schuljahr & " vorgesehen!" & vbCrLf &
                   "Eventuell sind aktuelle Bestimmungen nicht abgebildet!", MsgBoxStyle.Exclamation, My.Resources.progname)
        End If
        If M_Schulname = "" Then M_Schulname = My.Resources.Schule
        mw.config.Schule = M_Schulname
        mw.config.D_Vorbes = True
        M_S_Anz = 0
        M_G_Anz = 0
        M_Sdata_Date = 0
        mw.ischanged = True
    End Sub
    ''' <summary>
    ''' Returns Nothing for any index at or beyond the group count.
    ''' </summary>
    Default Public ReadOnly Property Gruppe(ByVal index As Integer) As KGData
        Get
            If index < M_G_Anz Then
                Return M_Gruppen(index)
            Else
                Return Nothing
            End If
        End Get
    End Property
    ''' <summary>
    ''' Linear search on Klasse. The first group with that name wins, and Nothing is returned when
    ''' the scan passes the last group.
    ''' </summary>
    Default Public ReadOnly Property Gruppe(ByVal name As String) As KGData
        Get
            Dim i As Integer = 0
            While i <= (M_G_Anz - 1)
                If M_Gruppen(i).Klasse = name Then Exit While
                i += 1
            End While
            If i > (M_G_Anz - 1) Then
                Return Nothing
            Else
                Return Me.Gruppe(i)
            End If
        End Get
    End Property
    ''' <summary>
    ''' Linear scan by ID; Id is only read, despite being ByRef.
    ''' </summary>
    Public Function SchuelerIdgueltig(ByRef Id As Integer) As Boolean
        For i = 0 To M_S_Anz - 1
            If M_Schueler(i).ID = Id Then Return True
        Next
        Return False
    End Function
    ''' <summary>
    ''' Returns "" when no student has the ID.
    ''' </summary>
    Public Function SchuelerName(ByRef Id As Integer) As String
        For i = 0 To M_S_Anz - 1
            If M_Schueler(i).ID = Id Then Return M_Schueler(i).Schuelername
        Next
        Return ""
    End Function
    Public Function SchuelerVonId(ByRef Id As Integer) As SData
        For i = 0 To M_S_Anz - 1
            If M_Schueler(i).ID = Id Then Return M_Schueler(i)
        Next
        Return Nothing
    End Function
    Public ReadOnly Property Schueler(ByVal index As Integer) As SData
        Get
            If index < M_S_Anz Then
                Return M_Schueler(index)
            Else
                Return Nothing
            End If
        End Get
    End Property
    ''' <summary>
    ''' First step of a mark-and-sweep. This clears every S_akt flag, SData.Update sets it back on
    ''' each student touched by an update, untouched counts those still unmarked, and Killuntouched
    ''' deletes them.
    ''' </summary>
    Public Sub SchuelerMarkieren()
        For i = 0 To M_S_Anz - 1
            M_Schueler(i).S_akt = False
        Next
    End Sub
    Public Function untouched() As Integer
        Dim anzahl As Integer = 0
        For i = 0 To M_S_Anz - 1
            If Not M_Schueler(i).S_akt Then
                anzahl += 1
            End If
        Next
        Return anzahl
    End Function
    Public Sub Killuntouched()
        ' Walks backwards because SchuelerEntfernen shifts later students down by one. Going
        ' forward would skip the student that moves into slot i.
        For i = M_S_Anz - 1 To 0 Step -1
            If Not M_Schueler(i).S_akt Then
                SchuelerEntfernen(M_Schueler(i).ID)
            End If
        Next
    End Sub
    ''' <summary>
    ''' Rejects an ID that is already present and leaves the list unchanged. Otherwise it appends
    ''' the student at the end of the used prefix.
    ''' </summary>
    Public Overridable Function SchuelerAnlegen(ByRef id As Integer, ByRef name As String, ByRef vname As String, ByRef Klasse As String, ByRef AR As String, ByRef JS As Integer) As Boolean

        If M_S_Anz > 0 Then
            For i = 0 To M_S_Anz - 1
                If id = M_Schueler(i).ID Then
                    MsgBox("Fehler: Ein Schüler mit der angegebenen ID ist bereits angelegt.", MsgBoxStyle.Exclamation, My.Resources.progname)
                    Return False
                End If
            Next
        End If
        M_Schueler(M_S_Anz) = New SData(id, name, vname, Klasse, AR, JS)
        M_S_Anz += 1
        Return True
    End Function
    ''' <summary>
    ''' Finds the first student with the ID, calls its kill, and closes the gap. For example, with 5
    ''' students and a match at index 1, entries 2..4 move to 1..3, slot 4 becomes Nothing, and the
    ''' count drops to 4. It returns False with a message when the list is empty or the ID is
    ''' absent.
    ''' </summary>
    Public Overridable Function SchuelerEntfernen(ByRef id As Integer) As Boolean
        If M_S_Anz > 0 Then
            For i = 0 To M_S_Anz - 1
                If id = M_Schueler(i).ID Then
                    M_Schueler(i).kill()
                    For j = i To M_S_Anz - 2
                        M_Schueler(j) = M_Schueler(j + 1)
                    Next
                    M_Schueler(M_S_Anz - 1) = Nothing
                    M_S_Anz -= 1
                    Return True
                End If
            Next
            MsgBox("Fehler: Kein Schüler mit der gesuchten ID zum Löschen.", MsgBoxStyle.Exclamation, My.Resources.progname)
            Return False
        Else
            MsgBox("Fehler: Kein Schüler vorhanden.", MsgBoxStyle.Exclamation, My.Resources.progname)
            Return False
        End If
    End Function
    Public ReadOnly Property Schuelerzahl() As Integer
        Get
            Return M_S_Anz
        End Get
    End Property
    Public ReadOnly Property Gruppenzahl() As Integer
        Get
            Return M_G_Anz
        End Get
    End Property
    ''' <summary>
    ''' Names must be unique among groups. With istKlasse, every student whose Klasse equals the new
    ''' name is entered into the group before the class flag is set. The count is raised only after
    ''' the group is fully built.
    ''' </summary>
    Public Function GruppeAnlegen(ByRef Name As String, Optional ByRef istKlasse As Boolean = False) As Boolean
        If M_G_Anz < 200 Then
            Dim j As Integer
            Dim exist = False
            For j = 0 To M_G_Anz - 1
                If Name = M_Gruppen(j).Klasse Then
                    exist = True
                    Exit For
                End If
            Next
            If Not exist Then
                M_Gruppen(M_G_Anz) = New KGData(Name, Me)
                If istKlasse Then
                    For j = 0 To (M_S_Anz - 1)
                        If M_Schueler(j).Klasse = Name Then
                            M_Gruppen(M_G_Anz).neuerSchueler(M_Schueler(j).ID, False, False)
                        End If
                    Next
                    M_Gruppen(M_G_Anz).IstKlasse = True
                End If
                M_G_Anz += 1
                mw.ischanged = True
                Return True
            Else
                MsgBox("Fehler: Eine Klasse/Gruppe mit dem Namen " & Name & " ist bereits angelegt.", MsgBoxStyle.Exclamation, My.Resources.progname)
                Return False
            End If
        Else
            MsgBox("Fehler: Die maximale Anzahl von 200 Klassen/Gruppen ist erreicht.", MsgBoxStyle.Exclamation, My.Resources.progname)
            Return False
        End If
    End Function
    ''' <summary>
    ''' Adds a new KGData built from KG and bound to this MData. For a class, the current students
    ''' of that class are entered with True as the second argument, where the name overload passes
    ''' False.
    ''' </summary>
    Public Function GruppeAnlegen(ByVal KG As KGData) As Boolean
        If M_G_Anz < 200 Then
            M_Gruppen(M_G_Anz) = New KGData(KG, Me)
            If KG.IstKlasse Then
                For j = 0 To (M_S_Anz - 1)
                    If M_Schueler(j).Klasse = KG.Klasse Then
                        M_Gruppen(M_G_Anz).neuerSchueler(M_Schueler(j).ID, True, False)
                    End If
                Next
            End If
            M_G_Anz += 1
            mw.ischanged = True
            Return True
        Else
                MsgBox("Fehler: Die maximale Anzahl von 200 Klassen/Gruppen ist erreicht.", MsgBoxStyle.Exclamation, My.Resources.progname)
            Return False
        End If
    End Function
    Public Sub kill()
        Me.Finalize()
    End Sub
    ''' <summary>
    ''' After the scan, i equals Gruppenzahl when no name matched, which selects the empty Case
    ''' Else. A match is killed and the later groups are shifted down one slot.
    ''' </summary>
    Public Sub GruppeEntfernen(ByVal name As String)
        Dim i As Integer = 0
        While i <> Gruppenzahl
            If M_Gruppen(i).Klasse = name Then Exit While
            i += 1
        End While
        Select Case i
            Case Is < Gruppenzahl
                M_Gruppen(i).kill()
                For j = i To Gruppenzahl - 2
                    M_Gruppen(j) = M_Gruppen(j + 1)
                Next
                M_Gruppen(M_G_Anz - 1) = Nothing
                M_G_Anz -= 1
                mw.ischanged = True
            Case Else
                'nicht vorhanden
        End Select
    End Sub
    ''' <summary>
    ''' Same scan as GruppeEntfernen; the result is Nothing when i reaches Gruppenzahl.
    ''' </summary>
    Public Function GruppebyName(ByRef name As String) As KGData
        Dim i As Integer = 0
        While i <> Gruppenzahl
            If M_Gruppen(i).Klasse = name Then Exit While
            i += 1
        End While
        Select Case i
            Case Is < Gruppenzahl
                Return Me.Gruppe(i)
            Case Else
                'nicht vorhanden
                Return Nothing
        End Select
    End Function
    ''' <summary>
    ''' Indices at or beyond the count do nothing. Otherwise it removes the group in the same way as
    ''' the name overload.
    ''' </summary>
    Public Sub GruppeEntfernen(ByVal index As Integer)
        Select Case index
            Case Is < Gruppenzahl
                M_Gruppen(index).kill()
                For j = index To Gruppenzahl - 2
                    M_Gruppen(j) = M_Gruppen(j + 1)
                Next
                M_Gruppen(M_G_Anz - 1) = Nothing
                M_G_Anz -= 1
                mw.ischanged = True
            Case Else
                'nicht vorhanden
        End Select
    End Sub
    ''' <summary>
    ''' Returns the first group whose Node equals n, or Nothing.
    ''' </summary>
    Public ReadOnly Property GfromNode(ByVal n As Integer) As KGData
        Get
            For i = 0 To M_G_Anz - 1
                If M_Gruppen(i).Node = n Then
                    Return M_Gruppen(i)
                End If
            Next
            Return Nothing
        End Get
    End Property
    ''' <summary>
    ''' Bubble sort by "Nachname Vorname" using culture-sensitive String.Compare. Each pass runs
    ''' from the end down to index 1, and passes repeat until one makes no swap. For example, ["B",
    ''' "A"] swaps once in the first pass, and the second pass confirms the order.
    ''' </summary>
    Public Sub SchuelerSortieren()
        If M_S_Anz > 1 Then
            Dim changed As Boolean
            Dim sd As SData
            Do
                changed = False
                For i = M_S_Anz - 1 To 1 Step -1
                    If String.Compare(M_Schueler(i).GetName, M_Schueler(i - 1).GetName) < 0 Then
                        sd = M_Schueler(i)
                        M_Schueler(i) = M_Schueler(i - 1)
                        M_Schueler(i - 1) = sd
                        sd = Nothing
                        changed = True
                    End If
                Next
            Loop While changed
        End If
    End Sub
    ''' <summary>
    ''' Rebuilds M_S_Klassen from scratch. Distinct class names are collected in order of first
    ''' appearance, then bubble-sorted the same way as SchuelerSortieren. With no students the count
    ''' stays 0.
    ''' </summary>
    Public Sub KlassenUebersicht()
        M_S_Klassenzahl = 0
        If M_S_Anz > 0 Then
            Dim vorhanden As Boolean
            For i As Integer = 0 To M_S_Anz - 1
                vorhanden = False
                For j As Integer = 0 To (M_S_Klassenzahl - 1)
                    If M_Schueler(i).Klasse = M_S_Klassen(j) Then
                        vorhanden = True
                    End If
                Next
                If Not vorhanden Then
                    M_S_Klassen(M_S_Klassenzahl) = M_Schueler(i).Klasse
                    M_S_Klassenzahl += 1
                End If
            Next
            Dim st As String
            Dim changed As Boolean
            If M_S_Klassenzahl > 1 Then
                Do
                    changed = False
                    For i As Integer = M_S_Klassenzahl - 1 To 1 Step -1
                        If String.Compare(M_S_Klassen(i), M_S_Klassen(i - 1)) < 0 Then
                            st = M_S_Klassen(i)
                            M_S_Klassen(i) = M_S_Klassen(i - 1)
                            M_S_Klassen(i - 1) = st
                            st = ""
                            changed = True
                        End If
                    Next
                Loop While changed
            End If
        End If
    End Sub
    ''' <summary>
    ''' Recomputes the overview on every read. DKlasse uses the result of the most recent rebuild.
    ''' </summary>
    Public ReadOnly Property KlassenInSchuelerDaten() As Integer
        Get
            KlassenUebersicht()
            Return M_S_Klassenzahl
        End Get
    End Property
    ''' <summary>
    ''' Returns "" for an index outside the last computed class list.
    ''' </summary>
    Public ReadOnly Property DKlasse(ByVal index As Integer) As String
        Get
            If index >= 0 And index < M_S_Klassenzahl Then
                Return M_S_Klassen(index)
            Else
                Return ""
            End If
        End Get
    End Property
    Public Sub KlSchuelerAktualisieren()
        For i = 0 To M_G_Anz - 1
            M_Gruppen(i).SchuelerAktualisieren()
        Next
    End Sub
    Public Property Sdaten_Zeit() As Integer
        Get
            Return M_Sdata_Date
        End Get
        Set(ByVal value As Integer)
            M_Sdata_Date = value
        End Set
    End Property
    ''' <summary>
    ''' Imports one &lt;KGData&gt; block. It first reads the level, the name and the class flag,
    ''' then checks the name against the existing groups.
    ''' </summary>
    Public Sub DatenImporieren(st As StringSave)
        If st.readline() = "<KGData>" Then
            Dim level As Integer = st.readline()
            Dim gname As String = st.readline
            Dim istkl As Boolean = st.readline
            Dim import As Boolean = False
            For i = 0 To Gruppenzahl - 1
                ' For two plain groups, or an incoming group that clashes with a class, the user
                ' is asked for a new name (suggested as name plus "(1)"), and an empty answer
                ' cancels. An incoming class that clashes with a group aborts the import.
                If Me.Gruppe(i).Klasse = gname Then 'Namen schon belegt
                    If Me.Gruppe(i).IstKlasse = istkl Then  'Gruppentype allgleich
                        If Not istkl Then
                            gname = stringdialog.getstring("Der Gruppenname " & gname & " ist bereits vergeben." & vbCrLf & _
                                                             "Bitte wählen Sie einen anderen Gruppennamen:", My.Resources.progname, gname & "(1)")
                            If gname = "" Then
                                Exit Sub
                            Else
                                ' Next raises i to 0, so the scan restarts and the new name is
                                ' checked against every group.
                                i = -1
                            End If
                        Else    'Klasse
                            ' Two plain lines and the listed student IDs are skipped, so the
                            ' existing class keeps its own members. Each subject in the block is
                            ' then merged into it with FachImportieren.
                            st.readline() 'scr
                            st.readline() 'kstat
                            ' The count line is read once when the loop starts, and exactly that
                            ' many ID lines are then consumed.
                            For j As Integer = 0 To CInt(st.readline) - 1
                                st.readline() 'sch id
                            Next
                            For j As Integer = 0 To CInt(st.readline) - 1
                                Me.Gruppe(i).FachImportieren(st, level)
                            Next
                            import = True
                        End If
                    Else    'BEIDE EINER SEITE =KLASSE, anderer Seite = GRUPPE
                        If istkl Then
                            MsgBox("Die Klasse" & gname & " kann nicht importiert werden, da eine Gruppe" & vbCrLf & "mit gleichem Namen vorliegt.", MsgBoxStyle.Critical, My.Resources.progname)
                            Exit Sub
                        Else
                            gname = stringdialog.getstring("Der Gruppenname " & gname & " ist bereits vergeben." & vbCrLf & _
                                                             "Bitte wählen Sie einen anderen Gruppennamen:", My.Resources.progname, gname & "(1)")
                            If gname = "" Then
                                Exit Sub
                            Else
                                i = -1
                            End If
                        End If
                    End If
                End If
            Next
            ' When nothing was merged, the rest of the block is read by the KGData constructor
            ' under the final name.
            If Not import Then
                M_Gruppen(Gruppenzahl) = New KGData(gname, istkl, st, level, Me)
                M_G_Anz += 1
            End If
        End If
    End Sub
End Class
