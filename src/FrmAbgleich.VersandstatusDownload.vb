' Updates shipping status for shop orders, reporting progress and results back to the form through
' background-worker handlers. The DoWork routine reads every `oxorder` row that has no
' `shopconnect` marker with screference 'versandstatus'. For each one it looks up the matching
' document in the document archive by WShopID and one or two configured document types. It then
' collects package numbers and the latest shipping date from the shipping archive, writes them
' into the order, and inserts the marker row so the order is not selected again. The worker never
' touches controls; it reuses one BGWProgress object, and the ProgressChanged handler turns each
' report into label, progress-bar, status-grid and log output. The completion handler maps Error,
' Cancelled and Result to BGWDown_Order_Status, a grid entry and, on failure, a message box.
#Region "Imports"

Imports System.ComponentModel
Imports System.ComponentModel.ByteConverter
Imports BpNT
Imports combit.ListLabel19
Imports combit.ListLabel19.DataProviders
Imports FirebirdSql.Data.FirebirdClient
Imports MySql.Data.MySqlClient

#End Region

Partial Public Class FrmAbgleich
    Inherits System.Windows.Forms.Form

    '   ******************************************************************************************************************************
    '   ******************************************************************************************************************************
    '   DOWNORDERS -- DOWNORDERS -- DOWNORDERS -- DOWNORDERS -- DOWNORDERS -- DOWNORDERS -- DOWNORDERS -- DOWNORDERS -- DOWNORDERS 
    '   DOWNORDERS -- DOWNORDERS -- DOWNORDERS -- DOWNORDERS -- DOWNORDERS -- DOWNORDERS -- DOWNORDERS -- DOWNORDERS -- DOWNORDERS 
    '   DOWNORDERS -- DOWNORDERS -- DOWNORDERS -- DOWNORDERS -- DOWNORDERS -- DOWNORDERS -- DOWNORDERS -- DOWNORDERS -- DOWNORDERS 
    '   DOWNORDERS -- DOWNORDERS -- DOWNORDERS -- DOWNORDERS -- DOWNORDERS -- DOWNORDERS -- DOWNORDERS -- DOWNORDERS -- DOWNORDERS 
    '   ******************************************************************************************************************************
    '   ******************************************************************************************************************************

#Region "BDWDownOrder"

