' Runs the sync form's background reporting and timed scheduling. A BackgroundWorker for stock and
' turnover reports progress, messages and errors to the article status grid and the log, and its
' completion handler sets BGWUP_LagerundUmsatz_Status. A timer tick updates the clock and the
' last-success captions, handles automatic shutdown and the "dbsync" start mode, and starts the
' upload and order syncs by clicking their buttons once their scheduled minute has passed.
' DBSyncCheck decides from stored parameters whether a DB sync is due and enables or disables
' those same buttons, which the tick checks before clicking them.
Partial Public Class FrmAbgleich
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Runs on the UI thread for each ReportProgress call, so it can set controls directly; which
    ''' branch runs depends only on the Art field of the BGWProgress passed as UserState.
    ''' </summary>
    Private Sub BGWUP_LagerUndUmsatz_ProgressChanged(ByVal sender As Object, ByVal e As System.ComponentModel.ProgressChangedEventArgs) Handles BGWUP_LagerUndUmsatz.ProgressChanged

        ' Any UserState that is not a BGWProgress makes this cast throw; a Nothing state makes the
        ' With block below fail on the first member access.
        Dim p As BGWProgress = CType(e.UserState, BGWProgress)
        With p
            Select Case .Art
                Case Is = BGWProgressArt.FORTSCHRITTSANZEIGE
                    If LblFortschritt.Visible = False Then
                        LblFortschritt.Visible = True
                        ' Refreshes only the first time the label becomes visible, so the label
                        ' shows at once instead of waiting for the next paint.
                        Me.Refresh()
                    End If

                    If PBarFortschritt.Visible = False Then
                        PBarFortschritt.Visible = True
                    End If

                    If .Rekordanzahl > 0 Then
                        ' Clamps the displayed count. For example, Counter 105 with Rekordanzahl
                        ' 100 and Labeltext "Artikel" shows "Artikel - 100/100". With Rekordanzahl
                        ' 0 only the label text is shown.
                        If .Counter > .Rekordanzahl Then .Counter = .Rekordanzahl
                        If .Labeltext.Trim <> "" Then
                            LblFortschritt.Text = .Labeltext & " - " & .Counter & "/" & .Rekordanzahl
                        Else
                            LblFortschritt.Text = .Counter & "/" & .Rekordanzahl
                        End If
                    Else
                        LblFortschritt.Text = .Labeltext
                    End If

                    If e.ProgressPercentage > PBarFortschritt.Maximum Then
                        ' A percentage above Maximum would make the ProgressBar throw, so it is
                        ' capped one below Maximum. Values below Minimum are not caught here.
                        PBarFortschritt.Value = PBarFortschritt.Maximum - 1
                    Else
                        PBarFortschritt.Value = e.ProgressPercentage
                    End If

                Case Is = BGWProgressArt.DGVSTATUSMELDUNG
                    Abgleich_DGVStatus_Eintragen(DGVStatustabelle.ARTIKEL, .DGVStatusmeldung, Meldungsfarbe.neutral)
                    ' Status messages go to both the article grid and the procedure log, so the
                    ' log keeps the same sequence the user sees.
                    Protokoll.WriteEntryProcedure(.DGVStatusmeldung, 999)

                Case Is = BGWProgressArt.FEHLER
                    Abgleich_DGVStatus_Eintragen(DGVStatustabelle.ARTIKEL, .Meldung, Meldungsfarbe.rot)
                    Protokoll.WriteErrorEntry("BGWUP_LagerUndUmsatz:" & .Meldung)
            End Select
        End With
    End Sub

    ''' <summary>
    ''' The order of checks matters: reading e.Result when the worker threw or was cancelled raises
    ''' an exception, so Error and Cancelled are tested before Result.
    ''' </summary>
    Private Sub BGWUP_LagerUndUmsatz_RunWorkerCompleted(sender As Object, e As System.ComponentModel.RunWorkerCompletedEventArgs) Handles BGWUP_LagerUndUmsatz.RunWorkerCompleted
        LblFortschritt.Text = "Lager und Umsatz bearbeitet."

        If Not e.Error Is Nothing Then
            ' Fehler abfangen
            Meldung = "Ein Fehler ist bei UP_Lager_und_Umsatz aufgetreten. Bitte prüfen Sie das Protokoll und / oder mailen Sie es zur Überprüfung an Allerex."
            ' The grid gets only the short message; the lines added below put exception details
            ' into the log entry and the message box but not into the grid.
            Abgleich_DGVStatus_Eintragen(DGVStatustabelle.ARTIKEL, Meldung, Meldungsfarbe.rot)

            Meldung = Meldung & vbCrLf
            Meldung = Meldung & "Message: " & e.Error.Message & vbCrLf
            Meldung = Meldung & "Stacktrace: " & e.Error.StackTrace.ToString & vbCrLf
            Meldung = Meldung & "Source: " & e.Error.Source & vbCrLf
            If Not IsNothing(e.Error.InnerException) Then
                Meldung = Meldung & "InnerException: " & e.Error.InnerException.ToString & vbCrLf
            End If
            Protokoll.WriteErrorEntry("BGWUP_LagerUndUmsatz: " & Meldung)


            ' The message box is modal, so the status field is set to ABBRUCH only after the user
            ' closes it.
            MessageBox.Show(Meldung, "FEHLER", MessageBoxButtons.OK, MessageBoxIcon.Error, MessageBoxDefaultButton.Button1, CType(0, System.Windows.Forms.MessageBoxOptions), False)
            BGWUP_LagerundUmsatz_Status = BGW_Status.ABBRUCH
        ElseIf e.Cancelled = True Then
            ' Abgebrochen
            Abgleich_DGVStatus_Eintragen(DGVStatustabelle.ARTIKEL, "Abbruch", Meldungsfarbe.hellrot)
            Protokoll.WriteEntryProcedure("ABBRUCH", 999)
            BGWUP_LagerundUmsatz_Status = BGW_Status.ABBRUCH
        Else
            ' Ergebnis verarbeiten
            If CType(e.Result, Integer) = 100 Then
                ' The worker signals full success by returning 100. Any other result is treated
                ' like an error but logs no exception details.
                Protokoll.WriteEntryProcedure("FERTIG", 999)
                Abgleich_DGVStatus_Eintragen(DGVStatustabelle.ARTIKEL, "Alle Lager und Umsätze angepasst.", Meldungsfarbe.grün)
                BGWUP_LagerundUmsatz_Status = BGW_Status.FERTIG
            Else
                Meldung = "Ein Fehler ist bei UP_Lager_und_Umsatz aufgetreten. Bitte prüfen Sie das Protokoll und / oder mailen Sie es zur Überprüfung an Allerex."
                Abgleich_DGVStatus_Eintragen(DGVStatustabelle.ARTIKEL, Meldung, Meldungsfarbe.rot)
                MessageBox.Show(Meldung, "FEHLER", MessageBoxButtons.OK, MessageBoxIcon.Error, MessageBoxDefaultButton.Button1, CType(0, System.Windows.Forms.MessageBoxOptions), False)
                BGWUP_LagerundUmsatz_Status = BGW_Status.ABBRUCH
            End If
        End If
    End Sub

    ''' <summary>
    ''' The tick is the scheduler. It exits early on shutdown, when the sync form is loaded but
    ''' hidden, in "dbsync" mode, or when a last-success time cannot be read, so the automatic
    ''' upload and download further down run only when none of these apply.
    ''' </summary>
    Private Sub TimerAbgleichen_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TimerAbgleichen.Tick

        Dim UpDateSyncZeit As Date, DownDateSyncZeit As Date, DiffSyncZeit As Long

        'Anzeige aktualisieren
        Statusleiste_Uhrzeit.Text = Format(Now, "HH:mm")

        Dim ZeitGrenze As Date = Now

        If Status_Artikelabgleich = Abgleich_Status.AUS Or Status_Artikelabgleich = Abgleich_Status.WARTEND Then
            Try
                ' The helper form is hidden whenever the article sync is off or waiting. Any
                ' exception from this is ignored so the rest of the tick still runs.
                If FrmChilkat.Visible Then FrmChilkat.Hide()
            Catch ex As Exception

            End Try
        End If

        ' Shutdown waits until neither the article sync nor the order sync is running; a counter
        ' value above zero is the trigger.
        If Status_Artikelabgleich <> Abgleich_Status.GESTARTET And Status_BestellungAbgleich <> Abgleich_Status.GESTARTET And AutomaticShutDownCounter > 0 Then
            Programm_beenden()
            Exit Sub
        End If

        If FormIsLoaded("frmAbgleich") Then
            If Not DBSync_gestartet Then


                ' NICHT beenden, falls ein Formular geöffnet ist, außer der entsprechende Hierarchie am Bildschirm fehlt.
                If AnzeigeFormular.Name = "frmAbgleich" AndAlso Not AnzeigeFormular.Visible Then
                    Exit Sub
                Else ' Formular(e) geöffnet
                    ' In "dbsync" mode the tick clicks the DBSync button once and stops the timer,
                    ' so the click is not repeated on later ticks.
                    If ProgrammStartParameter = "dbsync" Then
                        Me.Refresh()
                        CmdDBSync.PerformClick()
                        TimerAbgleichen.Stop()
                        Exit Sub
                    End If
                End If

                'Programmdauer aktualisieren
                If Status_Artikelabgleich <> Abgleich_Status.GESTARTET Then
                    ' Comparing a Date with Nothing tests for the default Date value. The code
                    ' treats that value as a lost database connection and stops the timer, so no
                    ' further ticks run.
                    UpDateSyncZeit = FBHashGetProgrammParameter("SYNCZEIT_ARTIK_LTZERFOLG", FBProgramParameterType.DATE)
                    If UpDateSyncZeit = Nothing Then
                        Abgleich_DGVStatus_Eintragen(DGVStatustabelle.ARTIKEL, "Verbindung zur Datenbank getrennt. SCO muss neu gestartet werden", Meldungsfarbe.rot)
                        TimerAbgleichen.Stop()
                        Exit Sub
                    ElseIf UpDateSyncZeit = CDate("1.1.1900") Or UpDateSyncZeit = CDate("1.1.1901") Then
                        GrpBoxArtikel.Text = "Upload: Artikel, Kat + Adr"
                    Else
                        GrpBoxArtikel.Text = "Upload: Artikel, Kat + Adr" & " (" & UpDateSyncZeit.ToString & ")"
                    End If
                End If

                If Status_BestellungAbgleich <> Abgleich_Status.GESTARTET Then
                    DownDateSyncZeit = FBHashGetProgrammParameter("SYNCZEIT_BESTELLUNGEN_LTZERFOLG", FBProgramParameterType.DATE)
                    If DownDateSyncZeit = Nothing Then
                        Abgleich_DGVStatus_Eintragen(DGVStatustabelle.BESTELLUNG, "Verbindung zur Datenbank getrennt. SCO muss neu gestartet werden", Meldungsfarbe.rot)
                        TimerAbgleichen.Stop()
                        Exit Sub
                    ElseIf DownDateSyncZeit = CDate("1.1.1900") Then
                        grpBoxBestellungen.Text = "Down: Bst + Adr"
                    Else
                        grpBoxBestellungen.Text = "Down: Bst + Adr" & " (" & DownDateSyncZeit.ToString & ")"
                    End If
                End If

                'Zeitautomatic UP
                If ChkZeitautomatikUpload.Checked = False Then
                    'Zeitautomatic ist nicht aktiviert
                    ChkZeitautomatikUpload.Text = "Zeitautomatik deaktiviert."
                Else
                    If Status_Artikelabgleich <> Abgleich_Status.GESTARTET Then
                        If ChkZeitautomatikUpload.Checked = True Then
                            ' A year-1900 value means no time is scheduled yet. The first run is
                            ' set to the current minute plus the interval: at 10:07:42 with an
                            ' interval of 15, formatting to "HH:mm" drops the seconds and gives
                            ' 10:22 today.
                            If Year(AbgleichUhrzeitUpload) = 1900 Then
                                AbgleichUhrzeitUpload = DateAdd(DateInterval.Minute, IntervallArtikelAbgleich, Convert.ToDateTime(Format(Now, "HH:mm")))
                            End If

                            ' Once the scheduled time has passed, the checkbox text is set to
                            ' "demnächst...". The trigger below checks for exactly that text, so
                            ' the caption also holds the state.
                            If AbgleichUhrzeitUpload < Now Then
                                'Neustart erfolgt
                                ChkZeitautomatikUpload.Text = "demnächst..."
                            Else
                                'Noch Zeit
                                DiffSyncZeit = DateDiff(DateInterval.Second, Now, AbgleichUhrzeitUpload)

                                'Rest-Uhrzeit anzeigen
                                ChkZeitautomatikUpload.Text = "Zeitautomatik - Abgleich: " & Format(AbgleichUhrzeitUpload, "HH:mm") & " Uhr, (" & DiffSyncZeit.ToString & " Sek.)"
                            End If
                        End If

                        ' Fires only if the interval is positive and the upload button is enabled,
                        ' which DBSyncCheck turns off when a DB sync is due. The next time is set
                        ' before the click so the following tick does not fire again. With an
                        ' interval of 0 the text stays "demnächst..." and nothing fires.
                        If IntervallArtikelAbgleich > 0 AndAlso ChkZeitautomatikUpload.Text = "demnächst..." AndAlso CmdSyncUpload.Enabled = True Then
                            AbgleichUhrzeitUpload = DateAdd(DateInterval.Minute, IntervallArtikelAbgleich, Convert.ToDateTime(Format(Now, "HH:mm")))
                            ChkZeitautomatikUpload.Text = "Zeitautomatik - Abgleich: " & Format(AbgleichUhrzeitUpload, "HH:mm") & " Uhr"
                            CmdSyncUpload.PerformClick()
                        End If
                    End If
                End If

                'Zeitautomatic DOWN
                If ChkZeitautomatikDownload.Checked = False Then
                    'Zeitautomatic ist nicht aktiviert
                    ChkZeitautomatikDownload.Text = "Zeitautomatik deaktiviert."
                    Exit Sub
                Else
                    If Status_BestellungAbgleich <> Abgleich_Status.GESTARTET Then
                        If ChkZeitautomatikDownload.Checked = True Then
                            If Year(AbgleichUhrzeitDownload) = 1900 Then
                                AbgleichUhrzeitDownload = DateAdd(DateInterval.Minute, IntervallBestellungAbgleich, Convert.ToDateTime(Format(Now, "HH:mm")))
                            End If

                            If AbgleichUhrzeitDownload < Now Then
                                'Neustart erfolgt
                                ChkZeitautomatikDownload.Text = "demnächst..."
                            Else
                                'Noch Zeit
                                DiffSyncZeit = DateDiff(DateInterval.Second, Now, AbgleichUhrzeitDownload)

                                'Rest-Uhrzeit anzeigen
                                ChkZeitautomatikDownload.Text = "Zeitautomatik - Abgleich: " & Format(AbgleichUhrzeitDownload, "HH:mm") & " Uhr, (" & DiffSyncZeit.ToString & " Sek.)"
                            End If
                        End If

                        ' Same trigger as the upload, using the order interval and the order sync
                        ' button.
                        If IntervallBestellungAbgleich > 0 AndAlso ChkZeitautomatikDownload.Text = "demnächst..." AndAlso CmdSyncBestellungen.Enabled = True Then
                            AbgleichUhrzeitDownload = DateAdd(DateInterval.Minute, IntervallBestellungAbgleich, Convert.ToDateTime(Format(Now, "HH:mm")))
                            ChkZeitautomatikDownload.Text = "Zeitautomatik - Abgleich: " & Format(AbgleichUhrzeitDownload, "HH:mm") & " Uhr"
                            CmdSyncBestellungen.PerformClick()
                        End If
                    End If
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Returns True when a DB sync is due. Every path then sets the two sync buttons and the DBSync
    ''' button colour, so calling this also refreshes the UI state the timer relies on.
    ''' </summary>
    Public Function DBSyncCheck() As Boolean
        Dim Ergebnis As Boolean, datDBSync As Date, intIntervall As Integer

        'Ich muss jedes Mal kontrollieren, ob die DBSync schon zu lange zurückliegt.
        If ProgrammStartParameter = "dbsync" Then
            Ergebnis = True
        Else
            ' The interval is read as a double but stored in an Integer, so fractional days are
            ' converted to whole days before they are added to the date.
            datDBSync = FBGetProgrammParameter("DBSyncDatum", FBProgramParameterType.DATE, "APPPARAMETER", Nothing)
            intIntervall = FBGetProgrammParameter("INTERVALLDBSYNCTAGE", FBProgramParameterType.DOUBLE, "APPPARAMETER", Nothing)

            If intIntervall = 0 Then
                Protokoll.WriteEntry("Es ist explizit eingestellt, dass niemals ein DBSync zu machen ist!", 999)
                Ergebnis = False
            ElseIf DateAdd(DateInterval.Day, intIntervall, datDBSync) < Now Then
                Ergebnis = True
            Else
                Ergebnis = False
            End If
        End If

        If Ergebnis = False Then
            CmdSyncUpload.Enabled = True

            CmdSyncBestellungen.Enabled = True

            CmdDBSync.BackColor = Color.LightGreen
        Else
            ' While a DB sync is due, both sync buttons are disabled. This also blocks the timer's
            ' automatic clicks, which require the buttons to be enabled.
            CmdSyncUpload.Enabled = False

            CmdSyncBestellungen.Enabled = False

            CmdDBSync.BackColor = Color.LightPink
            Abgleich_DGVStatus_Eintragen(DGVStatustabelle.ARTIKEL, "DBSync notwendig!", Meldungsfarbe.rot)
            Abgleich_DGVStatus_Eintragen(DGVStatustabelle.BESTELLUNG, "DBSync notwendig!", Meldungsfarbe.rot)
        End If
        Me.Refresh()

        ' Applied after the block above, so an interval of 0 always leaves the DBSync button
        ' disabled. The "dbsync" start parameter reads no interval and needs the button: it is
        ' clicked to run the DB sync that then ends the program.
        If intIntervall = 0 AndAlso ProgrammStartParameter <> "dbsync" Then
            CmdDBSync.Enabled = False
            CmdDBSync.Text = "DBSync (nie)"
        End If

        Return Ergebnis
    End Function

End Class
