''' <summary>
''' The program's settings for one run: school name for the prints, date preset for new lists,
''' common scale for the statistics graphs, the norm list and the known point scales.
''' </summary>
Public Class confdata
    Public Schule As String = ""
    Public D_Vorbes As Boolean = True
    Public einheit As Boolean = False
    Public normlist As Integer = 5
    Private ReadOnly skalen As New Dictionary(Of String, String)

    Public Sub neuskala(ByVal name As String, ByVal datei As String)
        skalen(name) = datei
    End Sub

    Public Sub kill()
        skalen.Clear()
    End Sub

    Public Shared Operator =(ByVal a As confdata, ByVal b As confdata) As Boolean
        Return a Is b
    End Operator

    Public Shared Operator <>(ByVal a As confdata, ByVal b As confdata) As Boolean
        Return a IsNot b
    End Operator
End Class
