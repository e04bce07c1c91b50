''' <summary>
''' Small progress window: the caller creates it, places it at the mouse, sets lblFortschritt and
''' PBarFortschritt while its loop runs on the UI thread and hides it at the end.
''' </summary>
Public Class FrmFortschrittsanzeige

    ''' <summary>The caller's loop blocks the message queue, so the window is painted once here.</summary>
    Private Sub FrmFortschrittsanzeige_VisibleChanged(sender As Object, e As EventArgs) Handles Me.VisibleChanged
        If Me.Visible Then Me.Refresh()
    End Sub
End Class
