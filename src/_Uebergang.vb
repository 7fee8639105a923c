' SKELETON: temporary stand-ins so the build runs; to be replaced by the real members.
Partial Public Class NG_TAB_Hauptliste
    Private Sub CreateForm()
    End Sub
    Private Sub ZeileAnlegen(ByVal i As Integer, ByVal y As Integer, ByVal zeile As Integer)
    End Sub
    Private Sub fuellen()
    End Sub
End Class
Partial Public Class NG_TAB_Pruefungsliste
    Private Sub ZeileAnlegen(ByVal i As Integer, ByVal y As Integer, ByVal zeile As Integer)
    End Sub
    Private Sub fuellen(ByVal zeile As Integer)
    End Sub
End Class
