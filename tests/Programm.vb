''' <summary>
''' Reaches the program as its own code does, and answers the modal windows it opens.
''' </summary>
Friend Module Programm
    ''' <summary>
    ''' The main window's default instance (My.Forms.mw), which the data classes use.
    ''' </summary>
    Public ReadOnly Property Hauptfenster As mw
        Get
            Dim f As mw = Punkteprogramm.My.MyProject.Forms.mw
            If f.config Is Nothing Then f.loadconf()
            Return f
        End Get
    End Property

    ''' <summary>
    ''' The main window shown, so that the focus moves as it does for a user. Its start reads the
    ''' test runner's first argument as a data file; the windows that this opens are cancelled.
    ''' </summary>
    Public Function SichtbaresHauptfenster() As mw
        Dim h As mw = Hauptfenster
        If Not h.Visible Then Bedienen(Sub() h.Show())
        Return h
    End Function

    ''' <summary>
    ''' Runs job; each modal window it opens (message box or dialog) is handed in turn to the next
    ''' step, which fills it in and closes it. Returns the captions and texts of the windows seen.
    ''' </summary>
    Public Function Bedienen(ByVal job As Action, ParamArray schritte() As Action(Of Form)) As List(Of String)
        Dim gesehen As New List(Of String)
        Dim erledigt As New HashSet(Of Form)
        Dim naechster As Integer = 0
        Dim t As New Timer With {.Interval = 50}
        AddHandler t.Tick, Sub()
                               For Each f As Form In Application.OpenForms.Cast(Of Form)().ToList()
                                   If f.Visible AndAlso f.Modal AndAlso Not erledigt.Contains(f) Then
                                       erledigt.Add(f)
                                       ' Mono's message box draws its text itself and keeps it in a field.
                                       Dim feld = f.GetType().GetField("msgbox_text", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance)
                                       Dim inhalt As String = If(feld Is Nothing, String.Join(" ", f.Controls.Cast(Of Control)().Select(Function(c) c.Text)), CStr(feld.GetValue(f)))
                                       gesehen.Add(f.Text & ": " & inhalt)
                                       If naechster < schritte.Length Then
                                           schritte(naechster)(f)
                                           naechster += 1
                                       Else
                                           f.DialogResult = DialogResult.Cancel
                                       End If
                                       Exit For
                                   End If
                               Next
                           End Sub
        t.Start()
        Try
            job()
        Finally
            t.Stop()
            t.Dispose()
        End Try
        Return gesehen
    End Function

    ''' <summary>
    ''' A step that answers a window with the given result.
    ''' </summary>
    Public Function Antwort(ByVal ergebnis As DialogResult) As Action(Of Form)
        Return Sub(f) f.DialogResult = ergebnis
    End Function
    ''' <summary>
    ''' A fresh dataset as the program builds one: teacher, students read from a .prn file (id;class;
    ''' surname;first name;branch;grade), class 5a with subject Mathematik (M, 2 exams) and its main list.
    ''' </summary>
    Public Function Beispieldaten() As MData
        Dim h As mw = Hauptfenster
        h.hauptdaten = New MData("K.Lehrer", 2026)
        Dim prn As String = Path.Combine(Path.GetTempPath(), "pp_beispiel.prn")
        File.WriteAllText(prn, "101;5a;Adler;Anna;W;5" & vbCrLf & "102;5a;Bauer;Ben;W;5" & vbCrLf & "103;5a;Cramer;Clara;W;5" & vbCrLf & "201;6b;Dorn;David;T;6" & vbCrLf, Text.Encoding.Default)
        Bedienen(Sub() h.SchuelerEinlesen(prn, True))
        h.hauptdaten.GruppeAnlegen("5a", True)
        h.hauptdaten("5a").neuesFach("Mathematik", "M", 2)
        h.hauptdaten("5a").Fach(0).HauptlisteAnlegen("Hauptliste")
        Return h.hauptdaten
    End Function
End Module
