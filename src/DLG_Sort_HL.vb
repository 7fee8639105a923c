' SKELETON: placeholder so the build runs; to be replaced by the real dialog.
Public Class DLG_Sort_HL
    Inherits Form
    Public sortval As Integer
End Class
