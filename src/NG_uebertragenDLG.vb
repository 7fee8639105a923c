' SKELETON: placeholder so the build runs; to be replaced by the real dialog.
Public Class NG_uebertragenDLG
    Inherits Form
    Public kl As KGData
    Public fa As FData
    Public pl As NG_Unterliste
End Class
