' SKELETON: placeholder so the build runs; to be replaced by the real dialog.
Public Class NG_NotenblattplusDruckDlg
    Inherits Form
    Public Sub vorbereiten(li As Object, md As Object, fa As Object)
    End Sub
End Class
