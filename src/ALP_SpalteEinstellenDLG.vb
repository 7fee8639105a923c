' SKELETON: placeholder so the build runs; to be replaced by the real dialog.
Public Class ALP_SpalteEinstellenDLG
    Inherits Form
    Friend RadioButton1, RadioButton2, RadioButton3 As New RadioButton
    Friend TextBox1 As New TextBox
    Public Sub einrichten(a As Object, b As Object)
    End Sub
End Class
