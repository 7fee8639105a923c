''' <summary>
''' Shows the text that mw_Load fetched from the update server into textb; OK closes.
''' </summary>
Public Class NG_DLG_Update
    Public textb As String

    Private Sub NG_DLG_Update_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        TextBox1.Text = textb
    End Sub
End Class
