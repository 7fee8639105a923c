' SKELETON: placeholder so the build runs; to be replaced by the real dialog.
Public Class NG_DLG_FachAnlegen
    Inherits Form
    Public klasse As KGData
End Class
