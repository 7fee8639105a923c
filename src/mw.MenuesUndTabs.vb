' Menu and tab handlers of the main form: most menu actions start from the selected tree node
' (aktivNode) and look up the matching group, subject or list in hauptdaten before opening a
' dialog or renaming. Open views are tracked in My_Tabs, kept packed from index 0 with
' My_Tabs_count entries by AddTab and Tab_entfernen, and the check handler searches it. confladen
' rebuilds the scale configuration, and printblock draws one labelled box on a print page relative
' to its margins.
Imports System.Drawing.Printing

Partial Public Class mw
    Inherits System.Windows.Forms.Form

    Private Sub ISLToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles ISLToolStripMenuItem.Click

        ' Only a level-2 node (group, subject, list) can be transferred. The node's ancestor
        ' indices select the group, subject and list, so the tree order must match the order of
        ' GfromNode, FfromNode and LfromNode.
        If Not aktivNode Is Nothing Then
            If aktivNode.Level = 2 Then

                If hauptdaten.GfromNode(aktivNode.Parent.Parent.Index) IsNot Nothing Then
                    Dim kl As KGData = hauptdaten.GfromNode(aktivNode.Parent.Parent.Index)

                    If kl.FfromNode(aktivNode.Parent.Index) IsNot Nothing Then
                        Dim fa As FData = kl.FfromNode(aktivNode.Parent.Index)

                        If fa.LfromNode(aktivNode.Index) IsNot Nothing Then
                            Dim ul As NG_Unterliste = fa.LfromNode(aktivNode.Index)

                            NG_DLG_uebertragenSL.kl = kl
                            NG_DLG_uebertragenSL.fa = fa

                            ' The PForm is shown as an MDI child for as long as the modal dialog
                            ' runs, and it is closed and disposed once ShowDialog returns.
                            Dim p_form As New PForm
                            p_form.MdiParent = Me
                            p_form.Show()
                            p_form.BringToFront()

                            NG_DLG_uebertragenSL.ul = ul

                            NG_DLG_uebertragenSL.ShowDialog()
                            p_form.Close()
                            p_form.Dispose()
                        End If
                    End If
                End If
            End If
        End If

    End Sub

    Private Sub OnlinehilfeToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles OnlinehilfeToolStripMenuItem.Click
        ' Only a Win32Exception leads to the second attempt; any other exception, or a failure of
        ' the fallback call, propagates to the caller.
        Try
            System.Diagnostics.Process.Start("https://www.punktehilfe.example/index.php/punkte")
        Catch ex As System.ComponentModel.Win32Exception
            ' Mono cannot open a web address itself; the desktop's opener hands it to the browser.
            System.Diagnostics.Process.Start("xdg-open", "https://www.punktehilfe.example/index.php/punkte")
        End Try
    End Sub

    Private Sub ImportierenToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles ImportierenToolStripMenuItem.Click

        Dim result As DialogResult

        result = OpenFileDialog2.ShowDialog

        ' Cancel or an empty file name leaves the data untouched.
        If OpenFileDialog2.FileName <> "" And result = Windows.Forms.DialogResult.OK Then DatenImportieren(OpenFileDialog2.FileName)

    End Sub

    Private Sub NavigatorToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles NavigatorToolStripMenuItem.Click
        ' The check mark is read before it is flipped: checked (navigator visible) collapses
        ' Panel1 and then clears the mark, and the next click reverses both.
        SplitContainer1.Panel1Collapsed = NavigatorToolStripMenuItem.Checked
        NavigatorToolStripMenuItem.Checked = Not NavigatorToolStripMenuItem.Checked
    End Sub

    Private Sub GruppeUmbenennenToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles GruppeUmbenennenToolStripMenuItem.Click

        If Not aktivNode Is Nothing Then
            If Not hauptdaten.GfromNode(aktivNode.Index) Is Nothing Then

                Dim neuname As String
                ' treeViewfuellen rebuilds every node, so aktivNode is stale afterwards; the saved
                ' index reselects the top-level node at the same position, and this happens even
                ' when an empty name skips the rename.
                Dim gmerk As Integer = aktivNode.Index
                neuname = stringdialog.getstring("Neuer Name für die Gruppe " & hauptdaten.GfromNode(aktivNode.Index).Klasse & " festlegen:", My.Resources.progname, hauptdaten.GfromNode(aktivNode.Index).Klasse)
                If neuname <> "" Then hauptdaten.GfromNode(aktivNode.Index).SetName(neuname)
                treeViewfuellen()
                TreeView1.SelectedNode = TreeView1.Nodes.Item(gmerk)
            End If
        End If

    End Sub

    Private Sub PrüfenToolStripMenuItem_Click_1(sender As Object, e As EventArgs) Handles PrüfenToolStripMenuItem.Click, DatenÜberprüfenToolStripMenuItem.Click

        ' Only the first tab of type 8 is considered. Answering Yes exits the loop and a new form
        ' is built; answering No brings the existing one forward, as a free form or as a selected
        ' tab, and leaves the method.
        For i As Integer = 0 To My_Tabs_count - 1
            If My_Tabs(i).Type = 8 Then
                If MsgBox("Es ist bereits ein Prüfformular geöffnet." & vbNewLine & "Trotzdem neu öffnen?", MsgBoxStyle.YesNo, My.Resources.progname) <> MsgBoxResult.No Then Exit For
                If My_Tabs(i).TAB_isfree Then
                    My_Tabs(i).TAB_Form.BringToFront()
                Else
                    TabAnsichten.SelectTab(My_Tabs(i))
                End If
                Exit Sub
            End If
        Next

        ' The form is only constructed here; nothing in this method shows it or registers it in
        ' My_Tabs.
        Dim neuform As New TAB_Pruefen

    End Sub

    Public Sub Listenanzeigen(Optional ByVal jump As Boolean = False)
        ' With jump True the tree is left unchanged.
        If Not jump Then treeViewfuellen()
    End Sub

    Public Sub ZeigeVerschluesseln(ByRef wert As Boolean)
        VerschlüsselnToolStripMenuItem.Visible = wert
    End Sub

    Private Sub confladen()

        ' An existing configuration is released with kill before it is replaced, and then the same
        ' four scales are registered each time, each under the same string for both arguments.
        If config <> Nothing Then config.kill()

        config = New confdata()

        config.neuskala("abi", "abi")
        config.neuskala("linear", "linear")
        config.neuskala("englisch", "englisch")
        config.neuskala("streng", "streng")

    End Sub

    Public Sub loadconf()
        confladen()
    End Sub

    Private Sub AboutToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles AboutToolStripMenuItem.Click
        Dim infofenster As New TAB_Info
    End Sub

    Private Sub mw_Activated(sender As Object, e As EventArgs) Handles MyBase.Activated
        Me.Listenanzeigen()
        ' The selected tab page is cast to TAB_Master, so every page in TabAnsichten must derive
        ' from it.
        If TabAnsichten.SelectedTab IsNot Nothing Then CType(TabAnsichten.SelectedTab, TAB_Master).ActivateTab()
    End Sub

    Private Sub VerschlüsselnToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles VerschlüsselnToolStripMenuItem.Click
        VerschlüsselnToolStripMenuItem.Checked = Not VerschlüsselnToolStripMenuItem.Checked
    End Sub

    ''' <summary>
    ''' Positions are offsets from the top-left of the margin bounds. The box is filled and then
    ''' outlined, and the text is centred vertically; al 0 aligns left with a 1-pixel inset, 1
    ''' aligns right, 2 centres, and any other value draws no text. Example: bo=100, text width 40,
    ''' al=2 gives x = LEFT+xp+30; ho=20, text height 14 gives y = TOP+yp+3.
    ''' </summary>
    Private Sub printblock(ByRef po As PrintPageEventArgs, ByVal xp As Integer, ByVal yp As Integer, ByVal bo As Integer, ByVal ho As Integer, ByVal name As String, ByVal bgf As Brush, ByVal lf As Color, ByVal al As Integer, ByVal fo As Font, ByVal tc As Brush)

        Dim x_diff As Integer
        Dim y_diff As Integer

        Dim fgf As New Pen(lf)

        Dim TOP As Integer, LEFT As Integer
        TOP = po.MarginBounds.Top
        LEFT = po.MarginBounds.Left

        po.Graphics.FillRectangle(bgf, LEFT + xp, TOP + yp, bo, ho)
        po.Graphics.DrawRectangle(fgf, LEFT + xp, TOP + yp, bo, ho)
        fgf.Dispose()

        x_diff = po.Graphics.MeasureString(name, fo).Width
        y_diff = po.Graphics.MeasureString(name, fo).Height

        Select Case al
            Case 0
                po.Graphics.DrawString(name, fo, tc, LEFT + xp + 1, TOP + yp + (ho - y_diff) / 2)
            Case 1
                po.Graphics.DrawString(name, fo, tc, LEFT + xp + bo - 1 - x_diff, TOP + yp + (ho - y_diff) / 2)
            Case 2
                po.Graphics.DrawString(name, fo, tc, LEFT + xp + (bo - x_diff) / 2, TOP + yp + (ho - y_diff) / 2)
        End Select

    End Sub

    ''' <summary>
    ''' My_Tabs must have a free slot at index My_Tabs_count; capacity is not checked here.
    ''' </summary>
    Public Sub AddTab(ByVal t As TAB_Master)
        My_Tabs(My_Tabs_count) = t
        My_Tabs_count += 1
    End Sub

    ''' <summary>
    ''' The page is matched by reference, every later entry moves down one slot and the last slot is
    ''' cleared. Example: with a count of 3, removing entry 1 copies entry 2 into slot 1, clears
    ''' slot 2 and leaves a count of 2. A page that is not found changes nothing.
    ''' </summary>
    Public Sub Tab_entfernen(ByRef tp As TabPage)
        Dim gefunden As Boolean

        gefunden = False

        For i As Integer = 0 To My_Tabs_count - 1
            If My_Tabs(i) Is tp Then gefunden = True

            If gefunden Then
                If i < My_Tabs_count - 1 Then
                    My_Tabs(i) = My_Tabs(i + 1)
                Else
                    My_Tabs(i) = Nothing
                End If
            End If
        Next

        If gefunden Then My_Tabs_count -= 1


    End Sub

    Public Sub Sperren_HalbJahr()

    End Sub
End Class
