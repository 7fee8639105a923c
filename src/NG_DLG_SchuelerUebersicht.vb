''' <summary>
''' A dialog that lists either the students of one group or all students in the main data, and shows
''' the selected student's fields in an editable panel. Picking an entry in either list sets
''' schueler and fills the panel through SchuelerDatenAnzeigen. The buttons then save, delete,
''' remove or add that student, and each path ends in DRefresh, which rebuilds both lists and hides
''' the panel. Gruppe must be assigned before the form loads for the group tab to appear. When it is
''' Nothing, only the all-students list is shown.
''' </summary>
Public Class NG_DLG_SchuelerUebersicht
    ''' <summary>
    ''' Nothing means there is no group tab, and Button3 (add to group) stays hidden.
    ''' </summary>
    Public Gruppe As KGData
    ''' <summary>
    ''' The student currently shown in the panel, or Nothing while neither list has a selection.
    ''' </summary>
    Dim schueler As SData
    Private Sub NG_DLG_SchuelerUebersicht_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        DRefresh()
    End Sub

    Private Sub TabControl1_SelectedIndexChanged(sender As Object, e As EventArgs) Handles TabControl1.SelectedIndexChanged
        ' Clearing both selections hides the panel and drops schueler, so the buttons cannot act on
        ' a student picked in the other tab.
        SList_All.SelectedIndex = -1
        SList_Gruppe.SelectedIndex = -1
    End Sub

    Private Sub SList_Gruppe_SelectedValueChanged(sender As Object, e As EventArgs) Handles SList_Gruppe.SelectedValueChanged
        If SList_Gruppe.SelectedIndex > -1 Then
            SchuelerInfo.Visible = True
            ' The list index maps straight into schuelerdata because DRefresh fills the list in
            ' that same order.
            schueler = Gruppe.schuelerdata(SList_Gruppe.SelectedIndex)
            SchuelerDatenAnzeigen()

            ' For a class, removing a member is not offered, so Button2 is hidden.
            If Gruppe.IstKlasse Then
                Button2.Visible = False
            Else
                Button2.Visible = True
                Button2.Text = "Entfernen"
            End If
            Button3.Visible = False
        Else
            SchuelerInfo.Visible = False
            schueler = Nothing
        End If
    End Sub

    Private Sub SList_All_SelectedIndexChanged(sender As Object, e As EventArgs) Handles SList_All.SelectedIndexChanged
        If SList_All.SelectedIndex > -1 Then
            SchuelerInfo.Visible = True
            ' The index matches hauptdaten.Schueler because DRefresh adds the entries in that
            ' order.
            schueler = mw.hauptdaten.Schueler(SList_All.SelectedIndex)
            SchuelerDatenAnzeigen()

            Button2.Visible = True
            ' This text is what Button2_Click later checks to choose between full deletion and
            ' group removal.
            Button2.Text = "Löschen"
            ' Adding to the group is offered only when a group is set and it is not a class.
            If Gruppe IsNot Nothing Then
                If Gruppe.IstKlasse Then
                    Button3.Visible = False
                Else
                    Button3.Visible = True
                End If
            Else
                Button3.Visible = False
            End If
        Else
            SchuelerInfo.Visible = False
            schueler = Nothing
        End If
    End Sub

    Private Sub SchuelerDatenAnzeigen()
        SchuelerInfo.Text = schueler.GetName

        SID.Text = schueler.ID
        NName.Text = schueler.Nachname
        VName.Text = schueler.Vorname

        Klassen.Items.Clear()
        ' The student's own class goes in at index 0, so selecting index 0 preselects it ahead of
        ' the classes listed from the data.
        Klassen.Items.Add(schueler.Klasse)
        For i = 0 To mw.hauptdaten.KlassenInSchuelerDaten - 1
            Klassen.Items.Add(mw.hauptdaten.DKlasse(i))
        Next
        Klassen.SelectedIndex = 0
        Klassen.Text = schueler.Klasse
        AR.Text = schueler.AR
        JS.Value = schueler.JS
    End Sub

    Private Sub SID_Leave(sender As Object, e As EventArgs) Handles SID.Leave
        ' Non-numeric or zero input reverts to the stored ID. For example, "abc" and "00" (which
        ' converts to 0) both restore the previous value.
        If Not IsNumeric(SID.Text) Then
            SID.Text = schueler.ID
        Else
            If SID.Text = 0 Then SID.Text = schueler.ID
        End If
    End Sub
    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click
        If schueler IsNot Nothing Then
            ' The record is looked up by the stored ID before Update, because Update may replace
            ' it with the typed SID.
            mw.hauptdaten.SchuelerVonId(schueler.ID).Update(SID.Text, NName.Text, VName.Text, Klassen.SelectedItem.ToString, AR.Text, JS.Value)
            schueler = mw.hauptdaten.SchuelerVonId(schueler.ID)
            ' Rebuilds the class student lists so the groups reflect the edited class.
            mw.hauptdaten.KlSchuelerAktualisieren()
            DRefresh()
        End If

    End Sub

    Private Sub DRefresh()
        ' Removing and re-adding hides the group tab when no group is set; the re-added tab is
        ' appended after the all-students tab. The all-students tab is selected first: Mono
        ' does not show the page that moves into the removed selected page's place.
        TabControl1.SelectedTab = TabPage2
        TabControl1.TabPages.Remove(TabPage1)

        If Gruppe IsNot Nothing Then
            TabPage1.Text = "Diese Gruppe (" + Gruppe.Klasse + ")"
            SList_Gruppe.Items.Clear()
            For i = 0 To Gruppe.Schuelerzahl - 1
                ' Each entry has the form "SID:name", with the name taken from the group's default
                ' indexer.
                SList_Gruppe.Items.Add(CStr(Gruppe.SchuelerSID(i)) + ":" + Gruppe(i))
            Next
            SList_Gruppe.SelectedItem = -1
            TabControl1.TabPages.Add(TabPage1)
        End If
        SList_All.Items.Clear()
        For i = 0 To mw.hauptdaten.Schuelerzahl - 1
            SList_All.Items.Add(CStr(mw.hauptdaten.Schueler(i).ID) + ":" + mw.hauptdaten.Schueler(i).GetName)
        Next
        SList_All.SelectedItem = -1

        SchuelerInfo.Visible = False
    End Sub

    Private Sub Button3_Click(sender As Object, e As EventArgs) Handles Button3.Click
        If schueler IsNot Nothing Then
            ' Only students with a positive ID are added; the two other arguments are passed as
            ' Nothing.
            If schueler.ID > 0 Then
                Gruppe.neuerSchueler(schueler.ID, Nothing, Nothing)
                DRefresh()
            End If
        End If
    End Sub

    Private Sub Button2_Click(sender As Object, e As EventArgs) Handles Button2.Click
        If Button2.Text = "Löschen" Then
            ' Full deletion from the data set happens only after the user answers Yes.
            If MsgBox("Soll der Schüler " + schueler.Schuelername + " vollständig aus dem Datenbestand entfernt werden?", MsgBoxStyle.YesNo, My.Resources.progname) = MsgBoxResult.Yes Then
                mw.hauptdaten.SchuelerEntfernen(schueler.ID)
                mw.hauptdaten.KlSchuelerAktualisieren()
                DRefresh()
            End If
        Else
            ' Removes the student from this group only; the record stays in the main data.
            Gruppe.schuelerentf(schueler.ID)
            DRefresh()
        End If
    End Sub
End Class
