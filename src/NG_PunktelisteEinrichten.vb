' SKELETON: placeholder so the build runs; to be replaced by the real dialog.
Public Class NG_PunktelisteEinrichten
    Inherits Form
    Public li As NG_Arbeitliste
End Class
