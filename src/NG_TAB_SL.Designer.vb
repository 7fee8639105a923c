<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class NG_TAB_SL
    Inherits TAB_Master

    Private ControlObject As Control
    Private topban As Panel
    Private data As Panel
    Private stat As Panel
    Private wbuBut As ToolStripButton
    Private wbagBut As ToolStripButton
    Private tb As ToolStripButton
End Class
