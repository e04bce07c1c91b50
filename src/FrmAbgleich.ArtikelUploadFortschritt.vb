' Displays the progress and final result of the background worker that uploads article data. The
' worker passes a BGWProgress object as UserState, and its Art field decides what happens.
' Progress reports update the label, the progress bar and the upload-queue counter. Status reports
' add a neutral line to the article status grid and the procedure log. Error reports add a red
' line to the grid and the error log. When the worker ends, BGWUP_Artikel_Status becomes FERTIG
' only if the result equals 100, and ABBRUCH otherwise.
Imports PureComponents.EntrySet
Imports PureComponents.ActionSet
Imports System.Data.OleDb
Imports FirebirdSql.Data.FirebirdClient

Partial Public Class FrmAbgleich
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Progress Balken Änderung zur Anzeige
    ''' </summary>
    Private Sub BGWUp_Artikel_ProgressChanged(sender As System.Object, e As System.ComponentModel.ProgressChangedEventArgs) Handles BGWUP_Artikel.ProgressChanged

        ' UserState must hold a BGWProgress, because CType throws for any other object type.
        Dim pWert = CType(e.UserState, BGWProgress)

        Select Case pWert.Art
            Case BGWProgressArt.FORTSCHRITTSANZEIGE
                ' BGW_Progress Änderung
                If Not LblFortschritt.Visible Then
                    LblFortschritt.Visible = True
                    ' Refresh repaints the form immediately, so the label appears before the next
                    ' reports arrive.
                    Me.Refresh()
                End If
                If Not PBarFortschritt.Visible Then
                    PBarFortschritt.Visible = True
                End If
                If pWert.Rekordanzahl > 0 Then
                    ' The counter is capped at the total, so 105 of 100 is shown as "100/100". If
                    ' the total is zero or less, only the label text is shown.
                    If pWert.Counter > pWert.Rekordanzahl Then pWert.Counter = pWert.Rekordanzahl
                    If pWert.Labeltext.Trim <> "" Then
                        LblFortschritt.Text = pWert.Labeltext & pWert.Counter & "/" & pWert.Rekordanzahl
                    Else
                        LblFortschritt.Text = pWert.Counter & "/" & pWert.Rekordanzahl
                    End If
                Else
                    LblFortschritt.Text = pWert.Labeltext
                End If
                ' A percentage above Maximum is set to Maximum - 1, not to Maximum. With Maximum
                ' 100 and a report of 120, the bar shows 99.
                If e.ProgressPercentage > PBarFortschritt.Maximum Then
                    PBarFortschritt.Value = PBarFortschritt.Maximum - 1
                Else
                    PBarFortschritt.Value = e.ProgressPercentage
                End If

                ' The queue is counted on every progress report. At zero the label turns green and
                ' an open FrmChilkat window is closed.
                Dim intAnzahl = FTPQueueGetRecordCount()
                LblFTPQueue_Count.Text = "Uploaddateien: " & intAnzahl.ToString
                If intAnzahl = 0 Then
                    LblFTPQueue_Count.BackColor = Color.LightGreen
                    If Not IsNothing(My.Forms.FrmChilkat) AndAlso My.Forms.FrmChilkat.Visible Then
                        My.Forms.FrmChilkat.Close()
                    End If
                Else
                    LblFTPQueue_Count.BackColor = Color.LightPink
                End If

            Case BGWProgressArt.DGVSTATUSMELDUNG
                ' DGV  Status Änderung
                Abgleich_DGVStatus_Eintragen(DGVStatustabelle.ARTIKEL, pWert.DGVStatusmeldung, Meldungsfarbe.neutral)
                Protokoll.WriteEntryProcedure(pWert.DGVStatusmeldung, 999)
            Case BGWProgressArt.FEHLER
                Abgleich_DGVStatus_Eintragen(DGVStatustabelle.ARTIKEL, pWert.Meldung, Meldungsfarbe.rot)
                Protokoll.WriteErrorEntry("BGWUP_Artikel:" & pWert.Meldung)
        End Select
    End Sub


    Private Sub BGWUP_Artikel_RunWorkerCompleted(sender As System.Object, e As System.ComponentModel.RunWorkerCompletedEventArgs) Handles BGWUP_Artikel.RunWorkerCompleted
        ' This text is set for every outcome, before the result is checked.
        LblFortschritt.Text = "Artikel bearbeitet."

        ' Error is checked before Cancelled and Result, because reading Result throws after a
        ' failed or cancelled run.
        If Not e.Error Is Nothing Then
            Meldung = "Ein Fehler ist bei UP_Artikel aufgetreten. Bitte prüfen Sie das Protokoll und / oder mailen Sie es zur Überprüfung an Allerex."
            Abgleich_DGVStatus_Eintragen(DGVStatustabelle.ARTIKEL, Meldung, Meldungsfarbe.rot)
            ' The grid gets only the short message. The exception details are added afterwards for
            ' the log and the message box.
            Meldung &= vbNewLine
            Meldung &= ("Message: " & e.Error.Message & vbNewLine)
            Meldung &= ("Stacktrace: " & e.Error.StackTrace.ToString & vbNewLine)
            Meldung &= ("Source: " & e.Error.Source & vbNewLine)
            If Not IsNothing(e.Error.InnerException) Then Meldung &= ("InnerException: " & e.Error.InnerException.ToString & vbNewLine)
            Protokoll.WriteErrorEntry("BGWUP_Artikel_RunWorkerCompleted: " & Meldung)
            MessageBox.Show(Meldung, "FEHLER", MessageBoxButtons.OK, MessageBoxIcon.Hand)
            BGWUP_Artikel_Status = BGW_Status.ABBRUCH
        ElseIf e.Cancelled Then
            Abgleich_DGVStatus_Eintragen(DGVStatustabelle.ARTIKEL, "Abbruch", Meldungsfarbe.hellrot)
            Protokoll.WriteEntryProcedure("ABBRUCH", 999)
            BGWUP_Artikel_Status = BGW_Status.ABBRUCH
        ElseIf CInt(e.Result) = 100 Then
            Protokoll.WriteEntryProcedure("FERTIG", 999)
            Abgleich_DGVStatus_Eintragen(DGVStatustabelle.ARTIKEL, "Alle Artikel abgeglichen.", Meldungsfarbe.grün)
            BGWUP_Artikel_Status = BGW_Status.FERTIG
        Else
            ' Any other result is treated as a failure and marks the run as aborted.
            Meldung = "Ein Fehler ist bei UP_Artikel aufgetreten. Bitte wiederholen Sie den Vorgang mit PROTOKOLL und mailen das Protokoll zur Überprüfung an Allerex."
            Abgleich_DGVStatus_Eintragen(DGVStatustabelle.ARTIKEL, Meldung, Meldungsfarbe.rot)
            MessageBox.Show(Meldung, "FEHLER", MessageBoxButtons.OK, MessageBoxIcon.Hand)
            BGWUP_Artikel_Status = BGW_Status.ABBRUCH
        End If
    End Sub

End Class
