''' <summary>
''' A window of its own: a detached tab's window (TAB_Master.FreeMe) or a temporary MDI child.
''' </summary>
Public Class PForm
    Inherits Form

    ''' <summary>
    ''' Closes every view in this window that shows the list li.
    ''' </summary>
    Public Sub closeliste(ByVal li As NG_Unterliste)
        For Each tc As TabControl In Controls.OfType(Of TabControl)().ToList()
            For Each t As TAB_Master In tc.TabPages.OfType(Of TAB_Master)().ToList()
                If t.Liste Is li Or t.NGListe Is li Then t.schließen()
            Next
        Next
    End Sub
End Class
