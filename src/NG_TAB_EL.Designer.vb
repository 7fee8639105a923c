<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class NG_TAB_EL
    Inherits TAB_Master

End Class
