' SKELETON: placeholder so the build runs; to be replaced by the real dialog.
Public Class NG_DLG_FachBearbeiten
    Inherits Form
    Public fa As FData
End Class
