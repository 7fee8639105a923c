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
Public Class FixtureTests
    <Fact>
    Public Sub Beispiel()
        Dim d = Beispieldaten()
        Assert.Equal(4, d.Schuelerzahl)
        Assert.Equal(3, d("5a").Schuelerzahl)
        Assert.Equal(1, d("5a").Fach(0).listenzahl)
    End Sub
End Class
