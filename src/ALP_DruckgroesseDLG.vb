' SKELETON: placeholder so the build runs; to be replaced by the real dialog.
Public Class ALP_DruckgroesseDLG
    Inherits Form
    Friend RadioButton1, RadioButton2, RadioButton3 As New RadioButton
    Public Sub einrichten(a As Object)
    End Sub
End Class