#Region "BGWDown_Order"

    ''' <summary>
    ''' Runs on the UI thread for each ReportProgress call; e.UserState must be a BGWProgress, and
    ''' its Art decides which controls or logs are updated.
    ''' </summary>
    Private Sub BGWDown_Order_ProgressChanged(sender As Object, e As ProgressChangedEventArgs) Handles BGWDown_Order.ProgressChanged
        ' In e wurden alle Daten übergeben incl. den UserState (BGWProgress)
        ' über den UserState bekommt das Formular die Daten, um sich (ggf.) selbst zu aktualisieren.

        Dim Status As BGWProgress = CType(e.UserState, BGWProgress)

        ' ENDE, MESSAGEBOX and HINWEISFORMULAR deliberately do nothing here, so such reports
        ' change neither the grid nor the log.
        Select Case Status.Art
            Case BGWProgressArt.ENDE

                ' Hier müssen keine Aktionen ausgelöst werden

            Case BGWProgressArt.FORTSCHRITTSANZEIGE
                ' die Progressbar und die Label wieder anzeigen
                If Not LblFortschritt.Visible Then
                    LblFortschritt.Visible = True
                    ' Refresh forces an immediate repaint so the label becomes visible before the
                    ' worker sends its next report.
                    Me.Refresh()
                End If

                If Not PBarFortschritt.Visible Then
                    PBarFortschritt.Visible = True
                End If

                ' With a record count the counter is appended, e.g. Labeltext "Versandstatus:",
                ' Counter 3, Rekordanzahl 10 gives "Versandstatus: - 3/10"; with Rekordanzahl 0,
                ' as in the worker's first report, only "Versandstatus..." is shown.
                If Status.Rekordanzahl > 0 Then
                    If Status.Labeltext.Trim <> "" Then
                        LblFortschritt.Text = Status.Labeltext & " - " & Status.Counter & "/" & Status.Rekordanzahl
                    Else
                        LblFortschritt.Text = Status.Counter & "/" & Status.Rekordanzahl
                    End If
                Else
                    LblFortschritt.Text = Status.Labeltext
                End If

                ' Percentages above the bar's Maximum are clamped to Maximum - 1, e.g. Maximum 100
                ' and 101 gives 99, so setting Value never throws for an oversized report.
                If e.ProgressPercentage > PBarFortschritt.Maximum Then
                    PBarFortschritt.Value = PBarFortschritt.Maximum - 1
                Else
                    PBarFortschritt.Value = e.ProgressPercentage
                End If

            Case BGWProgressArt.DGVSTATUSMELDUNG
                ' Plain status messages go to the order grid in the neutral colour and into the
                ' procedure log at level 999.
                Abgleich_DGVStatus_Eintragen(DGVStatustabelle.BESTELLUNG, Status.DGVStatusmeldung, Meldungsfarbe.neutral)

                Protokoll.WriteEntryProcedure(Status.DGVStatusmeldung, 999)

            Case BGWProgressArt.FEHLER
                ' Errors are shown in red in the grid and written to the error log with the worker
                ' name as prefix.
                Abgleich_DGVStatus_Eintragen(DGVStatustabelle.BESTELLUNG, Status.Meldung, Meldungsfarbe.rot)

                Protokoll.WriteErrorEntry("BGWDown_Order:" & Status.Meldung)
            Case BGWProgressArt.MESSAGEBOX
                ' Es wird kein Abbruch ausgelöst - deshalb darf die Statusmeldung auch nicht angezeigt werden
            Case BGWProgressArt.HINWEISFORMULAR
            Case Else
                Exit Select
        End Select

    End Sub

    ''' <summary>
    ''' Checks Error first, then Cancelled, then Result; this order matters because reading e.Result
    ''' throws when the worker failed or was cancelled.
    ''' </summary>
    Private Sub BGWDown_Order_RunWorkerCompleted(sender As Object, e As RunWorkerCompletedEventArgs) Handles BGWDown_Order.RunWorkerCompleted
        ' Set for every outcome, so the label no longer shows a counter once the worker ends.
        LblFortschritt.Text = "Bestellungen bearbeitet."

        If Not e.Error Is Nothing Then
            ' In e.Error steht die Fehlermeldung, die bei der Bearbeitung der DoWork-Prozedur aufgetreten ist.
            Meldung = "Ein Fehler ist bei Down_Order aufgetreten. Bitte prüfen Sie das Protokoll und / oder mailen Sie es zur Überprüfung an Allerex."
            Abgleich_DGVStatus_Eintragen(DGVStatustabelle.BESTELLUNG, Meldung, Meldungsfarbe.rot)

            ' The grid only gets the short text above; the detailed text with message, stack trace
            ' and source is built for the log and the message box.
            Meldung &= vbNewLine
            Meldung &= "Message: " & e.Error.Message & vbNewLine
            Meldung &= "Stacktrace: " & e.Error.StackTrace.ToString() & vbNewLine
            Meldung &= "Source: " & e.Error.Source & vbNewLine
            ' An inner exception is appended only when present, so a plain exception does not fail
            ' on a Nothing reference.
            If Not IsNothing(e.Error.InnerException) Then
                Meldung &= "InnerException: " & e.Error.InnerException.ToString() & vbNewLine
            End If

            Protokoll.WriteErrorEntry("BGWDown_Order_RunWorkerCompleted: " & Meldung)
            MessageBox.Show(Meldung, "FEHLER", MessageBoxButtons.OK, MessageBoxIcon.Error)
            ' ABBRUCH marks the run as aborted, and Exit Sub keeps the Cancelled and Result checks
            ' below from running on a failed worker.
            BGWDown_Order_Status = BGW_Status.ABBRUCH
            Exit Sub
        End If

        ' Cancellation is tested before Result because a cancelled worker has no readable result.
        If e.Cancelled Then

            Abgleich_DGVStatus_Eintragen(DGVStatustabelle.BESTELLUNG, "Abbruch", Meldungsfarbe.hellrot)
            Protokoll.WriteEntryProcedure("ABBRUCH", 999)
            BGWDown_Order_Status = BGW_Status.ABBRUCH

        ElseIf CInt(e.Result) = 100 Then
            ' A result of exactly 100 is the only outcome counted as finished, so the status
            ' becomes FERTIG.
            Protokoll.WriteEntryProcedure("FERTIG", 999)
            Abgleich_DGVStatus_Eintragen(DGVStatustabelle.BESTELLUNG, "Alle Bestellungen abgeglichen.", Meldungsfarbe.grün)
            BGWDown_Order_Status = BGW_Status.FERTIG
        Else
            ' Any other result is treated as failure, but unlike the exception branch nothing is
            ' written to the error log.
            Meldung = "Ein Fehler ist bei Down_Order aufgetreten. Bitte prüfen Sie das Protokoll und / oder mailen Sie es zur Überprüfung an Allerex."
            Abgleich_DGVStatus_Eintragen(DGVStatustabelle.BESTELLUNG, Meldung, Meldungsfarbe.rot)

            MessageBox.Show(Meldung, "FEHLER", MessageBoxButtons.OK, MessageBoxIcon.Error)
            BGWDown_Order_Status = BGW_Status.ABBRUCH
        End If


    End Sub

