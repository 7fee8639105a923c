' SKELETON: placeholder so the build runs; to be replaced by the real dialog.
Public Class stringdialog
    Inherits Form
    Public Function getstring(p As String, t As String, d As String) As String
        Return d
    End Function
End Class
