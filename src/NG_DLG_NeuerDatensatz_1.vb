Public Class NG_DLG_NeuerDatensatz_1
    Private Sub OK_Button_Click(sender As Object, e As EventArgs) Handles OK_Button.Click
        ' The first four characters must be the start year; otherwise the dialog stays open with
        ' a message. Step two relies on hauptdaten being set here.
        Dim jahr As Integer
        If Not Integer.TryParse(Mid(schuljahr.Text, 1, 4), jahr) Then
            MsgBox("Fehler: Ungültiges Format für Schuljahr." & vbLf & vbCr &
                   "Verlangt: 20nn/no", MsgBoxStyle.Exclamation, My.Resources.progname)
            Exit Sub
        End If
        mw.hauptdaten = New MData(Lehrer.Text, jahr)
        mw.SLLehrer.Text = Lehrer.Text
        mw.SLschuljahr.Text = schuljahr.Text
        '/* alle schüler müssen eingelsen werden */
        mw.ischanged = True
        ' Looked for in the current working directory.
        If My.Computer.FileSystem.FileExists(My.Computer.FileSystem.CombinePath(My.Computer.FileSystem.CurrentDirectory, "schueler.prn")) Then
            mw.SchuelerEinlesen(My.Computer.FileSystem.CombinePath(My.Computer.FileSystem.CurrentDirectory, "schueler.prn"), True)
        Else
            '/* nochmal auf eine andere Datei prüfen -> eventuell den schülereinlesen Dialog starten
            Dim dRes As DialogResult = mw.SchuelerEinlesenDlg.ShowDialog()
            If mw.SchuelerEinlesenDlg.FileName <> "" And dRes = DialogResult.OK Then
                mw.SchuelerEinlesen(mw.SchuelerEinlesenDlg.FileName, True)
            End If
        End If
        DialogResult = DialogResult.OK
        Close()
        ' Step two opens only after this dialog closes.
        NG_DLG_NeuerDatensatz_2.ShowDialog()
    End Sub
    Function GetUserName() As String
        Dim _login = New System.Security.Principal.WindowsPrincipal(System.Security.Principal.WindowsIdentity.GetCurrent())
        ' Without a backslash IndexOf gives -1, so the whole name is kept.
        Dim _backslash = _login.Identity.Name.IndexOf("\")
        Return _login.Identity.Name.Substring(_backslash + 1)
    End Function

    Private Sub NG_DLG_NeuerDatensatz_1_Load(sender As Object, e As EventArgs) Handles Me.Load
        Lehrer.Text = GetUserName()
        schuljahr.Items.Clear()
        schuljahr.Items.Add(Year(Now) - 1 & "/" & Year(Now))
        schuljahr.Items.Add(Year(Now) & "/" & Year(Now) + 1)
        schuljahr.SelectedIndex = 1
    End Sub
End Class
