''' <summary>
''' Print settings of one column of a work list (NG_Punkteliste: double click or context menu
''' on a task's title or maximum): the dialog of ALP_ZeileEinstellenDLG with its own texts.
''' </summary>
Public Class ALP_SpalteEinstellenDLG
    Inherits ALP_ZeileEinstellenDLG

    Public Sub New()
        RadioButton1.Text = "Seitenumbruch vor dieser Spalte"
        RadioButton3.Text = "Spalte nicht drucken"
        Text = "Spalten Einstellungen"
    End Sub

    Public Overrides Sub einrichten(ByVal abstand As Integer, ByVal titel As String)
        MyBase.einrichten(abstand, titel)
        Label1.Text = "Spalte: " & titel
    End Sub
End Class
