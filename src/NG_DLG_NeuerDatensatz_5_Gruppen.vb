''' <summary>
''' Creates a new group together with its first subject. Load fills the subject combo box from two
''' parallel arrays of full and short subject names, and reset clears the inputs and selects the
''' first entry. On OK, the group is created through mw.hauptdaten and the chosen subject is added
''' to it. The member-editing dialog is then shown modally for the new group, and after it closes a
''' list named "Hauptliste" is created in that subject. The combo box index is the shared key that
''' ties a displayed name back to its short code in iFachkurz.
''' </summary>
Public Class NG_DLG_NeuerDatensatz_5_Gruppen
    ''' <summary>
    ''' Highest index put into the combo box, not the number of subjects. The Load loop runs 0 To 68
    ''' inclusive, which is 69 entries and matches the length of both arrays assigned in Load.
    ''' </summary>
    Dim InumFach As Integer = 68
    ''' <summary>
    ''' Declared with 101 slots, but Load replaces it with a 69-element literal, so afterwards only
    ''' indices 0 to 68 exist.
    ''' </summary>
    Dim iFach(100) As String
    ''' <summary>
    ''' Short codes parallel to iFach: entry i is the abbreviation of iFach(i). The codes are not
    ''' unique, since "Sport" (index 17) and "Sport (mw)" (index 63) both use "S".
    ''' </summary>
    Dim iFachkurz(100) As String
    ''' <summary>
    ''' True only after both the group and its subject were created; it decides whether the dialog
    ''' goes on to member editing and closes.
    ''' </summary>
    Dim angelegt As Boolean = False

    ''' <summary>
    ''' Leaves the dialog open and creates nothing when the name is empty, no subject is selected,
    ''' or GruppeAnlegen returns False; none of these cases shows a message.
    ''' </summary>
    Private Sub OK_Button_Click(sender As Object, e As EventArgs) Handles OK_Button.Click
        angelegt = False
        If TextBox1.Text <> "" AndAlso ComboBox1.SelectedIndex >= 0 Then
            ' The subject is attached only when GruppeAnlegen reports success, and the group is
            ' then fetched again by the same name to get its KGData instance.
            If mw.hauptdaten.GruppeAnlegen(TextBox1.Text, False) Then
                Dim gruppe As KGData = mw.hauptdaten.GruppebyName(TextBox1.Text)

                ' The short code is looked up by SelectedIndex, which works because Load added the
                ' iFach items in array order. For example, selecting "Mathematik" (index 9) passes
                ' "M". Sorting or reordering the combo box items would break this pairing.
                gruppe.neuesFach(ComboBox1.SelectedItem.ToString() _
                                           , iFachkurz(ComboBox1.SelectedIndex) _
                                          , NumericUpDown1.Value _
                                          , CB_PrFa.Checked)

                angelegt = True
                End If

        End If
        If angelegt Then
            ' On a modal form, setting DialogResult closes it only after this handler returns, so
            ' the member dialog below still opens while this one is showing.
            Me.DialogResult = DialogResult.OK

            ' Gruppe must be set before ShowDialog so that the member dialog, used through its
            ' default instance, works on the newly created group.
            NG_DLG_GruppenMitgliederBearbeiten.Gruppe = mw.hauptdaten.GruppebyName(TextBox1.Text)
            NG_DLG_GruppenMitgliederBearbeiten.ShowDialog()

            ' Runs only after the member dialog has closed, whatever its result. The subject is
            ' found again by the same display name that was passed to neuesFach above.
            mw.hauptdaten.GruppebyName(TextBox1.Text).FachbyName(ComboBox1.SelectedItem.ToString()).HauptlisteAnlegen("Hauptliste")
            Me.Close()
        End If
    End Sub

    ''' <summary>
    ''' Public so that callers can clear the inputs before showing the dialog again. With an empty
    ''' combo box nothing gets selected, and OK will then refuse to create anything.
    ''' </summary>
    Public Sub reset()
        TextBox1.Text = ""
        NumericUpDown1.Value = 0
        If (ComboBox1.Items.Count > 0) Then ComboBox1.SelectedIndex = 0
    End Sub

    Private Sub NG_DLG_NeuerDatensatz_5_Gruppen_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        TextBox1.Text = ""
        NumericUpDown1.Value = 0
        ' Clearing first keeps a repeated load from appending every subject a second time.
        ComboBox1.Items.Clear()
        ' Full subject names shown in the combo box; their order must match iFachkurz entry for
        ' entry.
        iFach = {"Biologie",
                                        "Bwl mit RW",
                                        "Chemie",
                                        "Deutsch",
                                        "Englisch",
                                        "Ethik",
                                        "Französisch",
                                        "Geschichte",
                                        "Kunst",
                                        "Mathematik",
                                        "Musik",
                                        "Pädagogik/Psychologie",
                                        "Physik",
                                        "Rechtslehre",
                                        "Evangelische Religion",
                                        "Katholische Religion",
                                        "Politik und Gesellschaft",
                                        "Sport",
                                        "fachpraktische Ausbildung",
                                        "Technologie",
                                        "Technologie/Informatik",
                                        "Volkswirtschaftslehre",
                                        "Wirtschaftsinformatik",
                                        "Wirtschaftslehre",
                                        "Geschichte/Politik und Gesellschaft",
                                        "Mathematik Additum",
                                        "Naturwissenschaften",
                                        "Informatik",
                                        "Sozialwirtschaft und Recht",
                                        "Soziologie",
                                        "Sport männlich",
                                        "Internationale BWL und VWL",
                                        "Spanisch",
                                        "Gesundheitswissenschaften",
                                        "Kommunikation und Interaktion",
                                        "Gestaltung Praxis",
                                        "Gestaltung Theorie",
                                        "Gestaltung",
                                        "Medien",
                                        "International Business Studies",
                                        "Sport weiblich",
                                        "Biotechnologie",
                                        "Wirtschaft Aktuell",
                                        "Sozialpsychologie",
                                        "Experimentelles Gestalten",
                                        "Spektrum der Gesundheit",
                                        "Französisch (fortgeführt)",
                                        "Spanisch (fortgeführt)",
                                        "Physik (Additum)",
                                        "Aspekte der Physik",
                                        "Aspekte der Chemie",
                                        "English Book Club",
                                        "Internationale Politik",
                                        "Aspekte der Biologie",
                                        "Wirtschaft und Recht",
                                        "Aspekte der Psychologie",
                                        "Gesundheitswissenschaft und Recht",
                                        "Studier- und Arbeitstechniken",
                                        "Szenisches Gestalten",
                                        "Italienisch",
                                        "Latein",
                                        "Russisch",
                                        "Fachreferat",
                                        "Sport (mw)",
                                        "Tschechisch",
                                        "Türkisch",
                                        "Ungarisch",
                                        "Neugriechisch",
                                        "Mathematik Additum (T)"}
        ' Must keep exactly the same length and order as iFach. Adding a subject means adding it
        ' to both arrays at the same position and raising InumFach by one.
        iFachkurz = {"B",
                                        "BwR",
                                        "C",
                                        "D",
                                        "E",
                                        "Eth",
                                        "F",
                                        "G",
                                        "Ku",
                                        "M",
                                        "Mu",
                                        "Paed",
                                        "Ph",
                                        "Rl",
                                        "Ev",
                                        "K",
                                        "PuG",
                                        "S",
                                        "FPAU",
                                        "Te",
                                        "T/Inf",
                                        "VWl",
                                        "WInf",
                                        "Wl",
                                        "GPuG",
                                        "M+",
                                        "Na",
                                        "Inf",
                                        "SuR",
                                        "Soz",
                                        "Sm",
                                        "IB+VWL",
                                        "Sp",
                                        "GeWi",
                                        "KuI",
                                        "GPr",
                                        "GTh",
                                        "Gst",
                                        "Me",
                                        "IBS",
                                        "Sw",
                                        "Bte",
                                        "Wak",
                                        "SoP",
                                        "Gex",
                                        "GeS",
                                        "Ffg",
                                        "Sfg",
                                        "Ph+",
                                        "P-A",
                                        "C-A",
                                        "EBC",
                                        "Ipo",
                                        "B-A",
                                        "WR",
                                        "PsA",
                                        "RGw",
                                        "S+A",
                                        "SzG",
                                        "It",
                                        "L",
                                        "Ru",
                                        "Fref",
                                        "S",
                                        "Ts",
                                        "TR",
                                        "Ung",
                                        "NGr",
                                        "M+T"}

        ' Adds indices 0 through InumFach inclusive. If InumFach were larger than 68 with these
        ' arrays, iFach(i) would throw an IndexOutOfRangeException during Load.
        For i = 0 To InumFach
            ComboBox1.Items.Add(iFach(i))
        Next
        ' Load runs on every ShowDialog and the refill drops the selection; reset selects the
        ' first subject again.
        reset()

    End Sub
End Class
