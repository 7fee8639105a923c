''' <summary>
''' Offers a class a list of subjects that fit its grade and training direction, and creates the
''' ones the user selects. NG_DLG_PreStart must be called before the form is shown. It stores the
''' class, fills the per-grade and per-direction subject tables, and checks each of the Schuelerzahl
''' students for a shared JS and AR value. It then copies the grade's general subjects, followed by
''' the direction's subjects, into the parallel arrays iFach, iFachkurz, iSAZahl and iPruef, and
''' sets InumFach. The Load handler shows those InumFach entries in ListBox1 in the same order, so a
''' list index is also an array index. On OK each selected entry is passed to Klasse.neuesFach and
''' gets a list named "Hauptliste", and the dialog closes with DialogResult.OK.
''' </summary>
Public Class NG_DLG_NeuerDatensatz_3_KFach
    ''' <summary>
    ''' Class being edited. NG_DLG_PreStart sets it; Load reads it for the caption and label, and
    ''' the OK handler adds the chosen subjects to it.
    ''' </summary>
    Public Klasse As KGData
    ''' <summary>
    ''' Number of valid entries at the front of the four i-arrays below. Load shows only indices 0
    ''' to InumFach-1, and anything stored beyond that is ignored.
    ''' </summary>
    Dim InumFach As Integer
    ''' <summary>
    ''' Parallel arrays with 21 slots each (indices 0 to 20); position k holds the long name, short
    ''' name, integer value and flag of one offered subject. The longest list NG_DLG_PreStart builds
    ''' has 11 entries (grade 12 general plus direction "I"), so it fits inside this size.
    ''' </summary>
    Dim iFach(20) As String
    Dim iFachkurz(20) As String
    Dim iSAZahl(20) As Integer
    Dim iPruef(20) As Boolean

    ''' <summary>
    ''' Subject tables: one group per direction code (A for general, T, AB, WV, IW, S, G, Ge) for
    ''' each of grades 10 to 13. FachN holds long names, Fachk short names, FachS the integer and
    ''' FachP the flag that are passed on to neuesFach. The declared size of 11 has no effect,
    ''' because NG_DLG_PreStart replaces each array with a literal whose length sets how many
    ''' subjects the group offers.
    ''' </summary>
    Dim FachN_A_10(10) As String
    Dim Fachk_A_10(10) As String
    Dim FachS_A_10(10) As Integer
    Dim FachP_A_10(10) As Boolean
    Dim FachN_A_11(10) As String
    Dim Fachk_A_11(10) As String
    Dim FachS_A_11(10) As Integer
    Dim FachP_A_11(10) As Boolean
    Dim FachN_A_12(10) As String
    Dim Fachk_A_12(10) As String
    Dim FachS_A_12(10) As Integer
    Dim FachP_A_12(10) As Boolean
    Dim FachN_A_13(10) As String
    Dim Fachk_A_13(10) As String
    Dim FachS_A_13(10) As Integer
    Dim FachP_A_13(10) As Boolean
    Dim FachN_T_10(10) As String
    Dim Fachk_T_10(10) As String
    Dim FachS_T_10(10) As Integer
    Dim FachP_T_10(10) As Boolean
    Dim FachN_T_11(10) As String
    Dim Fachk_T_11(10) As String
    Dim FachS_T_11(10) As Integer
    Dim FachP_T_11(10) As Boolean
    Dim FachN_T_12(10) As String
    Dim Fachk_T_12(10) As String
    Dim FachS_T_12(10) As Integer
    Dim FachP_T_12(10) As Boolean
    Dim FachN_T_13(10) As String
    Dim Fachk_T_13(10) As String
    Dim FachS_T_13(10) As Integer
    Dim FachP_T_13(10) As Boolean
    Dim FachN_AB_10(10) As String
    Dim Fachk_AB_10(10) As String
    Dim FachS_AB_10(10) As Integer
    Dim FachP_AB_10(10) As Boolean
    Dim FachN_AB_11(10) As String
    Dim Fachk_AB_11(10) As String
    Dim FachS_AB_11(10) As Integer
    Dim FachP_AB_11(10) As Boolean
    Dim FachN_AB_12(10) As String
    Dim Fachk_AB_12(10) As String
    Dim FachS_AB_12(10) As Integer
    Dim FachP_AB_12(10) As Boolean
    Dim FachN_AB_13(10) As String
    Dim Fachk_AB_13(10) As String
    Dim FachS_AB_13(10) As Integer
    Dim FachP_AB_13(10) As Boolean
    Dim FachN_WV_10(10) As String
    Dim Fachk_WV_10(10) As String
    Dim FachS_WV_10(10) As Integer
    Dim FachP_WV_10(10) As Boolean
    Dim FachN_WV_11(10) As String
    Dim Fachk_WV_11(10) As String
    Dim FachS_WV_11(10) As Integer
    Dim FachP_WV_11(10) As Boolean
    Dim FachN_WV_12(10) As String
    Dim Fachk_WV_12(10) As String
    Dim FachS_WV_12(10) As Integer
    Dim FachP_WV_12(10) As Boolean
    Dim FachN_WV_13(10) As String
    Dim Fachk_WV_13(10) As String
    Dim FachS_WV_13(10) As Integer
    Dim FachP_WV_13(10) As Boolean
    Dim FachN_IW_10(10) As String
    Dim Fachk_IW_10(10) As String
    Dim FachS_IW_10(10) As Integer
    Dim FachP_IW_10(10) As Boolean
    Dim FachN_IW_11(10) As String
    Dim Fachk_IW_11(10) As String
    Dim FachS_IW_11(10) As Integer
    Dim FachP_IW_11(10) As Boolean
    Dim FachN_IW_12(10) As String
    Dim Fachk_IW_12(10) As String
    Dim FachS_IW_12(10) As Integer
    Dim FachP_IW_12(10) As Boolean
    Dim FachN_IW_13(10) As String
    Dim Fachk_IW_13(10) As String
    Dim FachS_IW_13(10) As Integer
    Dim FachP_IW_13(10) As Boolean
    Dim FachN_S_10(10) As String
    Dim Fachk_S_10(10) As String
    Dim FachS_S_10(10) As Integer
    Dim FachP_S_10(10) As Boolean
    Dim FachN_S_11(10) As String
    Dim Fachk_S_11(10) As String
    Dim FachS_S_11(10) As Integer
    Dim FachP_S_11(10) As Boolean
    Dim FachN_S_12(10) As String
    Dim Fachk_S_12(10) As String
    Dim FachS_S_12(10) As Integer
    Dim FachP_S_12(10) As Boolean
    Dim FachN_S_13(10) As String
    Dim Fachk_S_13(10) As String
    Dim FachS_S_13(10) As Integer
    Dim FachP_S_13(10) As Boolean
    Dim FachN_G_10(10) As String
    Dim Fachk_G_10(10) As String
    Dim FachS_G_10(10) As Integer
    Dim FachP_G_10(10) As Boolean
    Dim FachN_G_11(10) As String
    Dim Fachk_G_11(10) As String
    Dim FachS_G_11(10) As Integer
    Dim FachP_G_11(10) As Boolean
    Dim FachN_G_12(10) As String
    Dim Fachk_G_12(10) As String
    Dim FachS_G_12(10) As Integer
    Dim FachP_G_12(10) As Boolean
    Dim FachN_G_13(10) As String
    Dim Fachk_G_13(10) As String
    Dim FachS_G_13(10) As Integer
    Dim FachP_G_13(10) As Boolean
    Dim FachN_Ge_10(10) As String
    Dim Fachk_Ge_10(10) As String
    Dim FachS_Ge_10(10) As Integer
    Dim FachP_Ge_10(10) As Boolean
    Dim FachN_Ge_11(10) As String
    Dim Fachk_Ge_11(10) As String
    Dim FachS_Ge_11(10) As Integer
    Dim FachP_Ge_11(10) As Boolean
    Dim FachN_Ge_12(10) As String
    Dim Fachk_Ge_12(10) As String
    Dim FachS_Ge_12(10) As Integer
    Dim FachP_Ge_12(10) As Boolean
    Dim FachN_Ge_13(10) As String
    Dim Fachk_Ge_13(10) As String
    Dim FachS_Ge_13(10) As Integer
    Dim FachP_Ge_13(10) As Boolean


    ''' <summary>
    ''' Creates one subject per selected list entry. NG_DLG_PreStart and Load must have run first,
    ''' so that selected index k points at iFach(k), iFachkurz(k), iSAZahl(k) and iPruef(k).
    ''' </summary>
    Private Sub OK_Button_Click(sender As Object, e As EventArgs) Handles OK_Button.Click
        Dim i As Integer
        ' Counts the selected items but reads their positions from SelectedIndices. For example,
        ' selecting rows 0 and 4 creates the subjects stored at iFach(0) and iFach(4). With
        ' nothing selected the loop is skipped and the dialog still closes with OK.
        For i = 0 To ListBox1.SelectedItems.Count - 1
            ' Hands the long name, short name, integer and flag of the chosen entry to the class
            ' unchanged.
            Klasse.neuesFach(iFach(ListBox1.SelectedIndices(i)), iFachkurz(ListBox1.SelectedIndices(i)), iSAZahl(ListBox1.SelectedIndices(i)), iPruef(ListBox1.SelectedIndices(i)))
            ' Looks up the new subject again by its long name and creates a list named
            ' "Hauptliste" for it. This step has to come after neuesFach, because the lookup
            ' depends on the subject having just been added under that exact name.
            Klasse.FachbyName(iFach(ListBox1.SelectedIndices(i))).HauptlisteAnlegen("Hauptliste")
        Next
        ' Lets the caller that opened the dialog see that this step was confirmed and the subjects
        ' were created.
        DialogResult = Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub
    ''' <summary>
    ''' Fills the offer list for the given class. The tables are rebuilt on every call and the
    ''' i-arrays are overwritten from index 0, so a repeated call replaces the earlier list.
    ''' Leftover entries beyond the new InumFach stay in the arrays but are never shown.
    ''' </summary>
    Public Sub NG_DLG_PreStart(kgKlasse As KGData)

        ' Within each group the four arrays must have equal length and matching order. The copy
        ' loops below take their bound from FachN alone and use it to index all four, so a shorter
        ' Fachk, FachS or FachP array would throw IndexOutOfRangeException.
        FachN_A_10 = {"Deutsch", "Englisch", "Mathematik", "Geschichte/Politik und Gesellschaft"}
        Fachk_A_10 = {"D", "E", "M", "GPuG"}
        FachS_A_10 = {4, 4, 4, 0}
        FachP_A_10 = {False, False, False, False}
        FachN_T_10 = {"Physik", "Technologie", "Chemie", "Mathematik Additum (T)"}
        Fachk_T_10 = {"Ph", "Te", "C", "M+T"}
        FachS_T_10 = {0, 0, 0, 0}
        FachP_T_10 = {False, False, False, False}
        FachN_AB_10 = {"Biologie", "Chemie", "Physik", "Technologie"}
        Fachk_AB_10 = {"B", "C", "Ph", "Te"}
        FachS_AB_10 = {0, 0, 0, 0}
        FachP_AB_10 = {False, False, False, False}
        FachN_WV_10 = {"Bwl mit RW", "Volkswirtschaftslehre", "Rechtslehre", "Naturwissenschaften", "Informatik"}
        Fachk_WV_10 = {"BwR", "VWl", "Rl", "Na", "Inf"}
        FachS_WV_10 = {0, 0, 0, 0, 0}
        FachP_WV_10 = {False, False, False, False, False}
        FachN_IW_10 = {"Internationale BWL und VWL", "Französisch", "Spanisch", "Rechtslehre", "Naturwissenschaften", "International Business Studies"}
        Fachk_IW_10 = {"IB+VWL", "F", "Sp", "Rl", "Na", "IBS"}
        FachS_IW_10 = {0, 0, 0, 0, 0, 0}
        FachP_IW_10 = {False, False, False, False, False, False}
        FachN_S_10 = {"Pädagogik/Psychologie", "Sozialwirtschaft und Recht", "Chemie", "Biologie", "Soziologie"}
        Fachk_S_10 = {"Paed", "SuR", "C", "B", "Soz"}
        FachS_S_10 = {0, 0, 0, 0, 0}
        FachP_S_10 = {False, False, False, False, False}
        FachN_G_10 = {"Gesundheitswissenschaften", "Chemie", "Kommunikation und Interaktion", "Biologie"}
        Fachk_G_10 = {"GeWi", "C", "KuI", "B"}
        FachS_G_10 = {0, 0, 0, 0}
        FachP_G_10 = {False, False, False, False}
        FachN_Ge_10 = {"Gestaltung Praxis", "Gestaltung Theorie", "Medien", "Naturwissenschaften", "Gestaltung"}
        Fachk_Ge_10 = {"GPr", "GTh", "Me", "Na", "Gst"}
        FachS_Ge_10 = {0, 0, 0, 0, 0}
        FachP_Ge_10 = {False, False, False, False, False}

        ' In grade 11 no FachP flag is True, and in each direction group only the first subject
        ' gets the FachS value 2.
        FachN_A_11 = {"Deutsch", "Englisch", "Mathematik", "Geschichte", "Geschichte/Politik und Gesellschaft"}
        Fachk_A_11 = {"D", "E", "M", "G", "GPuG"}
        FachS_A_11 = {2, 2, 2, 0, 0}
        FachP_A_11 = {False, False, False, False, False}
        FachN_T_11 = {"Physik", "Technologie", "Chemie", "fachpraktische Ausbildung"}
        Fachk_T_11 = {"Ph", "Te", "C", "FPAU"}
        FachS_T_11 = {2, 0, 0, 0}
        FachP_T_11 = {False, False, False, False}
        FachN_AB_11 = {"Biologie", "Chemie", "Physik", "fachpraktische Ausbildung"}
        Fachk_AB_11 = {"B", "C", "Ph", "FPAU"}
        FachS_AB_11 = {2, 0, 0, 0}
        FachP_AB_11 = {False, False, False, False}
        FachN_WV_11 = {"Bwl mit RW", "Volkswirtschaftslehre", "Rechtslehre", "fachpraktische Ausbildung"}
        Fachk_WV_11 = {"BwR", "VWl", "Rl", "FPAU"}
        FachS_WV_11 = {2, 0, 0, 0}
        FachP_WV_11 = {False, False, False, False}
        FachN_IW_11 = {"Internationale BWL und VWL", "Französisch", "Spanisch", "Rechtslehre", "fachpraktische Ausbildung"}
        Fachk_IW_11 = {"IB+VWL", "F", "Sp", "Rl", "FPAU"}
        FachS_IW_11 = {2, 0, 0, 0, 0}
        FachP_IW_11 = {False, False, False, False, False}
        FachN_S_11 = {"Pädagogik/Psychologie", "Sozialwirtschaft und Recht", "Chemie", "fachpraktische Ausbildung"}
        Fachk_S_11 = {"Paed", "SuR", "C", "FPAU"}
        FachS_S_11 = {2, 0, 0, 0}
        FachP_S_11 = {False, False, False, False}
        FachN_G_11 = {"Gesundheitswissenschaften", "Chemie", "Kommunikation und Interaktion", "fachpraktische Ausbildung"}
        Fachk_G_11 = {"GeWi", "C", "KuI", "FPAU"}
        FachS_G_11 = {2, 0, 0, 0}
        FachP_G_11 = {False, False, False, False}
        FachN_Ge_11 = {"Gestaltung Praxis", "Gestaltung Theorie", "Medien", "fachpraktische Ausbildung"}
        Fachk_Ge_11 = {"GPr", "GTh", "Me", "FPAU"}
        FachS_Ge_11 = {2, 0, 0, 0}
        FachP_Ge_11 = {False, False, False, False}

        ' Grades 12 and 13 are the first with True FachP values: on the first three general
        ' subjects and on the first subject of each direction group.
        FachN_A_12 = {"Deutsch", "Englisch", "Mathematik", "Geschichte/Politik und Gesellschaft", "Politik und Gesellschaft", "Sport"}
        Fachk_A_12 = {"D", "E", "M", "GPuG", "PuG", "S"}
        FachS_A_12 = {2, 2, 2, 0, 0, 0}
        FachP_A_12 = {True, True, True, False, False, False}
        FachN_T_12 = {"Physik", "Technologie", "Chemie", "Mathematik Additum (T)"}
        Fachk_T_12 = {"Ph", "Te", "C", "M+T"}
        FachS_T_12 = {2, 2, 0, 0}
        FachP_T_12 = {True, False, False, False}
        FachN_AB_12 = {"Biologie", "Chemie", "Physik", "Technologie"}
        Fachk_AB_12 = {"B", "C", "Ph", "Te"}
        FachS_AB_12 = {2, 2, 0, 0}
        FachP_AB_12 = {True, False, False, False}
        FachN_WV_12 = {"Bwl mit RW", "Volkswirtschaftslehre", "Naturwissenschaften", "Informatik"}
        Fachk_WV_12 = {"BwR", "VWl", "Na", "Inf"}
        FachS_WV_12 = {2, 2, 0, 0}
        FachP_WV_12 = {True, False, False, False}
        FachN_IW_12 = {"Internationale BWL und VWL", "Französisch", "Spanisch", "Naturwissenschaften", "International Business Studies"}
        Fachk_IW_12 = {"IB+VWL", "F", "Sp", "Na", "IBS"}
        FachS_IW_12 = {2, 2, 2, 0, 0}
        FachP_IW_12 = {True, False, False, False, False}
        FachN_S_12 = {"Pädagogik/Psychologie", "Sozialwirtschaft und Recht", "Biologie", "Soziologie"}
        Fachk_S_12 = {"Paed", "SuR", "B", "Soz"}
        FachS_S_12 = {2, 2, 0, 0}
        FachP_S_12 = {True, False, False, False}
        FachN_G_12 = {"Gesundheitswissenschaften", "Chemie", "Kommunikation und Interaktion", "Biologie"}
        Fachk_G_12 = {"GeWi", "C", "KuI", "B"}
        ' Here FachS is 2 on the first and the last entry, so Biologie gets 2 while Chemie and
        ' Kommunikation und Interaktion get 0.
        FachS_G_12 = {2, 0, 0, 2}
        FachP_G_12 = {True, False, False, False}
        FachN_Ge_12 = {"Gestaltung Praxis", "Gestaltung Theorie", "Medien", "Naturwissenschaften"}
        Fachk_Ge_12 = {"GPr", "GTh", "Me", "Na"}
        FachS_Ge_12 = {2, 2, 0, 0}
        FachP_Ge_12 = {True, False, False, False}

        FachN_A_13 = {"Deutsch", "Englisch", "Mathematik", "Geschichte/Politik und Gesellschaft"}
        Fachk_A_13 = {"D", "E", "M", "GPuG"}
        FachS_A_13 = {2, 2, 2, 0}
        FachP_A_13 = {True, True, True, False}
        FachN_T_13 = {"Physik", "Technologie", "Chemie"}
        Fachk_T_13 = {"Ph", "Te", "C"}
        FachS_T_13 = {2, 2, 0}
        FachP_T_13 = {True, False, False}
        FachN_AB_13 = {"Biologie", "Chemie", "Technologie"}
        Fachk_AB_13 = {"B", "C", "Te"}
        FachS_AB_13 = {2, 2, 0}
        FachP_AB_13 = {True, False, False}
        FachN_WV_13 = {"Bwl mit RW", "Volkswirtschaftslehre", "Naturwissenschaften"}
        Fachk_WV_13 = {"BwR", "VWl", "Na"}
        FachS_WV_13 = {2, 2, 0}
        FachP_WV_13 = {True, False, False}
        FachN_IW_13 = {"Internationale BWL und VWL", "Französisch", "Spanisch", "Naturwissenschaften"}
        Fachk_IW_13 = {"IB+VWL", "F", "Sp", "Na"}
        FachS_IW_13 = {2, 2, 2, 0}
        FachP_IW_13 = {True, False, False, False}
        FachN_S_13 = {"Pädagogik/Psychologie", "Sozialwirtschaft und Recht", "Biologie"}
        Fachk_S_13 = {"Paed", "SuR", "B"}
        FachS_S_13 = {2, 2, 0}
        FachP_S_13 = {True, False, False}
        FachN_G_13 = {"Gesundheitswissenschaften", "Kommunikation und Interaktion", "Biologie"}
        Fachk_G_13 = {"GeWi", "KuI", "B"}
        FachS_G_13 = {2, 0, 2}
        FachP_G_13 = {True, False, False}
        FachN_Ge_13 = {"Gestaltung", "Medien", "Naturwissenschaften"}
        Fachk_Ge_13 = {"Gst", "Me", "Na"}
        FachS_Ge_13 = {2, 2, 0}
        FachP_Ge_13 = {True, False, False}
        ' 0 and the empty string mean that no student has been seen yet. After the loop they hold
        ' the value all students share, -1 or "Misch" when students differ, or they stay 0 and ""
        ' for a class without students.
        Dim Jahrgang As Integer = 0, Ausbildungsrichtung As String = ""
        Klasse = kgKlasse
        Dim j As Integer
        ' Example: students with JS 12, 12, 13 give Jahrgang 12 after the first two and -1 after
        ' the third. From then on the value only changes on another mismatch, so the shared grade
        ' is never restored.
        For j = 0 To kgKlasse.Schuelerzahl - 1
            If Jahrgang = 0 Then
                Jahrgang = kgKlasse.schuelerdata(j).JS
            Else
                If Jahrgang <> kgKlasse.schuelerdata(j).JS Then
                    ' -1 marks a mixed grade; it matches none of the grade cases below.
                    Jahrgang = -1
                End If
            End If
            If Ausbildungsrichtung = "" Then
                Ausbildungsrichtung = kgKlasse.schuelerdata(j).AR
            Else
                If Ausbildungsrichtung <> kgKlasse.schuelerdata(j).AR Then
                    ' "Misch" matches none of the direction cases below. A class whose grade is
                    ' shared but whose directions differ is therefore offered only the general
                    ' subjects of that grade.
                    Ausbildungsrichtung = "Misch"
                End If
            End If
        Next
        ' i counts the entries written to the i-arrays and keeps running across both copy loops,
        ' so direction subjects are appended after the general ones. ik indexes the direction
        ' table from zero. i starts at the Integer default of 0.
        Dim i As Integer, ik As Integer = 0
        ' Only grades 10 to 13 have a case. A mixed grade (-1), a class without students (0) or
        ' any other value leaves i at 0, so InumFach becomes 0 and the list stays empty.
        Select Case Jahrgang
            Case 10
                ' General subjects come first, at positions 0 to Count-1; for grade 10 that is
                ' positions 0 to 3.
                Do While i < FachN_A_10.Count
                    iFach(i) = FachN_A_10(i)
                    iFachkurz(i) = Fachk_A_10(i)
                    iSAZahl(i) = FachS_A_10(i)
                    iPruef(i) = FachP_A_10(i)
                    i = i + 1
                Loop
                ' Picks the direction table from the shared AR code; a code with no case adds
                ' nothing. Example: grade 10 with AR "T" copies 4 general subjects to positions 0
                ' to 3 and 4 T subjects to positions 4 to 7, ending with i = 8.
                Select Case Ausbildungsrichtung
                    Case "T"
                        Do While ik < FachN_T_10.Count
                            iFach(i) = FachN_T_10(ik)
                            iFachkurz(i) = Fachk_T_10(ik)
                            iSAZahl(i) = FachS_T_10(ik)
                            iPruef(i) = FachP_T_10(ik)
                            i = i + 1
                            ik = ik + 1
                        Loop
                    Case "A"
                        Do While ik < FachN_AB_10.Count
                            iFach(i) = FachN_AB_10(ik)
                            iFachkurz(i) = Fachk_AB_10(ik)
                            iSAZahl(i) = FachS_AB_10(ik)
                            iPruef(i) = FachP_AB_10(ik)
                            i = i + 1
                            ik = ik + 1
                        Loop
                    ' Both codes "WVR" and "W" select the WV tables.
                    Case "WVR", "W"
                        Do While ik < FachN_WV_10.Count
                            iFach(i) = FachN_WV_10(ik)
                            iFachkurz(i) = Fachk_WV_10(ik)
                            iSAZahl(i) = FachS_WV_10(ik)
                            iPruef(i) = FachP_WV_10(ik)
                            i = i + 1
                            ik = ik + 1
                        Loop
                    ' The IW group is the largest direction group of grade 10, with 6 entries, so
                    ' this case ends with i = 10.
                    Case "I"
                        Do While ik < FachN_IW_10.Count
                            iFach(i) = FachN_IW_10(ik)
                            iFachkurz(i) = Fachk_IW_10(ik)
                            iSAZahl(i) = FachS_IW_10(ik)
                            iPruef(i) = FachP_IW_10(ik)
                            i = i + 1
                            ik = ik + 1
                        Loop
                    Case "S"
                        Do While ik < FachN_S_10.Count
                            iFach(i) = FachN_S_10(ik)
                            iFachkurz(i) = Fachk_S_10(ik)
                            iSAZahl(i) = FachS_S_10(ik)
                            iPruef(i) = FachP_S_10(ik)
                            i = i + 1
                            ik = ik + 1
                        Loop
                    ' Code "U" selects the G tables, so here the AR code and the table suffix
                    ' differ.
                    Case "U"
                        Do While ik < FachN_G_10.Count
                            iFach(i) = FachN_G_10(ik)
                            iFachkurz(i) = Fachk_G_10(ik)
                            iSAZahl(i) = FachS_G_10(ik)
                            iPruef(i) = FachP_G_10(ik)
                            i = i + 1
                            ik = ik + 1
                        Loop
                    ' Code "G" selects the Ge tables, not the G tables used for "U".
                    Case "G"
                        Do While ik < FachN_Ge_10.Count
                            iFach(i) = FachN_Ge_10(ik)
                            iFachkurz(i) = Fachk_Ge_10(ik)
                            iSAZahl(i) = FachS_Ge_10(ik)
                            iPruef(i) = FachP_Ge_10(ik)
                            i = i + 1
                            ik = ik + 1
                        Loop
                End Select
            ' Grade 11 has five general subjects, so direction subjects start at position 5. With
            ' AR "S" the four S subjects fill positions 5 to 8 and i ends at 9.
            Case 11
                Do While i < FachN_A_11.Count
                    iFach(i) = FachN_A_11(i)
                    iFachkurz(i) = Fachk_A_11(i)
                    iSAZahl(i) = FachS_A_11(i)
                    iPruef(i) = FachP_A_11(i)
                    i = i + 1
                Loop
                Select Case Ausbildungsrichtung
                    Case "T"
                        Do While ik < FachN_T_11.Count
                            iFach(i) = FachN_T_11(ik)
                            iFachkurz(i) = Fachk_T_11(ik)
                            iSAZahl(i) = FachS_T_11(ik)
                            iPruef(i) = FachP_T_11(ik)
                            i = i + 1
                            ik = ik + 1
                        Loop
                    Case "A"
                        Do While ik < FachN_AB_11.Count
                            iFach(i) = FachN_AB_11(ik)
                            iFachkurz(i) = Fachk_AB_11(ik)
                            iSAZahl(i) = FachS_AB_11(ik)
                            iPruef(i) = FachP_AB_11(ik)
                            i = i + 1
                            ik = ik + 1
                        Loop
                    Case "WVR", "W"
                        Do While ik < FachN_WV_11.Count
                            iFach(i) = FachN_WV_11(ik)
                            iFachkurz(i) = Fachk_WV_11(ik)
                            iSAZahl(i) = FachS_WV_11(ik)
                            iPruef(i) = FachP_WV_11(ik)
                            i = i + 1
                            ik = ik + 1
                        Loop
                    Case "I"
                        Do While ik < FachN_IW_11.Count
                            iFach(i) = FachN_IW_11(ik)
                            iFachkurz(i) = Fachk_IW_11(ik)
                            iSAZahl(i) = FachS_IW_11(ik)
                            iPruef(i) = FachP_IW_11(ik)
                            i = i + 1
                            ik = ik + 1
                        Loop
                    Case "S"
                        Do While ik < FachN_S_11.Count
                            iFach(i) = FachN_S_11(ik)
                            iFachkurz(i) = Fachk_S_11(ik)
                            iSAZahl(i) = FachS_S_11(ik)
                            iPruef(i) = FachP_S_11(ik)
                            i = i + 1
                            ik = ik + 1
                        Loop
                    Case "U"
                        Do While ik < FachN_G_11.Count
                            iFach(i) = FachN_G_11(ik)
                            iFachkurz(i) = Fachk_G_11(ik)
                            iSAZahl(i) = FachS_G_11(ik)
                            iPruef(i) = FachP_G_11(ik)
                            i = i + 1
                            ik = ik + 1
                        Loop
                    Case "G"
                        Do While ik < FachN_Ge_11.Count
                            iFach(i) = FachN_Ge_11(ik)
                            iFachkurz(i) = Fachk_Ge_11(ik)
                            iSAZahl(i) = FachS_Ge_11(ik)
                            iPruef(i) = FachP_Ge_11(ik)
                            i = i + 1
                            ik = ik + 1
                        Loop
                End Select
            ' Grade 12 has six general subjects, the most of any grade. With AR "I" the five IW
            ' subjects fill positions 6 to 10 and i ends at 11, the longest list this method
            ' builds.
            Case 12
                Do While i < FachN_A_12.Count
                    iFach(i) = FachN_A_12(i)
                    iFachkurz(i) = Fachk_A_12(i)
                    iSAZahl(i) = FachS_A_12(i)
                    iPruef(i) = FachP_A_12(i)
                    i = i + 1
                Loop
                Select Case Ausbildungsrichtung
                    Case "T"
                        Do While ik < FachN_T_12.Count
                            iFach(i) = FachN_T_12(ik)
                            iFachkurz(i) = Fachk_T_12(ik)
                            iSAZahl(i) = FachS_T_12(ik)
                            iPruef(i) = FachP_T_12(ik)
                            i = i + 1
                            ik = ik + 1
                        Loop
                    Case "A"
                        Do While ik < FachN_AB_12.Count
                            iFach(i) = FachN_AB_12(ik)
                            iFachkurz(i) = Fachk_AB_12(ik)
                            iSAZahl(i) = FachS_AB_12(ik)
                            iPruef(i) = FachP_AB_12(ik)
                            i = i + 1
                            ik = ik + 1
                        Loop
                    Case "WVR", "W"
                        Do While ik < FachN_WV_12.Count
                            iFach(i) = FachN_WV_12(ik)
                            iFachkurz(i) = Fachk_WV_12(ik)
                            iSAZahl(i) = FachS_WV_12(ik)
                            iPruef(i) = FachP_WV_12(ik)
                            i = i + 1
                            ik = ik + 1
                        Loop
                    Case "I"
                        Do While ik < FachN_IW_12.Count
                            iFach(i) = FachN_IW_12(ik)
                            iFachkurz(i) = Fachk_IW_12(ik)
                            iSAZahl(i) = FachS_IW_12(ik)
                            iPruef(i) = FachP_IW_12(ik)
                            i = i + 1
                            ik = ik + 1
                        Loop
                    Case "S"
                        Do While ik < FachN_S_12.Count
                            iFach(i) = FachN_S_12(ik)
                            iFachkurz(i) = Fachk_S_12(ik)
                            iSAZahl(i) = FachS_S_12(ik)
                            iPruef(i) = FachP_S_12(ik)
                            i = i + 1
                            ik = ik + 1
                        Loop
                    Case "U"
                        Do While ik < FachN_G_12.Count
                            iFach(i) = FachN_G_12(ik)
                            iFachkurz(i) = Fachk_G_12(ik)
                            iSAZahl(i) = FachS_G_12(ik)
                            iPruef(i) = FachP_G_12(ik)
                            i = i + 1
                            ik = ik + 1
                        Loop
                    Case "G"
                        Do While ik < FachN_Ge_12.Count
                            iFach(i) = FachN_Ge_12(ik)
                            iFachkurz(i) = Fachk_Ge_12(ik)
                            iSAZahl(i) = FachS_Ge_12(ik)
                            iPruef(i) = FachP_Ge_12(ik)
                            i = i + 1
                            ik = ik + 1
                        Loop
                End Select
            ' In grade 13 every direction group has three entries except IW, which has four, so
            ' the list ends at i = 7, or at 8 for AR "I".
            Case 13
                Do While i < FachN_A_13.Count
                    iFach(i) = FachN_A_13(i)
                    iFachkurz(i) = Fachk_A_13(i)
                    iSAZahl(i) = FachS_A_13(i)
                    iPruef(i) = FachP_A_13(i)
                    i = i + 1
                Loop
                Select Case Ausbildungsrichtung
                    Case "T"
                        Do While ik < FachN_T_13.Count
                            iFach(i) = FachN_T_13(ik)
                            iFachkurz(i) = Fachk_T_13(ik)
                            iSAZahl(i) = FachS_T_13(ik)
                            iPruef(i) = FachP_T_13(ik)
                            i = i + 1
                            ik = ik + 1
                        Loop
                    Case "A"
                        Do While ik < FachN_AB_13.Count
                            iFach(i) = FachN_AB_13(ik)
                            iFachkurz(i) = Fachk_AB_13(ik)
                            iSAZahl(i) = FachS_AB_13(ik)
                            iPruef(i) = FachP_AB_13(ik)
                            i = i + 1
                            ik = ik + 1
                        Loop
                    Case "WVR", "W"
                        Do While ik < FachN_WV_13.Count
                            iFach(i) = FachN_WV_13(ik)
                            iFachkurz(i) = Fachk_WV_13(ik)
                            iSAZahl(i) = FachS_WV_13(ik)
                            iPruef(i) = FachP_WV_13(ik)
                            i = i + 1
                            ik = ik + 1
                        Loop
                    Case "I"
                        Do While ik < FachN_IW_13.Count
                            iFach(i) = FachN_IW_13(ik)
                            iFachkurz(i) = Fachk_IW_13(ik)
                            iSAZahl(i) = FachS_IW_13(ik)
                            iPruef(i) = FachP_IW_13(ik)
                            i = i + 1
                            ik = ik + 1
                        Loop
                    Case "S"
                        Do While ik < FachN_S_13.Count
                            iFach(i) = FachN_S_13(ik)
                            iFachkurz(i) = Fachk_S_13(ik)
                            iSAZahl(i) = FachS_S_13(ik)
                            iPruef(i) = FachP_S_13(ik)
                            i = i + 1
                            ik = ik + 1
                        Loop
                    Case "U"
                        Do While ik < FachN_G_13.Count
                            iFach(i) = FachN_G_13(ik)
                            iFachkurz(i) = Fachk_G_13(ik)
                            iSAZahl(i) = FachS_G_13(ik)
                            iPruef(i) = FachP_G_13(ik)
                            i = i + 1
                            ik = ik + 1
                        Loop
                    Case "G"
                        Do While ik < FachN_Ge_13.Count
                            iFach(i) = FachN_Ge_13(ik)
                            iFachkurz(i) = Fachk_Ge_13(ik)
                            iSAZahl(i) = FachS_Ge_13(ik)
                            iPruef(i) = FachP_Ge_13(ik)
                            i = i + 1
                            ik = ik + 1
                        Loop
                End Select
        End Select

        ' InumFach is the only record of how many entries are valid. Load relies on it, and
        ' through the list positions so does the OK handler.
        InumFach = i
    End Sub

    ''' <summary>
    ''' Runs when the form is first shown and turns the list prepared by NG_DLG_PreStart into
    ''' ListBox rows.
    ''' </summary>
    Private Sub NG_DLG_NeuerDatensatz_3_KFach_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ' The caption with the class name is set only when a class has been passed in.
        If Klasse Is Nothing = False Then
            Me.Text = "Fächer anlegen für Klasse " & Klasse.Klasse & " (Schritt 3)"
        End If
        ' Cleared first, so that the items match exactly the InumFach entries whatever the list
        ' held before.
        ListBox1.Items.Clear()
        ' Items are added in array order, 0 to InumFach-1, without sorting. This is what lets the
        ' OK handler use a ListBox index directly as an index into iFach and its companion arrays;
        ' sorting or filtering the ListBox would break that link.
        For i = 0 To InumFach - 1
            ' Row text is the short name, a hyphen, then the long name, for example "D-Deutsch".
            ' Only the row index is read back on OK, never this text.
            ListBox1.Items.Add(iFachkurz(i) & "-" & iFach(i))
        Next
        ' Shows the class name in the label.
        Label2.Text = Klasse.Klasse
    End Sub


End Class
