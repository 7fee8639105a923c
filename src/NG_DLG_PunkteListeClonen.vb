' SKELETON: placeholder so the build runs; to be replaced by the real dialog.
Public Class NG_DLG_PunkteListeClonen
    Inherits Form
    Public al As NG_Unterliste
End Class