#End Region

#Region "BGWDown_Order_Versandstatus"

    ''' <summary>
    ''' Runs on the worker thread, so all feedback goes through ReportProgress with the single
    ''' BGWStatus object, which is mutated again before every report.
    ''' </summary>
    Private Sub BGWDown_Versandstatus_DoWork(sender As Object, e As DoWorkEventArgs) Handles BGWDown_Versandstatus.DoWork
        Dim SQLString As String = ""

        'Initialisierungen
        Dim BGWDown As BackgroundWorker = CType(sender, BackgroundWorker)
        Dim BGWStatus As New BGWProgress

        Dim VersandDataRow As DataRow
        Dim OXID As String = ""
        Dim Vorgangnr As String = ""

        Dim Paketnummern As String = ""
        Dim MaxDatum As Date

        Dim Nr As String
        Dim Anz As Integer = 0
        Dim count As Integer = 0

        ' Reads settings from the parameter hash: the first document type is converted to Integer
        ' implicitly, the second falls back to 0 (meaning not used), and VersandUseHyDat chooses
        ' between the HyDat and Dat date fields and the written date format.
        Dim VersandVorgangart As Integer = FBHashGetProgrammParameter("VersandVorgangartArchiv", FBProgramParameterType.STRING)
        Dim VersandVorgangart2 As Integer = IntegerNotDBNull(FBHashGetProgrammParameter("VersandVorgangart2Archiv", FBProgramParameterType.STRING), 0)
        Dim VersandUseHyDat As Boolean = FBHashGetProgrammParameter("VersandUseHyDat", FBProgramParameterType.BOOLEAN)

        'Meldung
        Meldung = "--------------   Versandstatus prüfen   --------------"

        Protokoll.WriteEntryProcedure(Meldung, 999)

        'Status der Anzeige = 0%
        BGWStatus.Art = BGWProgressArt.FORTSCHRITTSANZEIGE
        BGWStatus.Counter = 0 : BGWStatus.Rekordanzahl = 0 : BGWStatus.Labeltext = "Versandstatus..."
        ' The first report has Rekordanzahl 0, so the form shows only "Versandstatus..." without a
        ' counter.
        BGWDown.ReportProgress(0, BGWStatus)

        'check the settings if everything is ok for version

        If Not BPVorgangarten_Hash.ContainsKey(VersandVorgangart) Then
            ' An unknown document type is reported as FEHLER and the run jumps to ENDE, which
            ' still sets Result to 100.
            Meldung = "Die Vorgangart, nach der im Vorgangarchiv bzgl. Versandstatus gesucht werden soll existiert nicht (Einstellungen -> Vorgang ->Versand)"
            Protokoll.WriteErrorEntry(Meldung)
            BGWStatus.Art = BGWProgressArt.FEHLER
            BGWStatus.Meldung = Meldung
            BGWDown.ReportProgress(0, BGWStatus)
            GoTo ENDE
        End If

        ' The second type is validated only when it is set and differs from the first, e.g. 5 with
        ' 0 or 5 with 5 skips this check.
        If (VersandVorgangart <> VersandVorgangart2) And Not (VersandVorgangart2 = 0) Then
            If Not BPVorgangarten_Hash.ContainsKey(VersandVorgangart2) Then
                Meldung = "Die Vorgangart (2), nach der im Vorgangarchiv bzgl. Versandstatus gesucht werden soll existiert nicht (Einstellungen -> Vorgang ->Versand)"
                Protokoll.WriteErrorEntry(Meldung)
                BGWStatus.Art = BGWProgressArt.FEHLER
                BGWStatus.Meldung = Meldung
                BGWDown.ReportProgress(0, BGWStatus)
                GoTo ENDE
            End If
        End If


        ' A left join with the 'versandstatus' condition inside ON, plus WHERE
        ' `shopconnect`.`oxid` is null, yields only orders without a marker row; moving that
        ' condition into WHERE would leave no rows.
        SQLString = "SELECT "
        SQLString &= " `oxorder`.`OXID`,"
        SQLString &= " `oxorder`.`OXORDERNR`,"
        SQLString &= " `oxorder`.`OXBILLEMAIL`,"
        SQLString &= " `shopconnect`.`screference`,"
        SQLString &= " `shopconnect`.`oxreffieldname`"
        SQLString &= " FROM"
        SQLString &= " `oxorder`"
        SQLString &= " LEFT OUTER JOIN `shopconnect` ON (`oxorder`.`OXID` = `shopconnect`.`oxid` and shopconnect.screference ='versandstatus')"
        SQLString &= " WHERE "
        SQLString &= " `shopconnect`.`oxid` is null"


        ' The full SQL text is logged only when running in the IDE.
        If IsIde() Then Protokoll.WriteEntry(SQLString, 999)

        ' Fills table OXVERSANDSTATUS of the shared MySQLDataset; if the table is not there
        ' afterwards, the Rows access below throws and is handled by the Catch.
        MySQLFillDataset("OXVERSANDSTATUS", 470, "", SQLString, "")

        Try
            Anz = MySQLDataset.Tables("OXVERSANDSTATUS").Rows.Count
        Catch ex As Exception

            Meldung = "Ein Fehler ist aufgetreten beim Versuch den Versandstatus zu prüfen: " & ex.Message & vbNewLine & SQLString
            Protokoll.WriteEntryProcedure(Meldung, 999)
            BGWStatus.Art = BGWProgressArt.DGVSTATUSMELDUNG
            BGWStatus.DGVStatusmeldung = Meldung
            BGWDown.ReportProgress(0, BGWStatus)
            GoTo ENDE
        End Try


        ' With no unmarked orders, a status message is sent and the run ends with Result 100.
        If MySQLDataset.Tables("OXVERSANDSTATUS").Rows.Count = 0 Then
            Meldung = "Keine neuen Bestellungen gefunden, deren Versandstatus nicht schon geprüft wurden"
            Protokoll.WriteEntryProcedure(Meldung, 999)
            BGWStatus.Art = BGWProgressArt.DGVSTATUSMELDUNG
            BGWStatus.DGVStatusmeldung = Meldung
            BGWDown.ReportProgress(0, BGWStatus)
            GoTo ENDE
        End If


        ' Cancellation is checked here once and again after each order; on cancel Exit Sub leaves
        ' e.Result unset.
        If BGWDown.CancellationPending Then
            e.Cancel = True
            Exit Sub
        Else

            Anz = MySQLDataset.Tables("OXVERSANDSTATUS").Rows.Count
            count = 0
            BGWStatus.Art = BGWProgressArt.FORTSCHRITTSANZEIGE
            BGWStatus.Counter = count
            BGWStatus.Rekordanzahl = Anz
            BGWStatus.Labeltext = "Versandstatus:"
            ' The percentage is computed with floating division and converted to Integer, e.g. 1 *
            ' 100 / 3 = 33.3 becomes 33; Anz is at least 1 here because empty results already
            ' jumped to ENDE.
            BGWDown.ReportProgress(count * 100 / Anz, BGWStatus)

            Meldung = Anz.ToString & " Status werden geprüft."
            Protokoll.WriteEntryProcedure(Meldung, 999)


            ' Each order row goes through the same steps: find document number(s), read the
            ' shipping archive, update the order, write the marker, report progress.
            For Each VersandDataRow In MySQLDataset.Tables("OXVERSANDSTATUS").Rows
                OXID = VersandDataRow.Item("OXID").ToString
                Vorgangnr = ""
                ' The lookup pattern is: reset the cursor, select the WShopID index, enter key
                ' mode, fill WShopID and Art, then GotoKey; first with the "SCO:" prefix, then
                ' with the bare OXID.
                BPVorgangarchiv.First()
                BPVorgangarchiv.Indices("WShopID").Select()
                BPVorgangarchiv.SetKey()
                BPVorgangarchiv.Fields("WShopID").AsString = "SCO:" & OXID
                BPVorgangarchiv_Art.AsInteger = VersandVorgangart
                If Not BPVorgangarchiv.GotoKey() Then
                    'versuche über oxid ohne SCO zu suchen - die älteren Vorgänge haben nur die Oxid, es wurde erst "SCO:" ergänzt.
                    BPVorgangarchiv.First()
                    BPVorgangarchiv.Indices("WShopID").Select()
                    BPVorgangarchiv.SetKey()
                    BPVorgangarchiv.Fields("WShopID").AsString = OXID
                    BPVorgangarchiv_Art.AsInteger = VersandVorgangart
                    If Not BPVorgangarchiv.GotoKey() Then
                        Meldung = "zur Oxid Bestellung: " & VersandDataRow.Item("OXORDERNR").ToString & " (" & VersandDataRow.Item("OXBILLEMAIL").ToString & ") kann kein Vorgang (1) im Archiv gefunden werden"
                    Else
                        ' Vorgangnr is set only from a matched record, so it stays empty when both
                        ' lookups fail.
                        Vorgangnr = StringNOTDBNull(BPVorgangarchiv_Belegnr.Text, "")
                        Meldung = "Belegnummer:" & Vorgangnr & " gefunden - dazu wird nun das Versandarchiv durchsucht."
                    End If
                Else
                    Vorgangnr = StringNOTDBNull(BPVorgangarchiv_Belegnr.Text, "")
                    Meldung = "Belegnummer:" & Vorgangnr & " gefunden - dazu wird nun das Versandarchiv durchsucht."
                End If

                Nr = ""
                'Prüfen wir noch auf weitere Vorgangnr2 
                Dim Vorgangnr2 As String = ""


                ' The second document type is searched only when it is configured and differs from
                ' the first; this lookup sets KeyFieldCount to 2 explicitly before filling the key
                ' fields.
                If VersandVorgangart2 <> 0 And (Not (VersandVorgangart2 = VersandVorgangart)) Then
                    BPVorgangarchiv.First()
                    BPVorgangarchiv.Indices("WShopID").Select()
                    BPVorgangarchiv.SetKey()
                    BPVorgangarchiv.KeyFieldCount = 2
                    BPVorgangarchiv.Fields("WShopID").AsString = "SCO:" & OXID.ToString
                    BPVorgangarchiv_Art.AsInteger = VersandVorgangart2

                    If Not BPVorgangarchiv.GotoKey() Then
                        'versuche über oxid ohne SCO zu suchen - die älteren Vorgänge haben nur die Oxid, es wurde erst "SCO:" ergänzt.
                        BPVorgangarchiv.First()
                        BPVorgangarchiv.Indices("WShopID").Select()
                        BPVorgangarchiv.SetKey()
                        BPVorgangarchiv.Fields("WShopID").AsString = OXID
                        BPVorgangarchiv_Art.AsInteger = VersandVorgangart2

                        If Not BPVorgangarchiv.GotoKey() Then
                            Meldung = "zur Oxid Bestellung: " & VersandDataRow.Item("OXORDERNR").ToString & " (" & VersandDataRow.Item("OXBILLEMAIL").ToString & ") kann kein Vorgang (2) im Archiv gefunden werden"
                        Else
                            Vorgangnr2 = StringNOTDBNull(BPVorgangarchiv_Belegnr.Text, "")
                            Meldung = "Belegnummer:" & Vorgangnr2 & " gefunden - dazu wird nun das Versandarchiv durchsucht."
                        End If
                    Else
                        Vorgangnr2 = StringNOTDBNull(BPVorgangarchiv_Belegnr.Text, "")
                        Meldung = "Belegnummer:" & Vorgangnr2 & " gefunden - dazu wird nun das Versandarchiv durchsucht."
                    End If
                End If


                ' Without any document number the order is skipped but still counted, and no
                ' marker is written, so it is selected again on the next run.
                If Vorgangnr = "" And Vorgangnr2 = "" Then
                    Meldung = "zur Oxid Bestellung: " & VersandDataRow.Item("OXORDERNR").ToString & " kann kein Vorgang im Archiv gefunden werden --> Versandstatus kann nicht ermittelt werden."
                    Protokoll.WriteEntryProcedure(Meldung, 999)
                    GoTo naechste_Bestellung
                End If


                Meldung = "zur Oxid Bestellung: " & VersandDataRow.Item("OXORDERNR").ToString & " (" & VersandDataRow.Item("OXBILLEMAIL").ToString & ") wird der Versandstatus geprüft BelegNr 1:" & Vorgangnr

                Protokoll.WriteEntry(Meldung, 999)
                Paketnummern = ""
                ' MaxDatum starts at 1900-01-01, the same value used for empty archive dates, so
                ' it stays there when no record has a date.
                MaxDatum = CDate("01.01.1900")

                ' GotoKey finds the first shipping record for the document number, and the loop
                ' walks the Belegnr index until the number changes or the table ends. For example,
                ' PktNr values "A1", empty and "B2" give "A1,B2," and the newest HyDat or Dat
                ' among them becomes MaxDatum.
                If Vorgangnr <> "" Then

                    'Versandarchiv durchsuchen

                    BPVersandArchiv.Indices("Belegnr").Select()

                    BPVersandArchiv.First()
                    BPVersandArchiv.SetKey()
                    BPVersandarchiv_BelegNr.AsString = Vorgangnr
                    If Not BPVersandArchiv.GotoKey() Then
                        Meldung = "Keine Versandinformationen im Versandarchiv zum Vorgang: " & Vorgangnr & " gefunden."
                        Protokoll.WriteEntryProcedure(Meldung, 999)
                    Else
                        Meldung = "Die Belegnummer: " & Vorgangnr & " wurde im Versandarchiv gefunden."
                        Protokoll.WriteEntryProcedure(Meldung, 999)

                        Do Until BPVersandArchiv.Eof() Or Not (BPVersandarchiv_BelegNr.AsString = Vorgangnr)

                            Nr = StringNOTDBNull(BPVersandArchiv.Fields("PktNr").Text, "")
                            'Paketnummer
                            If Not Nr = "" Then Paketnummern &= Nr & ","

                            'Datum
                            If VersandUseHyDat Then
                                If DateNOTDBNull(BPVersandArchiv.Fields("HyDat").Value, #1/1/1900#) > MaxDatum Then MaxDatum = DateNOTDBNull(BPVersandArchiv.Fields("HyDat").Value, #1/1/1900#)
                            Else
                                If DateNOTDBNull(BPVersandArchiv.Fields("Dat").Value, #1/1/1900#) > MaxDatum Then MaxDatum = DateNOTDBNull(BPVersandArchiv.Fields("Dat").Value, #1/1/1900#)
                            End If
                            BPVersandArchiv.Next()
                        Loop
                    End If
                End If

                ' The second document is read only when the first yielded no package numbers;
                ' MaxDatum is not reset, so dates already taken from the first document remain in
                ' effect.
                If Paketnummern = "" And Vorgangnr2 <> "" Then
                    BPVersandArchiv.Indices("Belegnr").Select()

                    BPVersandArchiv.First()
                    BPVersandArchiv.SetKey()
                    BPVersandarchiv_BelegNr.AsString = Vorgangnr2
                    If Not BPVersandArchiv.GotoKey() Then
                        Meldung = "Keine Versandinformationen im Versandarchiv zum Vorgang: " & Vorgangnr2 & " gefunden."
                        Protokoll.WriteEntryProcedure(Meldung, 999)
                    Else
                        Meldung = "Die Belegnummer: " & Vorgangnr2 & " wurde im Versandarchiv gefunden."
                        Protokoll.WriteEntryProcedure(Meldung, 999)

                        Do Until BPVersandArchiv.Eof() Or Not (BPVersandarchiv_BelegNr.AsString = Vorgangnr2)

                            Nr = StringNOTDBNull(BPVersandArchiv.Fields("PktNr").Text, "")
                            'Paketnummer
                            If Not Nr = "" Then Paketnummern &= Nr & ","

                            'Datum
                            If VersandUseHyDat Then
                                If DateNOTDBNull(BPVersandArchiv.Fields("HyDat").Value, #1/1/1900#) > MaxDatum Then MaxDatum = DateNOTDBNull(BPVersandArchiv.Fields("HyDat").Value, #1/1/1900#)
                            Else
                                If DateNOTDBNull(BPVersandArchiv.Fields("Dat").Value, #1/1/1900#) > MaxDatum Then MaxDatum = DateNOTDBNull(BPVersandArchiv.Fields("Dat").Value, #1/1/1900#)
                            End If
                            BPVersandArchiv.Next()
                        Loop
                    End If
                End If


                ' Removes the trailing comma left by the collecting loops, e.g. "A1,B2," becomes
                ' "A1,B2".
                If Strings.Right(Paketnummern, 1) = "," Then
                    Paketnummern = Strings.Left(Paketnummern, Len(Paketnummern) - 1)
                End If

                'Paketnummern auf gültige Länge prüfen
                If Len(Paketnummern) = 0 Then
                    ' Without package numbers no update and no marker are written, so the order is
                    ' checked again on the next run.
                    Meldung = "Keine Paketnummer gefunden."
                    Protokoll.WriteEntryProcedure(Meldung, 999)
                    GoTo naechste_Bestellung
                End If

                'Hochkommata entfernen
                Paketnummern = Paketnummern.Replace("'", "")

                'Anführungszeichen entfernen
                Paketnummern = Paketnummern.Replace(Chr(34), "")

                'Keine Paketnummern als leerzeichen / längenbegrenzung für Feld
                Paketnummern = Strings.Left(Paketnummern, 128)

                ' The value logged here has already had single and double quotes removed and been
                ' truncated to 128 characters, so a long list can end mid-number or with a comma.
                Meldung = "gefundene Paketnummer(n): " & Paketnummern
                Protokoll.WriteEntryProcedure(Meldung, 999)

                ' With HyDat the send date is written with time, otherwise date only, e.g.
                ' 2020-03-05 14:30:00 versus 2020-03-05; if no date was found, 1900-01-01 is
                ' written.
                If VersandUseHyDat Then
                    SQLString = "Update oxorder set OXTRACKCODE = '" & MySqlHelper.EscapeString(Paketnummern) & "', OXSENDDATE = '" & Format(MaxDatum, "yyyy-MM-dd HH:mm:ss") & "' where oxid='" & MySqlHelper.EscapeString(OXID) & "';"
                Else
                    SQLString = "Update oxorder set OXTRACKCODE = '" & MySqlHelper.EscapeString(Paketnummern) & "', OXSENDDATE = '" & Format(MaxDatum, "yyyy-MM-dd") & "' where oxid='" & MySqlHelper.EscapeString(OXID) & "';"
                End If
                ' The update statement is logged at level 10, unlike the level 999 entries
                ' elsewhere.
                Protokoll.WriteEntryProcedure(SQLString, 10)

                ' The marker is inserted only when the update succeeded; its screference
                ' 'versandstatus' matches the join condition of the selection query, which
                ' excludes the order from later runs.
                If MySQLExecuteSQLNonQuery(SQLString, False) Then
                    SQLString = "insert into shopconnect (oxtable,oxid,oxreffieldname,oxrefid,screference) values "
                    SQLString &= " ("
                    SQLString &= "'oxorder',"
                    SQLString &= "'" & MySqlHelper.EscapeString(OXID) & "',"
                    SQLString &= "'',"
                    SQLString &= "'',   "
                    SQLString &= "'versandstatus');"
                    MySQLExecuteSQLNonQuery(SQLString, False)
                End If

' Reached by orders that were processed and by both skip paths, so each order advances the counter
' exactly once.
naechste_Bestellung:
                If BGWDown.CancellationPending Then
                    e.Cancel = True
                    Exit Sub
                End If

                count += 1
                BGWStatus.Art = BGWProgressArt.FORTSCHRITTSANZEIGE
                BGWStatus.Counter = count
                BGWStatus.Rekordanzahl = Anz
                BGWStatus.Labeltext = "Versandstatus:"
                ' With Anz = 4 the reports after each order are 25, 50, 75 and 100 percent.
                BGWDown.ReportProgress(count * 100 / Anz, BGWStatus)

            Next

        End If

ENDE:
        ' Set on every path that reaches ENDE, including invalid settings, a failed query and an
        ' empty result, so only cancellation or a thrown exception yields anything other than 100.
        e.Result = 100
    End Sub


#End Region

#End Region

End Class
