' Runs on the UI thread to show what two background workers, BGWUP_Hersteller and BGWUP_Adresse,
' report while they run. Each progress handler reads a BGWProgress from the user state and
' branches on its Art. Errors go to the ARTIKEL status grid in red and to the error log. Progress
' updates drive LblFortschritt and PBarFortschritt. Status messages go to the grid and the
' procedure log. The Hersteller completion handler turns the worker outcome into
' BGWUP_Hersteller_Status, using the shared mdlAllgemein.Meldung to build its error text.
Imports System.ComponentModel
Imports System.Windows.Forms.VisualStyles.VisualStyleElement

Imports ShopConnectOXID.mdlAllgemein
Imports ShopConnectOXID.mdlLL_Felder

Partial Public Class FrmAbgleich
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Receives each ReportProgress call of BGWUP_Hersteller and expects the worker to pass a
    ''' BGWProgress as user state.
    ''' </summary>
    Private Sub BGWUP_Hersteller_ProgressChanged(sender As Object, e As ProgressChangedEventArgs) Handles BGWUP_Hersteller.ProgressChanged
        Dim BGWProgressData As mdlAllgemein.BGWProgress = e.UserState

        Select Case BGWProgressData.Art

            Case mdlAllgemein.BGWProgressArt.FEHLER
                mdlLL_Felder.Abgleich_DGVStatus_Eintragen(DGVStatustabelle.ARTIKEL, BGWProgressData.Meldung, Meldungsfarbe.rot)
                mdlAllgemein.Protokoll.WriteErrorEntry("BGWUP_Hersteller:" & BGWProgressData.Meldung)

            Case mdlAllgemein.BGWProgressArt.FORTSCHRITTSANZEIGE
                ' Refresh repaints the form only the first time the label is shown, so the label
                ' appears at once instead of after the next idle paint.
                If LblFortschritt.Visible = False Then
                    LblFortschritt.Visible = True
                    Me.Refresh()
                End If

                If PBarFortschritt.Visible = False Then
                    PBarFortschritt.Visible = True
                End If

                ' A positive Rekordanzahl switches the label to a counter. For example, Counter
                ' 105 with Rekordanzahl 100 shows "Labeltext - 100/100", or just "100/100" when
                ' Labeltext is blank. Otherwise the label shows the bare Labeltext.
                If BGWProgressData.Rekordanzahl > 0 Then
                    If BGWProgressData.Counter > BGWProgressData.Rekordanzahl Then BGWProgressData.Counter = BGWProgressData.Rekordanzahl
                    If BGWProgressData.Labeltext.Trim <> "" Then LblFortschritt.Text = BGWProgressData.Labeltext & " - " & BGWProgressData.Counter & "/" & BGWProgressData.Rekordanzahl Else LblFortschritt.Text = BGWProgressData.Counter & "/" & BGWProgressData.Rekordanzahl
                Else
                    LblFortschritt.Text = BGWProgressData.Labeltext
                End If

                ' A percentage above the bar maximum would make setting Value throw. With Maximum
                ' 100 and a percentage of 120, the bar is set to 99.
                If e.ProgressPercentage > PBarFortschritt.Maximum Then
                    PBarFortschritt.Value = PBarFortschritt.Maximum - 1
                Else
                    PBarFortschritt.Value = e.ProgressPercentage
                End If

            Case mdlAllgemein.BGWProgressArt.DGVSTATUSMELDUNG
                mdlLL_Felder.Abgleich_DGVStatus_Eintragen(DGVStatustabelle.ARTIKEL, BGWProgressData.DGVStatusmeldung, Meldungsfarbe.neutral)
                mdlAllgemein.Protokoll.WriteEntryProcedure(BGWProgressData.DGVStatusmeldung, 999)

            ' MESSAGEBOX and HINWEISFORMULAR reports are accepted but have no effect here.
            Case mdlAllgemein.BGWProgressArt.MESSAGEBOX

            Case mdlAllgemein.BGWProgressArt.HINWEISFORMULAR


        End Select
    End Sub

    ''' <summary>
    ''' Runs when BGWUP_Hersteller ends and sets BGWUP_Hersteller_Status to FERTIG or ABBRUCH. An
    ''' exception, a cancellation and any result other than 100 are all treated as ABBRUCH.
    ''' </summary>
    Private Sub BGWUP_Hersteller_RunWorkerCompleted(ByVal sender As Object, ByVal e As System.ComponentModel.RunWorkerCompletedEventArgs) Handles BGWUP_Hersteller.RunWorkerCompleted
        LblFortschritt.Text = "Hersteller bearbeitet."

        If e.Error IsNot Nothing Then
            mdlAllgemein.Meldung = "Ein Fehler ist bei UP_Hersteller aufgetreten. Bitte prüfen Sie das Protokoll und / oder mailen Sie es zur Überprüfung an Allerex."

            ' The grid gets only the short message, because it is written before the exception
            ' details are appended. The log and the message box receive the full text.
            mdlLL_Felder.Abgleich_DGVStatus_Eintragen(DGVStatustabelle.ARTIKEL, mdlAllgemein.Meldung, Meldungsfarbe.rot)
            mdlAllgemein.Meldung = mdlAllgemein.Meldung & vbCrLf
            mdlAllgemein.Meldung = mdlAllgemein.Meldung & "Message: " & e.Error.Message & vbCrLf
            mdlAllgemein.Meldung = mdlAllgemein.Meldung & "Stacktrace: " & e.Error.StackTrace.ToString & vbCrLf
            mdlAllgemein.Meldung = mdlAllgemein.Meldung & "Source: " & e.Error.Source & vbCrLf
            ' The InnerException line is added only when one exists, so a missing inner exception
            ' does not break the text.
            If IsNothing(e.Error.InnerException) = False Then mdlAllgemein.Meldung = mdlAllgemein.Meldung & "InnerException: " & e.Error.InnerException.ToString & vbCrLf

            mdlAllgemein.Protokoll.WriteErrorEntry("BGWUP_Hersteller_RunWorkerCompleted: " & mdlAllgemein.Meldung)
            System.Windows.Forms.MessageBox.Show(mdlAllgemein.Meldung, "FEHLER", MessageBoxButtons.OK, MessageBoxIcon.Error)
            BGWUP_Hersteller_Status = BGW_Status.ABBRUCH
            ' Leaving here keeps e.Cancelled and e.Result from being read after an error, since
            ' RunWorkerCompletedEventArgs.Result throws when Error is set.
            Exit Sub
        End If

        ' Cancellation is checked before Result for the same reason: Result throws on a cancelled
        ' run.
        If e.Cancelled = True Then
            mdlLL_Felder.Abgleich_DGVStatus_Eintragen(DGVStatustabelle.ARTIKEL, "Abbruch", Meldungsfarbe.hellrot)
            mdlAllgemein.Protokoll.WriteEntryProcedure("ABBRUCH", 999)
            BGWUP_Hersteller_Status = BGW_Status.ABBRUCH
        Else
            ' The worker signals full success by returning 100. Any other integer is reported as a
            ' failure and asks for a repeat with logging.
            If CInt(e.Result) = 100 Then
                mdlAllgemein.Protokoll.WriteEntryProcedure("FERTIG", 999)
                mdlLL_Felder.Abgleich_DGVStatus_Eintragen(DGVStatustabelle.ARTIKEL, "Alle Hersteller abgeglichen.", Meldungsfarbe.grün)
                BGWUP_Hersteller_Status = BGW_Status.FERTIG
            Else
                mdlAllgemein.Meldung = "Ein Fehler ist bei UP_Hersteller aufgetreten. Bitte wiederholen Sie den Vorgang mit PROTOKOLL und mailen das Protokoll zur Überprüfung an Allerex."
                mdlLL_Felder.Abgleich_DGVStatus_Eintragen(DGVStatustabelle.ARTIKEL, mdlAllgemein.Meldung, Meldungsfarbe.rot)
                System.Windows.Forms.MessageBox.Show(mdlAllgemein.Meldung, "FEHLER", MessageBoxButtons.OK, MessageBoxIcon.Error)
                BGWUP_Hersteller_Status = BGW_Status.ABBRUCH
            End If
        End If
    End Sub

    ''' <summary>
    ''' Mirrors the BGWUP_Hersteller progress handler for BGWUP_Adresse. Only the error log prefix
    ''' differs, and its messages also go to the ARTIKEL status table.
    ''' </summary>
    Private Sub BGWUP_Adresse_ProgressChanged(sender As Object, e As ProgressChangedEventArgs) Handles BGWUP_Adresse.ProgressChanged
        Dim BGWProgressData As mdlAllgemein.BGWProgress = e.UserState

        Select Case BGWProgressData.Art

            Case mdlAllgemein.BGWProgressArt.FEHLER
                mdlLL_Felder.Abgleich_DGVStatus_Eintragen(DGVStatustabelle.ARTIKEL, BGWProgressData.Meldung, Meldungsfarbe.rot)
                mdlAllgemein.Protokoll.WriteErrorEntry("BGWUP_Adresse:" & BGWProgressData.Meldung)

            Case mdlAllgemein.BGWProgressArt.FORTSCHRITTSANZEIGE
                If LblFortschritt.Visible = False Then
                    LblFortschritt.Visible = True
                    Me.Refresh()
                End If

                If PBarFortschritt.Visible = False Then
                    PBarFortschritt.Visible = True
                End If

                If BGWProgressData.Rekordanzahl > 0 Then
                    If BGWProgressData.Counter > BGWProgressData.Rekordanzahl Then BGWProgressData.Counter = BGWProgressData.Rekordanzahl
                    If BGWProgressData.Labeltext.Trim <> "" Then LblFortschritt.Text = BGWProgressData.Labeltext & " - " & BGWProgressData.Counter & "/" & BGWProgressData.Rekordanzahl Else LblFortschritt.Text = BGWProgressData.Counter & "/" & BGWProgressData.Rekordanzahl
                Else
                    LblFortschritt.Text = BGWProgressData.Labeltext
                End If

                ' As in the Hersteller handler, a percentage above Maximum is held one step below
                ' it.
                If e.ProgressPercentage > PBarFortschritt.Maximum Then
                    PBarFortschritt.Value = PBarFortschritt.Maximum - 1
                Else
                    PBarFortschritt.Value = e.ProgressPercentage
                End If

            Case mdlAllgemein.BGWProgressArt.DGVSTATUSMELDUNG
                mdlLL_Felder.Abgleich_DGVStatus_Eintragen(DGVStatustabelle.ARTIKEL, BGWProgressData.DGVStatusmeldung, Meldungsfarbe.neutral)
                mdlAllgemein.Protokoll.WriteEntryProcedure(BGWProgressData.DGVStatusmeldung, 999)

            Case mdlAllgemein.BGWProgressArt.MESSAGEBOX

            Case mdlAllgemein.BGWProgressArt.HINWEISFORMULAR


        End Select
    End Sub
End Class
