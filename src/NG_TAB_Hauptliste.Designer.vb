<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class NG_TAB_Hauptliste
    Inherits TAB_Master

    'Hinweis: Die folgende Prozedur ist für den Windows Form-Designer erforderlich.
    'Das Bearbeiten ist mit dem Windows Form-Designer möglich.
    'Das Bearbeiten mit dem Code-Editor ist nicht möglich.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.SuspendLayout()
        Me.TAB_layer.Location = New System.Drawing.Point(0, 25)
        Me.TAB_layer.Size = New System.Drawing.Size(200, 75)
        Me.Controls.SetChildIndex(Me.TAB_layer, 0)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
End Class
