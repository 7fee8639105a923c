<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class NG_DLG_KlasseAnlegen
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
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

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.Klasse = New System.Windows.Forms.RadioButton()
        Me.KlassenName = New System.Windows.Forms.ComboBox()
        Me.Gruppe = New System.Windows.Forms.RadioButton()
        Me.GruppenName = New System.Windows.Forms.TextBox()
        Me.OK_Button = New System.Windows.Forms.Button()
        Me.Cancel_Button = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        '
        'Klasse
        '
        Me.Klasse.AutoSize = True
        Me.Klasse.Checked = True
        Me.Klasse.Location = New System.Drawing.Point(12, 15)
        Me.Klasse.Name = "Klasse"
        Me.Klasse.Size = New System.Drawing.Size(80, 17)
        Me.Klasse.TabIndex = 0
        Me.Klasse.TabStop = True
        Me.Klasse.Text = "Klasse"
        '
        'KlassenName
        '
        Me.KlassenName.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.KlassenName.Location = New System.Drawing.Point(110, 12)
        Me.KlassenName.Name = "KlassenName"
        Me.KlassenName.Size = New System.Drawing.Size(180, 21)
        Me.KlassenName.TabIndex = 1
        '
        'Gruppe
        '
        Me.Gruppe.AutoSize = True
        Me.Gruppe.Location = New System.Drawing.Point(12, 48)
        Me.Gruppe.Name = "Gruppe"
        Me.Gruppe.Size = New System.Drawing.Size(80, 17)
        Me.Gruppe.TabIndex = 2
        Me.Gruppe.Text = "Gruppe"
        '
        'GruppenName
        '
        Me.GruppenName.Location = New System.Drawing.Point(110, 46)
        Me.GruppenName.Name = "GruppenName"
        Me.GruppenName.Size = New System.Drawing.Size(180, 20)
        Me.GruppenName.TabIndex = 3
        '
        'OK_Button
        '
        Me.OK_Button.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.OK_Button.Location = New System.Drawing.Point(142, 84)
        Me.OK_Button.Name = "OK_Button"
        Me.OK_Button.Size = New System.Drawing.Size(70, 23)
        Me.OK_Button.TabIndex = 4
        Me.OK_Button.Text = "OK"
        '
        'Cancel_Button
        '
        Me.Cancel_Button.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Cancel_Button.Location = New System.Drawing.Point(220, 84)
        Me.Cancel_Button.Name = "Cancel_Button"
        Me.Cancel_Button.Size = New System.Drawing.Size(70, 23)
        Me.Cancel_Button.TabIndex = 5
        Me.Cancel_Button.Text = "Abbrechen"
        '
        'NG_DLG_KlasseAnlegen
        '
        Me.AcceptButton = Me.OK_Button
        Me.CancelButton = Me.Cancel_Button
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(304, 119)
        Me.Controls.Add(Me.Klasse)
        Me.Controls.Add(Me.KlassenName)
        Me.Controls.Add(Me.Gruppe)
        Me.Controls.Add(Me.GruppenName)
        Me.Controls.Add(Me.OK_Button)
        Me.Controls.Add(Me.Cancel_Button)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "NG_DLG_KlasseAnlegen"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Klasse/Gruppe hinzufügen"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents Klasse As RadioButton
    Friend WithEvents KlassenName As ComboBox
    Friend WithEvents Gruppe As RadioButton
    Friend WithEvents GruppenName As TextBox
    Friend WithEvents OK_Button As Button
    Friend WithEvents Cancel_Button As Button
End Class
