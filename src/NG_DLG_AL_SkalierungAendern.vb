''' <summary>
''' Edits the points key of a work list: for each grade from 1 to 15 the percentage of the total
''' maximum (li.spkey) it needs, and the key's name. max is the list's total maximum (-1 when it
''' has none); the lowest sum for each grade is shown beside its percentage.
''' </summary>
Public Class NG_DLG_AL_SkalierungAendern
    Public li As NG_Arbeitliste
    Public max As Double
    ''' <summary>
    ''' The usual key ("abi"), taken while a list has no key of its own (spkey -1).
    ''' </summary>
    Public Shared ReadOnly abi() As Double = {0, 20, 27, 33, 40, 45, 50, 55, 60, 65, 70, 75, 80, 85, 90, 95}
    Private prozent(15) As TextBox
    Private ab(15) As Label

    Private Sub NG_DLG_AL_SkalierungAendern_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ' One row per grade, 15 at the top; grade 0 always starts at 0 and has no row.
        If prozent(1) Is Nothing Then
            For p = 15 To 1 Step -1
                Dim l As New Label With {.Text = p & " Punkte ab", .Location = New Point(0, (15 - p) * 24 + 3), .Width = 90}
                prozent(p) = New TextBox With {.Location = New Point(95, (15 - p) * 24), .Width = 60}
                ab(p) = New Label With {.Location = New Point(165, (15 - p) * 24 + 3), .Width = 140}
                AddHandler prozent(p).TextChanged, AddressOf anzeigen
                Panel1.Controls.AddRange({l, prozent(p), ab(p)})
            Next
        End If
        If li.spkey(15) < 0 Then
            TextBox1.Text = "abi"
            For p = 1 To 15
                prozent(p).Text = abi(p)
            Next
        Else
            TextBox1.Text = li.keyname
            For p = 1 To 15
                prozent(p).Text = li.spkey(p)
            Next
        End If
        If max > 0 Then Label2.Text = "Prozent der Gesamtpunktzahl " & max Else Label2.Text = "Prozent der Gesamtpunktzahl"
    End Sub

    ''' <summary>
    ''' The lowest sum rounds up as li.mini does: to halves when half points count and the sum is
    ''' not rounded, else to whole points.
    ''' </summary>
    Private Sub anzeigen(sender As Object, e As EventArgs)
        For p = 1 To 15
            If max > 0 And IsNumeric(prozent(p).Text) Then
                If li.halbeBE And Not li.aufr Then
                    ab(p).Text = "% = " & Math.Ceiling(max * CDbl(prozent(p).Text) / 50) / 2 & " BE"
                Else
                    ab(p).Text = "% = " & Math.Ceiling(max * CDbl(prozent(p).Text) / 100) & " BE"
                End If
            Else
                ab(p).Text = "%"
            End If
        Next
    End Sub

    Private Sub OK_Button_Click(sender As Object, e As EventArgs) Handles OK_Button.Click
        li.spkey(0) = 0
        For p = 1 To 15
            If IsNumeric(prozent(p).Text) Then li.spkey(p) = prozent(p).Text
        Next
        li.keyname = Trim(TextBox1.Text)
        mw.ischanged = True
    End Sub
End Class
