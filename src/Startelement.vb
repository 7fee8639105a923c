''' <summary>
''' The start window, shown while no file is given (mw_Load waits as long as it is visible). It
''' names the program; Weiter closes it and the main window goes on.
''' </summary>
Public Class Startelement
    Private Sub Startelement_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Me.Text = My.Resources.progname
        Label1.Text = My.Resources.progname
        Label2.Text = "Version " & My.Application.Info.Version.ToString()
        Label3.Text = My.Resources.Copystring
        PictureBox1.Image = My.Resources.IMG_20180618_103820_edited
    End Sub

    Private Sub OK_Button_Click(sender As Object, e As EventArgs) Handles OK_Button.Click
        Me.Close()
    End Sub
End Class
