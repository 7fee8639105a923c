' SKELETON: placeholder so the build runs; to be replaced by the real dialog.
Public Class DLG_ListeAnlegen
    Inherits Form
    Public Sub Listeanlegen(kl As KGData, fa As FData)
    End Sub
End Class
