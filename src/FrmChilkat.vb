''' <summary>
''' FTP status window, shown while files go to the shop when the setting FTPSHOWSTATUS
''' (FTPStatusAnzeigen) is on. The FTP code writes its steps with FTPStatus_Eintragen, also from a
''' background worker; the sync code hides and closes the window when the queue is empty.
''' </summary>
Public Class FrmChilkat

    Private Const MaxZeilen As Integer = 500

    ''' <summary>Shows the line as the current state and appends it to the list, with the time.</summary>
    Public Sub FTPStatus_Eintragen(ByVal Statustext As String)
        If Me.IsDisposed Then Exit Sub
        If Me.InvokeRequired Then
            Try
                Me.BeginInvoke(New Action(Of String)(AddressOf FTPStatus_Eintragen), Statustext)
            Catch ex As Exception
            End Try
            Exit Sub
        End If

        If Not Me.Visible Then
            ' Bottom right of the working area, so the window does not cover the sync window.
            Me.Left = Screen.PrimaryScreen.WorkingArea.Right - Me.Width - 10
            Me.Top = Screen.PrimaryScreen.WorkingArea.Bottom - Me.Height - 10
            Me.Show()
        End If
        LblStatus.Text = Statustext
        LstProtokoll.Items.Add(Format(Now, "HH:mm:ss") & "  " & Statustext)
        Do While LstProtokoll.Items.Count > MaxZeilen
            LstProtokoll.Items.RemoveAt(0)
        Loop
        LstProtokoll.TopIndex = LstProtokoll.Items.Count - 1
        ' An upload on the UI thread blocks the message loop, so the window paints itself now.
        Me.Refresh()
    End Sub
End Class
