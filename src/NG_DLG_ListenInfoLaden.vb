' SKELETON: placeholder so the build runs; to be replaced by the real dialog.
Public Class NG_DLG_ListenInfoLaden
    Inherits Form
    Public dname As String
    Public Sub bypass(kl As KGData, fa As FData)
    End Sub
End Class
