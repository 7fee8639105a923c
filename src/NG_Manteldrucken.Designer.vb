<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class NG_Manteldrucken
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
        Me.Geschriebenbox = New System.Windows.Forms.TextBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Arbeitszeitbox = New System.Windows.Forms.TextBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Zurueckbox = New System.Windows.Forms.TextBox()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.Lehrstoffbox = New System.Windows.Forms.TextBox()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.Schuelerbox = New System.Windows.Forms.TextBox()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.Fehlendbox = New System.Windows.Forms.TextBox()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.Vorgelegt1box = New System.Windows.Forms.TextBox()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.Vorgelegt2box = New System.Windows.Forms.TextBox()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.Eingetragenbox = New System.Windows.Forms.TextBox()
        Me.OK_Button = New System.Windows.Forms.Button()
        Me.Cancel_Button = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        '
        'Label1
        '
        Me.Label1.Location = New System.Drawing.Point(12, 15)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(215, 17)
        Me.Label1.Text = "geschrieben am:"
        '
        'Geschriebenbox
        '
        Me.Geschriebenbox.Location = New System.Drawing.Point(230, 12)
        Me.Geschriebenbox.Name = "Geschriebenbox"
        Me.Geschriebenbox.Size = New System.Drawing.Size(260, 20)
        Me.Geschriebenbox.TabIndex = 0
        '
        'Label2
        '
        Me.Label2.Location = New System.Drawing.Point(12, 43)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(215, 17)
        Me.Label2.Text = "Arbeitszeit:"
        '
        'Arbeitszeitbox
        '
        Me.Arbeitszeitbox.Location = New System.Drawing.Point(230, 40)
        Me.Arbeitszeitbox.Name = "Arbeitszeitbox"
        Me.Arbeitszeitbox.Size = New System.Drawing.Size(260, 20)
        Me.Arbeitszeitbox.TabIndex = 1
        '
        'Label3
        '
        Me.Label3.Location = New System.Drawing.Point(12, 71)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(215, 17)
        Me.Label3.Text = "zurückgegeben am:"
        '
        'Zurueckbox
        '
        Me.Zurueckbox.Location = New System.Drawing.Point(230, 68)
        Me.Zurueckbox.Name = "Zurueckbox"
        Me.Zurueckbox.Size = New System.Drawing.Size(260, 20)
        Me.Zurueckbox.TabIndex = 2
        '
        'Label4
        '
        Me.Label4.Location = New System.Drawing.Point(12, 99)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(215, 17)
        Me.Label4.Text = "Lehrstoff:"
        '
        'Lehrstoffbox
        '
        Me.Lehrstoffbox.Location = New System.Drawing.Point(230, 96)
        Me.Lehrstoffbox.Multiline = True
        Me.Lehrstoffbox.Name = "Lehrstoffbox"
        Me.Lehrstoffbox.Size = New System.Drawing.Size(260, 60)
        Me.Lehrstoffbox.TabIndex = 3
        '
        'Label5
        '
        Me.Label5.Location = New System.Drawing.Point(12, 167)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(215, 17)
        Me.Label5.Text = "Schülerzahl:"
        '
        'Schuelerbox
        '
        Me.Schuelerbox.Location = New System.Drawing.Point(230, 164)
        Me.Schuelerbox.Name = "Schuelerbox"
        Me.Schuelerbox.Size = New System.Drawing.Size(260, 20)
        Me.Schuelerbox.TabIndex = 4
        '
        'Label6
        '
        Me.Label6.Location = New System.Drawing.Point(12, 195)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(215, 17)
        Me.Label6.Text = "es fehlten:"
        '
        'Fehlendbox
        '
        Me.Fehlendbox.Location = New System.Drawing.Point(230, 192)
        Me.Fehlendbox.Name = "Fehlendbox"
        Me.Fehlendbox.Size = New System.Drawing.Size(260, 20)
        Me.Fehlendbox.TabIndex = 5
        '
        'Label7
        '
        Me.Label7.Location = New System.Drawing.Point(12, 223)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(215, 17)
        Me.Label7.Text = "dem Fachbetreuer vorgelegt am:"
        '
        'Vorgelegt1box
        '
        Me.Vorgelegt1box.Location = New System.Drawing.Point(230, 220)
        Me.Vorgelegt1box.Name = "Vorgelegt1box"
        Me.Vorgelegt1box.Size = New System.Drawing.Size(260, 20)
        Me.Vorgelegt1box.TabIndex = 6
        '
        'Label8
        '
        Me.Label8.Location = New System.Drawing.Point(12, 251)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(215, 17)
        Me.Label8.Text = "dem Schulleiter vorgelegt am:"
        '
        'Vorgelegt2box
        '
        Me.Vorgelegt2box.Location = New System.Drawing.Point(230, 248)
        Me.Vorgelegt2box.Name = "Vorgelegt2box"
        Me.Vorgelegt2box.Size = New System.Drawing.Size(260, 20)
        Me.Vorgelegt2box.TabIndex = 7
        '
        'Label9
        '
        Me.Label9.Location = New System.Drawing.Point(12, 279)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(215, 17)
        Me.Label9.Text = "in den Notenbogen eingetragen am:"
        '
        'Eingetragenbox
        '
        Me.Eingetragenbox.Location = New System.Drawing.Point(230, 276)
        Me.Eingetragenbox.Name = "Eingetragenbox"
        Me.Eingetragenbox.Size = New System.Drawing.Size(260, 20)
        Me.Eingetragenbox.TabIndex = 8
        '
        'OK_Button
        '
        Me.OK_Button.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.OK_Button.Location = New System.Drawing.Point(328, 310)
        Me.OK_Button.Name = "OK_Button"
        Me.OK_Button.Size = New System.Drawing.Size(78, 23)
        Me.OK_Button.TabIndex = 9
        Me.OK_Button.Text = "Drucken"
        '
        'Cancel_Button
        '
        Me.Cancel_Button.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Cancel_Button.Location = New System.Drawing.Point(412, 310)
        Me.Cancel_Button.Name = "Cancel_Button"
        Me.Cancel_Button.Size = New System.Drawing.Size(78, 23)
        Me.Cancel_Button.TabIndex = 10
        Me.Cancel_Button.Text = "Abbrechen"
        '
        'NG_Manteldrucken
        '
        Me.AcceptButton = Me.OK_Button
        Me.CancelButton = Me.Cancel_Button
        Me.ClientSize = New System.Drawing.Size(502, 345)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.Geschriebenbox)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.Arbeitszeitbox)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.Zurueckbox)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.Lehrstoffbox)
        Me.Controls.Add(Me.Label5)
        Me.Controls.Add(Me.Schuelerbox)
        Me.Controls.Add(Me.Label6)
        Me.Controls.Add(Me.Fehlendbox)
        Me.Controls.Add(Me.Label7)
        Me.Controls.Add(Me.Vorgelegt1box)
        Me.Controls.Add(Me.Label8)
        Me.Controls.Add(Me.Vorgelegt2box)
        Me.Controls.Add(Me.Label9)
        Me.Controls.Add(Me.Eingetragenbox)
        Me.Controls.Add(Me.OK_Button)
        Me.Controls.Add(Me.Cancel_Button)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "NG_Manteldrucken"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Mantelbogen drucken"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Geschriebenbox As System.Windows.Forms.TextBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Arbeitszeitbox As System.Windows.Forms.TextBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Zurueckbox As System.Windows.Forms.TextBox
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Lehrstoffbox As System.Windows.Forms.TextBox
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Schuelerbox As System.Windows.Forms.TextBox
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents Fehlendbox As System.Windows.Forms.TextBox
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents Vorgelegt1box As System.Windows.Forms.TextBox
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents Vorgelegt2box As System.Windows.Forms.TextBox
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents Eingetragenbox As System.Windows.Forms.TextBox
    Friend WithEvents OK_Button As System.Windows.Forms.Button
    Friend WithEvents Cancel_Button As System.Windows.Forms.Button

End Class
