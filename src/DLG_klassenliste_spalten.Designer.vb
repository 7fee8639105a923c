<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class DLG_klassenliste_spalten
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
        Me.ListBox1 = New System.Windows.Forms.ListBox()
        Me.TextBox1 = New System.Windows.Forms.TextBox()
        Me.Hinzufuegen = New System.Windows.Forms.Button()
        Me.Aendern = New System.Windows.Forms.Button()
        Me.Entfernen = New System.Windows.Forms.Button()
        Me.OK_Button = New System.Windows.Forms.Button()
        Me.Cancel_Button = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        '
        'ListBox1
        '
        Me.ListBox1.Location = New System.Drawing.Point(12, 12)
        Me.ListBox1.Name = "ListBox1"
        Me.ListBox1.Size = New System.Drawing.Size(180, 160)
        Me.ListBox1.TabIndex = 0
        '
        'TextBox1
        '
        Me.TextBox1.Location = New System.Drawing.Point(12, 180)
        Me.TextBox1.Name = "TextBox1"
        Me.TextBox1.Size = New System.Drawing.Size(180, 20)
        Me.TextBox1.TabIndex = 1
        '
        'Hinzufuegen
        '
        Me.Hinzufuegen.Location = New System.Drawing.Point(200, 12)
        Me.Hinzufuegen.Name = "Hinzufuegen"
        Me.Hinzufuegen.Size = New System.Drawing.Size(90, 23)
        Me.Hinzufuegen.TabIndex = 2
        Me.Hinzufuegen.Text = "Hinzufügen"
        '
        'Aendern
        '
        Me.Aendern.Location = New System.Drawing.Point(200, 41)
        Me.Aendern.Name = "Aendern"
        Me.Aendern.Size = New System.Drawing.Size(90, 23)
        Me.Aendern.TabIndex = 3
        Me.Aendern.Text = "Ändern"
        '
        'Entfernen
        '
        Me.Entfernen.Location = New System.Drawing.Point(200, 70)
        Me.Entfernen.Name = "Entfernen"
        Me.Entfernen.Size = New System.Drawing.Size(90, 23)
        Me.Entfernen.TabIndex = 4
        Me.Entfernen.Text = "Entfernen"
        '
        'OK_Button
        '
        Me.OK_Button.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.OK_Button.Location = New System.Drawing.Point(142, 214)
        Me.OK_Button.Name = "OK_Button"
        Me.OK_Button.Size = New System.Drawing.Size(70, 23)
        Me.OK_Button.TabIndex = 5
        Me.OK_Button.Text = "OK"
        '
        'Cancel_Button
        '
        Me.Cancel_Button.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Cancel_Button.Location = New System.Drawing.Point(220, 214)
        Me.Cancel_Button.Name = "Cancel_Button"
        Me.Cancel_Button.Size = New System.Drawing.Size(70, 23)
        Me.Cancel_Button.TabIndex = 6
        Me.Cancel_Button.Text = "Abbrechen"
        '
        'DLG_klassenliste_spalten
        '
        Me.CancelButton = Me.Cancel_Button
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(304, 249)
        Me.Controls.Add(Me.ListBox1)
        Me.Controls.Add(Me.TextBox1)
        Me.Controls.Add(Me.Hinzufuegen)
        Me.Controls.Add(Me.Aendern)
        Me.Controls.Add(Me.Entfernen)
        Me.Controls.Add(Me.OK_Button)
        Me.Controls.Add(Me.Cancel_Button)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "DLG_klassenliste_spalten"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Spalten der Gruppenliste"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents ListBox1 As ListBox
    Friend WithEvents TextBox1 As TextBox
    Friend WithEvents Hinzufuegen As Button
    Friend WithEvents Aendern As Button
    Friend WithEvents Entfernen As Button
    Friend WithEvents OK_Button As Button
    Friend WithEvents Cancel_Button As Button
End Class
