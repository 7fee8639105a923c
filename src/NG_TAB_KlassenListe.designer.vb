<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class NG_TAB_KlassenListe
    Inherits TAB_Master

    Private tbb As ToolStripButton
    Private menu As MenuItem

    Private List_Layer As Panel

End Class
