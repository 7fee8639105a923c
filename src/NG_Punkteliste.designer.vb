<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class NG_Punkteliste
    Inherits TAB_Master

    Friend WithEvents SaveFileDialog1 As System.Windows.Forms.SaveFileDialog
    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.

    Private Sub InitializeComponent()
        Me.SaveFileDialog1 = New System.Windows.Forms.SaveFileDialog()
        Me.SuspendLayout()
        '
        'SaveFileDialog1
        '
        Me.SaveFileDialog1.Filter = "Listeninfo|*.pli"
        Me.SaveFileDialog1.Title = "Listeninfo speichern"
        '
        'NG_Punkteliste
        '
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

End Class
