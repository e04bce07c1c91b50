' Updates the shop status of orders in the MySQL oxorder table on a background worker, using the
' rule rows of the Ablaufbestellstatus table. DoWork loads the rules ordered by pos and fetches
' each order whose oxfolder is not a status flagged CHECKNEVERAGAIN. For each order it tries the
' rules in order until one passes the active-document, archive and shipping checks, then writes
' that rule's ShopStatus back to oxfolder. Storno rules also refresh the change date of every
' article on the archived cancellation document. Progress travels to the UI thread as BGWProgress
' objects through ReportProgress, and RunWorkerCompleted turns the outcome into a status-table
' entry and BGWDown_Bestellungstatus_Status.
Imports System.ComponentModel
Imports MySql.Data.MySqlClient


Partial Public Class FrmAbgleich
    Inherits System.Windows.Forms.Form

#Region "Abgleich - BGWorker"
    ''' <summary>
    ''' Runs on the worker thread and uses the form's FBDataset, MySQLDataset and BP table objects
    ''' directly. Every path that is not cancelled ends at vorcancelletzmal with Result 100,
    ''' including the early stops for no rules, no order conditions or no orders.
    ''' </summary>
    Private Sub BGWDown_Bestellungstatus_DoWork(sender As Object, e As System.ComponentModel.DoWorkEventArgs) Handles BGWDown_Bestellungstatus.DoWork
        Dim worker As BackgroundWorker = CType(sender, BackgroundWorker)
        Dim SQLstring As String = ""
        Dim SQLstringZahlung As String = ""
        Dim MySQL_Rekordanzahl As Integer = 0
        ' The same BGWProgress instance is passed to every ReportProgress call in this method;
        ' only its fields are changed between reports.
        Dim BGWProgress As mdlAllgemein.BGWProgress = New mdlAllgemein.BGWProgress
        Dim MySQL_Rekord As DataRow = Nothing
        Dim Shop_ID As String = ""
        Dim Shop_AblaufNr As String = ""
        Dim Ablaufbestellstatus As DataRow = Nothing
        Dim Such_Such_Ablaufbestellstatus_Anzahl As Integer = 0
        Dim Bedingung_erfüllt As Boolean = False
        ' Holds the archive check result flag and a document number; both are reset for each rule
        ' before the archive check runs.
        Dim VorgangArchiv_Bedingung As mdlConnectProgramme.BestellstatusVorgangArchivStruktur
        Dim BPBelegArt As Integer = 0
        Dim BPBelegNr As String = ""
        Dim BPBelegNrNeu As String = ""
        Dim BPVorgangArchiv_SatzDatumStorno As DateTime = Now
        Dim BPVorgangArchiv_ErstelltDatumStorno As DateTime = Now
        Dim BPVorgangArchiv_ErstellBzrStorno As String = ""
        Dim IX_AuftragNRStorno As Integer = 0
        Dim ShopVorgangartenIDVV As String = ""
        Dim ShopVorgangartenIDVAVOR As String = ""
        Dim ShopVorgangartenIDVAV As String = ""
        Dim ShopVorgangartenIDVESD As String = ""
        Dim ShopVorgangartenIDVAESDAV As String = ""
        ' The rules are read in pos order, and that order decides the outcome, because the first
        ' rule that passes all checks ends the search for an order.
        SQLstringZahlung = "" &
                "Select * from Ablaufbestellstatus " &
                "order by Ablaufbestellstatus.pos;"

        FBFillDataset("Ablaufbestellstatus", FBDataAdapter_AblaufBestellstatus, "", SQLstringZahlung, "", Nothing, Nothing)
        Try
            ' With zero rules the message goes to the log and to the UI, and the method jumps
            ' straight to the end. An exception while reading the row count is swallowed, and
            ' processing continues.
            If FBDataset.Tables("Ablaufbestellstatus").Rows.Count = 0 Then
                mdlAllgemein.Meldung = "Da stimmt was nicht beim Prüfen vom Ablaufbestellstatus - die Datenbanktabelle kann nicht eingelesen werden oder alle sind auf 'nicht mehr prüfen'"
                mdlAllgemein.Protokoll.WriteErrorEntry(Meldung)
                BGWProgress.Art = BGWProgressArt.MELDUNG
                BGWProgress.Meldung = Meldung
                worker.ReportProgress(0, BGWProgress)
                GoTo vorcancelletzmal
            End If
        Catch ex As Exception
        End Try
        ' The selected columns get an oxorder_ prefix as aliases; the order loop below reads them
        ' by these alias names.
        SQLstring = " SELECT "
#Region "Felder..."
        SQLstring += " oxorder.oxid as oxorder_oxid" & vbNewLine
        SQLstring += " ,oxorder.oxordernr as oxorder_oxordernr" & vbNewLine
        SQLstring += " ,oxorder.oxorderdate as oxorder_orderdate" & vbNewLine
        SQLstring += " ,oxorder.oxfolder as oxorder_oxfolder" & vbNewLine
#End Region
        SQLstring += " FROM  oxorder"
        SQLstring += " where (" & vbNewLine
        ' Each rule flagged CHECKNEVERAGAIN excludes orders already in its status. Example:
        ' flagged statuses A and B give where ((oxorder.oxfolder<>'A') AND
        ' (oxorder.oxfolder<>'B')). Status values are escaped with MySqlHelper.EscapeString before
        ' they are inserted.
        For Each Ablaufbestellstatus In FBDataset.Tables("Ablaufbestellstatus").Rows
            If BooleanNotDBnull(Ablaufbestellstatus("CHECKNEVERAGAIN"), False) = True Then
                SQLstring += "(oxorder.oxfolder<>'" & MySqlHelper.EscapeString(StringNOTDBNull(Ablaufbestellstatus("SHOPSTATUS"), "").ToString) & "')"
                SQLstring += " AND "
                Such_Such_Ablaufbestellstatus_Anzahl += 1
            End If
        Next

        ' Removes the final five-character " AND " and closes the parenthesis. If no rule was
        ' flagged, nothing is removed and the text still ends with the open "where (", which the
        ' check below catches.
        If SQLstring.EndsWith(" AND ") Then
            SQLstring = Strings.Left(SQLstring, SQLstring.Length - 5)
            SQLstring += ")"
        End If
        If worker.CancellationPending = True Then
            e.Cancel = True
            Exit Sub
        End If
        ' Without any flagged rule there is no usable WHERE clause, so the error is logged and the
        ' order query is never run.
        If SQLstring.EndsWith("where (" & vbNewLine) = True Then
            mdlAllgemein.Meldung = "Es sind keine Bedingungen hinterlegt, wie der Bestellstatus ermittelt werden kann."
            mdlAllgemein.Protokoll.WriteErrorEntry(Meldung)
            GoTo vorcancelletzmal
        End If
        mdlAllgemein.Protokoll.WriteEntry(SQLstring, 10)
        MySQLFillDataset("OXORDER", MySQLDataAdapter_OXOrder, "", SQLstring, "")

        ' A missing OXORDER table after the fill counts as zero orders instead of raising.
        Try
            MySQL_Rekordanzahl = MySQLDataset.Tables("OXORDER").Rows.Count
        Catch ex As Exception
            MySQL_Rekordanzahl = 0
        End Try
        mdlAllgemein.Meldung = "---------- " & MySQL_Rekordanzahl.ToString & " Bestellungstatus werden geprüft ----------"
        mdlAllgemein.Protokoll.WriteEntryProcedure(Meldung, 999)
        mdlAllgemein.Meldung = MySQL_Rekordanzahl.ToString & " Bestellungstatus werden geprüft."
        BGWProgress.Art = BGWProgressArt.MELDUNG
        BGWProgress.Meldung = Meldung
        worker.ReportProgress(0, BGWProgress)

        ' No matching orders means there is nothing to evaluate, so processing skips to the end.
        If MySQL_Rekordanzahl = 0 Then GoTo vorcancelletzmal
        For Each MySQL_Rekord In MySQLDataset.Tables("OXORDER").Rows

            ' BPBelegNrNeu is cleared for each order, so the oxfolder update after the rule loop
            ' only happens when a rule matched this order.
            Shop_AblaufNr = StringNOTDBNull(MySQL_Rekord("oxorder_oxordernr"), "")
            Shop_ID = StringNOTDBNull(MySQL_Rekord("oxorder_oxid"), "")
            BPBelegNrNeu = ""
            mdlAllgemein.Meldung = "-----  Geprüft wird die Shopbestellung: " & Shop_AblaufNr & " --------------------------------------------"
            mdlAllgemein.Protokoll.WriteEntryProcedure(Meldung, 999)
            ' Evaluates the rules for one order; the first rule that passes every check sets the
            ' new status and leaves the loop at the Exit For after the storno block.
            For Each Ablaufbestellstatus In FBDataset.Tables("Ablaufbestellstatus").Rows
                Try
                    ' Inactive rules are skipped. A value that cannot be read as a boolean also
                    ' skips the rule, through the Catch.
                    If BooleanNotDBnull(Ablaufbestellstatus("INAKTIV"), False) = True Then
                        mdlAllgemein.Meldung = "Bestellstatus für '" & StringNOTDBNull(Ablaufbestellstatus("ShopStatus"), "") & "' soll nicht geprüft."
                        mdlAllgemein.Protokoll.WriteEntryProcedure(Meldung, 999)
                        Continue For
                    Else
                        mdlAllgemein.Meldung = "Bestellstatus für '" & StringNOTDBNull(Ablaufbestellstatus("ShopStatus"), "") & "' wird geprüft."
                        mdlAllgemein.Protokoll.WriteEntryProcedure(Meldung, 999)
                    End If
                Catch ex As Exception
                    mdlAllgemein.Meldung = "Inaktiv kann nicht aufgelöst werden."
                    mdlAllgemein.Protokoll.WriteErrorEntry(Meldung)
                    Continue For
                End Try

                Bedingung_erfüllt = False
                VorgangArchiv_Bedingung.BedingungVorgangArchiv_erfüllt = False
                VorgangArchiv_Bedingung.BPBelegNr = ""
                ' The six Vorgangart columns default to the marker "-----" when null. Here they
                ' only decide whether the rule has anything to check at all.
                Dim ShopVorgangartenIDVORG As String = StringNOTDBNull(Ablaufbestellstatus("VVART"), "-----")
                ShopVorgangartenIDVV = StringNOTDBNull(Ablaufbestellstatus("VVARTOR"), "-----")
                ShopVorgangartenIDVAVOR = StringNOTDBNull(Ablaufbestellstatus("VAVART"), "-----")
                ShopVorgangartenIDVAV = StringNOTDBNull(Ablaufbestellstatus("VAVARTOR"), "-----")
                ShopVorgangartenIDVESD = StringNOTDBNull(Ablaufbestellstatus("VSDVAVART"), "-----")
                ShopVorgangartenIDVAESDAV = StringNOTDBNull(Ablaufbestellstatus("VSDAVAVART"), "-----")

                ' A rule with all six Vorgangart columns unset is skipped without calling any
                ' check.
                If ShopVorgangartenIDVORG = "-----" And ShopVorgangartenIDVV = "-----" And ShopVorgangartenIDVAVOR = "-----" And
                ShopVorgangartenIDVESD = "-----" And ShopVorgangartenIDVAESDAV = "-----" And ShopVorgangartenIDVAV = "-----" Then
                    mdlAllgemein.Meldung = "Bestellstatus für '" & StringNOTDBNull(Ablaufbestellstatus("ShopStatus"), "") & "' wird nicht geprüft. Keine zu prüfende Vorgangart hinterlegt."
                    mdlAllgemein.Protokoll.WriteEntryProcedure(Meldung, 999)
                    Continue For
                End If


                ' Active-document check: the primary settings are tried first (False), then the
                ' 'oder' alternative (True); either one passing is enough.
                Bedingung_erfüllt = BestellstatusPruefenVorgang(Ablaufbestellstatus, Shop_ID, Shop_AblaufNr, False)
                If Bedingung_erfüllt = False Then
                    mdlAllgemein.Meldung = "Die Prüfung in den aktiven Vorgängen hat für die oberen Einstellungen keine Übereinstimmung gefunden - nun wird der 'oder' Vorgang geprüft."
                    mdlAllgemein.Protokoll.WriteEntryProcedure(Meldung, 10)
                    Bedingung_erfüllt = BestellstatusPruefenVorgang(Ablaufbestellstatus, Shop_ID, Shop_AblaufNr, True)
                End If
                If Bedingung_erfüllt = False Then
                    mdlAllgemein.Meldung = "Die Suche in den aktiven Vorgängen hat zu dem Ergebnis geführt, dass die Bedingung NICHT erfüllt ist - weitere Prüfungen finden zu diesem Status nicht statt."
                    mdlAllgemein.Protokoll.WriteEntryProcedure(Meldung, 10)
                End If
                If Bedingung_erfüllt = False Then Continue For
                mdlAllgemein.Meldung = "Die eingestellten Bedingungen für den aktiven Vorgang treffen zu - weitere Prüfungen finden statt."
                mdlAllgemein.Protokoll.WriteEntryProcedure(Meldung, 10)

                ' The archive check follows the same pattern: the primary settings first, then the
                ' 'oder' alternative if the primary settings fail.
                VorgangArchiv_Bedingung = BestellstatusPruefenVorgangArchiv(Ablaufbestellstatus, Shop_ID, Shop_AblaufNr, False)
                If VorgangArchiv_Bedingung.BedingungVorgangArchiv_erfüllt = False Then
                    mdlAllgemein.Meldung = "Die Prüfung im Vorgangarchiv hat für die oberen Einstellungen keine Übereinstimmung gefunden - nun wird der 'oder' Vorgang im Archiv geprüft."
                    mdlAllgemein.Protokoll.WriteEntryProcedure(Meldung, 10)
                    VorgangArchiv_Bedingung = BestellstatusPruefenVorgangArchiv(Ablaufbestellstatus, Shop_ID, Shop_AblaufNr, True)
                End If
                If VorgangArchiv_Bedingung.BedingungVorgangArchiv_erfüllt = False Then
                    mdlAllgemein.Meldung = "Die Prüfung im Vorgangarchiv hat zu dem Ergebnis geführt, dass die Bedingung NICHT erfüllt ist - weitere Prüfungen finden zu diesem Status nicht statt."
                    mdlAllgemein.Protokoll.WriteEntryProcedure(Meldung, 10)
                    Continue For
                End If
                mdlAllgemein.Meldung = "Die eingestellten Bedingungen für den archivierten Vorgang treffen zu - weitere Prüfungen finden statt."
                mdlAllgemein.Protokoll.WriteEntryProcedure(Meldung, 10)

                ' Unlike the two checks above, the shipping check must pass both the False and the
                ' True call; a failure of either skips the rule.
                Dim bpversandstorno As Boolean = BestellstatusPruefenVersand(Ablaufbestellstatus, Shop_ID, Shop_AblaufNr, False)
                If bpversandstorno = False Then
                    mdlAllgemein.Meldung = "Die eingestellten Bedingungen für den Versand treffen nicht zu - weitere Prüfungen finden zu diesem Status nicht statt."""
                    mdlAllgemein.Protokoll.WriteEntryProcedure(Meldung, 10)
                    Continue For
                End If
                bpversandstorno = BestellstatusPruefenVersand(Ablaufbestellstatus, Shop_ID, Shop_AblaufNr, True)
                If bpversandstorno = False Then
                    mdlAllgemein.Meldung = "Die eingestellten Bedingungen für das Versandarchiv treffen nicht zu - weitere Prüfungen finden zu diesem Status nicht statt."""
                    mdlAllgemein.Protokoll.WriteEntryProcedure(Meldung, 10)
                    Continue For
                End If

#Region "Prüfungen sind durchgelaufen... alle eingestellten Bedingungen treffen zu - nun kann die Konstruktion und die Buchungen angestoßen werden..."
                ' The new status is recorded before the storno handling. Even when no cancellation
                ' document is found and the loop exits early, the order still gets this status.
                BPBelegNrNeu = StringNOTDBNull(Ablaufbestellstatus("ShopStatus"), "")
                ' For storno rules the archived document is found by the WSHOPID key "SCO:" plus
                ' the trimmed shop id, with the document type taken from VAVART through Val; an
                ' empty VAVART gives type 0.
                If BooleanNotDBnull(Ablaufbestellstatus("IstStorno"), False) = True Then
                    BPBelegArt = Val(StringNOTDBNull(Ablaufbestellstatus("VAVART"), ""))
                    BPVorgangarchiv.Indices("WSHOPID").Select()
                    BPVorgangarchiv.SetKey()
                    BPVorgangarchiv.Fields("WSHOPID").AsString = "SCO:" & Shop_ID.Trim
                    BPVorgangArchiv_Art.AsInteger = BPBelegArt
                    If BPVorgangarchiv.GotoKey Then
                        BPBelegNr = StringNOTDBNull(BPVorgangArchiv_Belegnr.Text, "")
                        mdlAllgemein.Meldung = "Der Stornobeleg, der gefunden wurde hat die Belegnr: " & BPBelegNr
                        mdlAllgemein.Protokoll.WriteEntryProcedure(Meldung, 999)
                    Else
                        mdlAllgemein.Meldung = "Es konnte kein Stornobeleg im Archiv gefunden werden..."
                        mdlAllgemein.Protokoll.WriteEntryProcedure(Meldung, 999)
                        Exit For
                    End If
                    ' Setting KeyFieldCount to 1 makes GotoKey match on document number alone. The
                    ' loop then reads positions while the number stays the same and the end of the
                    ' table has not been reached.
                    BPVorgangpositionArchiv.Indices("Nr").Select()
                    BPVorgangpositionArchiv.SetKey()
                    BPVorgangpositionArchiv.KeyFieldCount = 1
                    BPVorgangPositionArchiv_Belegnr.AsString = BPBelegNr
                    If BPVorgangpositionArchiv.GotoKey Then
                        While BPVorgangPositionArchiv_Belegnr.Text = BPBelegNr And BPVorgangpositionArchiv.Eof = False
                            ' Looks up each position's article in the current article table;
                            ' articles that no longer exist are only logged.
                            BPArtikel.Indices("Nr").Select()
                            BPArtikel.SetKey()
                            BPARTIKEL_ARTNR.AsString = StringNOTDBNull(BPVorgangPositionArchiv_ArtNr.Text, "")
                            If BPArtikel.GotoKey Then
                                ' The article's own creation date and creator are read first and
                                ' passed to SetSatzDatum again, so only the last-change date moves
                                ' to now.
                                BPVorgangArchiv_SatzDatumStorno = CDate(BPArtikel.Fields("ErstDat").Value)
                                BPVorgangArchiv_ErstelltDatumStorno = Now
                                BPVorgangArchiv_ErstellBzrStorno = BPArtikel.Fields("ErstBzr").Text
                                ' An empty return from BPArtikel_Edit is treated as success, and
                                ' only then are the dates set and the record posted.
                                If BPArtikel_Edit() = "" Then
                                    BPArtikel.AutoSetSatzDatum = True
                                    BPArtikel.SetupLtzAendDat(Now)
                                    BPArtikel.SetSatzDatum(BPVorgangArchiv_SatzDatumStorno, BPVorgangArchiv_ErstellBzrStorno, BPVorgangArchiv_ErstelltDatumStorno, "SC")
                                    BPArtikel.Post()
                                    mdlAllgemein.Meldung = "Bei der Artikelnummer: " & StringNOTDBNull(BPVorgangPositionArchiv_ArtNr.Text, "") & " wurde das letzte Änderungsdatum auf jetzt gesetzt."
                                    mdlAllgemein.Protokoll.WriteEntryProcedure(Meldung, 999)
                                Else
                                    mdlAllgemein.Meldung = "Fehler bei der Artikelnummer: " & StringNOTDBNull(BPVorgangPositionArchiv_ArtNr.Text, "") & " konnte das letzte Änderungsdatum nicht gesetzt werden."
                                    mdlAllgemein.Protokoll.WriteEntryProcedure(Meldung, 999)
                                End If
                            Else
                                mdlAllgemein.Meldung = "Die Artikelnummer: " & StringNOTDBNull(BPVorgangPositionArchiv_ArtNr.Text, "") & " aus dem Vorgangarchiv: " & BPBelegNr & " kann nicht mehr bei den aktuellen Artikeln gefunden werden."
                                mdlAllgemein.Protokoll.WriteEntry(Meldung, 999)
                            End If
                            ' Without this Next, the While condition would never change and the
                            ' loop would not end.
                            BPVorgangpositionArchiv.Next()
                        End While
                    End If
                End If
                ' Ends the rule loop for this order once a rule has passed every check.
                Exit For
#End Region
            Next
            ' Writes the matched status to oxfolder for this order only, keyed by oxid, with both
            ' values escaped.
            If BPBelegNrNeu <> "" Then
                mdlAllgemein.Protokoll.WriteEntryProcedure("Neuer Status für diese Bestellung: " & BPBelegNrNeu & vbNewLine & "------------------------------", 999)
                SQLstring = "Update oxorder set oxorder.oxfolder = '" & MySqlHelper.EscapeString(BPBelegNrNeu) & "' where oxorder.oxid = '" & MySqlHelper.EscapeString(MySQL_Rekord("oxorder_oxid").ToString) & "';"
                MySQLExecuteSQLNonQuery(SQLstring, False)
            End If
            ' Cancellation is checked once per order, after its status update. Percent example: 3
            ' of 12 orders gives 3*100/12 = 25; 1 of 8 gives 12.5, which the implicit Integer
            ' conversion rounds to the even value 12.
            If worker.CancellationPending = True Then
                e.Cancel = True
                Exit Sub
            Else
                IX_AuftragNRStorno += 1
                BGWProgress.Art = BGWProgressArt.FORTSCHRITTSANZEIGE
                BGWProgress.Counter = IX_AuftragNRStorno
                BGWProgress.Rekordanzahl = MySQL_Rekordanzahl
                BGWProgress.Labeltext = "Bestellstatus..."
                If MySQL_Rekordanzahl > 0 Then worker.ReportProgress(IX_AuftragNRStorno * 100 / MySQL_Rekordanzahl, BGWProgress)
            End If
        Next
' Shared end point for the normal finish and the early stops; a pending cancellation still wins
' over the result.
vorcancelletzmal:
        If worker.CancellationPending = True Then
            e.Cancel = True
            Exit Sub
        End If
        ' RunWorkerCompleted treats the value 100 as a successful run.
        e.Result = 100
    End Sub

    ''' <summary>
    ''' Runs on the UI thread and dispatches on BGWProgress.Art. Reports of kind MELDUNG, which
    ''' DoWork sends, have no Case here and change nothing on screen.
    ''' </summary>
    Private Sub BGWDown_Bestellungstatus_ProgressChanged(sender As Object, e As System.ComponentModel.ProgressChangedEventArgs) Handles BGWDown_Bestellungstatus.ProgressChanged
        Dim BGWProgress As mdlAllgemein.BGWProgress = CType(e.UserState, mdlAllgemein.BGWProgress)
        Select Case BGWProgress.Art
            Case BGWProgressArt.FORTSCHRITTSANZEIGE
                ' The form is refreshed only when the label first becomes visible, not on every
                ' report.
                If LblFortschritt.Visible = False Then
                    LblFortschritt.Visible = True
                    Me.Refresh()
                End If
                If PBarFortschritt.Visible = False Then
                    PBarFortschritt.Visible = True
                End If
                ' With a known total the label shows counter/total, prefixed by Labeltext if that
                ' is not blank; with a total of 0 only Labeltext is shown.
                If BGWProgress.Rekordanzahl > 0 Then
                    If BGWProgress.Labeltext.Trim <> "" Then
                        LblFortschritt.Text = BGWProgress.Labeltext & " - " & BGWProgress.Counter & "/" & BGWProgress.Rekordanzahl
                    Else
                        LblFortschritt.Text = BGWProgress.Counter & "/" & BGWProgress.Rekordanzahl
                    End If
                Else
                    LblFortschritt.Text = BGWProgress.Labeltext
                End If
                ' A percentage above the bar's Maximum is clamped to one below it. Example:
                ' Maximum 100 and 101 percent gives 99; values up to Maximum are shown as they
                ' are.
                If e.ProgressPercentage > PBarFortschritt.Maximum Then
                    PBarFortschritt.Value = PBarFortschritt.Maximum - 1
                Else
                    PBarFortschritt.Value = e.ProgressPercentage
                End If
            ' Adds a neutral row to the order status table and writes the same text to the log.
            Case BGWProgressArt.DGVSTATUSMELDUNG
                Abgleich_DGVStatus_Eintragen(DGVStatustabelle.BESTELLUNG, BGWProgress.DGVStatusmeldung, meldungsfarbe.neutral)
                mdlAllgemein.Protokoll.WriteEntryProcedure(BGWProgress.DGVStatusmeldung, 999)
            ' Errors get a red row and an error log entry prefixed with the worker name.
            Case BGWProgressArt.FEHLER
                Abgleich_DGVStatus_Eintragen(DGVStatustabelle.BESTELLUNG, BGWProgress.Meldung, meldungsfarbe.rot)
                mdlAllgemein.Protokoll.WriteErrorEntry("BGWDown_Bestellungstatus:" & BGWProgress.Meldung)
            ' These kinds are accepted but do nothing in this handler.
            Case BGWProgressArt.MESSAGEBOX
            Case BGWProgressArt.HINWEISFORMULAR
        End Select
    End Sub

    ''' <summary>
    ''' Runs on the UI thread after DoWork ends. It sets BGWDown_Bestellungstatus_Status to ABBRUCH
    ''' or FERTIG, checking an exception first, then cancellation, then the Result value.
    ''' </summary>
    Private Sub BGWDown_Bestellungstatus_RunWorkerCompleted(sender As Object, e As System.ComponentModel.RunWorkerCompletedEventArgs) Handles BGWDown_Bestellungstatus.RunWorkerCompleted
        LblFortschritt.Text = "Bestellstatus bearbeitet."
        If e.Error IsNot Nothing Then
            Meldung = "Ein Fehler ist bei Down_Bestellstatus aufgetreten. Bitte prüfen Sie das Protokoll und / oder mailen Sie es zur Überprüfung an Allerex."
            Abgleich_DGVStatus_Eintragen(DGVStatustabelle.BESTELLUNG, meldung, meldungsfarbe.rot)
            ' The status table has already received the short text; the details added from here on
            ' go only to the error log and the message box.
            Meldung += vbNewLine
            Meldung += "Message: " & e.Error.Message & vbNewLine
            Meldung += "Stacktrace: " & e.Error.StackTrace.ToString & vbNewLine
            Meldung += "Source: " & e.Error.Source & vbNewLine
            If IsNothing(e.Error.InnerException) = False Then
                meldung += "InnerException: " & e.Error.InnerException.ToString & vbNewLine
            End If
            mdlAllgemein.Protokoll.WriteErrorEntry("BGWDown_Bestellungstatus_RunWorkerCompleted: " & meldung)
            MessageBox.Show(meldung, "FEHLER", MessageBoxButtons.OK, MessageBoxIcon.Stop)
            BGWDown_Bestellungstatus_Status = BGW_Status.ABBRUCH
        ElseIf e.Cancelled Then
            Abgleich_DGVStatus_Eintragen(DGVStatustabelle.BESTELLUNG, "Abbruch", meldungsfarbe.hellrot)
            mdlAllgemein.Protokoll.WriteEntryProcedure("ABBRUCH", 999)
            BGWDown_Bestellungstatus_Status = BGW_Status.ABBRUCH
        Else
            '-----------------Fertig, Spalten wieder sichtbar machen...
            If CInt(e.Result) = 100 Then
                ' Result 100 is the success value set at the end of DoWork; any other value falls
                ' to the error branch below and sets ABBRUCH.
                mdlAllgemein.Protokoll.WriteEntryProcedure("FERTIG", 999)
                Abgleich_DGVStatus_Eintragen(DGVStatustabelle.BESTELLUNG, "Alle Bestellstatus wurden abgeglichen.", meldungsfarbe.grün)
                BGWDown_Bestellungstatus_Status = BGW_Status.FERTIG
            Else
                Meldung = "Ein Fehler ist bei Down_Bestellstatus aufgetreten. Bitte prüfen Sie das Protokoll und / oder mailen Sie es zur Überprüfung an Allerex."
                Abgleich_DGVStatus_Eintragen(DGVStatustabelle.BESTELLUNG, meldung, meldungsfarbe.rot)
                MessageBox.Show(meldung, "FEHLER", MessageBoxButtons.OK, MessageBoxIcon.Error)
                BGWDown_Bestellungstatus_Status = BGW_Status.ABBRUCH
            End If
        End If
    End Sub


#End Region

End Class
