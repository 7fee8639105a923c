<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class NG_DLG_FachAnlegen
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
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Fachname = New System.Windows.Forms.TextBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Fachkurz = New System.Windows.Forms.TextBox()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.Schulaufgaben = New System.Windows.Forms.NumericUpDown()
        Me.Pruefungsfach = New System.Windows.Forms.CheckBox()
        Me.OK_Button = New System.Windows.Forms.Button()
        Me.Cancel_Button = New System.Windows.Forms.Button()
        CType(Me.Schulaufgaben, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(12, 9)
        Me.Label1.Name = "Label1"
        Me.Label1.Text = "Neues Fach"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(12, 38)
        Me.Label2.Name = "Label2"
        Me.Label2.Text = "Fach:"
        '
        'Fachname
        '
        Me.Fachname.Location = New System.Drawing.Point(150, 35)
        Me.Fachname.Name = "Fachname"
        Me.Fachname.Size = New System.Drawing.Size(180, 20)
        Me.Fachname.TabIndex = 0
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(12, 64)
        Me.Label3.Name = "Label3"
        Me.Label3.Text = "Kürzel:"
        '
        'Fachkurz
        '
        Me.Fachkurz.Location = New System.Drawing.Point(150, 61)
        Me.Fachkurz.Name = "Fachkurz"
        Me.Fachkurz.Size = New System.Drawing.Size(80, 20)
        Me.Fachkurz.TabIndex = 1
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(12, 90)
        Me.Label4.Name = "Label4"
        Me.Label4.Text = "Anzahl der Schulaufgaben:"
        '
        'Schulaufgaben
        '
        Me.Schulaufgaben.Location = New System.Drawing.Point(150, 88)
        Me.Schulaufgaben.Maximum = New Decimal(New Integer() {4, 0, 0, 0})
        Me.Schulaufgaben.Name = "Schulaufgaben"
        Me.Schulaufgaben.Size = New System.Drawing.Size(50, 20)
        Me.Schulaufgaben.TabIndex = 2
        '
        'Pruefungsfach
        '
        Me.Pruefungsfach.AutoSize = True
        Me.Pruefungsfach.Location = New System.Drawing.Point(15, 116)
        Me.Pruefungsfach.Name = "Pruefungsfach"
        Me.Pruefungsfach.TabIndex = 3
        Me.Pruefungsfach.Text = "Prüfungsfach"
        '
        'OK_Button
        '
        Me.OK_Button.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.OK_Button.Location = New System.Drawing.Point(182, 146)
        Me.OK_Button.Name = "OK_Button"
        Me.OK_Button.Size = New System.Drawing.Size(70, 23)
        Me.OK_Button.TabIndex = 4
        Me.OK_Button.Text = "OK"
        '
        'Cancel_Button
        '
        Me.Cancel_Button.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Cancel_Button.Location = New System.Drawing.Point(260, 146)
        Me.Cancel_Button.Name = "Cancel_Button"
        Me.Cancel_Button.Size = New System.Drawing.Size(70, 23)
        Me.Cancel_Button.TabIndex = 5
        Me.Cancel_Button.Text = "Abbrechen"
        '
        'NG_DLG_FachAnlegen
        '
        Me.AcceptButton = Me.OK_Button
        Me.CancelButton = Me.Cancel_Button
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(344, 181)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.Fachname)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.Fachkurz)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.Schulaufgaben)
        Me.Controls.Add(Me.Pruefungsfach)
        Me.Controls.Add(Me.OK_Button)
        Me.Controls.Add(Me.Cancel_Button)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "NG_DLG_FachAnlegen"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Fach anlegen"
        CType(Me.Schulaufgaben, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents Label1 As Label
    Friend WithEvents Label2 As Label
    Friend WithEvents Fachname As TextBox
    Friend WithEvents Label3 As Label
    Friend WithEvents Fachkurz As TextBox
    Friend WithEvents Label4 As Label
    Friend WithEvents Schulaufgaben As NumericUpDown
    Friend WithEvents Pruefungsfach As CheckBox
    Friend WithEvents OK_Button As Button
    Friend WithEvents Cancel_Button As Button
End Class
