' SKELETON: placeholder so the build runs; to be replaced by the real dialog.
Public Class Startelement
    Inherits Form
End Class
