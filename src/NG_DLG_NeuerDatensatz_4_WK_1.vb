' SKELETON: placeholder so the build runs; to be replaced by the real dialog.
Public Class NG_DLG_NeuerDatensatz_4_WK_1
    Inherits Form
End Class
