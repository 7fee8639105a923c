''' <summary>
''' Holds a named list of student ids in a fixed array, where 0 marks an empty slot, and defines the
''' overridable members that list types share. The constructor clears the slots, and nothing in this
''' class adds ids. The lookup members scan the slots in index order. speichern writes the title,
''' the stored count and every non-zero id between NG_Liste tags. The result, statistics and text
''' members return neutral values (0, False or empty text), and their setters discard input, so a
''' derived class must override them to carry data.
''' </summary>
Public Class NG_Unterliste
    Protected L_Name As String
    ''' <summary>
    ''' Declared with upper bound 90, so it has 91 elements, but the loops here use only slots 0 to
    ''' 89; a value of 0 marks an empty slot.
    ''' </summary>
    Protected L_Schueler(90) As Integer
    ''' <summary>
    ''' Written by speichern as it stands; nothing in this class keeps it in step with the filled
    ''' slots, and the constructor only sets it to 0.
    ''' </summary>
    Protected L_Schuelerzahl As Integer
    Protected L_FData As FData
    Public L_Unsichtbar As Boolean
    Protected L_Node As Integer
    Public datum As String
    Public halbeBE As Boolean
    Public miBE As Boolean
    Public aufr As Boolean
    Public FreieListe As Boolean = False

    Public ReadOnly Property titel As String
        Get
            Return L_Name
        End Get
    End Property
    Public Overridable ReadOnly Property type As String
        Get
            Return "leer"
        End Get
    End Property

    Public Overridable Sub kill()
        Me.Finalize()
    End Sub
    Public Overridable Sub speichern(file As StringSave)
        file.WriteLine("<NG_Liste>")
        file.WriteLine(titel)
        file.WriteLine(L_Schuelerzahl)
        Dim i As Integer
        ' Ids are written in slot order with empty slots skipped, so the count line and the number
        ' of id lines can differ: slots 4, 0, 7 give two id lines after whatever count is stored.
        For i = 0 To 89
            If L_Schueler(i) <> 0 Then file.WriteLine(L_Schueler(i))
        Next i
        file.WriteLine("</NG_Liste>")
    End Sub

    Public Sub New()
        L_FData = Nothing
        L_Name = "Liste"
        L_Schuelerzahl = 0
        Dim i As Integer
        ' Slot 90 is not touched here and keeps the Integer default of 0.
        For i = 0 To 89
            L_Schueler(i) = 0
        Next i
    End Sub
    Public Overridable ReadOnly Property typenr As Integer
        Get
            ' Overridable, so a derived list type can report its own number in place of this base
            ' value.
            Return 10
        End Get
    End Property
    Public Overridable Property Node As Integer
        Get
            Return L_Node
        End Get
        Set(value As Integer)
            L_Node = value
        End Set
    End Property
    ''' <summary>
    ''' The constructor sets L_FData to Nothing and no member here assigns it, so in the base class
    ''' this returns Nothing.
    ''' </summary>
    Public Overridable ReadOnly Property top As FData
        Get
            Return L_FData
        End Get
    End Property
    'Schüler verwalten ---------------------------------------------------
    Default Public Overridable ReadOnly Property IstSchueler(id As Integer) As Boolean
        Get
            Dim i As Integer
            For i = 0 To 89
                ' Because empty slots hold 0, asking for id 0 returns True whenever any of slots 0
                ' to 89 is empty.
                If L_Schueler(i) = id Then
                    Return True
                End If
            Next i
            Return False
        End Get
    End Property
    Public Overridable ReadOnly Property SchuelerIndex(id As Integer) As Integer
        Get
            Dim i As Integer
            For i = 0 To 89
                ' Returns the first matching slot, so for a duplicate id the later slot is never
                ' reported; -1 means not found.
                If L_Schueler(i) = id Then
                    Return i
                End If
            Next i
            Return -1
        End Get
    End Property
    Public Overridable ReadOnly Property SchuelerId(index As Integer) As Integer
        Get
            ' Accepts 0 to 90, one more slot than the loops cover; any other index gives 0, the
            ' same value an empty slot holds.
            If index >= 0 And index <= 90 Then Return L_Schueler(index)
            Return 0
        End Get
    End Property
    Public Overridable ReadOnly Property AnzSchueler() As Integer
        Get
            Dim i As Integer
            i = 0
            ' Counts only the leading run of filled slots: with slots 5, 7, 0, 9 it stops at the 0
            ' and returns 2.
            Do While L_Schueler(i) <> 0
                i = i + 1
                ' Stopping at 90 keeps the scan from reading slot 90 when all of slots 0 to 89 are
                ' filled.
                If i = 90 Then Exit Do
            Loop
            Return i
        End Get
    End Property
    '---------------------------------------------------------------------
    Public Overridable ReadOnly Property Trans_radio As Integer
        Get
            Return 0
        End Get
    End Property
    Public Overridable ReadOnly Property ergebnis(ByVal schueler As Integer) As Integer
        Get
            Return 0
        End Get
    End Property
    Public Overridable Sub relich()
    End Sub
    Public Overridable Property Trans_nummer As Integer
        Get
            Return 0
        End Get
        Set(value As Integer)
        End Set
    End Property
    Public Overridable ReadOnly Property mantelinfo As Boolean
        Get
            Return False
        End Get
    End Property
    ''' <summary>
    ''' Like the other text properties below, the setter discards the value, so anything assigned
    ''' reads back as empty text unless a derived class overrides both parts.
    ''' </summary>
    Public Overridable Property geschrieben() As String
        Get
            Return ""
        End Get
        Set(ByVal value As String)

        End Set
    End Property
    Public Overridable Property arbeitszeit() As String
        Get
            Return ""
        End Get
        Set(ByVal value As String)

        End Set
    End Property
    Public Overridable Property zurueck() As String
        Get
            Return ""
        End Get
        Set(ByVal value As String)

        End Set
    End Property
    Public Overridable Property vorgelegt1() As String
        Get
            Return ""
        End Get
        Set(ByVal value As String)

        End Set
    End Property
    Public Overridable Property vorgelegt2() As String
        Get
            Return ""
        End Get
        Set(ByVal value As String)

        End Set
    End Property
    Public Overridable Property lehrstoff() As String
        Get
            Return ""
        End Get
        Set(ByVal value As String)

        End Set
    End Property
    Public Overridable Property fehlend() As String
        Get
            Return ""
        End Get
        Set(ByVal value As String)

        End Set
    End Property
    Public Overridable Property gesamtschueler() As String
        Get
            Return ""
        End Get
        Set(ByVal value As String)

        End Set
    End Property
    Public Overridable Property eingetragen() As String
        Get
            Return ""
        End Get
        Set(ByVal value As String)

        End Set
    End Property
    Public Overridable ReadOnly Property hatergebnis(ByVal Id As Integer) As Boolean
        Get
            Return False
        End Get
    End Property
    'Statistik------------------------------------------------------------
    Public Overridable ReadOnly Property anzpunktstr(punkt As Integer) As String
        Get
            Return ""
        End Get
    End Property
    Public Overridable ReadOnly Property teilnehmerstr() As String
        Get
            Return ""
        End Get
    End Property
    Public Overridable ReadOnly Property puschnittstr() As String
        Get
            Return ""
        End Get
    End Property
    Public Overridable ReadOnly Property noschnittstr() As String
        Get
            Return ""
        End Get
    End Property
    Public Overridable ReadOnly Property prozent56str() As String
        Get
            Return ""
        End Get
    End Property

    '-----------------
    Public Overridable ReadOnly Property mini(ByVal punkt As Integer) As Double
        Get
            Return 0
        End Get
    End Property
    Public Overridable ReadOnly Property maxi(ByVal punkt As Integer) As Double
        Get
            Return 0
        End Get
    End Property
    Public Overridable ReadOnly Property ergebnisStr(ByVal schueler As Integer) As String
        Get
            Return ""
        End Get
    End Property

    Public Overridable ReadOnly Property names(ByVal i As Integer) As String
        Get
            If i >= 0 And i < 90 Then
                ' Maps the slot to its id and asks the main form's data for the name; an empty
                ' slot passes id 0 to that lookup.
                Return My.Forms.mw.hauptdaten.SchuelerName(SchuelerId(i))
            Else
                Return ""
            End If
        End Get
    End Property

    Public Overridable ReadOnly Property Summe(ByVal schueler As Integer) As Double
        Get
            ' The base sum is -0.25 rather than 0, so callers see this value for any list type
            ' that does not override it.
            Return -0.25
        End Get
    End Property

    Public Overridable ReadOnly Property SummeStr(ByVal schueler As Integer) As String
        Get
            Return ""
        End Get
    End Property

    Public Overridable ReadOnly Property anzpunkt(ByVal punkt As Integer) As Integer
        Get

            Return 0

        End Get
    End Property
End Class
