<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class DLG_ListeAnlegen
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
        Me.Label1 = New System.Windows.Forms.Label()
        Me.RB_Hauptliste = New System.Windows.Forms.RadioButton()
        Me.RB_Punkteliste = New System.Windows.Forms.RadioButton()
        Me.RB_Sammelliste = New System.Windows.Forms.RadioButton()
        Me.RB_Einfacheliste = New System.Windows.Forms.RadioButton()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Listenname = New System.Windows.Forms.TextBox()
        Me.OK_Button = New System.Windows.Forms.Button()
        Me.Cancel_Button = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(12, 9)
        Me.Label1.Name = "Label1"
        Me.Label1.Text = "Klasse; Fach"
        '
        'RB_Hauptliste
        '
        Me.RB_Hauptliste.AutoSize = True
        Me.RB_Hauptliste.Location = New System.Drawing.Point(15, 34)
        Me.RB_Hauptliste.Name = "RB_Hauptliste"
        Me.RB_Hauptliste.TabIndex = 0
        Me.RB_Hauptliste.Text = "Hauptliste"
        '
        'RB_Punkteliste
        '
        Me.RB_Punkteliste.AutoSize = True
        Me.RB_Punkteliste.Checked = True
        Me.RB_Punkteliste.Location = New System.Drawing.Point(15, 57)
        Me.RB_Punkteliste.Name = "RB_Punkteliste"
        Me.RB_Punkteliste.TabIndex = 1
        Me.RB_Punkteliste.TabStop = True
        Me.RB_Punkteliste.Text = "Punkteliste (PL)"
        '
        'RB_Sammelliste
        '
        Me.RB_Sammelliste.AutoSize = True
        Me.RB_Sammelliste.Location = New System.Drawing.Point(15, 80)
        Me.RB_Sammelliste.Name = "RB_Sammelliste"
        Me.RB_Sammelliste.TabIndex = 2
        Me.RB_Sammelliste.Text = "Sammelliste (SL)"
        '
        'RB_Einfacheliste
        '
        Me.RB_Einfacheliste.AutoSize = True
        Me.RB_Einfacheliste.Location = New System.Drawing.Point(15, 103)
        Me.RB_Einfacheliste.Name = "RB_Einfacheliste"
        Me.RB_Einfacheliste.TabIndex = 3
        Me.RB_Einfacheliste.Text = "Einfache Liste (EL)"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(12, 134)
        Me.Label2.Name = "Label2"
        Me.Label2.Text = "Titel:"
        '
        'Listenname
        '
        Me.Listenname.Location = New System.Drawing.Point(60, 131)
        Me.Listenname.Name = "Listenname"
        Me.Listenname.Size = New System.Drawing.Size(220, 20)
        Me.Listenname.TabIndex = 4
        '
        'OK_Button
        '
        Me.OK_Button.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.OK_Button.Location = New System.Drawing.Point(132, 166)
        Me.OK_Button.Name = "OK_Button"
        Me.OK_Button.Size = New System.Drawing.Size(70, 23)
        Me.OK_Button.TabIndex = 5
        Me.OK_Button.Text = "OK"
        '
        'Cancel_Button
        '
        Me.Cancel_Button.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Cancel_Button.Location = New System.Drawing.Point(210, 166)
        Me.Cancel_Button.Name = "Cancel_Button"
        Me.Cancel_Button.Size = New System.Drawing.Size(70, 23)
        Me.Cancel_Button.TabIndex = 6
        Me.Cancel_Button.Text = "Abbrechen"
        '
        'DLG_ListeAnlegen
        '
        Me.AcceptButton = Me.OK_Button
        Me.CancelButton = Me.Cancel_Button
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(294, 201)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.RB_Hauptliste)
        Me.Controls.Add(Me.RB_Punkteliste)
        Me.Controls.Add(Me.RB_Sammelliste)
        Me.Controls.Add(Me.RB_Einfacheliste)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.Listenname)
        Me.Controls.Add(Me.OK_Button)
        Me.Controls.Add(Me.Cancel_Button)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "DLG_ListeAnlegen"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Neue Liste anlegen"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents Label1 As Label
    Friend WithEvents RB_Hauptliste As RadioButton
    Friend WithEvents RB_Punkteliste As RadioButton
    Friend WithEvents RB_Sammelliste As RadioButton
    Friend WithEvents RB_Einfacheliste As RadioButton
    Friend WithEvents Label2 As Label
    Friend WithEvents Listenname As TextBox
    Friend WithEvents OK_Button As Button
    Friend WithEvents Cancel_Button As Button
End Class
