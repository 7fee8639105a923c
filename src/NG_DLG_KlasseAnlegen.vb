' SKELETON: placeholder so the build runs; to be replaced by the real dialog.
Public Class NG_DLG_KlasseAnlegen
    Inherits Form
    Friend KlassenName As New ComboBox
    Friend GruppenName As New TextBox
    Friend Klasse As New RadioButton
End Class
