' Represents one student: ID, surname, first name, class, AR and JS, plus the public S_akt flag
' used by MData's mark-and-sweep. A student can be built from values, from a tagged block in a
' StringSave stream, or as a copy. Every path that stores AR turns "WVR" into "W". Update merges
' new values in, ignoring empty or zero arguments, and reports whether anything changed.
Option Explicit On
Public Class SData
    Private S_ID As Integer
    Private S_Nachname As String
    Private S_Vorname As String
    Private S_Klasse As String
    Private S_AR As String  'Bildungsgang
    Private S_JS As Integer
    ''' <summary>
    ''' Set to True by the value constructor and by Update. The stream and copy constructors leave
    ''' it at the default False.
    ''' </summary>
    Public S_akt As Boolean
    Public Sub New(ByVal id As Integer, ByVal NName As String, ByVal VName As String, ByVal Klasse As String, ByVal AR As String, ByRef JS As Integer)
        S_ID = id
        S_Nachname = NName
        S_Vorname = VName
        S_Klasse = Klasse
        If AR = "WVR" Then
            AR = "W"
        End If
        S_AR = AR
        S_JS = JS
        S_akt = True
    End Sub
    Public ReadOnly Property GetName As String
        Get
            Return S_Nachname & " " & S_Vorname
        End Get
    End Property
    Public ReadOnly Property FullInfo As String
        Get
            Return S_ID & ": " & Me.GetName & "- Klasse: " & S_Klasse & " AR: " & S_AR & " JS: " & S_JS
        End Get
    End Property
    ''' <summary>
    ''' Reads the lines in the order Speichern writes them. An AR of "WVR" is stored as "W".
    ''' </summary>
    Public Sub New(ByVal file As StringSave, ByVal level As Integer)
        If file.readline() = "<SData>" Then
            S_ID = file.readline()
            S_Nachname = file.readline()
            S_Vorname = file.readline()
            S_Klasse = file.readline()
            S_AR = file.readline
            If S_AR = "WVR" Then S_AR = "W"
            S_JS = file.readline
            If file.readline() = "</SData>" Then
            Else
                me.Finalize()
            End If
        Else
            Me.Finalize()
        End If
    End Sub
    ''' <summary>
    ''' The line order here is the format that the stream constructor reads back.
    ''' </summary>
    Public Sub Speichern(ByVal file As StringSave)
        file.WriteLine("<SData>")
        file.WriteLine(S_ID)
        file.WriteLine(S_Nachname)
        file.WriteLine(S_Vorname)
        file.WriteLine(S_Klasse)
        file.WriteLine(S_AR)
        file.WriteLine(S_JS)
        file.WriteLine("</SData>")
    End Sub
    Public Sub kill()
        Me.Finalize()
    End Sub
    Public Sub New(ByVal sch As SData)
        S_ID = sch.S_ID
        S_Nachname = sch.S_Nachname
        S_Vorname = sch.S_Vorname
        S_Klasse = sch.S_Klasse
        S_AR = sch.S_AR
        If S_AR = "WVR" Then S_AR = "W"
        S_JS = sch.S_JS
    End Sub
    Public ReadOnly Property Nachname() As String
        Get
            Return S_Nachname
        End Get
    End Property
    Public ReadOnly Property Vorname() As String
        Get
            Return S_Vorname
        End Get
    End Property
    Public ReadOnly Property Schuelername As String
        Get
            Return S_Nachname & " " & S_Vorname
        End Get
    End Property
    Public ReadOnly Property ID() As Integer
        Get
            Return S_ID
        End Get
    End Property
    Public ReadOnly Property AR() As String
        Get
            Return S_AR
        End Get
    End Property
    Public ReadOnly Property Klasse() As String
        Get
            Return S_Klasse
        End Get
    End Property
    ''' <summary>
    ''' Empty strings, an Id of 0 and a JS of 0 or less all mean "keep the current value". For
    ''' example, Update(0, "", "", "7b", "WVR", 0) changes only the class and sets AR to "W", unless
    ''' those were already stored, and returns True only if a stored value differed. S_akt is set in
    ''' every case, so a student passed through Update survives MData.Killuntouched.
    ''' </summary>
    Public Function Update(ByVal Id As Integer, ByVal Nachname As String, ByVal Vorname As String, ByVal Klasse As String, ByVal AR As String, ByVal JS As Integer) As Boolean
        Dim changed As Boolean = False
        If Id <> 0 Then
            If Not S_ID = Id Then
                S_ID = Id
                changed = True
            End If
        End If
        If Not Nachname = "" Then
            If Not S_Nachname = Nachname Then
                S_Nachname = Nachname
                changed = True
            End If
        End If
        If Not Vorname = "" Then
            If Not S_Vorname = Vorname Then
                S_Vorname = Vorname
                changed = True
            End If
        End If
        If Not Klasse = "" Then
            If Not S_Klasse = Klasse Then
                S_Klasse = Klasse
                changed = True
            End If
        End If
        If AR <> "" Then
            If AR = "WVR" Then
                AR = "W"
            End If
            ' Normalises the stored AR as well, so that "WVR" and "W" compare as equal and are not
            ' counted as a change.
            If S_AR = "WVR" Then
                S_AR = "W"
            End If
            If Not S_AR = AR Then
                S_AR = AR
                changed = True
            End If
        End If
        If JS > 0 Then
            If Not S_JS = JS Then
                S_JS = JS
                changed = True
            End If
        End If
        S_akt = True
        Return changed
    End Function
    Public ReadOnly Property JS() As Integer
        Get
            Return S_JS
        End Get
    End Property
End Class
