''' <summary>
''' Holds one subject of a class group: its name, short code, number of major tests, exam flag,
''' teacher and up to 51 score lists, kept in a fixed array with a separate count. Lists come either
''' from the *Anlegen methods or from the reading constructors, which read a tag line from a
''' StringSave stream and create one of four list types with Me as owner. speichern writes the
''' fields back in the same order, so reading and writing must change together. Many constructors
''' and setters set mw.ischanged to mark unsaved data, and every lookup scans only the first
''' F_Listenzahl slots.
''' </summary>
Public Class FData

    ' Dateninhalt  bzw. Variable
    Protected F_Name As String '     Fachname
    Protected F_Kurz As String         '   Fachkürzel
    Protected F_Schulaufgabenzahl As Integer            ' Zahl der SAs 
    Protected F_pruef As Boolean                        ' Fach hat Prüfung
    Public F_Lehrer As String '       Fachlehrer
    ''' <summary>
    ''' Bound 50 gives 51 slots, indices 0 to 50. Only the first F_Listenzahl slots are used, in
    ''' order and without gaps, because ListeEntfernen shifts the rest down. Neither the Anlegen
    ''' methods nor the reading loops check the bound, so a 52nd list throws
    ''' IndexOutOfRangeException.
    ''' </summary>
    Protected F_Listen(50) As NG_Unterliste '      Punkteprotokolle
    Protected F_Listenzahl As Integer '   Anzahl der Protokolle
    ''' <summary>
    ''' Owning group; it supplies the default teacher and the Klasse shown in read error messages.
    ''' </summary>
    Protected F_KG_Data As KGData
    Protected F_Node As Integer
    Protected F_Expand As Boolean = False
    Protected F_Sortierung As Integer
    Private F_Unsichtbar As Boolean = False


    ' Propertys zum Datenzugriff

    Public Overridable Property Node As Integer
        Get
            Return F_Node
        End Get
        Set(value As Integer)
            F_Node = value
        End Set
    End Property

    Public Overridable Property Ausgeklappt As Boolean
        Get
            Return F_Expand
        End Get
        Set(value As Boolean)
            F_Expand = value
        End Set
    End Property

    ' New
    Public Sub New(name As String, kd As KGData, fk As String, Optional ByRef schulaufgaben As Integer = 0, Optional ByRef pr As Boolean = False)
        F_KG_Data = kd
        F_Name = name
        F_Kurz = fk
        F_Schulaufgabenzahl = schulaufgaben
        F_pruef = pr
        ' Without a top on the group, the teacher starts as an empty string instead of being
        ' inherited.
        If kd.top IsNot Nothing Then
            F_Lehrer = kd.top.Lehrer
        Else
            F_Lehrer = ""

        End If

        F_Listenzahl = 0
        F_Sortierung = 0
        F_Unsichtbar = False
        mw.ischanged = True
    End Sub
    ' Neu durch Kopieren
    Public Sub New(vorlage As FData, kd As KGData)
        F_KG_Data = kd
        F_Name = vorlage.F_Name
        F_Kurz = vorlage.F_Kurz
        F_Schulaufgabenzahl = vorlage.F_Schulaufgabenzahl
        F_pruef = vorlage.F_pruef
        F_Lehrer = vorlage.F_Lehrer
        F_Sortierung = vorlage.F_Sortierung
        F_Unsichtbar = False
        F_Listenzahl = 0
        mw.ischanged = True
    End Sub

    ' Neu einlesen
    Public Sub New(file As StringSave, level As Integer, kd As KGData)
        If file.readline = "<FData>" Then
            F_KG_Data = kd
            F_Name = file.readline()
            F_Kurz = file.readline()
            ' Bereinigen von Kürzel 
            Select Case F_Kurz
                Case "Sk"
                    F_Kurz = "PuG"
                    F_Name = "Politik und Gesellschaft"
                Case "GSk"
                    F_Kurz = "GPuG"
                    F_Name = "Geschichte/Politik und Gesellschaft"
                Case "SpF", "Spf"
                    F_Kurz = "Sfg"
                Case "WAk"
                    F_Kurz = "Wak"
                Case "Nat", "Nw"
                    F_Kurz = "Na"
                Case "SozR", "RSw"
                    F_Kurz = "SuR"
                Case "M+"
                    If F_Name = "Mathematik Additum (T)" Then F_Kurz = "M+T"
                Case "Ch"
                    F_Kurz = "C"
                Case "GestP"
                    F_Kurz = "GPr"
                Case "GstT"
                    F_Kurz = "GTh"
                Case "Med"
                    F_Kurz = "Me"
                Case "GEx"
                    F_Kurz = "Gex"
                Case "SGe"
                    F_Kurz = "GeS"
                Case "F-f"
                    F_Kurz = "Ffg"
                Case "PhA"
                    F_Kurz = "P-A"
                Case "IPo"
                    F_Kurz = "Ipo"
                Case "GSz"
                    F_Kurz = "SzG"
                Case "Smw"
                    F_Kurz = "S"
            End Select


            ' The text lines are converted implicitly to Integer and Boolean. The "True"/"False"
            ' strings that WriteLine produces for Booleans convert back.
            F_Schulaufgabenzahl = file.readline
            ' level selects the format. At level 1 or below the stream has no exam line and
            ' F_pruef becomes False. speichern always writes that line, so its output must be read
            ' with level > 1.
            If level > 1 Then F_pruef = file.readline Else F_pruef = False
            F_Lehrer = file.readline
            ' anzahl lists follow. Each starts with a tag line that picks the list type, and each
            ' list constructor reads its own data from the same stream.
            Dim anzahl As Integer = file.readline
            F_Listenzahl = 0
            If anzahl > 0 Then
                For i As Integer = 0 To anzahl - 1
                    Select Case file.readline
                        Case "<Hauptliste>"
                            F_Listen(F_Listenzahl) = New NG_Hauptliste(file, level, Me)
                        Case "<Arbeitliste>"
                            F_Listen(F_Listenzahl) = New NG_Arbeitliste(file, level, Me)
                        Case "<EListe>"
                            F_Listen(F_Listenzahl) = New NG_Data_EListe(file, level, Me)
                        Case "<SListe>"
                            F_Listen(F_Listenzahl) = New NG_SListe(file, level, Me)
                        ' On an unknown tag, Exit Sub keeps the lists read so far, counted in
                        ' F_Listenzahl, while Ausgeklappt, Sortierung and UnSichtbar keep their
                        ' defaults.
                        Case Else
                            MsgBox("Fehler beim Lesen der Datendatei (Gruppe. " & top.Klasse & " Fach: " & F_Name & " Listenfehler).", MsgBoxStyle.Critical, My.Resources.progname)
                            Exit Sub
                    End Select
                    ' The count rises only after the slot is filled, so lists occupy slots 0, 1,
                    ' 2… in file order.
                    F_Listenzahl += 1
                Next
            End If
            F_Expand = file.readline
            F_Sortierung = file.readline
            F_Unsichtbar = file.readline
            ' The closing tag confirms that the field count matched. A mismatch is reported with
            ' the group's Klasse and the subject name.
            If file.readline <> "</FData>" Then
                MsgBox("Fehler beim Lesen der Datendatei (Gruppe. " & top.Klasse & " Fach: " & F_Name & ").", MsgBoxStyle.Critical, My.Resources.progname)
                Me.Finalize()
            End If
        End If
    End Sub
    ' New einlesen und umbenennen
    Public Sub New(name As String, file As StringSave, level As Integer, kd As KGData)
        F_KG_Data = kd
        F_Name = name
        F_Kurz = file.readline
        F_Schulaufgabenzahl = file.readline
        If level > 1 Then F_pruef = file.readline Else F_pruef = False
        F_Lehrer = file.readline
        Dim anzahl As Integer = file.readline
        F_Listenzahl = 0
        If anzahl > 0 Then
            For i As Integer = 0 To anzahl - 1
                Select Case file.readline
                    Case "<Hauptliste>"
                        F_Listen(F_Listenzahl) = New NG_Hauptliste(file, level, Me)
                    Case "<Arbeitliste>"
                        F_Listen(F_Listenzahl) = New NG_Arbeitliste(file, level, Me)
                    Case "<EListe>"
                        F_Listen(F_Listenzahl) = New NG_Data_EListe(file, level, Me)
                    Case "<SListe>"
                        F_Listen(F_Listenzahl) = New NG_SListe(file, level, Me)
                    Case Else
                        MsgBox("Fehler beim Lesen der Datendatei (Gruppe. " & top.Klasse & " Fach: " & F_Name & " Listenfehler).", MsgBoxStyle.Critical, My.Resources.progname)
                        Exit Sub
                End Select
                F_Listenzahl += 1
            Next
        End If
        F_Expand = file.readline
        F_Sortierung = file.readline
        F_Unsichtbar = file.readline
        If file.readline <> "</FData>" Then
            MsgBox("Fehler beim Importieren der Datendatei (Gruppe. " & top.Klasse & " Fach: " & F_Name & ").", MsgBoxStyle.Critical, My.Resources.progname)
            Me.Finalize()
        End If
    End Sub
    ' Speichern
    Public Overridable Sub speichern(file As StringSave)
        file.WriteLine("<FData>")
        file.WriteLine(F_Name)
        file.WriteLine(F_Kurz)
        file.WriteLine(F_Schulaufgabenzahl)
        file.WriteLine(F_pruef)
        file.WriteLine(F_Lehrer)
        file.WriteLine(F_Listenzahl)
        If F_Listenzahl > 0 Then
            For i As Integer = 0 To F_Listenzahl - 1
                F_Listen(i).speichern(file)
            Next
        End If
        file.WriteLine(F_Expand)
        file.WriteLine(F_Sortierung)
        file.WriteLine(F_Unsichtbar)
        file.WriteLine("</FData>")
    End Sub

    '   KG
    Public Overridable ReadOnly Property top As KGData
        Get
            Return F_KG_Data
        End Get
    End Property
    '   Löschen
    Public Overridable Sub kill()
        If My.Forms.mw IsNot Nothing Then mw.ischanged = True
        If F_Listenzahl > 0 Then
            For i As Integer = 0 To F_Listenzahl - 1
                F_Listen(i).kill()

            Next
        End If
        Me.Finalize()
    End Sub


    '   Name
    Public Overridable ReadOnly Property Fach As String
        Get
            Return F_Name
        End Get
    End Property
    '   Fachk
    Public Overridable ReadOnly Property Fachk As String
        Get
            Return F_Kurz
        End Get
    End Property
    '   Schulaufgabenzahl
    Public Overridable Property Schulaufgabenzahl As Integer
        Get
            Return F_Schulaufgabenzahl
        End Get
        Set(value As Integer)
            ' Only 0 to 4 is accepted. Any other value is ignored without setting the change flag.
            If value >= 0 And value <= 4 Then
                F_Schulaufgabenzahl = value
                mw.ischanged = True
            End If
        End Set
    End Property
    '   Fachlehrer
    Public Overridable Property Fachlehrer As String
        Get
            Return F_Lehrer
        End Get
        Set(value As String)
            ' Unlike Schulaufgabenzahl, this setter does not mark the data as changed.
            F_Lehrer = value
        End Set
    End Property

    '   Listenzahl 
    Public Overridable ReadOnly Property listenzahl As Integer
        Get
            Return F_Listenzahl
        End Get
    End Property

    '   L(nr)
    Default Public Overridable ReadOnly Property Liste(nr As Integer) As NG_Unterliste
        Get
            ' nr is not checked against the count. An unused slot up to index 50 returns Nothing,
            ' and a higher index throws.
            Return F_Listen(nr)
        End Get
    End Property

    Default Public Overridable ReadOnly Property Liste(name As String) As NG_Unterliste
        Get
            ' Linear search by titel that returns the first match. Example: with titles A, B, A,
            ' name "A" gives slot 0; a missing name makes index reach F_Listenzahl, so Nothing is
            ' returned.
            Dim index As Integer = 0
            While index <> F_Listenzahl AndAlso F_Listen(index).titel <> name
                index += 1
            End While
            If index = F_Listenzahl Then
                Return Nothing
            Else
                Return F_Listen(index)
            End If
        End Get
    End Property
    '   ListeEntfernen(nr)
    Public Overridable Sub ListeEntfernen(nr As Integer)
        ' An nr at or past the count is ignored, yet the change flag is still set below. Example:
        ' with count 3 and nr 0, list 0 is killed, slots 1 and 2 move to 0 and 1, slot 2 is
        ' cleared and the count becomes 2.
        If nr < F_Listenzahl Then
            F_Listen(nr).kill()
            For i As Integer = nr To F_Listenzahl - 2
                F_Listen(i) = F_Listen(i + 1)
            Next
            F_Listen(F_Listenzahl - 1) = Nothing
            F_Listenzahl -= 1
        End If
        mw.ischanged = True
    End Sub

    ''' <summary>
    ''' Two passes. The first looks for a list with exactly node n; if none matches, the second
    ''' takes the first list with node n−1. Example: n = 7 returns the list on node 7 if one exists,
    ''' otherwise one on node 6, otherwise Nothing.
    ''' </summary>
    ReadOnly Property LfromNode(n As Integer) As NG_Unterliste
        Get
            Dim ind As Integer = 0

            While ind <= F_Listenzahl - 1
                If F_Listen(ind).Node = n Then
                    Return F_Listen(ind)
                End If
                ind += 1
            End While
            ind = 0
            While ind <= F_Listenzahl - 1
                If F_Listen(ind).Node = n - 1 Then
                    Return F_Listen(ind)
                End If
                ind += 1
            End While

            Return Nothing
        End Get
    End Property

    '   Sortierung
    Public Property Sortierung As Integer
        Get
            Return F_Sortierung
        End Get
        Set(value As Integer)
            F_Sortierung = value
            mw.ischanged = True
        End Set
    End Property
    '   Unsichtbar
    Public Overridable Property UnSichtbar As Boolean
        Get
            Return F_Unsichtbar
        End Get
        Set(value As Boolean)
            F_Unsichtbar = value
        End Set
    End Property
    '   hatpunkte
    Public ReadOnly Property hatpunkte As Boolean
        Get
            For i As Integer = 0 To F_Listenzahl - 1
                ' Type number 11 marks a main list, the same test HauptlisteSenden uses before
                ' casting to NG_Hauptliste.
                If F_Listen(i).typenr = 11 Then Return True
            Next
            Return False
        End Get
    End Property

    '   hatpruefung
    Public ReadOnly Property hatpruefung As Boolean
        Get
            ' Requires both a main list and the exam flag; either one alone gives False.
            If hatpunkte And IsPrFach Then Return True Else Return False
        End Get
    End Property

    '   Pruefung
    Public Property IsPrFach As Boolean
        Get
            Return F_pruef
        End Get
        Set(value As Boolean)
            F_pruef = value
        End Set
    End Property


    '   numSammel
    Public ReadOnly Property numSammel() As Integer
        Get
            Dim anzahl As Integer = 0
            For i As Integer = 0 To F_Listenzahl - 1
                ' Counts collection lists (type 13) that have at least one part (steile > 0);
                ' empty ones are not counted.
                If F_Listen(i).typenr = 13 AndAlso DirectCast(F_Listen(i), NG_SListe).steile > 0 Then anzahl += 1
            Next
            Return anzahl
        End Get
    End Property


    '   Hauptliste senden
    Public ReadOnly Property HauptlisteSenden As NG_Hauptliste
        Get
            For i As Integer = 0 To F_Listenzahl - 1
                If F_Listen(i).typenr = 11 Then Return DirectCast(F_Listen(i), NG_Hauptliste)
            Next
            Return Nothing
        End Get
    End Property

    '   HauptlisteAnlegen(name)
    Public Sub HauptlisteAnlegen(name As String)
        ' A subject may hold only one main list, so a second request only shows a message.
        For i As Integer = 0 To F_Listenzahl - 1
            If F_Listen(i).typenr = 11 Then
                MsgBox("Dieses Fach besitzt bereits eine Hauptliste.!", MsgBoxStyle.Exclamation, My.Resources.progname)
                Exit Sub

            End If
        Next
        Dim hli As NG_Hauptliste = New NG_Hauptliste(name, Me)
        ' Synced with the pupils before it is stored, so the new list starts with the group's
        ' current pupils.
        hli.SchuelerSync()
        F_Listen(F_Listenzahl) = hli
        F_Listenzahl += 1
    End Sub
    '   ArbeitlisteAnlegen(name)
    Public Sub ArbeitlisteAnlegen(name As String)
        ' No check for duplicate titles. Note that Liste(name) returns only the first list with a
        ' given title.
        F_Listen(F_Listenzahl) = New NG_Arbeitliste(name, Me)
        F_Listenzahl += 1
    End Sub
    '   SammellisteAnlegen(name)
    Public Sub SammellisteAnlegen(name As String)
        F_Listen(F_Listenzahl) = New NG_SListe(name, Me)
        F_Listenzahl += 1
    End Sub
    '   EinfachelisteAnlegen(name)
    Public Sub EinfachelisteAnlegen(name As String)
        F_Listen(F_Listenzahl) = New NG_Data_EListe(name, Me)
        F_Listenzahl += 1
    End Sub
    '   Sammelliste(nr)
    Public ReadOnly Property Sammelliste(nr As Integer) As NG_SListe
        Get
            Dim sliste As NG_SListe = Nothing
            ' nr counts only non-empty collection lists, the same filter numSammel uses. Example:
            ' types [13 with steile 0, 11, 13 with steile 2, 13 with steile 1] give numSammel = 2,
            ' and nr = 1 returns the fourth list.
            If nr >= 0 And nr < numSammel Then
                Dim zaehler As Integer = 0
                For i As Integer = 0 To F_Listenzahl - 1
                    If Me(i).typenr = 13 AndAlso DirectCast(Me(i), NG_SListe).steile > 0 Then
                        ' The loop does not stop at a match. Later lists cannot overwrite it,
                        ' because zaehler has already passed nr.
                        If zaehler = nr Then sliste = Me(i)
                        zaehler += 1
                    End If
                Next
            End If
            Return sliste
        End Get
    End Property

End Class
