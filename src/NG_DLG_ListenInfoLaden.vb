Imports System.IO
''' <summary>
''' Reads a list info file (.pli, written by NG_Arbeitliste.topli) into a new points list. A
''' dropped file (dname) asks for the class and subject; bypass loads straight into a known subject
''' after asking for the file.
''' </summary>
Public Class NG_DLG_ListenInfoLaden
    ''' <summary>
    ''' The .pli file, set by the caller before ShowDialog.
    ''' </summary>
    Public dname As String

    Private Sub NG_DLG_ListenInfoLaden_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Label1.Text = "Listeninfo: " & Path.GetFileName(dname)
        Klassen.Items.Clear()
        For i = 0 To mw.hauptdaten.Gruppenzahl - 1
            Klassen.Items.Add(mw.hauptdaten(i).Klasse)
        Next
    End Sub

    Private Sub Klassen_SelectedIndexChanged(sender As Object, e As EventArgs) Handles Klassen.SelectedIndexChanged
        Faecher.Items.Clear()
        If Klassen.SelectedIndex < 0 Then Exit Sub
        For i = 0 To mw.hauptdaten(Klassen.SelectedIndex).Faecherzahl - 1
            Faecher.Items.Add(mw.hauptdaten(Klassen.SelectedIndex).Fach(i).Fach)
        Next
    End Sub

    Private Sub OK_Button_Click(sender As Object, e As EventArgs) Handles OK_Button.Click
        If Faecher.SelectedIndex < 0 Then Exit Sub
        Laden(mw.hauptdaten(Klassen.SelectedIndex).Fach(Faecher.SelectedIndex), dname)
        mw.Listenanzeigen(False)
    End Sub

    ''' <summary>
    ''' Asks for the .pli file and loads it into fa of kl, without showing this dialog.
    ''' </summary>
    Public Sub bypass(kl As KGData, fa As FData)
        OpenFileDialog1.FileName = ""
        If OpenFileDialog1.ShowDialog() = DialogResult.OK AndAlso OpenFileDialog1.FileName <> "" Then
            Laden(fa, OpenFileDialog1.FileName)
        End If
    End Sub

    ''' <summary>
    ''' A new points list with the class's students takes the structure; frompli reads the title
    ''' too, so a list still without title means the file was refused and the list is removed.
    ''' </summary>
    Private Sub Laden(fa As FData, datei As String)
        fa.ArbeitlisteAnlegen("")
        Dim neu As NG_Arbeitliste = fa(fa.listenzahl - 1)
        Dim sr As StreamReader = My.Computer.FileSystem.OpenTextFileReader(datei)
        neu.frompli(sr)
        sr.Close()
        If neu.titel = "" Then fa.ListeEntfernen(fa.listenzahl - 1)
    End Sub
End Class
