''' <summary>
''' Holds one school class or group: its name, a list of up to 40 student IDs kept in alphabetical
''' order by name, and up to 40 subjects (FData) that each get this object as their owner. speichern
''' writes the state as tagged lines, and the first constructor reads them back in the same order.
''' Exportieren writes a different order, which the import constructor and FachImportieren consume.
''' Student names and validity are looked up in MData or in mw.hauptdaten by ID, and most changing
''' methods set mw.ischanged.
''' </summary>
Public Class KGData
    Protected M_Name As String
    Private M_Schuelerzahl As Integer
    ''' <summary>
    ''' Bounds 0 to 40 give 41 slots, while the count is capped at 40, so neuerSchueler can shift
    ''' entries up by one without leaving the array.
    ''' </summary>
    Private M_Schueler(40) As Integer  ' Schüler-IDs
    Protected M_Fachzahl As Integer
    ''' <summary>
    ''' Only the first M_Fachzahl entries are in use; entries from that index on are Nothing or
    ''' stale.
    ''' </summary>
    Protected M_Fach(40) As FData
    Private M_IstKlasse As Boolean  ' wenn F -> Gruppe
    Protected M_MData As MData
    Protected M_Node As Integer
    Protected M_Expand As Boolean = False
    Private M_Unsichtbar As Boolean = False

    ' routine für das Speichern von Daten
    Public Overridable Sub speichern(ByVal file As StringSave)
        ' The field order here must match the reading constructor exactly: name, student count and
        ' IDs, subject count and subjects, then the three flags.
        file.WriteLine("<KGData>")
        file.WriteLine(M_Name)
        file.WriteLine(M_Schuelerzahl)
        For i = 0 To M_Schuelerzahl - 1
            file.WriteLine(M_Schueler(i))
        Next
        file.WriteLine(M_Fachzahl)
        If M_Fachzahl > 0 Then
            For i = 0 To M_Fachzahl - 1
                M_Fach(i).speichern(file)
            Next
        End If
        file.WriteLine(M_IstKlasse)
        file.WriteLine(M_Expand)
        file.WriteLine(M_Unsichtbar)
        file.WriteLine("</KGData>")
    End Sub

    ' Klasse exportieren
    Public Overridable Sub Exportieren(ByVal file As StringSave, ByVal level As Integer, Optional ByRef fach As FData = Nothing)
        ' The export order differs from speichern: level and the three flags come before the
        ' student list, and IstKlasse follows the name directly.
        file.WriteLine("<KGData>")
        file.WriteLine(level)
        file.WriteLine(M_Name)
        file.WriteLine(M_IstKlasse)
        file.WriteLine(M_Expand)
        file.WriteLine(M_Unsichtbar)
        file.WriteLine(M_Schuelerzahl)
        For i = 0 To M_Schuelerzahl - 1
            file.WriteLine(M_Schueler(i))
        Next
        ' With a subject given, only that one is written with a count of 1, so a reader sees a
        ' class holding a single subject.
        If fach Is Nothing Then
            file.WriteLine(M_Fachzahl)
            If M_Fachzahl > 0 Then
                For i = 0 To M_Fachzahl - 1
                    M_Fach(i).speichern(file)
                Next
            End If
        Else
            file.WriteLine(1)
            fach.speichern(file)
        End If
        file.WriteLine("</KGData>")
    End Sub

    ' routine für das Öffnen von Daten
    Public Sub New(ByVal file As StringSave, ByVal level As Integer, ByVal md As MData)
        ' Reads what speichern writes, in the same order. A line that does not convert to the
        ' field's type throws.
        If file.readline = "<KGData>" Then
            ' The owner reference is set before any FData is built, because each subject receives
            ' Me while it is being read.
            M_MData = md
            M_Name = file.readline
            M_Schuelerzahl = file.readline
            If M_Schuelerzahl > 0 Then
                For i = 0 To M_Schuelerzahl - 1
                    M_Schueler(i) = file.readline
                Next
            End If
            M_Fachzahl = file.readline
            If M_Fachzahl > 0 Then
                For i = 0 To M_Fachzahl - 1
                    M_Fach(i) = New FData(file, level, Me)
                Next
            End If
            M_IstKlasse = file.readline
            M_Expand = file.readline
            M_Unsichtbar = file.readline
            If file.readline <> "</KGData>" Then
                MsgBox("Fehler beim Lesen von " & Klasse & ".", MsgBoxStyle.Exclamation, My.Resources.progname)
                Me.Finalize()
            End If
        Else
            Me.Finalize()
        End If
    End Sub

    ' Klasse importieren (bereits existierend)
    Public Sub New(ByVal name As String, ByVal isKlasse As Boolean, ByVal file As StringSave, ByVal level As Integer, ByVal md As MData)
        M_MData = md
        M_Name = name
        M_IstKlasse = isKlasse
        M_Expand = file.readline
        M_Unsichtbar = file.readline
        M_Schuelerzahl = file.readline
        If M_Schuelerzahl > 0 Then
            For i = 0 To M_Schuelerzahl - 1
                M_Schueler(i) = file.readline
            Next
        End If
        M_Fachzahl = file.readline
        If M_Fachzahl > 0 Then
            For i = 0 To M_Fachzahl - 1
                M_Fach(i) = New FData(file, level, Me)
            Next
        End If
        If file.readline <> "</KGData>" Then
            MsgBox("Fehler beim Lesen von " & Klasse & ".", MsgBoxStyle.Exclamation, My.Resources.progname)
            Me.Finalize()
        End If
    End Sub

    ' method to import a new subject
    Public Function FachImportieren(ByVal file As StringSave, ByVal level As Integer) As Boolean
        ' The subject name is read here, so the FData constructor goes on with the line after it.
        ' It returns False when the tag is missing, the name already exists in this class or the
        ' class already has 40 subjects. A refused subject is still read to its end tag, so the next
        ' subject of the file starts at its own tag.
        If file.readline = "<FData>" Then
            Dim fn As String = file.readline
            ' The duplicate test compares names exactly, so spellings that differ only in case
            ' count as different subjects.
            For i = 0 To Faecherzahl - 1
                If Fach(i).Fach = fn Then
                    MsgBox("In der Klasse " & Klasse & " ist das Fach " & fn & vbNewLine & "bereits vorhanden.", MsgBoxStyle.Critical, My.Resources.progname)
                    Dim uebergangen As New FData(fn, file, level, Me)
                    Return False
                End If
            Next
            If M_Fachzahl >= 40 Then
                MsgBox("Maximale Anzahl von 40 Fächern für diese Klasse/Gruppe ist erreicht!", MsgBoxStyle.Exclamation, My.Resources.progname)
                Dim uebergangen As New FData(fn, file, level, Me)
                Return False
            End If
            M_Fach(M_Fachzahl) = New FData(fn, file, level, Me)
            M_Fachzahl += 1
            Return True
        Else
            Return False
        End If
    End Function

    ' get/set node
    Public Overridable Property Node() As Integer
        Get
            Node = M_Node
        End Get
        Set(ByVal value As Integer)
            M_Node = value
        End Set
    End Property

    ' Knoten des Baumes ist ausgeklappt?
    Public Overridable Property Ausgeklappt() As Boolean
        Get
            Ausgeklappt = M_Expand
        End Get
        Set(ByVal value As Boolean)
            M_Expand = value
        End Set
    End Property

    ' ist eine ID ein Schüler dieser Klasse?
    Public Overridable Function istschueler(ByRef Id As Integer) As Boolean
        For i = 0 To M_Schuelerzahl - 1
            If M_Schueler(i) = Id Then
                If mw.hauptdaten.SchuelerIdgueltig(Id) Then
                    Return True
                Else
                    schuelerentf(Id)
                End If
            End If
        Next
        Return False
    End Function

    ' gemeinsame Jahrgangsstufe der Schüler (-1 bei verschiedenen Stufen)
    Public ReadOnly Property JahrgangsStufe() As Integer
        Get
            Dim stufe As Integer
            Dim erster As Integer
            For i = 0 To M_Schuelerzahl - 1
                If mw.hauptdaten.SchuelerIdgueltig(M_Schueler(i)) Then
                    stufe = mw.hauptdaten.SchuelerVonId(M_Schueler(i)).JS
                    erster = i
                    Exit For
                End If
            Next
            For i = erster To M_Schuelerzahl - 1
                If mw.hauptdaten.SchuelerIdgueltig(M_Schueler(i)) Then
                    If stufe <> mw.hauptdaten.SchuelerVonId(M_Schueler(i)).JS Then
                        Return -1
                    End If
                End If
            Next
            Return stufe
        End Get
    End Property

    ' liefert den index eines schülers
    Public Overridable Function SchuelerIndex(ByRef ID As Integer) As Integer
        For i = 0 To M_Schuelerzahl - 1
            If M_Schueler(i) = ID Then
                Return i
            End If
        Next
        Return -1
    End Function

    ' routine zum anlegen einer neuen Klasse
    Public Sub New(ByVal Name As String, ByVal Daten As MData)
        ' Starts an empty group with no students or subjects; IstKlasse and the expand flag keep
        ' their defaults of False.
        M_MData = Daten
        M_Name = Name
        M_Schuelerzahl = 0
        M_Fachzahl = 0
        mw.ischanged = True
        M_Unsichtbar = False
    End Sub

    ' routine zum anlegen einer neuen klasse auf der Grundlage einer Referenzklasse
    Public Sub New(ByVal GData As KGData, ByVal Daten As MData)
        M_MData = Daten
        M_Name = GData.M_Name
        M_Schuelerzahl = 0
        M_Fachzahl = 0
        For i = 0 To GData.M_Schuelerzahl - 1
            neuerSchueler(GData.M_Schueler(i), True, True)
        Next
        mw.ischanged = True
        M_Unsichtbar = False
    End Sub

    ' neues Fach anlegen 1
    Public Overridable Sub neuesFach(ByVal fn As String, ByVal fk As String, Optional ByRef sa As Integer = 0, Optional ByRef pr As Boolean = False)
        ' Refuses a duplicate subject name or a 41st subject with a message and leaves the list
        ' unchanged.
        If M_Fachzahl < 40 Then
            For i = 0 To M_Fachzahl - 1
                If fn = M_Fach(i).Fach Then
                    MsgBox("Diese Klasse/Gruppe besitzt schon ein Fach mit dem Namen " & fn & ".", MsgBoxStyle.Exclamation, My.Resources.progname)
                    Exit Sub
                End If
            Next
            M_Fach(M_Fachzahl) = New FData(fn, Me, fk, sa, pr)
            M_Fachzahl += 1
            mw.ischanged = True
        Else
            MsgBox("Maximale Anzahl von 40 Fächern für diese Klasse/Gruppe ist erreicht!", MsgBoxStyle.Exclamation, My.Resources.progname)
        End If
    End Sub

    ' neues Fach anlegen 2
    Public Overridable Sub neuesFach(ByVal fach As FData)
        ' Takes a copy built from the given subject with this class as its owner, not the passed
        ' object itself.
        If M_Fachzahl < 40 Then
            For i = 0 To M_Fachzahl - 1
                If fach.Fach = M_Fach(i).Fach Then
                    MsgBox("Diese Klasse/Gruppe besitzt schon ein Fach mit dem Namen " & fach.Fach & ".", MsgBoxStyle.Exclamation, My.Resources.progname)
                    Exit Sub
                End If
            Next
            M_Fach(M_Fachzahl) = New FData(fach, Me)
            M_Fachzahl += 1
            mw.ischanged = True
        Else
            MsgBox("Maximale Anzahl von 40 Fächern für diese Klasse/Gruppe ist erreicht!", MsgBoxStyle.Exclamation, My.Resources.progname)
        End If
    End Sub

    ' neuen Schüler anlegen
    Public Overridable Sub neuerSchueler(ByVal Id As Integer, Optional ByRef silent As Boolean = False, Optional ByRef brute As Boolean = False)
        ' brute skips the validity requirement; because Or does not short-circuit,
        ' SchuelerIdgueltig is still called.
        If M_MData.SchuelerIdgueltig(Id) Or brute Then
            If M_Schuelerzahl < 40 Then  ' muss kleiner sein, weil sonst index überläuft
                If M_Schuelerzahl = 0 Then
                    M_Schuelerzahl = 1
                    M_Schueler(0) = Id
                Else
                    Dim i As Integer
                    Dim j As Integer
                    Dim isdone As Boolean = False
                    ' A duplicate ID only sets isdone, so nothing is inserted, but the list is
                    ' still sorted and marked as changed.
                    For k = 0 To M_Schuelerzahl - 1
                        If M_Schueler(k) = Id Then
                            If Not silent Then
                                MsgBox("Fehler: Der Schüler ist schon in der Klasse!", MsgBoxStyle.Exclamation, My.Resources.progname)
                            End If
                            isdone = True
                        End If
                    Next
                    If Not isdone Then
                        ' Inserts before the first entry whose name differs from the new one,
                        ' shifting the rest up by one; the full sort below then fixes the final
                        ' position.
                        For i = 0 To M_Schuelerzahl - 1
                            If String.Compare(M_MData.SchuelerName(Id), M_MData.SchuelerName(M_Schueler(i))) <> 0 Then
                                For j = M_Schuelerzahl - 1 To i Step -1
                                    M_Schueler(j + 1) = M_Schueler(j)
                                Next
                                M_Schueler(i) = Id
                                M_Schuelerzahl += 1
                                isdone = True
                                Exit For
                            End If
                        Next
                        If Not isdone Then
                            M_Schueler(M_Schuelerzahl) = Id
                            M_Schuelerzahl += 1
                            isdone = True
                        End If
                    End If
                End If
                ' Runs on every path inside the capacity check, so the alphabetical order holds
                ' after each call.
                SchuelerSortieren()
                mw.ischanged = True
            ElseIf Not silent Then
                MsgBox("Maximale Anzahl von 40 Schülern pro Klasse erreicht!", MsgBoxStyle.Exclamation, My.Resources.progname)
            End If
        ElseIf Not silent Then
            MsgBox("Fehler: Ein Schüler mit der Id " & Id & " wurde nicht gefunden!", MsgBoxStyle.Exclamation, My.Resources.progname)
        End If
    End Sub


    ''' <summary>
    ''' Goes through the default path, so an invalid ID or a duplicate shows a message box.
    ''' </summary>
    Public Overridable Sub neuerSchueler(ByVal schueler As SData)
        neuerSchueler(schueler.ID)
    End Sub

    ' schülername zu index
    Default Public Overridable ReadOnly Property Schuelername(ByVal nr As Integer) As String
        Get
            If nr < M_Schuelerzahl Then
                Return M_MData.SchuelerName(M_Schueler(nr))
            Else
                Return ""
            End If
        End Get
    End Property

    ' schüler-ID zu index
    Public Overridable ReadOnly Property SchuelerSID(ByVal nr As Integer) As Integer
        Get
            ' Indexes outside 0 to count-1 give -1 instead of reading an unused slot.
            If nr < M_Schuelerzahl And nr >= 0 Then
                Return M_Schueler(nr)
            Else
                Return -1
            End If
        End Get
    End Property

    ' schüler-Nachname zu index
    Public Overridable ReadOnly Property SchuelerNName(ByVal nr As Integer) As String
        Get
            If nr < M_Schuelerzahl And nr >= 0 Then
                Return M_MData.SchuelerVonId(M_Schueler(nr)).Nachname
            Else
                Return ""
            End If
        End Get
    End Property

    ' schüler-vorname zu index
    Public Overridable ReadOnly Property schuelerVName(ByVal nr As Integer) As String
        Get
            If nr < M_Schuelerzahl And nr >= 0 Then
                Return M_MData.SchuelerVonId(M_Schueler(nr)).Vorname
            Else
                Return ""
            End If
        End Get
    End Property

    ' schüler-info zu index
    Public Overridable ReadOnly Property schuelerinfo(ByVal nr As Integer) As String
        Get
            If nr < M_Schuelerzahl And nr >= 0 Then
                Return M_MData.SchuelerVonId(M_Schueler(nr)).FullInfo
            Else
                Return ""
            End If
        End Get
    End Property

    ' schülerdaten zu index
    Public Overridable ReadOnly Property schuelerdata(ByVal nr As Integer) As SData
        Get
            If nr < M_Schuelerzahl And nr >= 0 Then
                Return M_MData.SchuelerVonId(M_Schueler(nr))
            Else
                Return Nothing
            End If
        End Get
    End Property

    ' Klassenname
    Public Overridable ReadOnly Property Klasse() As String
        Get
            Return M_Name
        End Get
    End Property

    ' anzahl der fächer
    Public Overridable ReadOnly Property Faecherzahl() As Integer
        Get
            Return M_Fachzahl
        End Get
    End Property

    ' anzahl der schüler
    Public Overridable ReadOnly Property Schuelerzahl() As Integer
        Get
            Return M_Schuelerzahl
        End Get
    End Property

    ' fach zu index
    Public Overridable ReadOnly Property Fach(ByVal nr As Integer) As FData
        Get
            ' Indexes from the count upward return Nothing instead of a stale slot.
            If nr < M_Fachzahl Then
                Return M_Fach(nr)
            Else
                Return Nothing
            End If
        End Get
    End Property

    ' fach zu fachname
    Public Overridable ReadOnly Property FachVonNamen(ByVal Name As String) As FData
        Get
            If M_Fachzahl > 0 Then
                Dim i As Integer
                Dim isdone As Boolean = False
                ' On Exit For, i still holds the matching index, which the Return below uses.
                For i = 0 To M_Fachzahl - 1
                    If M_Fach(i).Fach = Name Then
                        isdone = True
                        Exit For
                    End If
                Next
                If isdone Then
                    Return M_Fach(i)
                Else
                    Return Nothing
                End If
            Else
                Return Nothing
            End If
        End Get
    End Property

    ' get referenced Data
    Public Overridable ReadOnly Property top() As MData
        Get
            Return M_MData
        End Get
    End Property

    ' klasse aus dem Bewusstsein entfernen
    Public Overridable Sub kill()
        ' The changed flag is set only when the main window object exists.
        If Not mw Is Nothing Then mw.ischanged = True
        Me.Finalize()
    End Sub

    ' fach entfernen
    Public Overridable Sub fachentf(ByVal nr As Integer)
        ' Example: with three subjects, removing index 0 kills that subject, moves slots 1 and 2
        ' to 0 and 1, clears slot 2 and leaves the count at 2. The changed flag is set even when
        ' nr is out of range.
        If nr < M_Fachzahl Then
            M_Fach(nr).kill()
            For i = nr To M_Fachzahl - 2
                M_Fach(i) = M_Fach(i + 1)
            Next
            M_Fach(M_Fachzahl - 1) = Nothing
            M_Fachzahl -= 1
        End If
        mw.ischanged = True
    End Sub

    ' schüler entfernen
    Public Overridable Sub schuelerentf(ByVal id As Integer)
        ' Removes only the first occurrence, then zeroes the freed slot so that no stale ID stays
        ' behind the count.
        For i = 0 To M_Schuelerzahl - 1
            If M_Schueler(i) = id Then
                For j = i To M_Schuelerzahl - 2
                    M_Schueler(j) = M_Schueler(j + 1)
                Next
                M_Schueler(M_Schuelerzahl - 1) = 0
                M_Schuelerzahl -= 1
                Exit For
            End If
        Next
        mw.ischanged = True
    End Sub

    ''' <summary>
    ''' The caller must pass an index between 0 and count-1; the loop shifts later entries down by
    ''' one.
    ''' </summary>
    Public Overridable Sub schuelerentfernen(ByVal index As Integer)
        For j = index To M_Schuelerzahl - 2
            M_Schueler(j) = M_Schueler(j + 1)
        Next
        M_Schueler(M_Schuelerzahl - 1) = 0
        M_Schuelerzahl -= 1
        mw.ischanged = True
    End Sub

    ' allgemeiner datentyp
    Public Overridable ReadOnly Property type() As String
        Get
            Return "KGData"
        End Get
    End Property

    ' get fach von knoten
    Public Overloads ReadOnly Property FfromNode(ByVal n As Integer) As FData
        Get
            ' Returns the first subject whose stored node number equals n, or Nothing.
            For i = 0 To Faecherzahl - 1
                If Fach(i).Node = n Then
                    Return Fach(i)
                End If
            Next
            Return Nothing
        End Get
    End Property

    ' Sichtbarkeit
    Public Overridable Property UnSichtbar() As Boolean
        Get
            Return M_Unsichtbar
        End Get
        Set(ByVal value As Boolean)
            M_Unsichtbar = value
        End Set
    End Property

    ' ist die klasse wirklich eine echte klasse?
    Public Overridable Property IstKlasse() As Boolean
        Get
            Return M_IstKlasse
        End Get
        Set(ByVal value As Boolean)
            M_IstKlasse = value
        End Set
    End Property

    ' Schueler alphabetisch anordnen
    Public Sub SchuelerSortieren()
        If M_Schuelerzahl > 1 Then
            Dim changed As Boolean
            Dim id As Integer
            Do
                changed = False
                For i = M_Schuelerzahl - 1 To 1 Step -1
                    ' String.Compare without options uses the current culture, so the order
                    ' follows that culture's rules for umlauts and case.
                    If String.Compare(mw.hauptdaten.SchuelerName(M_Schueler(i)), mw.hauptdaten.SchuelerName(M_Schueler(i - 1))) < 0 Then
                        id = M_Schueler(i)
                        M_Schueler(i) = M_Schueler(i - 1)
                        M_Schueler(i - 1) = id
                        id = Nothing
                        changed = True
                    End If
                Next
            Loop Until changed = False
        End If
    End Sub

    ' Fach zu fachname
    Public Overridable ReadOnly Property FachbyName(ByVal fach As String) As FData
        Get
            For i = 0 To M_Fachzahl - 1
                If M_Fach(i).Fach = fach Then
                    Return M_Fach(i)
                End If
            Next
            Return Nothing
        End Get
    End Property

    ' change name
    Public Sub SetName(ByRef name As String)
        ' Only groups can be renamed; a class keeps its name because SchuelerAktualisieren matches
        ' that name against each student's Klasse.
        If Not IstKlasse Then
            M_Name = name
        End If
    End Sub

    ' Prüfen, ob Schülerliste noch korrekt -> bei Gruppen
    Public Sub SchuelerAktualisieren()
        ' Runs from the end because schuelerentfernen shifts later entries down; going backwards
        ' keeps the indexes not yet visited unchanged.
        For i = M_Schuelerzahl - 1 To 0 Step -1
            If Not mw.hauptdaten.SchuelerIdgueltig(M_Schueler(i)) Then
                schuelerentfernen(i)
            End If
        Next
        ' For a real class, the student list is rebuilt from the main data: members of another
        ' class leave and every student of this class joins. Groups only lose invalid IDs.
        If M_IstKlasse Then
            For i = M_Schuelerzahl - 1 To 0 Step -1
                If mw.hauptdaten.SchuelerVonId(M_Schueler(i)).Klasse <> M_Name Then
                    schuelerentfernen(i)
                End If
            Next
            For i = 0 To mw.hauptdaten.Schuelerzahl - 1
                If mw.hauptdaten.Schueler(i).Klasse = M_Name Then
                    ' istschueler is checked first, so students already in the list are not added
                    ' again and no duplicate message appears.
                    If Not istschueler(mw.hauptdaten.Schueler(i).ID) Then
                        neuerSchueler(mw.hauptdaten.Schueler(i).ID)
                    End If
                End If
            Next
        End If
    End Sub
End Class
