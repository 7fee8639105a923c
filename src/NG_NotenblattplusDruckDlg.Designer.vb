<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class NG_NotenblattplusDruckDlg
    Inherits System.Windows.Forms.Form

    'Das Formular überschreibt den Löschvorgang, um die Komponentenliste zu bereinigen.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Wird vom Windows Form-Designer benötigt.
    Private components As System.ComponentModel.IContainer

    'Hinweis: Die folgende Prozedur ist für den Windows Form-Designer erforderlich.
    'Das Bearbeiten ist mit dem Windows Form-Designer möglich.  
    'Das Bearbeiten mit dem Code-Editor ist nicht möglich.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Schuelerliste = New System.Windows.Forms.CheckedListBox()
        Me.Drucken = New System.Windows.Forms.Button()
        Me.Schliessen = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        '
        'Label1
        '
        Me.Label1.Location = New System.Drawing.Point(12, 9)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(260, 17)
        Me.Label1.Text = "Punktestreifen drucken für:"
        '
        'Schuelerliste
        '
        Me.Schuelerliste.CheckOnClick = True
        Me.Schuelerliste.Location = New System.Drawing.Point(12, 29)
        Me.Schuelerliste.Name = "Schuelerliste"
        Me.Schuelerliste.Size = New System.Drawing.Size(260, 244)
        Me.Schuelerliste.TabIndex = 0
        '
        'Drucken
        '
        Me.Drucken.Location = New System.Drawing.Point(116, 283)
        Me.Drucken.Name = "Drucken"
        Me.Drucken.Size = New System.Drawing.Size(75, 23)
        Me.Drucken.TabIndex = 1
        Me.Drucken.Text = "Drucken"
        '
        'Schliessen
        '
        Me.Schliessen.Location = New System.Drawing.Point(197, 283)
        Me.Schliessen.Name = "Schliessen"
        Me.Schliessen.Size = New System.Drawing.Size(75, 23)
        Me.Schliessen.TabIndex = 2
        Me.Schliessen.Text = "Schließen"
        '
        'NG_NotenblattplusDruckDlg
        '
        Me.AcceptButton = Me.Drucken
        Me.CancelButton = Me.Schliessen
        Me.ClientSize = New System.Drawing.Size(284, 318)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.Schuelerliste)
        Me.Controls.Add(Me.Drucken)
        Me.Controls.Add(Me.Schliessen)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "NG_NotenblattplusDruckDlg"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Punktestreifen drucken"
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Schuelerliste As System.Windows.Forms.CheckedListBox
    Friend WithEvents Drucken As System.Windows.Forms.Button
    Friend WithEvents Schliessen As System.Windows.Forms.Button

End Class
