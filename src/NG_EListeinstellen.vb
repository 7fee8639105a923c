' SKELETON: placeholder so the build runs; to be replaced by the real dialog.
Public Class NG_EListeinstellen
    Inherits Form
    Public Sub vorbereiten(li As Object)
    End Sub
End Class
