' SKELETON: placeholder so the build runs; to be replaced by the real dialog.
Public Class NG_DLG_Update
    Inherits Form
    Public textb As String
End Class
