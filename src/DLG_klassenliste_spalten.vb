' SKELETON: placeholder so the build runs; to be replaced by the real dialog.
Public Class DLG_klassenliste_spalten
    Inherits Form
    Friend ListBox1 As New ListBox
End Class
