' SKELETON: placeholder so the build runs; to be replaced by the real dialog.
Public Class DLG_Aendern1
    Inherits Form
    Public inhalt As String
    Public wahl As Integer
End Class
