Public Class StringSaveTests
    <Fact>
    Public Sub Verschluesseln_zweimal_gibt_den_Text_zurueck()
        Dim st As New StringSave("<Punktemanager>" & vbCrLf & "4" & vbCrLf & "Müller;5a" & vbCrLf, Nothing)
        Dim klar As String = st.Text
        st.cryptstring("Name", "Code")
        Assert.NotEqual(klar, st.Text)
        st.cryptstring("Name", "Code")
        Assert.Equal(klar, st.Text)
    End Sub
End Class
