' SKELETON: placeholder so the build runs; to be replaced by the real dialog.
Public Class NG_DLG_AL_SkalierungAendern
    Inherits Form
    Public li As NG_Arbeitliste
    Public max As Double
End Class
