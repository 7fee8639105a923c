''' <summary>
''' A window of its own: a detached tab's window (TAB_Master.FreeMe) or a temporary MDI child.
''' </summary>
Public Class PForm
    Inherits Form

    ''' <summary>
    ''' Closes every view that shows the list li: the tabs of the main window and those of the
    ''' detached windows.
    ''' </summary>
    Public Shared Sub closeliste(ByVal li As NG_Unterliste)
        Dim reiter As New List(Of TabControl) From {mw.TabAnsichten}
        For Each f As PForm In Application.OpenForms.OfType(Of PForm)().ToList()
            reiter.AddRange(f.Controls.OfType(Of TabControl)())
        Next
        For Each tc As TabControl In reiter
            For Each t As TAB_Master In tc.TabPages.OfType(Of TAB_Master)().ToList()
                If t.Liste Is li Or t.NGListe Is li Then t.schließen()
            Next
        Next
    End Sub
End Class
