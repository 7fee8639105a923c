''' <summary>
''' Shows every class and subject pair whose subject carries points and, once the user confirms and
''' picks a folder, writes one semicolon-separated export file for all selected pairs, encoded in
''' Windows code page 1252. The load handler fills the list and the parallel arrays d_Klasse and
''' d_Fach in the same order, because the export reads those arrays by list position. All grades,
''' students and names are read from the shared mw.hauptdaten data. DateiErzeugen instead writes one
''' file per group of students sharing the same AR and Klasse for a single class and subject.
''' </summary>
Public Class NG_DLG_HalbjahresExport
    ' Zwischenspeicherung der Zuordnung zwischen Listenposition und Klasse, Fach
    Dim d_Klasse(300), d_Fach(300) As Integer


    Private Sub DLG_HalbjahresExport_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ' fachindex counts only the items actually added, so it always equals the list position of
        ' the next item.
        Dim klasse, fach, fachindex As Integer
        fachindex = 0
        AuswahlKlFa.Items.Clear()
        For klasse = 0 To mw.hauptdaten.Gruppenzahl - 1
            For fach = 0 To mw.hauptdaten(klasse).Faecherzahl - 1
                ' Subjects without points are skipped, so list positions do not match loop
                ' indexes; if class 0 has subjects 0, 1 and 2 and only 1 lacks points, items 0 and
                ' 1 map to fach 0 and 2.
                If mw.hauptdaten(klasse).Fach(fach).hatpunkte Then 'Nur Fächer mit Punkten
                    AuswahlKlFa.Items.Add(mw.hauptdaten(klasse).Klasse & "-" & mw.hauptdaten(klasse).Fach(fach).Fach)
                    d_Klasse(fachindex) = klasse
                    d_Fach(fachindex) = fach
                    fachindex += 1
                End If
            Next
        Next
    End Sub

    Private Sub Button2_Click(sender As Object, e As EventArgs) Handles Button2.Click
        ' Abbruch
        Me.DialogResult = DialogResult.Cancel
        Me.Close()
    End Sub

    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click
        ' OK
        Dim fo As String
        If Me.AuswahlKlFa.SelectedItem IsNot Nothing Then
            If FolderBrowserDialog1.ShowDialog = DialogResult.OK Then
                fo = FolderBrowserDialog1.SelectedPath
                ' Mid starting at fo.Length returns the last character, so "C:\Export" becomes
                ' "C:\Export\" while "D:\" stays unchanged.
                If Microsoft.VisualBasic.Mid(fo, fo.Length) <> "\" Then
                    fo = fo & "\"
                End If
                ' Export runs only after a folder was chosen; cancelling the folder dialog leaves
                ' this dialog open with its selection intact.
                Call SammeldateiErzeugen(fo)
                Me.DialogResult = DialogResult.OK
                Me.Close()
            End If
        Else
            MsgBox("Es muss mindestens ein Datensatz gewählt werden!", MsgBoxStyle.Critical, My.Resources.progname)
        End If
    End Sub

    Private Sub Button3_Click(sender As Object, e As EventArgs) Handles Button3.Click
        ' Alle auswählen
        Dim i As Integer
        For i = 0 To Me.AuswahlKlFa.Items.Count - 1
            Me.AuswahlKlFa.SetSelected(i, True)
        Next
    End Sub

    ' ------------------------------------------------------------------------------------------------
    ' Erzeugt eine Datei für die angegebene Klasse und das angegebene Fach
    ' Verzeichnisse der Dateien und Dateiname
    Private Sub DateiErzeugen(ByVal fo As String, ByVal klasse As Integer, ByVal fach As Integer)
        ' Collects students into groups in first-seen order, capped by the array sizes at 21
        ' groups of 41 students, then writes each group to its own file.
        Dim i, j, gruppenzahl, k As Integer
        Dim dName, f As String
        Dim Datei As System.IO.StreamWriter
        Dim Richtung(20), Klassenname(20) As String
        Dim anzahl(20) As Integer
        Dim SchuelerID(20, 40) As Integer
        Dim FZeugn(20, 40), FLZ(20, 40) As String

        Dim Codierung As System.Text.Encoding

        Codierung = System.Text.Encoding.GetEncoding(1252)

        ' A real class with a negative JahrgangsStufe is rejected before any file is created.
        If mw.hauptdaten(klasse).JahrgangsStufe < 0 And mw.hauptdaten(klasse).IstKlasse Then
            MsgBox("Die Klasse " & mw.hauptdaten(klasse).Klasse & " enthält Schüler aus verschiedenen Jahrgangsstufen!" & vbLf & vbCr & "Dies ist bei echten Klassen nicht zulässig. Abbruch!", MsgBoxStyle.Critical, My.Resources.progname)
            Exit Sub
        End If

        ' Klassen und Alle Kurzbezeichnungen speichern
        gruppenzahl = 0
        For i = 0 To mw.hauptdaten(klasse).Schuelerzahl - 1
            j = -1
            ' Linear search for an existing group with the same AR and Klasse; students (x, 5a),
            ' (y, 5a), (x, 5a) give groups 0 and 1 with counts 2 and 1.
            For k = 0 To gruppenzahl - 1
                ' Kurzbezeichnungen vergleichen
                If mw.hauptdaten(klasse).schuelerdata(i).AR = Richtung(k) And mw.hauptdaten(klasse).schuelerdata(i).Klasse = Klassenname(k) Then
                    j = k
                End If
            Next k
            If j = -1 Then
                Richtung(gruppenzahl) = mw.hauptdaten(klasse).schuelerdata(i).AR
                Klassenname(gruppenzahl) = mw.hauptdaten(klasse).schuelerdata(i).Klasse
                j = gruppenzahl
                anzahl(j) = 0
                gruppenzahl = gruppenzahl + 1
            End If
            SchuelerID(j, anzahl(j)) = mw.hauptdaten(klasse).schuelerdata(i).ID
            ' Period 0 fills FZeugn and period 1 fills FLZ; when Hj_zaehlen is false the field is
            ' left empty.
            If mw.hauptdaten(klasse).Fach(fach).HauptlisteSenden.Hj_zaehlen(mw.hauptdaten(klasse).schuelerdata(i).ID, 0) Then
                FZeugn(j, anzahl(j)) = mw.hauptdaten(klasse).Fach(fach).HauptlisteSenden.HalbjahresErgebnisStr(mw.hauptdaten(klasse).schuelerdata(i).ID, 0, False)
            Else
                FZeugn(j, anzahl(j)) = ""
            End If
            If mw.hauptdaten(klasse).Fach(fach).HauptlisteSenden.Hj_zaehlen(mw.hauptdaten(klasse).schuelerdata(i).ID, 1) Then
                FLZ(j, anzahl(j)) = mw.hauptdaten(klasse).Fach(fach).HauptlisteSenden.HalbjahresErgebnisStr(mw.hauptdaten(klasse).schuelerdata(i).ID, 1, False)
            Else
                FLZ(j, anzahl(j)) = ""
            End If
            anzahl(j) += 1
        Next i
        For i = 0 To gruppenzahl - 1
            ' Dateiname zusammenstellen
            f = mw.hauptdaten(klasse).Fach(fach).Fach
            ' Slashes in the subject name are replaced so the name can be used inside the file
            ' name.
            f = Replace(f, "/", "_")
            dName = fo & Klassenname(i) & "_" & Richtung(i) & "-" & f & ".txt"
            ' The False argument overwrites any existing file of the same name.
            Datei = New IO.StreamWriter(dName, False, Codierung)
            For j = 0 To anzahl(i) - 1
                ' Each line has the form ID;FZeugn;FLZ, in the order the students appear in the
                ' class.
                Datei.Write(SchuelerID(i, j) & ";" & FZeugn(i, j) & ";" & FLZ(i, j) & vbNewLine)
            Next j
            Datei.Close()
        Next i
    End Sub

    ''' <summary>
    ''' The single output file is named after mw.hauptdaten.Lehrer and is overwritten on every
    ''' export.
    ''' </summary>
    Private Sub SammeldateiErzeugen(ByVal fo As String)
        ' Erzeugt eine Sammeldatei für alle gewählten Datensätze
        Dim dName As String
        Dim Datei As System.IO.StreamWriter
        Dim Codierung As System.Text.Encoding

        Codierung = System.Text.Encoding.GetEncoding(1252)

        ' Datei initialisieren
        dName = fo & mw.hauptdaten.Lehrer & "_Export.txt"
        Datei = New System.IO.StreamWriter(dName, False, Codierung)

        For i As Integer = 0 To Me.AuswahlKlFa.Items.Count - 1
            ' Position i is looked up in d_Klasse and d_Fach, which relies on the list not
            ' changing since the load handler ran.
            If Me.AuswahlKlFa.GetSelected(i) Then
                ' Datei schreiben
                For j As Integer = 0 To mw.hauptdaten(d_Klasse(i)).Schuelerzahl - 1
                    Datei.Write(mw.hauptdaten(d_Klasse(i)).schuelerdata(j).ID & ";" & mw.hauptdaten(d_Klasse(i)).Fach(d_Fach(i)).Fachk & ";")
                    If mw.hauptdaten(d_Klasse(i)).Fach(d_Fach(i)).HauptlisteSenden.Hj_zaehlen(mw.hauptdaten(d_Klasse(i)).schuelerdata(j).ID, 0) Then
                        Datei.Write(mw.hauptdaten(d_Klasse(i)).Fach(d_Fach(i)).HauptlisteSenden.HalbjahresErgebnisStr(mw.hauptdaten(d_Klasse(i)).schuelerdata(j).ID, 0, False) & ";")
                    Else
                        ' "-3" stands in the first grade field whenever Hj_zaehlen is false for
                        ' period 0.
                        Datei.Write("-3" & ";")
                    End If

                    ' For students with JS below 12 in any subject except "FPAU", the period 0
                    ' result is written again as the second grade; a JS 11 student in "M" gets the
                    ' same value twice, while JS 12 or "FPAU" uses period 1.
                    If mw.hauptdaten(d_Klasse(i)).schuelerdata(j).JS < 12 And mw.hauptdaten(d_Klasse(i)).Fach(d_Fach(i)).Fachk <> "FPAU" Then
                        If mw.hauptdaten(d_Klasse(i)).Fach(d_Fach(i)).HauptlisteSenden.Hj_zaehlen(mw.hauptdaten(d_Klasse(i)).schuelerdata(j).ID, 0) Then
                            Datei.Write(mw.hauptdaten(d_Klasse(i)).Fach(d_Fach(i)).HauptlisteSenden.HalbjahresErgebnisStr(mw.hauptdaten(d_Klasse(i)).schuelerdata(j).ID, 0, False) & ";")
                        Else
                            Datei.Write("-3" & ";")
                        End If
                    Else
                        If mw.hauptdaten(d_Klasse(i)).Fach(d_Fach(i)).HauptlisteSenden.Hj_zaehlen(mw.hauptdaten(d_Klasse(i)).schuelerdata(j).ID, 1) Then
                            Datei.Write(mw.hauptdaten(d_Klasse(i)).Fach(d_Fach(i)).HauptlisteSenden.HalbjahresErgebnisStr(mw.hauptdaten(d_Klasse(i)).schuelerdata(j).ID, 1, False) & ";")
                        Else
                            Datei.Write("-3" & ";")
                        End If
                    End If
                    Datei.Write(mw.hauptdaten(d_Klasse(i)).Fach(d_Fach(i)).HauptlisteSenden.SPruefByIdStr(mw.hauptdaten(d_Klasse(i)).schuelerdata(j).ID, False, True) & ";")
                    Datei.Write(mw.hauptdaten(d_Klasse(i)).Fach(d_Fach(i)).HauptlisteSenden.MPruefByIdStr(mw.hauptdaten(d_Klasse(i)).schuelerdata(j).ID, False, True) & ";")
                    ' Four empty fields follow before the student's own Klasse, and WriteLine ends
                    ' the record.
                    Datei.WriteLine(";;;;" & mw.hauptdaten(d_Klasse(i)).schuelerdata(j).Klasse)
                Next j
            End If
        Next i
        ' Closing flushes the buffered writer; no file content is guaranteed on disk before this
        ' call.
        Datei.Close()
    End Sub

End Class
