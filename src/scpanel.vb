''' <summary>
''' A panel that does not scroll by itself but follows another panel: sox and soy set its
''' horizontal and vertical scroll offset (DisplayRectangle.X and .Y of the panel it follows).
''' </summary>
Public Class scpanel
    Inherits Panel

    Private versatz As Point = Point.Empty

    Public Sub sox(ByVal x As Integer)
        verschieben(New Point(x, jetzt.Y))
    End Sub

    Public Sub soy(ByVal y As Integer)
        verschieben(New Point(jetzt.X, y))
    End Sub

    ''' <summary>
    ''' The current offset; a panel that scrolls by itself may have been moved by its scroll bars.
    ''' </summary>
    Private ReadOnly Property jetzt As Point
        Get
            If AutoScroll Then Return DisplayRectangle.Location
            Return versatz
        End Get
    End Property

    Private Sub verschieben(ByVal neu As Point)
        If AutoScroll Then
            AutoScrollPosition = New Point(-neu.X, -neu.Y)
            versatz = DisplayRectangle.Location
            Exit Sub
        End If
        Dim dx As Integer = neu.X - versatz.X
        Dim dy As Integer = neu.Y - versatz.Y
        If dx = 0 And dy = 0 Then Exit Sub
        SuspendLayout()
        For Each c As Control In Controls
            c.Location = New Point(c.Left + dx, c.Top + dy)
        Next
        ResumeLayout()
        versatz = neu
    End Sub
End Class
