' SKELETON: placeholder so the build runs; to be replaced by the real dialog.
Public Class NG_DLG_Export
    Inherits Form
    Friend CheckBox1, CheckBox2 As New CheckBox
    Friend TextBox1 As New TextBox
    Public alle As Boolean
    Public kl As KGData
    Public fa As FData
End Class
