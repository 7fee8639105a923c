''' <summary>
''' Keeps one simple list of a subject's students with one point score each, ranging from -1 for no
''' result up to 15, plus free-text cover fields, and derives counts, averages and the share of low
''' scores from them. Student IDs and scores sit in parallel arrays whose used entries are packed at
''' the front. The first ID of 0 ends the list, so inserting and removing shift later entries to
''' keep that shape. Edits through the setters and list methods raise mw.ischanged. speichern writes
''' a block that the StringSave constructor reads back field by field in the same order, and the
''' copy constructor duplicates a list for another FData owner.
''' </summary>
Public Class NG_Data_EListe
	Inherits NG_Unterliste
	''' <summary>
	''' Scores parallel to L_Schueler, with -1 meaning no result; the loops here use indices 0 to
	''' 89.
	''' </summary>
	Dim L_ergebniss(90) As Integer
	Public touch As Integer
	''' <summary>
	''' Takes a student ID, not a slot: the ID must belong to the list per IstSchueler, and its slot
	''' from SchuelerIndex must carry a score of 0 or more.
	''' </summary>
	Overrides ReadOnly Property hatergebnis(Id As Integer) As Boolean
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
	Dim pl_fach As FData
	Dim m_geschrieben As String
	Dim m_arbeitszeit As String
	Dim m_zurueck As String
	Dim m_fach_vor As String
	Dim m_dir_vor As String
	Dim m_Lehrstoff As String
	Dim m_fehl As String
	Dim m_schueler As String
	Dim m_eingetragen As String
	''' <summary>
	''' True as soon as any cover text field is non-empty; a fresh list from the FData constructor
	''' gives False.
	''' </summary>
	Overrides ReadOnly Property mantelinfo As Boolean
		Get
			If m_arbeitszeit <> "" Or
				m_dir_vor <> "" Or
				m_eingetragen <> "" Or
				m_eingetragen <> "" Or
				m_fach_vor <> "" Or
				m_fehl <> "" Or
				m_geschrieben <> "" Or
				m_Lehrstoff <> "" Or
				m_schueler <> "" Or
				m_zurueck <> "" Then Return True Else Return False
		End Get
	End Property
	''' <summary>
	''' Percentage of participants scoring 0 to 3 points, rounded to one decimal: 3 of 20
	''' participants gives 3 / 20 * 100 = 15.0. The value -1 signals no participants, so
	''' prozent56str shows nothing.
	''' </summary>
	ReadOnly Property prozent56 As Double
		Get
			If teilnehmer > 0 Then
				Return Math.Round(
					(anzpunkt(3) + anzpunkt(2) + anzpunkt(1) + anzpunkt(0)) /
				teilnehmer * 100, 1)
			Else
				Return -1
			End If
		End Get
	End Property
	Overrides ReadOnly Property prozent56str As String
		Get
			If prozent56 >= 0 Then
				Return "= " & prozent56 & "%"
			Else
				Return ""
			End If
		End Get
	End Property
	''' <summary>
	''' Like the geschrieben, arbeitszeit and zurueck setters, raises mw.ischanged only when the new
	''' text differs from the stored one.
	''' </summary>
	Overrides Property geschrieben As String
		Get
			Return m_geschrieben
		End Get
		Set(value As String)
			If value <> m_geschrieben Then
				m_geschrieben = value
				mw.ischanged = True
			End If
		End Set
	End Property
	Overrides Property arbeitszeit As String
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
	Overrides Property zurueck As String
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
	Overrides Property vorgelegt1 As String
		Get
			Return m_fach_vor
		End Get
		Set(value As String)
			If value <> m_fach_vor Then
				mw.ischanged = True
			End If
			m_fach_vor = value
		End Set
	End Property
	Overrides Property vorgelegt2 As String
		Get
			Return m_dir_vor
		End Get
		Set(value As String)
			If value <> m_dir_vor Then
				mw.ischanged = True
			End If
			m_dir_vor = value
		End Set
	End Property
	Overrides Property lehrstoff As String
		Get
			Return m_Lehrstoff
		End Get
		Set(value As String)
			If value <> m_Lehrstoff Then
				mw.ischanged = True
			End If
			m_Lehrstoff = value
		End Set
	End Property
	Overrides Property fehlend As String
		Get
			Return m_fehl
		End Get
		Set(value As String)
			If value <> m_fehl Then
				mw.ischanged = True
			End If
			m_fehl = value
		End Set
	End Property
	Overrides Property gesamtschueler As String
		Get
			Return m_schueler
		End Get
		Set(value As String)
			If value <> m_schueler Then
				mw.ischanged = True
			End If
			m_schueler = value
		End Set
	End Property
	Overrides Property eingetragen As String
		Get
			Return m_eingetragen
		End Get
		Set(value As String)
			If value <> m_eingetragen Then mw.ischanged = True
			m_eingetragen = value
		End Set
	End Property
	''' <summary>
	''' Counts slots whose score equals punkt exactly; with punkt -1 it counts students without a
	''' result.
	''' </summary>
	Overrides ReadOnly Property anzpunkt(punkt As Integer) As Integer
		Get
			Dim i As Integer
			Dim c As Integer
			c = 0
			For i = 0 To Anzschueler - 1
				If punktzahl(i) = punkt Then c += 1
			Next
			Return c
		End Get
	End Property
	Overrides ReadOnly Property anzpunktstr(punkt As Integer) As String
		Get
			If Anzschueler = 0 Then
				Return ""
			Else
				' A list with students shows "-" for a zero count, while an empty list gives an
				' empty string.
				If anzpunkt(punkt) = 0 Then Return "-"
				Return anzpunkt(punkt)
			End If
		End Get
	End Property
	''' <summary>
	''' Students with any score of 0 or more count; -1 entries are left out, so this is the divisor
	''' for both averages.
	''' </summary>
	ReadOnly Property teilnehmer As Integer
		Get
			Dim i As Integer
			Dim c As Integer
			c = 0
			For i = 0 To Anzschueler - 1
				If punktzahl(i) >= 0 Then c += 1
			Next
			Return c
		End Get
	End Property
	Overrides ReadOnly Property teilnehmerstr As String
		Get
			If teilnehmer > 0 Then
				Return CStr(teilnehmer)
			Else
				Return ""
			End If
		End Get
	End Property
	''' <summary>
	''' Mean of the entered scores, rounded to two decimals: 10, 5 and -1 give 15 / 2 = 7.5. -1
	''' means no participants.
	''' </summary>
	ReadOnly Property puschnitt As Double
		Get
			If teilnehmer = 0 Then Return -1.0

			Dim i As Integer
			Dim c As Double
			c = 0
			For i = 0 To Anzschueler - 1
				If punktzahl(i) >= 0 Then
					c += punktzahl(i)
				End If
			Next
			c = Math.Round(c / teilnehmer, 2)
			Return c
		End Get
	End Property
	Overrides ReadOnly Property puschnittstr As String
		Get
			If puschnitt >= 0 Then
				Return puschnitt
			Else
				Return ""
			End If
		End Get
	End Property
	''' <summary>
	''' Mean grade: each score maps to a grade from 6 down to 1 and is summed, while -1 matches no
	''' case and adds nothing. Scores 0 and 14 give (6 + 1) / 2 = 3.5.
	''' </summary>
	ReadOnly Property noschnitt As Double
		Get
			If teilnehmer = 0 Then Return -1.0

			Dim i As Integer
			Dim c As Double
			c = 0
			For i = 0 To Anzschueler - 1
				Select Case punktzahl(i)
					Case 0 'ungenügend
						c += 6
					Case 1 To 3 ' mangelhaft
						c += 5
					Case 4 To 6 ' ausreichend
						c += 4
					Case 7 To 9 ' befriedigend
						c += 3
					Case 10 To 12 ' gut
						c += 2
					Case 13 To 15 'sehr gut
						c += 1
				End Select
			Next
			c = Math.Round(c / teilnehmer, 2)
			Return c
		End Get
	End Property
	Overrides ReadOnly Property noschnittstr As String
		Get
			If noschnitt >= 0 Then
				Return noschnitt
			Else
				Return ""
			End If
		End Get
	End Property
	''' <summary>
	''' A score of -1 becomes an empty cell; any other score is returned as its number in text.
	''' </summary>
	Overrides ReadOnly Property ergebnisStr(schueler As Integer) As String
		Get
			If punktzahl(schueler) = -1 Then
				Return ""
			Else
				Return punktzahl(schueler)
			End If
		End Get
	End Property
	Public Overrides ReadOnly Property top As FData
		Get
			Return pl_fach
		End Get
	End Property

	''' <summary>
	''' Starts a list from the FData's students: their SIDs fill the first slots in order, remaining
	''' slots get ID 0, and every score starts at -1.
	''' </summary>
	Sub New(t As String, ByRef fa As FData)
		MyBase.New()
		pl_fach = fa
		L_Name = t
		touch = 0
		el_transto = 0
		Dim i As Integer
		For i = 0 To 89
			If i < fa.top.Schuelerzahl Then
				L_Schueler(i) = fa.top.SchuelerSID(i)
			Else
				L_Schueler(i) = 0
			End If
			L_ergebniss(i) = -1
		Next
		' DateString is in month-day-year form, so the Mid parts rearrange it to day.month.year.
		If mw.config.D_Vorbes Then
			datum = Mid(DateString, 4, 2) + "." +
					Mid(DateString, 1, 2) + "." +
					Mid(DateString, 7, 4)
		Else
			datum = ""
		End If
		m_geschrieben = ""
		m_arbeitszeit = ""
		m_zurueck = ""
		m_fach_vor = ""
		m_dir_vor = ""
		m_Lehrstoff = ""
		m_fehl = ""
		m_schueler = ""
		m_eingetragen = ""
		mw.ischanged = True
		L_Unsichtbar = False
	End Sub
	''' <summary>
	''' Copies all 90 slots and every text field of t, but attaches the copy to fa and resets touch.
	''' </summary>
	Sub New(t As NG_Data_EListe, fa As FData)
		MyBase.New()
		pl_fach = fa
		L_Unsichtbar = t.L_Unsichtbar
		L_Name = t.L_Name
		el_transto = t.el_transto
		touch = 0
		Dim i As Integer
		For i = 0 To 89
			L_Schueler(i) = t.L_Schueler(i)
			L_ergebniss(i) = t.L_ergebniss(i)
		Next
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
		mw.ischanged = True

	End Sub
	Overrides Sub kill()
		Finalize()
	End Sub
	Overrides ReadOnly Property type As String
		Get
			Return "Einfache Liste"
		End Get
	End Property
	Overrides ReadOnly Property typenr As Integer
		Get
			Return 12
		End Get
	End Property
	''' <summary>
	''' Fields go out one per line in the order the StringSave constructor reads them. Lehrstoff and
	''' fehlend are written as a length line followed by the raw text without a line end, so they
	''' may contain line breaks and the next value follows directly after them.
	''' </summary>
	Overrides Sub speichern(file As StringSave)
		file.WriteLine("<EListe>")
		file.WriteLine(titel)
		file.WriteLine(datum)
		file.WriteLine(L_Unsichtbar)
		file.WriteLine(el_transto)
		file.WriteLine(m_geschrieben)
		file.WriteLine(m_arbeitszeit)
		file.WriteLine(m_zurueck)
		file.WriteLine(m_fach_vor)
		file.WriteLine(m_dir_vor)
		file.WriteLine(m_Lehrstoff.Length)
		file.Write(m_Lehrstoff)
		file.WriteLine(m_fehl.Length)
		file.Write(m_fehl)
		file.WriteLine(m_schueler)
		file.WriteLine(m_eingetragen)
		' Only slots with a non-zero ID are written, each as an ID line followed by its score
		' line.
		For index = 0 To 89
			If L_Schueler(index) <> 0 Then
				file.WriteLine(L_Schueler(index))
				file.WriteLine(L_ergebniss(index))
			End If
		Next
		file.WriteLine("</EListe>")
	End Sub
	''' <summary>
	''' Reads the block written by speichern starting after the opening tag; since the first read
	''' here is the name, the caller has to consume that tag first.
	''' </summary>
	Sub New(file As StringSave, fv As Integer, fa As FData)
		Dim inline As String
		Dim i As Integer

		Dim index As Integer
		Dim chars(2) As Char
		Dim leng As Integer
		pl_fach = fa
		touch = 0
		L_Name = file.readline
		datum = file.readline
		L_Unsichtbar = CBool(file.readline)
		el_transto = CInt(file.readline)
		m_geschrieben = file.readline
		m_arbeitszeit = file.readline
		m_zurueck = file.readline
		m_fach_vor = file.readline
		m_dir_vor = file.readline
		' Length-prefixed texts are read one character at a time so that embedded line breaks
		' survive.
		leng = CInt(file.readline)
		m_Lehrstoff = ""
		For i = 1 To leng
			file.read(chars, 0, 1)
			m_Lehrstoff += chars(0)
		Next
		leng = CInt(file.readline)
		m_fehl = ""
		For i = 1 To leng
			file.read(chars, 0, 1)
			m_fehl += chars(0)
		Next
		m_schueler = file.readline
		m_eingetragen = file.readline
		inline = file.readline
		index = 0
		' ID and score pairs are read until the closing tag; more pairs than slots end loading
		' with a message.
		Do While inline <> "</EListe>"
			L_Schueler(index) = CInt(inline)
			L_ergebniss(index) = CInt(file.readline)
			inline = file.readline
			index += 1
			If index > 90 Then
				MsgBox("Fehler beim Laden von " + titel)
				Finalize()
				Exit Sub
			End If
		Loop
	End Sub
	''' <summary>
	''' Resolves slot i to its student ID and then to the name via mw.hauptdaten; outside 0 to 89
	''' the result is empty.
	''' </summary>
	Overrides ReadOnly Property names(i As Integer) As String
		Get
			If i >= 0 And i < 90 Then
				Return mw.hauptdaten.SchuelerName(SchuelerId(i))
			Else
				Return ""
			End If
		End Get
	End Property
	''' <summary>
	''' Inserts a student by name: the first slot whose name sorts after the new name receives the
	''' ID with score -1, after all entries from slot 88 down to it have moved up one. If no name
	''' sorts after it, the ID is appended at the end. A list holding 89 students refuses further
	''' entries with a message.
	''' </summary>
	Sub schuelerdazu(ID As Integer)
		If Anzschueler > 0 Then
			If Anzschueler = 89 Then
				MsgBox("Fehler !" + vbLf + vbCr +
					   "Der Schüler " + mw.hauptdaten.SchuelerName(ID) +
					   " kann nicht mehr hinzugefügt werden," + vbLf + vbCr +
					   "da die Liste bereits 40 Schüler enthält.", MsgBoxStyle.Critical, My.Resources.progname)
				Exit Sub
			Else
				Dim x As Integer
				Dim y As Integer
				Dim gef As Boolean
				gef = False
				For x = 0 To Anzschueler - 1
					If String.Compare(mw.hauptdaten.SchuelerName(ID),
									  names(x)) < 0 Then
						For y = 88 To x Step -1
							L_Schueler(y + 1) = L_Schueler(y)
							L_ergebniss(y + 1) = L_ergebniss(y)
						Next
						L_Schueler(x) = ID
						L_ergebniss(x) = -1
						mw.ischanged = True
						gef = True
						Exit For
					End If
				Next
				If Not gef Then
					L_Schueler(Anzschueler) = ID
					L_ergebniss(Anzschueler) = -1
					mw.ischanged = True
				End If
			End If
		Else
			L_Schueler(0) = ID
			L_ergebniss(0) = -1
			mw.ischanged = True
		End If
	End Sub
	''' <summary>
	''' Closes the gap at slot nummer by moving all later entries down one and clearing the last
	''' slot to ID 0 and score -1; a negative nummer only marks the data as changed.
	''' </summary>
	Sub schuelerentf(nummer As Integer)
		If nummer >= 0 Then
			Dim i As Integer
			For i = nummer To 88
				L_Schueler(i) = L_Schueler(i + 1)
				L_ergebniss(i) = L_ergebniss(i + 1)
			Next
			L_Schueler(89) = 0
			L_ergebniss(89) = -1
		End If
		mw.ischanged = True
	End Sub
	Sub setname(name As String)
		L_Name = name
		mw.ischanged = True
	End Sub
	''' <summary>
	''' The count is the index of the first empty ID, which relies on the packed layout kept by
	''' schuelerdazu and schuelerentf; it is 90 when every slot is used.
	''' </summary>
	Overrides ReadOnly Property Anzschueler As Integer
		Get
			For i = 0 To 89
				If L_Schueler(i) = 0 Then Return i
			Next
			Return 90
		End Get
	End Property
	''' <summary>
	''' Reading past the student count yields -1. Writing accepts only -1 to 15, ignores other
	''' values silently, and raises mw.ischanged only on a real change.
	''' </summary>
	Property punktzahl(ind As Integer) As Integer
		Get
			If ind < Anzschueler Then
				Return L_ergebniss(ind)
			Else
				Return -1
			End If
		End Get
		Set(value As Integer)
			If value >= -1 And value <= 15 Then
				If value <> L_ergebniss(ind) Then
					L_ergebniss(ind) = value
					mw.ischanged = True
				End If
			End If
		End Set
	End Property
	Overrides ReadOnly Property ergebnis(schueler As Integer) As Integer
		Get
			Return punktzahl(schueler)
		End Get
	End Property
	''' <summary>
	''' Transfer code stored with the list and saved by speichern.
	''' </summary>
	Dim el_transto As Integer
	Overrides ReadOnly Property Trans_radio As Integer
		Get
			' Groups transfer codes into choices 0 to 3; a code not listed leaves the Get without
			' Return, which yields the Integer default 0.
			Select Case el_transto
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
	Overrides Property Trans_nummer As Integer
		Get
			Return el_transto
		End Get
		Set(value As Integer)
			el_transto = value
		End Set
	End Property
End Class
