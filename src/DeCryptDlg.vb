' SKELETON: placeholder so the build runs; to be replaced by the real dialog.
Public Class DeCryptDlg
    Inherits Form
    Friend Namebox, Codebox As New TextBox
End Class
