' SKELETON: placeholder so the build runs; to be replaced by the real dialog.
Public Class NG_DLG_uebertragenSL
    Inherits Form
    Public kl As KGData
    Public fa As FData
    Public ul As NG_Unterliste
End Class
