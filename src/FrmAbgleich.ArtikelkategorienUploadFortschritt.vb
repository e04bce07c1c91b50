' Shows on the form how the background upload of article categories is going, and how it ended.
' Progress reports carry a BGWProgress object whose Art picks one of three uses: update the
' progress label, bar and upload-queue counter; add a neutral status row; or add a red error row.
' The completion handler writes to the log and the status grid, and sets
' BGWUP_ArtikelKategorien_Status to FERTIG or ABBRUCH. A row-change handler on the upload grid
' shows the image for the selected row.
Imports System.ComponentModel
Imports PureComponents.EntrySet
Imports PureComponents.EntrySet.Lists

Partial Public Class FrmAbgleich
    Inherits System.Windows.Forms.Form

    Private Sub BGWUP_ArtikelKategorien_ProgressChanged(ByVal sender As Object, ByVal e As ProgressChangedEventArgs) Handles BGWUP_ArtikelKategorien.ProgressChanged
        ' The worker must pass a BGWProgress as UserState for every report, or this cast fails.
        Dim Progress As BGWProgress = DirectCast(e.UserState, BGWProgress)
        Dim FTPRecCount As Integer = 0
        Select Case Progress.Art
            Case BGWProgressArt.FORTSCHRITTSANZEIGE
                '(1) Fortschrittsanzeige einblenden
                If Not LblFortschritt.Visible Then
                    LblFortschritt.Visible = True
                    ' Repaints the form at once, so the label is visible before the rest of this
                    ' update runs.
                    Refresh()
                End If

                If Not PBarFortschritt.Visible Then
                    PBarFortschritt.Visible = True
                End If

                '(2) Fortschrittsanzeige Label
                If Progress.Rekordanzahl > 0 Then
                    ' Caps the counter at the total, so a counter of 105 with Rekordanzahl 100
                    ' shows "text - 100/100".
                    If Progress.Counter > Progress.Rekordanzahl Then Progress.Counter = Progress.Rekordanzahl
                    If Progress.Labeltext.Trim <> "" Then
                        LblFortschritt.Text = Progress.Labeltext & " - " & Progress.Counter & "/" & Progress.Rekordanzahl
                    Else
                        LblFortschritt.Text = Progress.Counter & "/" & Progress.Rekordanzahl
                    End If
                Else
                    ' With no total known, only the plain label text is shown, with no counter.
                    LblFortschritt.Text = Progress.Labeltext
                End If

                '(3) Progressbar Füllung
                If e.ProgressPercentage > PBarFortschritt.Maximum Then
                    ' A percentage above the maximum sets the bar just below full, e.g. Maximum
                    ' 100 and 120 percent gives 99.
                    PBarFortschritt.Value = PBarFortschritt.Maximum - 1
                Else
                    PBarFortschritt.Value = e.ProgressPercentage
                End If
                ' The upload queue count is read again on every progress report, so the counter
                ' label follows the queue while the worker runs.
                FTPRecCount = FTPQueueGetRecordCount()
                LblFTPQueue_Count.Text = "Uploaddateien: " & FTPRecCount.ToString
                If FTPRecCount = 0 Then
                    LblFTPQueue_Count.BackColor = Color.LightGreen
                    ' Once the queue is empty, that form is closed if it exists and is still
                    ' shown.
                    If Not IsNothing(FrmChilkat) AndAlso FrmChilkat.Visible Then 'Debugg
                        FrmChilkat.Close()
                    End If
                Else
                    LblFTPQueue_Count.BackColor = Color.LightPink
                End If
            Case BGWProgressArt.DGVSTATUSMELDUNG

                ' Status messages go to both the article status grid and the log, with the same
                ' text.
                Abgleich_DGVStatus_Eintragen(DGVStatustabelle.ARTIKEL, Progress.DGVStatusmeldung, Meldungsfarbe.neutral)
                Protokoll.WriteEntryProcedure(Progress.DGVStatusmeldung, 999)

            Case BGWProgressArt.FEHLER
                Abgleich_DGVStatus_Eintragen(DGVStatustabelle.ARTIKEL, Progress.Meldung, Meldungsfarbe.rot)
                Protokoll.WriteErrorEntry("BGWUP_ArtikelKategorien:" & Progress.Meldung)
        End Select
    End Sub

    Private Sub BGWUP_ArtikelKategorien_RunWorkerCompleted(ByVal sender As Object, ByVal e As RunWorkerCompletedEventArgs) Handles BGWUP_ArtikelKategorien.RunWorkerCompleted
        LblFortschritt.Text = "Artikelkategorien bearbeitet."
        ' Error is checked before Cancelled and Result, because reading e.Result throws when the
        ' worker failed or was cancelled.
        If e.Error IsNot Nothing Then
            Meldung = "Ein Fehler ist bei UP_ArtikelKategorien aufgetreten. Bitte prüfen Sie das Protokoll und / oder mailen Sie es zur Überprüfung an Allerex."
            Abgleich_DGVStatus_Eintragen(DGVStatustabelle.ARTIKEL, Meldung, Meldungsfarbe.rot)
            Meldung = Meldung & vbNewLine
            Meldung = Meldung & "Message: " & e.Error.Message & vbNewLine
            Meldung = Meldung & "Stacktrace: " & e.Error.StackTrace.ToString & vbNewLine
            Meldung = Meldung & "Source: " & e.Error.Source & vbNewLine
            ' The inner exception is added only when present, so a null one cannot break the
            ' message.
            If Not IsNothing(e.Error.InnerException) Then Meldung = Meldung & "InnerException: " & e.Error.InnerException.ToString & vbNewLine
            Protokoll.WriteErrorEntry("BGWUP_ArtikelKategorien_RunWorkerCompleted: " & Meldung)
            MessageBox.Show(Meldung, "FEHLER", MessageBoxButtons.OK, MessageBoxIcon.Error, MessageBoxDefaultButton.Button1, CType(0, MessageBoxOptions), False)
            BGWUP_ArtikelKategorien_Status = BGW_Status.ABBRUCH 'Fehler aufgetreten.
        ElseIf e.Cancelled Then
            Abgleich_DGVStatus_Eintragen(DGVStatustabelle.ARTIKEL, "Abbruch", Meldungsfarbe.hellrot)
            Protokoll.WriteEntryProcedure("ABBRUCH", 999)
            BGWUP_ArtikelKategorien_Status = BGW_Status.ABBRUCH 'Benutzer hat Abbruch aufgerufen.
        Else
            ' The worker reports success only by returning 100; any other result, including
            ' Nothing, which CInt turns into 0, takes the error branch.
            If CInt(e.Result) = 100 Then

                Protokoll.WriteEntryProcedure("FERTIG", 999)
                Abgleich_DGVStatus_Eintragen(DGVStatustabelle.ARTIKEL, "Alle Artikelkategorien abgeglichen.", Meldungsfarbe.grün)
                BGWUP_ArtikelKategorien_Status = BGW_Status.FERTIG 'Ende Hochladen von Artikelkategorien 
            Else
                Meldung = "Ein Fehler ist bei UP_Artikelkategorien aufgetreten. Bitte wiederholen Sie den Vorgang mit PROTOKOLL und mailen das Protokoll zur Überprüfung an Allerex."
                Abgleich_DGVStatus_Eintragen(DGVStatustabelle.ARTIKEL, Meldung, Meldungsfarbe.rot)
                MessageBox.Show(Meldung, "FEHLER", MessageBoxButtons.OK, MessageBoxIcon.Error, MessageBoxDefaultButton.Button1, CType(0, MessageBoxOptions), False)
                ' A wrong result sets the same ABBRUCH status as an exception or a cancel.
                BGWUP_ArtikelKategorien_Status = BGW_Status.ABBRUCH 'Fehler aufgetreten.
            End If
        End If
    End Sub

    Private Sub DGVSyncArtikel_RowsChange(ByVal source As Object, ByVal e As LightGrid.ChangeEventArgs) Handles DGVSyncUpload.RowsChange
        ' Any exception from showing the image is caught and dropped, so a change of row never
        ' raises an error.
        Try
            ' Row changes without a row are ignored.
            If Not IsNothing(e.Row) Then
                DGVBildanzeige(DGVSyncUpload, e.Row.Index)
            End If
        Catch ex As Exception

        End Try
    End Sub


End Class
