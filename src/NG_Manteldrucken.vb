' SKELETON: placeholder so the build runs; to be replaced by the real dialog.
Public Class NG_Manteldrucken
    Inherits Form
    Public Sub fuellen(li As NG_Unterliste)
    End Sub
End Class
