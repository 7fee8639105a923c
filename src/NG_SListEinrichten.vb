' SKELETON: placeholder so the build runs; to be replaced by the real dialog.
Public Class NG_SListEinrichten
    Inherits Form
    Public li As NG_SListe
End Class
