Public Class ProgrammTests
    <Fact>
    Public Sub Meldung_wird_beantwortet()
        Dim r As MsgBoxResult
        Dim texte = Bedienen(Sub() r = MsgBox("Jetzt speichern?", MsgBoxStyle.YesNo, "Punkteprogramm"), Antwort(DialogResult.Yes))
        Assert.Equal(MsgBoxResult.Yes, r)
        Assert.Contains("speichern", texte(0))
        Dim h = Hauptfenster
        Dim m As New MData("Lehrer", 2026)
        Assert.True(Hauptfenster.ischanged)
    End Sub
End Class
