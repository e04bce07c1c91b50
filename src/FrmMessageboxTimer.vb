''' <summary>
''' Message box that confirms itself: after MessageboxCloseTime seconds it closes as if its only
''' button had been pressed. A close time of 0 or less waits for the user. The default instance is
''' filled by the callers (Messageboxmeldung, MessageboxTitel, Bild, Btn) and shown with ShowDialog.
''' </summary>
Public Class FrmMessageboxTimer

    Public Enum BildEnum
        Info
        Abbruch
        Ausrufezeichen
    End Enum

    Public Enum ButtonEnum
        OKButton
        CancelButton
    End Enum

    Public Messageboxmeldung As String = ""
    Public MessageboxTitel As String = ""
    Public MessageboxCloseTime As Integer = 0
    Public Bild As BildEnum = BildEnum.Info
    Public Btn As ButtonEnum = ButtonEnum.OKButton

    Private Restzeit As Integer
    Private Grundhoehe As Integer = 0

    ''' <summary>
    ''' The default instance is shown again and again without being disposed, and Load runs only
    ''' once, so the fields are applied each time the dialog becomes visible.
    ''' </summary>
    Private Sub FrmMessageboxTimer_VisibleChanged(sender As Object, e As EventArgs) Handles Me.VisibleChanged
        If Not Me.Visible Then Exit Sub
        If Grundhoehe = 0 Then Grundhoehe = Me.Height
        Me.Height = Grundhoehe
        Me.Text = If(String.IsNullOrEmpty(MessageboxTitel), "Meldung", MessageboxTitel)
        LblMeldung.Text = If(Messageboxmeldung, "")

        Select Case Bild
            Case BildEnum.Abbruch : PBBild.Image = SystemIcons.Error.ToBitmap
            Case BildEnum.Ausrufezeichen : PBBild.Image = SystemIcons.Exclamation.ToBitmap
            Case Else : PBBild.Image = SystemIcons.Information.ToBitmap
        End Select

        If Btn = ButtonEnum.CancelButton Then
            CmdOK.Text = "Abbruch"
            CmdOK.DialogResult = DialogResult.Cancel
        Else
            CmdOK.Text = "OK"
            CmdOK.DialogResult = DialogResult.OK
        End If

        ' The form grows with a long text, up to two thirds of the screen height.
        Dim Textgroesse As Size = TextRenderer.MeasureText(LblMeldung.Text, LblMeldung.Font, New Size(LblMeldung.Width, Integer.MaxValue), TextFormatFlags.WordBreak)
        Dim Mehrhoehe As Integer = Textgroesse.Height - LblMeldung.Height
        If Mehrhoehe > 0 Then
            Me.Height = Math.Min(Me.Height + Mehrhoehe + 8, CInt(Screen.PrimaryScreen.WorkingArea.Height * 2 / 3))
        End If

        Restzeit = MessageboxCloseTime
        If Restzeit > 0 Then
            RestzeitAnzeigen()
            TimerSchliessen.Start()
        Else
            LblRestzeit.Text = ""
        End If
    End Sub

    Private Sub RestzeitAnzeigen()
        LblRestzeit.Text = "Automatische Bestätigung (" & CmdOK.Text & ") in " & Restzeit.ToString & " Sekunden."
    End Sub

    Private Sub TimerSchliessen_Tick(sender As Object, e As EventArgs) Handles TimerSchliessen.Tick
        Restzeit -= 1
        If Restzeit <= 0 Then
            TimerSchliessen.Stop()
            Me.DialogResult = CmdOK.DialogResult
            Me.Close()
        Else
            RestzeitAnzeigen()
        End If
    End Sub

    Private Sub FrmMessageboxTimer_FormClosed(sender As Object, e As FormClosedEventArgs) Handles Me.FormClosed
        ' The default instance is reused by the next caller, which may set only some of the fields.
        TimerSchliessen.Stop()
        Bild = BildEnum.Info
        Btn = ButtonEnum.OKButton
        MessageboxCloseTime = 0
    End Sub
End Class
