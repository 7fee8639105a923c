''' <summary>
''' Asks for one line of text.
''' </summary>
Public Class stringdialog
    ''' <summary>
    ''' Shows prompt p with title t and the text d already filled in. Returns the typed text, or ""
    ''' when the dialog is cancelled, which the callers take as "no change".
    ''' </summary>
    Public Function getstring(p As String, t As String, d As String) As String
        Label1.Text = p
        Me.Text = t
        TextBox1.Text = d
        If Me.ShowDialog() = DialogResult.OK Then
            Return TextBox1.Text
        Else
            Return ""
        End If
    End Function
End Class
