' Runs a fixed sequence of prerequisite checks and shows each result as a graded row in
' DGVBPCheck. The checks cover the BP tables, the Firebird database reached through
' FBConnectToDatabase, the shop's MySQL database, the FTP server and a shop web script.
' Cmdprüfen_Click starts the BackgroundWorker BGWPrecheck and pumps messages until
' BGWPrecheck_RunWorkerCompleted changes BGWPrecheck_Status. Meanwhile BGWPrecheck_DoWork fills a
' BGWPrecheckProgressStruct for each check and hands it through ReportProgress to
' BGWPrecheck_ProgressChanged, which adds the row, moves the progress bar and keeps the summary
' label and traffic-light image. From the final status and label, Cmdprüfen_Click writes the
' PrecheckOK and DBSYNCDATUM program parameters, and CmdSetPrecheckOK_Click lets the user set
' PrecheckOK afterwards.
Imports MySql.Data.MySqlClient
Imports FirebirdSql
Imports FirebirdSql.Data.FirebirdClient

''' <summary>
''' Besides its own three fields, the form works on shared objects such as BPArtikel, BPAdressen,
''' FBDataset, ChilkatFTP, ChilKatHTTP and the variable Meldung. The worker thread in
''' BGWPrecheck_DoWork writes to them, and so do the UI-thread handlers
''' BGWPrecheck_RunWorkerCompleted and CmdSetPrecheckOK_Click, so a change to one of these objects
''' can affect both sides.
''' </summary>
Public Class FrmVoraussetzungenPrüfen

    ''' <summary>
    ''' Only DGVBPCheck_Eintrag_Hinzu reads this DataSet, and it looks up the table DGV_BPCHECKtable
    ''' in it by name. The rows shown during a check do not pass through it:
    ''' BGWPrecheck_ProgressChanged adds them straight to DGVBPCheck.
    ''' </summary>
    Private ReadOnly DGVDataset As New DataSet
    ''' <summary>
    ''' Handshake between Cmdprüfen_Click and BGWPrecheck_RunWorkerCompleted. The click handler sets
    ''' LAEUFT and spins until the completion handler replaces it with FERTIG or ABBRUCH. When the
    ''' click handler finishes, it treats any value other than ABBRUCH as a completed run.
    ''' </summary>
    Private BGWPrecheck_Status As BGW_Status
    ''' <summary>
    ''' True while Cmdprüfen_Click runs with both buttons disabled.
    ''' </summary>
    Private PrecheckLaeuft As Boolean


    ''' <summary>
    ''' Tidies up the main form when this form closes. It closes the settings form Einstform,
    ''' reloads the main form's background image, clears FBHashProgrammParameter and redraws the
    ''' main menu and status bar. Errors from the first two steps are swallowed, so the last three
    ''' steps run even when closing Einstform or reloading the image fails.
    ''' </summary>
    Private Sub FrmVoraussetzungenPrüfen_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        ' A user close is refused while Cmdprüfen_Click is still inside its wait loop.
        If PrecheckLaeuft AndAlso e.CloseReason = CloseReason.UserClosing Then
            e.Cancel = True
            Return
        End If
        ' This point is reached on every close except a user close during a run. A close with
        ' another CloseReason, for example a system shutdown, gets here even while the worker is
        ' still busy.
        Try
            If Not IsNothing(Einstform) Then
                Einstform.Close()
            End If
        Catch ex As Exception

        End Try


        Try
            FrmHauptForm.Hintergrundbild_laden()
        Catch ex As Exception

        End Try

        FBHashProgrammParameter.Clear()
        FrmHauptForm.MenueDarstellung(True, False)
        FrmHauptForm.Statusbar_Eintragen()

    End Sub

    Private Sub FrmVoraussetzungenPrüfen_Load(sender As Object, e As EventArgs) Handles MyBase.Load

    End Sub

    ''' <summary>
    ''' Builds the three grid columns in code: an image column named Grad, a Zieltabelle column and
    ''' a wrapping Ereignis column that fills the remaining width. BGWPrecheck_ProgressChanged adds
    ''' rows by position as (image, table, message), so the column order here must match that call.
    ''' It is called from the Shown handler. A second call would add a second set of columns.
    ''' </summary>
    Private Sub DGVBPCheck_Initialisieren()

        Dim DataGridViewImageColumn1 As New DataGridViewImageColumn
        DGVBPCheck.Columns.Add(DataGridViewImageColumn1)

        ' The header is a single space, so the image column shows no caption. The Sort call below
        ' finds the column by its name, Grad.
        DataGridViewImageColumn1.HeaderText = " "
        DataGridViewImageColumn1.Name = "Grad"
        DataGridViewImageColumn1.Visible = True
        DataGridViewImageColumn1.SortMode = DataGridViewColumnSortMode.Automatic
        ' DisplayedCellsExceptHeader sizes the column to the visible icons and ignores the blank
        ' header.
        DataGridViewImageColumn1.AutoSizeMode = DataGridViewAutoSizeColumnMode.DisplayedCellsExceptHeader


        Dim DataGridViewTextBoxColumn1 As New DataGridViewTextBoxColumn
        DGVBPCheck.Columns.Add(DataGridViewTextBoxColumn1)
        DataGridViewTextBoxColumn1.HeaderText = "Zieltabelle"
        DataGridViewTextBoxColumn1.Name = "Zieltabelle"
        DataGridViewTextBoxColumn1.AutoSizeMode = DataGridViewAutoSizeColumnMode.AllCells
        DataGridViewTextBoxColumn1.SortMode = DataGridViewColumnSortMode.Automatic

        Dim DataGridViewTextBoxColumn2 As New DataGridViewTextBoxColumn
        DGVBPCheck.Columns.Add(DataGridViewTextBoxColumn2)
        DataGridViewTextBoxColumn2.HeaderText = "Ereignis"
        DataGridViewTextBoxColumn2.Name = "Ereignis"
        DataGridViewTextBoxColumn2.AutoSizeMode = DataGridViewAutoSizeColumnMode.Fill
        DataGridViewTextBoxColumn2.SortMode = DataGridViewColumnSortMode.Automatic
        ' WrapMode True together with AutoSizeRowsMode AllCells below lets long multi-line
        ' messages, such as the clock-deviation text, make the row taller instead of being cut
        ' off.
        DataGridViewTextBoxColumn2.DefaultCellStyle.WrapMode = DataGridViewTriState.True

        ' The grid is still empty here. RunWorkerCompleted sorts the rows by their Grad (kept in
        ' each row's Tag) once they exist.
        DGVBPCheck.Sort(DGVBPCheck.Columns("Grad"), System.ComponentModel.ListSortDirection.Descending)

        DGVBPCheck.SelectionMode = DataGridViewSelectionMode.FullRowSelect
        DGVBPCheck.AutoSizeRowsMode = DataGridViewAutoSizeRowsMode.AllCells
        DGVBPCheck.RowHeadersWidthSizeMode = DataGridViewRowHeadersWidthSizeMode.AutoSizeToAllHeaders
        DGVBPCheck.AllowUserToAddRows = False
        DGVBPCheck.AllowUserToDeleteRows = False
        DGVBPCheck.AllowUserToOrderColumns = False
        DGVBPCheck.ShowEditingIcon = False

        DGVBPCheck.ClipboardCopyMode = DataGridViewClipboardCopyMode.Disable

        DGVBPCheck.AllowUserToResizeColumns = True
        DGVBPCheck.AllowUserToResizeRows = False

    End Sub

    ''' <summary>
    ''' Appends a row (status image, grade, table name, message) to DGV_BPCHECKtable in DGVDataset
    ''' and advances the progress bar by one step. Bildnummer picks both the image from ILBPCheck
    ''' and the stored grade, the same way BGWPrecheck_ProgressChanged uses State.Grad. Any failure
    ''' while building or adding the row is swallowed, and the bar advances either way.
    ''' </summary>
    Public Sub DGVBPCheck_Eintrag_Hinzu(Bildnummer As Integer, Tabellenname As String, Eintrag As String)
        Dim DatenRow As DataRow
        Try
            DatenRow = DGVDataset.Tables("DGV_BPCHECKtable").NewRow
            DatenRow.Item("Image") = ILBPCheck.Images(Bildnummer)
            DatenRow.Item("Grad") = Bildnummer
            DatenRow.Item("Zieltabelle") = Tabellenname
            DatenRow.Item("Ereignis") = Eintrag
            DGVDataset.Tables("DGV_BPCHECKtable").Rows.Add(DatenRow)
        Catch ex As Exception

        End Try

        ' When the bar is already full, Maximum is raised first so the increment below stays in
        ' range. For example, Maximum 100 with Value 100 becomes 101 and 101 instead of causing an
        ' out-of-range error.
        If PBarFortschritt.Maximum = PBarFortschritt.Value Then
            PBarFortschritt.Maximum += 1
        End If

        PBarFortschritt.Value += 1

        DGVBPCheck.Refresh()
    End Sub

    ''' <summary>
    ''' Runs one complete check. It resets the labels and the traffic-light image, starts
    ''' BGWPrecheck and keeps the UI thread pumping messages until BGWPrecheck_RunWorkerCompleted
    ''' sets a final status. It then stores the outcome in the program parameters. The Prüfen and
    ''' Exit buttons are disabled for the whole wait, because this handler stays on the call stack
    ''' until the worker ends.
    ''' </summary>
    Private Sub Cmdprüfen_Click(sender As Object, e As EventArgs) Handles cmdprüfen.Click

        Cursor.Current = Cursors.WaitCursor

        ' The label is emptied because BGWPrecheck_ProgressChanged only ever strengthens its text,
        ' from 'alles in Ordnung' to 'Warnungen!' to 'KEINE FREISCHALTUNG'. A leftover text from
        ' an earlier run would otherwise carry over and decide this run's outcome.
        LblFreischaltung.Text = ""
        LblFreischaltung.Visible = True

        LblPrecheck.Text = "Prüfung läuft..."
        LblPrecheck.Visible = True
        LblPrecheck.ForeColor = Color.Black

        ' ILAmpel image 1 is the same image ProgressChanged shows for warnings. It stands for the
        ' running state until the first report arrives.
        PBAmpel.Image = ILAmpel.Images.Item(1)
        PBAmpel.Visible = True

        cmdprüfen.Enabled = False
        CmdExit.Enabled = False
        ' The flag is set after the buttons are disabled and cleared only after the wait loop, so
        ' the FormClosing refusal covers the whole waiting period.
        PrecheckLaeuft = True

        ' Repaints the form at once, because the code below keeps the UI thread busy until the
        ' wait loop starts pumping messages.
        Refresh()

        'ProgressBar wird eingestellt.
        PBarFortschritt.Minimum = 0
        ' Value is reset to 0, but Maximum stays where the previous run left it. That can be above
        ' 100 after ProgressChanged has raised it.
        PBarFortschritt.Value = 0
        PBarFortschritt.Visible = True

        ' A worker left over from a run that ended early is cancelled and waited for, so that
        ' two passes never work on the same tables at once.
        If BGWPrecheck.IsBusy Then
            ' CancelAsync only sets CancellationPending. The old worker stops at its next
            ' CancellationPending check in DoWork, so the loop below can last as long as the check
            ' that is running at that moment.
            BGWPrecheck.CancelAsync()
            Do While BGWPrecheck.IsBusy
                ' IsBusy turns False only when the worker's completion is processed on this
                ' thread, and DoEvents is what lets that happen. The old run's RunWorkerCompleted
                ' also sets BGWPrecheck_Status here, which is why LAEUFT is assigned only further
                ' down.
                Application.DoEvents()
            Loop
            ' Its last report may have set the label again.
            LblFreischaltung.Text = ""
        End If

        'Alles in DGV löschen
        DGVBPCheck.Rows.Clear()
        DGVBPCheck.Refresh()

        ' RunWorkerAsync throws on a worker that is still busy, so a new worker is created
        ' instead. Assigning it to the WithEvents field reconnects the Handles clauses of this
        ' class. The old worker has already been waited for above.
        If BGWPrecheck.IsBusy Then

            BGWPrecheck.Dispose()

            'Hintergrundworkers erstellen
            BGWPrecheck = New System.ComponentModel.BackgroundWorker
            'Hintergrundworker Eigenschaften
            BGWPrecheck.WorkerReportsProgress = True
            ' Both flags are needed. Without WorkerReportsProgress, ReportProgress throws inside
            ' DoWork. Without WorkerSupportsCancellation, CancelAsync in CmdAbbruch_Click throws.
            BGWPrecheck.WorkerSupportsCancellation = True

        End If


        ' LAEUFT is set just before RunWorkerAsync so the wait loop cannot see a stale FERTIG or
        ' ABBRUCH. The Abbruch counter starts at zero so only clicks made during this run count
        ' toward the forced exit.
        BGWPrecheck_Status = BGW_Status.LAEUFT
        Abbruch_Angefordert_Counter = 0
        ' DoWork runs on a thread-pool thread. ProgressChanged and RunWorkerCompleted are
        ' delivered back to this form's thread, and they are processed only while the loop below
        ' calls DoEvents.
        BGWPrecheck.RunWorkerAsync()

        Do While BGWPrecheck_Status = BGW_Status.LAEUFT

            ' Each DoEvents call handles queued progress reports and button clicks, including
            ' CmdAbbruch_Click. The loop ends when RunWorkerCompleted, called from inside this
            ' DoEvents, replaces LAEUFT.
            Application.DoEvents()

            ' The fourth Abbruch click leaves the loop even if the worker is still running. The
            ' status is then still LAEUFT and is treated below as an abort.
            If Abbruch_Angefordert_Counter > 3 Then
                Exit Do
            End If

        Loop

        If BGWPrecheck_Status = BGW_Status.LAEUFT Then
            BGWPrecheck_Status = BGW_Status.ABBRUCH
        End If

        Abbruch_Angefordert_Counter = 0

        CmdExit.Enabled = True
        PrecheckLaeuft = False

        ' Prüfen is enabled again for every outcome here. Only the release path below disables it
        ' again.
        cmdprüfen.Enabled = True
        PBarFortschritt.Visible = False

        Cursor.Current = Cursors.Default


        'DBSync soll unterbunden werden - Nichts geht mehr!!!!!
        If BGWPrecheck_Status = BGW_Status.ABBRUCH Then

            ' On ABBRUCH both labels show the abort, no matter what ProgressChanged wrote during
            ' the run.
            LblPrecheck.Text = "ABBRUCH"
            LblFreischaltung.Text = "ABBRUCH"
            PBAmpel.Image = ILAmpel.Images.Item(2)

            'Hier werden die Programmparameter auf FALSE gesetzt
            FBSetProgrammParameter("PrecheckOK", FBProgramParameterType.BOOLEAN, False, "APPPARAMETER", Nothing)
            ' Day and month are both 01, so the literal means 1 January 1900 whichever of the two
            ' comes first in the current culture. Both failure paths store the same date.
            FBSetProgrammParameter("DBSYNCDATUM", FBProgramParameterType.DATE, CDate("01.01.1900"), "APPPARAMETER", Nothing)

            ' The override button becomes visible so the user can still set PrecheckOK to True by
            ' hand through CmdSetPrecheckOK_Click.
            CmdSetPrecheckOK.Visible = True
        Else
            'Alles gut gelaufen - 
            LblPrecheck.Text = "Prüfung beendet..."
            ' Only BGWPrecheck_ProgressChanged writes this text, for a report whose
            ' KeineFreischaltung was True, and no later report can replace it. So a single
            ' blocking report anywhere in the run withholds the release. Warnings alone, shown as
            ' 'Warnungen!', still lead to PrecheckOK True below.
            If LblFreischaltung.Text = "KEINE FREISCHALTUNG" Then
                'Hier werden die Programmparameter auf FALSE gesetzt
                FBSetProgrammParameter("PrecheckOK", FBProgramParameterType.BOOLEAN, False, "APPPARAMETER", Nothing)
                FBSetProgrammParameter("DBSYNCDATUM", FBProgramParameterType.DATE, CDate("01.01.1900"), "APPPARAMETER", Nothing)

                CmdSetPrecheckOK.Visible = True

            Else
                'Hier wird der Programmparameter auf TRUE gesetzt
                FBSetProgrammParameter("PrecheckOK", FBProgramParameterType.BOOLEAN, True, "APPPARAMETER", Nothing)

                ' DBSYNCDATUM is left unchanged on this release path, unlike on both failure
                ' paths.
                cmdprüfen.Enabled = False
            End If

        End If

    End Sub

    ''' <summary>
    ''' Runs on the UI thread for each ReportProgress call from DoWork. It adds one grid row per
    ''' non-empty message, keeps the progress bar in range and updates the summary label and ILAmpel
    ''' image by a fixed ranking: 'KEINE FREISCHALTUNG' beats 'Warnungen!', which beats 'alles in
    ''' Ordnung'. Each text can only be replaced by a stronger one, so at the end of the run the
    ''' label shows the worst report received.
    ''' </summary>
    Private Sub BGWPrecheck_ProgressChanged(sender As Object, e As System.ComponentModel.ProgressChangedEventArgs) Handles BGWPrecheck.ProgressChanged

        ' UserState carries the State that DoWork built. Only Art, Grad, Tabelle,
        ' DGVStatusmeldung, KeineFreischaltung and FehlerFelder are read here, so the grid image
        ' and the later sort both come from Grad, not from Ampel.
        Dim State As BGWPrecheckProgressStruct = e.UserState

        Select Case State.Art
            Case BGWProgressArt.DGVSTATUSMELDUNG


                'nur senden, wenn es einen Text gibt, der gesendet werden soll
                If State.DGVStatusmeldung.Length > 0 Then

                    'Progressbar ist nicht sichtbar
                    If Not (PBarFortschritt.Visible) Then
                        ' Cmdprüfen_Click hides the bar when it stops waiting. If it stopped after
                        ' the fourth Abbruch click while the worker was still running, later
                        ' reports show the bar again here.
                        PBarFortschritt.Visible = True
                    End If

                    Try
                        ' Rows.Add returns the new row's index, which is used at once to store
                        ' Grad in the row's Tag; BGWPrecheck_RunWorkerCompleted sorts by that Tag.
                        ' State.Grad also indexes ILBPCheck, so a grade outside its image range
                        ' throws and the catch silently drops the row.
                        DGVBPCheck.Rows(DGVBPCheck.Rows.Add(ILBPCheck.Images.Item(State.Grad), State.Tabelle, State.DGVStatusmeldung)).Tag = State.Grad
                    Catch ex As Exception
                    End Try

                    ' Maximum is raised by one when the bar is one step from full, which gives the
                    ' assignment below a little more room.
                    If PBarFortschritt.Maximum = PBarFortschritt.Value + 1 Then
                        PBarFortschritt.Maximum += 1
                    End If

                    Try
                        ' ProgressPercentage can go above 100 because DoWork's counter can exceed
                        ' its divisor of 61. For a counter of 70 the percentage is CInt(7000 / 61)
                        ' = 115. A Value above Maximum throws, and the catch leaves the bar at its
                        ' previous value.
                        PBarFortschritt.Value = e.ProgressPercentage
                    Catch ex As Exception

                    End Try


                    DGVBPCheck.Refresh()
                End If

                'Globale Startparameter prüfen
                If State.KeineFreischaltung Then
                    'Freischalt String leeren
                    LblFreischaltung.Text = "KEINE FREISCHALTUNG"
                    ' The label checks below run even for a report with an empty message, so a
                    ' report that only carries flags still changes the summary.
                    PBAmpel.Image = ILAmpel.Images.Item(2)

                End If

                If State.FehlerFelder Then
                    ' A warning never overrides an earlier 'KEINE FREISCHALTUNG', but it does
                    ' replace 'alles in Ordnung'.
                    If Not LblFreischaltung.Text = "KEINE FREISCHALTUNG" Then
                        LblFreischaltung.Text = "Warnungen!"
                        PBAmpel.Image = ILAmpel.Images.Item(1)
                    End If
                End If

                ' 'alles in Ordnung' is written only while neither stronger text is present. It
                ' therefore appears after the first clean report and is never restored once a
                ' warning or block has been shown.
                If Not LblFreischaltung.Text = "KEINE FREISCHALTUNG" And Not LblFreischaltung.Text = "Warnungen!" Then
                    LblFreischaltung.Text = "alles in Ordnung"
                    PBAmpel.Image = ILAmpel.Images.Item(0)
                End If

        End Select


    End Sub

    ''' <summary>
    ''' Worker body: runs the checks one after another on the thread-pool thread and reports each
    ''' one as a BGWPrecheckProgressStruct. Most checks follow the same pattern. Each advances
    ''' AktuellerProzess, picks green (Grad 0), yellow (Grad 1) or red (Grad 2), logs through
    ''' Protokoll, calls ReportProgress and returns early with e.Cancel when CancellationPending is
    ''' set. Results reach the UI only through these reports; the method's own result is the
    ''' constant 100.
    ''' </summary>
    Private Sub BGWPrecheck_DoWork(sender As Object, e As System.ComponentModel.DoWorkEventArgs) Handles BGWPrecheck.DoWork
        ' This is the divisor for the progress percentage, not a limit. The counter keeps rising
        ' past it when the loops below add steps. At counter 30 the percentage is CInt(3000 / 61)
        ' = 49.
        Dim MaxPrechecks As Integer = 61
        Dim State As BGWPrecheckProgressStruct
        ' A single State instance is reused for every check. A branch that leaves a field
        ' unassigned passes on the previous check's value; the green WShopKz branch, for example,
        ' keeps KeineFreischaltung as the check before set it.
        State = New BGWPrecheckProgressStruct

        Dim worker As System.ComponentModel.BackgroundWorker = DirectCast(sender, System.ComponentModel.BackgroundWorker)

        Dim SQLString As String = ""

        Dim bpser As String = ""

        ' AnzDS, Versatz, NichtleeresResult, bpser and VorgangsartArchiv are reused scratch
        ' variables. Their meaning changes from block to block (record counts, field reads, file
        ' sizes, loop counters), so their names do not describe every use.
        Dim AnzDS As Integer = 0
        Dim Serverzeit As Date
        Dim Zeitdifferenz As Long = 0
        Dim Versatz As Double = 0
        Dim NichtleeresResult As Boolean = False
        Dim LokaleZeit As Date
        Dim AktuellerProzess As Integer = 0

        Dim vorgangsarten As New List(Of Integer)

        Dim Schnittstelle As Integer = 0
        Dim gruppenpreiszähler As Integer = 0

        Dim OrdnerDeleteTMP4 As New List(Of String)

        Dim Tabellenname As String = ""
        Dim VorgangsartArchiv As Integer = 0

        ' These parameters are read once, before the first check, and the later checks use these
        ' copies. FTPROOTFOLDER is read again by the FTP root folder check, and the MySQL,
        ' FTP-queue, cache and price-group settings are read where they are checked.
        Dim ChilkatFtpCryptoFolder As String = FBGetProgrammParameter("FTPCRYPTOFOLDER", FBProgramParameterType.STRING, "APPPARAMETER", Nothing).ToString
        Dim ShopURL As String = FBGetProgrammParameter("Shopadresse", FBProgramParameterType.STRING, "APPPARAMETER", Nothing).ToString
        Dim FTPRootOrdner As String = FBGetProgrammParameter("FTPROOTFOLDER", FBProgramParameterType.STRING, "APPPARAMETER", Nothing).ToString
        Dim BPAnspSelFeld_RE As String = FBGetProgrammParameter("BPAnspSelFeld_RE", FBProgramParameterType.STRING, "APPPARAMETER", Nothing).ToString
        Dim BPAnspSelFeld_LI As String = FBGetProgrammParameter("BPAnspSelFeld_LI", FBProgramParameterType.STRING, "APPPARAMETER", Nothing).ToString
        Dim BPVorgposSelFeld_WSHOPID As String = FBGetProgrammParameter("BPVPOSelFeld_WSHOPID", FBProgramParameterType.STRING, "APPPARAMETER", Nothing).ToString
        Dim BPArtikelSelFeld_WSHOPID As String = FBGetProgrammParameter("BPARTSelFeld_WSHOPID", FBProgramParameterType.STRING, "APPPARAMETER", Nothing).ToString
        Dim BPArtKatSelFeld_WSHOPID As String = FBGetProgrammParameter("BPARTKATSelFeld_WSHOPID", FBProgramParameterType.STRING, "APPPARAMETER", Nothing).ToString
        Dim BPHSTAdrSelFeld_WSHOPID As String = FBGetProgrammParameter("BPHSTADRSelFeld_WSHOPID", FBProgramParameterType.STRING, "APPPARAMETER", Nothing).ToString
        ' Versandstatus_uebermitteln and SSHUse are converted implicitly to Boolean.
        ' VersandVorgangartArchiv is read as STRING and converted implicitly to Integer. A value
        ' that cannot be converted throws here, which ends DoWork and reaches RunWorkerCompleted
        ' as e.Error.
        Dim Versandstatus_übermitteln As Boolean = FBGetProgrammParameter("Versandstatus_uebermitteln", FBProgramParameterType.BOOLEAN, "APPPARAMETER", Nothing)
        Dim VersandVorgangartArchiv As Integer = FBGetProgrammParameter("VersandVorgangartArchiv", FBProgramParameterType.STRING, "APPPARAMETER", Nothing)
        Dim SSHUsage As Boolean = FBGetProgrammParameter("SSHUse", FBProgramParameterType.BOOLEAN, "APPPARAMETER", Nothing)

        ' Unlike the parameters above, these two go through BooleanNotDBnull and StringNOTDBNull,
        ' with the defaults False and the empty string.
        Dim UseIDCrypto As Boolean = BooleanNotDBnull(FBGetProgrammParameter("UseIDCrypto", FBProgramParameterType.BOOLEAN, "APPPARAMETER", Nothing), False)
        Dim IDCrypto As String = StringNOTDBNull(FBGetProgrammParameter("IDCrypto", FBProgramParameterType.STRING, "APPPARAMETER", Nothing), "")

        'Verbindung mit Shopconnect DB
        FBConnectToDatabase(FBcsb.ToString)


        ' Meldung is not declared in this class. The worker writes it here, and the UI-thread
        ' handlers RunWorkerCompleted and CmdSetPrecheckOK_Click assign it too.
        Meldung = "Voraussetzungen prüfen wurde gestartet..."
        Protokoll.WriteEntry(Meldung, 999)


        ' bpser first holds the login name. The text before the first comma is logged as the
        ' Mandant. For a value such as 'ABC,user', InStr returns 4 and Left takes 3 characters,
        ' giving 'ABC'; without a comma the whole name is used.
        bpser = FBGetProgrammParameter("BPAnmeldename", FBProgramParameterType.STRING, "APPPARAMETER", Nothing).ToString
        Meldung = "büro+ Anmeldename:" & bpser & vbNewLine

        'Bennung des Mandanten - Username vor dem Komma (wird bei BP als Username benötigt) übernehmen
        If InStr(bpser, ",") > 0 Then
            Meldung &= "Mandant:" & Strings.Left(bpser, InStr(bpser, ",") - 1) & vbNewLine
        Else
            Meldung &= "Mandant:" & bpser
        End If
        '******************************************
        WriteZugangsdaten2Protokoll("")


        ' Counter 1 is the start step, so the first interface check below reports with counter 2.
        AktuellerProzess += 1


        'Verbindung mit Shopconnect DB
        FBConnectToDatabase(FBcsb.ToString)

        'Indices prüfen - LtzAend
        vorgangsarten.Clear()
        ' These are the interface numbers whose LtzAend index is checked; the Select Case below
        ' maps each to a table name. The list has 14 entries, so this loop adds 14 reports.
        vorgangsarten.Add(0)
        vorgangsarten.Add(1)
        vorgangsarten.Add(4)
        vorgangsarten.Add(6)
        vorgangsarten.Add(8)
        vorgangsarten.Add(11)
        vorgangsarten.Add(15)
        vorgangsarten.Add(16)
        vorgangsarten.Add(21)
        vorgangsarten.Add(30)
        vorgangsarten.Add(32)
        vorgangsarten.Add(50)
        vorgangsarten.Add(51)
        vorgangsarten.Add(55)

        ' Schnittstelle is the method-level local used as the loop variable, so after the loop it
        ' keeps the last list value.
        For Each Schnittstelle In vorgangsarten
            AktuellerProzess += 1

            Select Case Schnittstelle
                Case 1
                    Tabellenname = "Adressen"
                Case 0
                    Tabellenname = "AbwArtikelDaten"
                Case 4
                    Tabellenname = "Anschriften"
                Case 6
                    Tabellenname = "Ansprechpartner"
                Case 8
                    Tabellenname = "Artikel"
                Case 11
                    Tabellenname = "Artikelkategorien"
                Case 15
                    Tabellenname = "Artikellieferanten"
                Case 16
                    Tabellenname = "Artikelstücklisten"
                Case 17
                    Tabellenname = "Artikelzusätze"
                Case 21
                    Tabellenname = "Dokumente"
                Case 30
                    Tabellenname = "Lager"
                Case 32
                    Tabellenname = "Lagerbestand"
                Case 50
                    Tabellenname = "Vorgang"
                Case 51
                    Tabellenname = "Vorgangarchiv"
                Case 55
                    Tabellenname = "Warengruppen"
            End Select

            ' Each interface gets exactly one report: green when its LtzAend index is enabled, red
            ' with KeineFreischaltung otherwise. Both branches set all four State flags, so
            ' nothing carries over from earlier checks inside this loop. The log prefix is
            ' 'Precheck: Artikel: ' for every interface.
            If BPIstIndexFreigeschaltet(Schnittstelle, "LtzAend") Then
                Meldung = Tabellenname & " - Unterstützung für Suche und Sortieren nach letzte DS Änderung ist freigeschaltet."
                State.Ampel = Ampel.gruen
                State.Grad = 0
                State.FehlerFelder = False
                State.KeineFreischaltung = False

                '*************************************************
                'EVENTPROTOKOLLEINTRAG ZUM SCHLUSS DER PRECHECK
                '*************************************************
                Protokoll.WriteEntry("Precheck: Artikel: " & Meldung, 999)

            Else
                Meldung = Tabellenname & " - Unterstützung für Suche und Sortieren nach letzte DS Änderung ist NICHT freigeschaltet."
                State.Ampel = Ampel.rot
                State.Grad = 2
                State.FehlerFelder = True
                State.KeineFreischaltung = True

                '*************************************************
                'EVENTPROTOKOLLEINTRAG ZUM SCHLUSS DER PRECHECK
                '*************************************************
                Protokoll.WriteErrorEntry("Precheck: Artikel: " & Meldung)

            End If

            State.Art = BGWProgressArt.DGVSTATUSMELDUNG
            State.DGVStatusmeldung = Meldung
            State.Tabelle = Tabellenname
            State.Counter = AktuellerProzess
            ' Example: the first interface reports counter 2, so the percentage is CInt(200 / 61)
            ' = CInt(3.28) = 3.
            worker.ReportProgress(CInt(State.Counter * 100 / MaxPrechecks), State)


            ' Cancellation is checked after each report, so the row for the current check is shown
            ' before the worker stops.
            If worker.CancellationPending = True Then
                e.Cancel = True
                Exit Sub
            End If

        Next

        'Indices prüfen - WShopkz
        OrdnerDeleteTMP4.Clear()
        ' OrdnerDeleteTMP4 is reused here as a list of table names. The Select Case below compares
        ' them in upper case, so 'Vorgänge' matches 'VORGÄNGE'.
        OrdnerDeleteTMP4.Add("Adressen")
        OrdnerDeleteTMP4.Add("Anschriften")
        OrdnerDeleteTMP4.Add("Artikel")
        OrdnerDeleteTMP4.Add("Dokumente")
        OrdnerDeleteTMP4.Add("Vorgänge")
        OrdnerDeleteTMP4.Add("Vorgängearchiv")

        ' Tabellenname, the method-level variable, is the loop variable, so after the loop it
        ' still holds 'Vorgängearchiv'. The crypto check below takes State.Tabelle from
        ' Tabellenname and therefore reports under that name.
        For Each Tabellenname In OrdnerDeleteTMP4
            AktuellerProzess += 1

            NichtleeresResult = False

            Select Case Tabellenname.ToUpper
                Case "ADRESSEN"
                    ' Not every table is checked for WSHOPKZ. Adressen is checked for WSHOPADRKZ,
                    ' and Anschriften and both Vorgang tables for WSHOPID, while all messages call
                    ' the field WShopKz.
                    NichtleeresResult = BPFieldExists(BPTabellenname_Auswahl.ADRESSEN, "WSHOPADRKZ")
                Case "ANSCHRIFTEN"
                    NichtleeresResult = BPFieldExists(BPTabellenname_Auswahl.ANSCHRIFTEN, "WSHOPID")
                Case "ARTIKEL"
                    NichtleeresResult = BPFieldExists(BPTabellenname_Auswahl.ARTIKEL, "WSHOPKZ")
                Case "DOKUMENTE"
                    NichtleeresResult = BPFieldExists(BPTabellenname_Auswahl.DOKUMENTE, "WSHOPKZ")
                Case "VORGÄNGE"
                    NichtleeresResult = BPFieldExists(BPTabellenname_Auswahl.VORGANG, "WSHOPID")
                Case "VORGÄNGEARCHIV"
                    NichtleeresResult = BPFieldExists(BPTabellenname_Auswahl.VORGANGARCHIV, "WSHOPID")
            End Select

            If NichtleeresResult Then
                Meldung = "WShopKz (" & Tabellenname & ") Feld ist freigeschaltet."
                State.Ampel = Ampel.gruen
                State.Grad = 0
                State.FehlerFelder = False

                '*************************************************
                'EVENTPROTOKOLLEINTRAG ZUM SCHLUSS DER PRECHECK
                '*************************************************
                Protokoll.WriteEntry("Precheck: " & Tabellenname & ": " & Meldung, 999)
            Else
                Meldung = "WShopKz (" & Tabellenname & ") Feld ist NICHT freigeschaltet."
                State.Ampel = Ampel.rot
                State.Grad = 2
                State.FehlerFelder = True
                State.KeineFreischaltung = True

                '*************************************************
                'EVENTPROTOKOLLEINTRAG ZUM SCHLUSS DER PRECHECK
                '*************************************************
                Protokoll.WriteErrorEntry("Precheck: " & Tabellenname & ": " & Meldung)
            End If

            State.Art = BGWProgressArt.DGVSTATUSMELDUNG
            State.DGVStatusmeldung = Meldung
            State.Tabelle = Tabellenname
            State.Counter = AktuellerProzess
            worker.ReportProgress(CInt(State.Counter * 100 / MaxPrechecks), State)


            If worker.CancellationPending = True Then
                e.Cancel = True
                Exit Sub
            End If

        Next

        'prüfen , ob Crypto Verfahren angewendet werden soll
        If UseIDCrypto Then
            ' The crypto ID is accepted only when it is exactly 19 characters long; any other
            ' length makes this check red. When UseIDCrypto is off the check is green and the ID
            ' is not looked at.
            If IDCrypto.Length = 19 Then
                Meldung = "Das neue Crypto-ID Verfahren soll verwendet werden - eine CryptoID wurde gefunden."
                State.Ampel = Ampel.gruen
                State.Grad = 0
                State.FehlerFelder = False

                '*************************************************
                'EVENTPROTOKOLLEINTRAG ZUM SCHLUSS DER PRECHECK
                '*************************************************
                Protokoll.WriteEntry("Precheck: Crypto-ID's nutzen: " & Meldung, 999)
            Else
                Meldung = "Das neue Crypto-ID Verfahren soll verwendet werden - es fehlt aber eine geeignete Crypto-ID (Einstellungen --> Automatik)"
                State.Ampel = Ampel.rot
                State.Grad = 2
                State.FehlerFelder = True
                State.KeineFreischaltung = True

                '*************************************************
                'EVENTPROTOKOLLEINTRAG ZUM SCHLUSS DER PRECHECK
                '*************************************************
                Protokoll.WriteErrorEntry("Precheck: Crypto-ID's nutzen: " & Meldung)
            End If

        Else
            Meldung = "Es soll nicht mit dem neuen Verfahren der ID's gearbeitet werden."
            State.Ampel = Ampel.gruen
            State.Grad = 0
            State.FehlerFelder = False

            '*************************************************
            'EVENTPROTOKOLLEINTRAG ZUM SCHLUSS DER PRECHECK
            '*************************************************
            Protokoll.WriteEntry("Precheck: Crypto-ID's nutzen: " & Meldung, 999)
        End If


        State.Art = BGWProgressArt.DGVSTATUSMELDUNG
        State.DGVStatusmeldung = Meldung
        State.Tabelle = Tabellenname
        State.Counter = AktuellerProzess
        worker.ReportProgress(CInt(State.Counter * 100 / MaxPrechecks), State)


        If worker.CancellationPending = True Then
            e.Cancel = True
            Exit Sub
        End If
        'Verbindung mit Shopconnect DB
        FBConnectToDatabase(FBcsb.ToString)

        ' The index checks from here to the manufacturer addresses pass a BPTabellenname_Auswahl
        ' value and a field name to BPIstIndexFreigeschaltet. Every missing index blocks the
        ' release.
        AktuellerProzess += 1

        'Selektionsfeld Artikel --> Kategorien Shopkennzeichen
        If BPIstIndexFreigeschaltet(BPTabellenname_Auswahl.ARTIKEL, "WSHOPKZ") Then
            Meldung = "Index (Sortierung Artikel) für WShopKZ ist freigeschaltet."
            State.Ampel = Ampel.gruen
            State.Grad = 0
            State.FehlerFelder = False
            State.KeineFreischaltung = False

            '*************************************************
            'EVENTPROTOKOLLEINTRAG ZUM SCHLUSS DER PRECHECK
            '*************************************************
            Protokoll.WriteEntry("Precheck: Artikel: " & Meldung, 999)
        Else
            Meldung = "Index (Sortierung Artikel) für WShopKZ fehlt. --> Siehe Anleitung"
            State.Ampel = Ampel.rot
            State.Grad = 2
            State.FehlerFelder = True
            State.KeineFreischaltung = True

            '*************************************************
            'EVENTPROTOKOLLEINTRAG ZUM SCHLUSS DER PRECHECK
            '*************************************************
            Protokoll.WriteErrorEntry("Precheck: Artikel: " & Meldung)
        End If

        State.Art = BGWProgressArt.DGVSTATUSMELDUNG
        State.DGVStatusmeldung = Meldung
        State.Tabelle = "Artikel"
        State.Counter = AktuellerProzess
        worker.ReportProgress(CInt(State.Counter * 100 / MaxPrechecks), State)


        If worker.CancellationPending = True Then
            e.Cancel = True
            Exit Sub
        End If
        'Verbindung mit Shopconnect DB
        FBConnectToDatabase(FBcsb.ToString)

        AktuellerProzess += 1

        'Index Ansprechpartner Rechnungsadresse
        If BPIstIndexFreigeschaltet(BPTabellenname_Auswahl.ANSPRECHPARTNER, "OXID_RECHNUNGSANSCHRIFT") Then
            Meldung = "Index (Sortierung Ansprechpartner) für Oxid_Rechnungsanschrift ist freigeschaltet."
            State.Ampel = Ampel.gruen
            State.Grad = 0
            State.FehlerFelder = False
            State.KeineFreischaltung = False

            '*************************************************
            'EVENTPROTOKOLLEINTRAG ZUM SCHLUSS DER PRECHECK
            '*************************************************
            Protokoll.WriteEntry("Precheck: Ansprechpartner: " & Meldung, 999)
        Else
            Meldung = "Index (Sortierung Ansprechpartner) für Oxid_Rechnungsanschrift fehlt. --> Siehe Anleitung"
            State.Ampel = Ampel.rot
            State.Grad = 2
            State.FehlerFelder = True
            State.KeineFreischaltung = True

            '*************************************************
            'EVENTPROTOKOLLEINTRAG ZUM SCHLUSS DER PRECHECK
            '*************************************************
            Protokoll.WriteErrorEntry("Precheck: Ansprechpartner: " & Meldung)
        End If

        State.Art = BGWProgressArt.DGVSTATUSMELDUNG
        State.DGVStatusmeldung = Meldung
        State.Tabelle = "Ansprechpartner"
        State.Counter = AktuellerProzess
        worker.ReportProgress(CInt(State.Counter * 100 / MaxPrechecks), State)


        If worker.CancellationPending = True Then
            e.Cancel = True
            Exit Sub
        End If
        'Verbindung mit Shopconnect DB
        FBConnectToDatabase(FBcsb.ToString)

        AktuellerProzess += 1

        'Index Ansprechpartner Lieferanschrift
        If BPIstIndexFreigeschaltet(BPTabellenname_Auswahl.ANSPRECHPARTNER, "OXID_LIEFERANSCHRIFT") Then
            Meldung = "Index (Sortierung Ansprechpartner) für Oxid_Lieferanschrift ist freigeschaltet."
            State.Ampel = Ampel.gruen
            State.Grad = 0
            State.FehlerFelder = False
            State.KeineFreischaltung = False

            '*************************************************
            'EVENTPROTOKOLLEINTRAG ZUM SCHLUSS DER PRECHECK
            '*************************************************
            Protokoll.WriteEntry("Precheck: Ansprechpartner: " & Meldung, 999)
        Else
            Meldung = "Index (Sortierung Ansprechpartner) für Oxid_Lieferanschrift fehlt. --> Siehe Anleitung"
            State.Ampel = Ampel.rot
            State.Grad = 2
            State.FehlerFelder = True
            State.KeineFreischaltung = True

            '*************************************************
            'EVENTPROTOKOLLEINTRAG ZUM SCHLUSS DER PRECHECK
            '*************************************************
            Protokoll.WriteErrorEntry("Precheck: Ansprechpartner: " & Meldung)
        End If

        State.Art = BGWProgressArt.DGVSTATUSMELDUNG
        State.DGVStatusmeldung = Meldung
        State.Tabelle = "Ansprechpartner"
        State.Counter = AktuellerProzess
        worker.ReportProgress(CInt(State.Counter * 100 / MaxPrechecks), State)


        If worker.CancellationPending = True Then
            e.Cancel = True
            Exit Sub
        End If

        ' The Vorgangposition selection field counts as assigned only when its name starts with
        ' SEL, compared in upper case, so 'sel3' passes and 'XSEL3' does not. The same test guards
        ' the selection fields for Artikel, Artikelkategorien, Herstelleradresse and both
        ' Ansprechpartner fields below.
        AktuellerProzess += 1


        'Vorgangposition - SCOWSHOPID - Suchfeld
        If Not BPVorgposSelFeld_WSHOPID.ToUpper.StartsWith("SEL") Then
            Meldung = "Das Selektionsfeld für Vorganposition OXID - WSHOPID wurde nicht zugewiesen. --> Vorgang --> Allgemein"
            State.Ampel = Ampel.rot
            State.Grad = 2
            State.FehlerFelder = True
            State.KeineFreischaltung = True

            '*************************************************
            'EVENTPROTOKOLLEINTRAG ZUM SCHLUSS DER PRECHECK
            '*************************************************
            Protokoll.WriteErrorEntry("Precheck: Vorganposition: " & Meldung)
        Else
            ' When the name passes, the field is read from the first record of BPVorgangPosition.
            ' A read that throws turns the check red with the exception text. The value read into
            ' bpser is not used further.
            BPVorgangPosition.First()

            Try
                'wenn das Feld SCOWSHOPID existiert
                bpser = StringNOTDBNull(BPVorgangPosition.Fields(BPVorgposSelFeld_WSHOPID).Text, "")

                Meldung = BPVorgposSelFeld_WSHOPID & " als Selektionsfeld für OXID Bestellpositionen gefunden."
                State.Ampel = Ampel.gruen
                State.Grad = 0
                State.FehlerFelder = False
                State.KeineFreischaltung = False

                '*************************************************
                'EVENTPROTOKOLLEINTRAG ZUM SCHLUSS DER PRECHECK
                '*************************************************
                Protokoll.WriteEntry("Precheck: Vorganposition: " & Meldung, 999)
            Catch ex As Exception
                Meldung = BPVorgposSelFeld_WSHOPID & " wurde als Zuweisung für OXID Bestellposition gefunden (Vorgang --> Allgemein) - Fehler beim Zugriff auf das Feld:" & ex.Message
                State.Ampel = Ampel.rot
                State.Grad = 2
                State.FehlerFelder = True
                State.KeineFreischaltung = True

                '*************************************************
                'EVENTPROTOKOLLEINTRAG ZUM SCHLUSS DER PRECHECK
                '*************************************************
                Protokoll.WriteErrorEntry("Precheck: Vorganposition: " & Meldung)
            End Try


        End If


        State.Art = BGWProgressArt.DGVSTATUSMELDUNG
        State.DGVStatusmeldung = Meldung
        State.Tabelle = "Vorganposition"
        State.Counter = AktuellerProzess
        worker.ReportProgress(CInt(State.Counter * 100 / MaxPrechecks), State)

        If worker.CancellationPending = True Then
            e.Cancel = True
            Exit Sub
        End If

        ' The archive counterpart is tested only when the main selection field passed the SEL
        ' test. Only a failure is reported. A successful read adds no grid row for this step,
        ' although the counter still advances.
        If BPVorgposSelFeld_WSHOPID.ToUpper.StartsWith("SEL") Then

            'nur wenn die Selektionsfeldzuweisung gegeben ist
            '
            'Vorgängeposition - SCOWSHOPID - Archiv - Selektionsfeld
            '
            AktuellerProzess += 1

            BPVorgangPositionArchiv.First()
            Try
                'wenn das Feld SCOWSHOPID existiert
                Versatz = DoubleNOTDBNull(BPVorgangPositionArchiv.Fields(BPVorgposSelFeld_WSHOPID).Value, 0)
            Catch ex As Exception
                'wenn das Feld nicht existiert
                Meldung = "Beim VorgangpositionArchiv ist kein Selektionsfeld für SCO eingerichtet."
                ' Versatz received the value above only to prove the field can be read. The FTP
                ' file-size check overwrites it later.
                State.Ampel = Ampel.rot
                State.Grad = 2
                State.FehlerFelder = True
                State.KeineFreischaltung = True

                State.Art = BGWProgressArt.DGVSTATUSMELDUNG
                State.DGVStatusmeldung = Meldung
                State.Tabelle = "Vorganpositionarchiv"
                State.Counter = AktuellerProzess
                worker.ReportProgress(CInt(State.Counter * 100 / MaxPrechecks), State)

                ' Meldung is extended after ReportProgress, so the grid row keeps the short text
                ' and only the error log gets the full explanation.
                Meldung &= vbNewLine & "Das kann normalerweise gar nicht vorkommen, denn immer wenn ein Feld in der Tabelle Vorgangposition erstellt / geändert wird, dann wird das 1:1 auch in der Tabelle VorgangpositionARCHIV übertragen." & vbNewLine
                Meldung &= "Offensichtlich gab es hier einen Fehler - Gehen Sie in den DBManager in die Feldzuweisung von Vorgangposition und speichern Sie nochmals die Werte. Danach prüfen Sie in der Tabelle VorgangpositionARCHIV, ob da die Änderungen ebenfalls eingetragen wurden."

                '*************************************************
                'EVENTPROTOKOLLEINTRAG ZUM SCHLUSS DER PRECHECK
                '*************************************************
                Protokoll.WriteErrorEntry("Precheck: Vorganpositionarchiv: " & Meldung)

            End Try
        End If
        'Ende Selektionsfeld

        'Verbindung mit Shopconnect DB
        FBConnectToDatabase(FBcsb.ToString)

        'Index SCOWSHOPID Vorgangposition - Originaltabelle
        AktuellerProzess += 1

        If BPIstIndexFreigeschaltet(BPTabellenname_Auswahl.VORGANGPOSITION, "SCOWSHOPID") Then
            Meldung = "Index (Sortierung Vorgangposition) für OxidOrderArticles (SCOWSHOPID) ist freigeschaltet."
            State.Ampel = Ampel.gruen
            State.Grad = 0
            State.FehlerFelder = False
            State.KeineFreischaltung = False

            '*************************************************
            'EVENTPROTOKOLLEINTRAG ZUM SCHLUSS DER PRECHECK
            '*************************************************
            Protokoll.WriteEntry("Precheck: Vorgangposition: " & Meldung, 999)
        Else
            Meldung = "Index (Sortierung Vorgangposition) für OxidOrderArticles (SCOWSHOPID) fehlt. --> Siehe Anleitung"
            State.Ampel = Ampel.rot
            State.Grad = 2
            State.FehlerFelder = True
            State.KeineFreischaltung = True

            '*************************************************
            'EVENTPROTOKOLLEINTRAG ZUM SCHLUSS DER PRECHECK
            '*************************************************
            Protokoll.WriteErrorEntry("Precheck: Vorgangposition: " & Meldung)
        End If

        State.Art = BGWProgressArt.DGVSTATUSMELDUNG
        State.DGVStatusmeldung = Meldung
        State.Tabelle = "Vorgangposition"
        State.Counter = AktuellerProzess
        worker.ReportProgress(CInt(State.Counter * 100 / MaxPrechecks), State)


        If worker.CancellationPending = True Then
            e.Cancel = True
            Exit Sub
        End If
        'Verbindung mit Shopconnect DB
        FBConnectToDatabase(FBcsb.ToString)

        AktuellerProzess += 1
        'Index SCOWSHOPID Vorgangposition - Archiv

        If Not BPIstIndexFreigeschaltet(BPTabellenname_Auswahl.VORGANGPOSITIONARCHIV, "SCOWSHOPID") Then
            Meldung = "Index (Sortierung Vorgangpositionarchiv) für OxidOrderArticles (SCOWSHOPID) fehlt."
            State.Ampel = Ampel.rot
            State.Grad = 2
            State.FehlerFelder = True
            State.KeineFreischaltung = True


            State.Art = BGWProgressArt.DGVSTATUSMELDUNG
            State.DGVStatusmeldung = Meldung
            State.Tabelle = "Vorgangpositionarchiv"
            State.Counter = AktuellerProzess
            worker.ReportProgress(CInt(State.Counter * 100 / MaxPrechecks), State)

            Meldung &= vbNewLine & "Das kann normalerweise gar nicht vorkommen, denn immer wenn ein Feld in der Tabelle Vorgangposition erstellt / geändert wird, dann wird das 1:1 auch in der Tabelle VorgangpositionARCHIV übertragen." & vbNewLine
            Meldung &= "Offensichtlich gab es hier einen Fehler - Gehen Sie in den DBManager in die Feldzuweisung von Vorgangposition und speichern Sie nochmals die Werte. Danach prüfen Sie in der Tabelle VorgangpositionARCHIV, ob da die Änderungen ebenfalls eingetragen wurden."


            '*************************************************
            'EVENTPROTOKOLLEINTRAG ZUM SCHLUSS DER PRECHECK
            '*************************************************
            Protokoll.WriteErrorEntry("Precheck: Vorgangpositionarchiv: " & Meldung)
        End If

        ' The counter advances here in both cases. With UseIDCrypto on, the article
        ' selection-field check is replaced by a green note.
        AktuellerProzess += 1


        'Artikel - SCOWSHOPID - Suchfeld
        'eine Ausnahme muss gemacht werden, falls UseIDCrypto gesetzt ist
        If Not UseIDCrypto Then
            If Not BPArtikelSelFeld_WSHOPID.ToUpper.StartsWith("SEL") Then
                Meldung = "Das Selektionsfeld für Artikel OXID - SCOWSHOPID wurde nicht zugewiesen. --> Artikel --> Allgemein"

                State.Ampel = Ampel.rot
                State.Grad = 2
                State.FehlerFelder = True
                State.KeineFreischaltung = True

                '*************************************************
                'EVENTPROTOKOLLEINTRAG ZUM SCHLUSS DER PRECHECK
                '*************************************************
                Protokoll.WriteErrorEntry("Precheck: Artikel: " & Meldung)
            Else
                ' Selecting the Nr index before First means the field is read from the first
                ' record in Nr order.
                BPArtikel.Indices("Nr").Select()
                BPArtikel.First()

                Try
                    'wenn das Feld SCOWSHOPID existiert
                    bpser = StringNOTDBNull(BPArtikel.Fields(BPArtikelSelFeld_WSHOPID).Text, "")

                    Meldung = BPArtikelSelFeld_WSHOPID & " als Selektionsfeld für OXID Artikel gefunden."
                    State.Ampel = Ampel.gruen
                    State.Grad = 0
                    State.FehlerFelder = False
                    State.KeineFreischaltung = False

                    '*************************************************
                    'EVENTPROTOKOLLEINTRAG ZUM SCHLUSS DER PRECHECK
                    '*************************************************
                    Protokoll.WriteEntry("Precheck: Artikel: " & Meldung, 999)

                Catch ex As Exception
                    Meldung = BPArtikelSelFeld_WSHOPID & " wurde als Zuweisung für OXID Artikel gefunden (Artikel --> Allgemein) - Fehler beim Zugriff auf das Feld:" & ex.Message

                    State.Ampel = Ampel.rot
                    State.Grad = 2
                    State.FehlerFelder = True
                    State.KeineFreischaltung = True

                    '*************************************************
                    'EVENTPROTOKOLLEINTRAG ZUM SCHLUSS DER PRECHECK
                    '*************************************************
                    Protokoll.WriteErrorEntry("Precheck: Artikel: " & Meldung)
                End Try


            End If
        Else
            State.Ampel = Ampel.gruen
            State.Grad = 0
            State.FehlerFelder = False
            State.KeineFreischaltung = False
            Meldung = "Das CryptoID Verfahren wird verwendet - beim Artikel keine Selektionsfelder notwendig."

            '*************************************************
            'EVENTPROTOKOLLEINTRAG ZUM SCHLUSS DER PRECHECK
            '*************************************************
            Protokoll.WriteEntry("Precheck: Artikel: " & Meldung, 999)

        End If

        State.Art = BGWProgressArt.DGVSTATUSMELDUNG
        State.DGVStatusmeldung = Meldung
        State.Tabelle = "Artikel"
        State.Counter = AktuellerProzess
        worker.ReportProgress(CInt(State.Counter * 100 / MaxPrechecks), State)


        If worker.CancellationPending = True Then
            e.Cancel = True
            Exit Sub
        End If

        'Verbindung mit Shopconnect DB
        FBConnectToDatabase(FBcsb.ToString)

        'Index SCOWSHOPID - Artikel - eine Ausnahme muss gemacht werden, falls UseIDCrypto gesetzt ist
        If Not UseIDCrypto Then
            ' Under UseIDCrypto this index check is skipped entirely, with no row and no counter
            ' step. The checks below handle UseIDCrypto in two ways: both category checks report a
            ' green note, while both manufacturer-address checks are skipped without a row.
            AktuellerProzess += 1

            'Index SCOWSHOPID Artikel
            If BPIstIndexFreigeschaltet(BPTabellenname_Auswahl.ARTIKEL, "SCOWSHOPID") Then
                Meldung = "Index (Sortierung Artikel) für Oxid Articles (SCOWSHOPID) ist freigeschaltet."
                State.Ampel = Ampel.gruen
                State.Grad = 0
                State.FehlerFelder = False
                State.KeineFreischaltung = False

                '*************************************************
                'EVENTPROTOKOLLEINTRAG ZUM SCHLUSS DER PRECHECK
                '*************************************************
                Protokoll.WriteEntry("Precheck: Artikel: " & Meldung, 999)
            Else
                Meldung = "Index (Sortierung Artikel) für Oxid Articles (SCOWSHOPID) fehlt. --> Siehe Anleitung"
                State.Ampel = Ampel.rot
                State.Grad = 2
                State.FehlerFelder = True
                State.KeineFreischaltung = True

                '*************************************************
                'EVENTPROTOKOLLEINTRAG ZUM SCHLUSS DER PRECHECK
                '*************************************************
                Protokoll.WriteErrorEntry("Precheck: Artikel: " & Meldung)
            End If

            State.Art = BGWProgressArt.DGVSTATUSMELDUNG
            State.DGVStatusmeldung = Meldung
            State.Tabelle = "Artikel"
            State.Counter = AktuellerProzess
            worker.ReportProgress(CInt(State.Counter * 100 / MaxPrechecks), State)


            If worker.CancellationPending = True Then
                e.Cancel = True
                Exit Sub
            End If

        End If

        AktuellerProzess += 1

        'Selektionsfeld Artikelkategorien prüfen
        If Not UseIDCrypto Then
            If Not BPArtKatSelFeld_WSHOPID.ToUpper.StartsWith("SEL") Then
                Meldung = "Das Selektionsfeld für Artikelkategorie OXID - SCOWSHOPID wurde nicht zugewiesen. --> Kategorien --> Allgemein"
                State.Ampel = Ampel.rot
                State.Grad = 2
                State.FehlerFelder = True
                State.KeineFreischaltung = True

                '*************************************************
                'EVENTPROTOKOLLEINTRAG ZUM SCHLUSS DER PRECHECK
                '*************************************************
                Protokoll.WriteErrorEntry("Precheck: Artikelkategorien: " & Meldung)
            Else
                BPArtikelkategorien.First()
                Try
                    'wenn das Feld SCOWSHOPID existiert
                    bpser = StringNOTDBNull(BPArtikelkategorien.Fields(BPArtKatSelFeld_WSHOPID).Text, "")

                    Meldung = BPArtKatSelFeld_WSHOPID & " als Selektionsfeld für OXID Artikel gefunden."
                    State.Ampel = Ampel.gruen
                    State.Grad = 0
                    State.FehlerFelder = False
                    State.KeineFreischaltung = False

                    '*************************************************
                    'EVENTPROTOKOLLEINTRAG ZUM SCHLUSS DER PRECHECK
                    '*************************************************
                    Protokoll.WriteEntry("Precheck: Artikelkategorien: " & Meldung, 999)

                Catch ex As Exception
                    Meldung = BPArtKatSelFeld_WSHOPID & " wurde als Zuweisung für OXID Artikelkategorien gefunden (Kategorien --> Allgemein) - Fehler beim Zugriff auf das Feld:" & ex.Message

                    State.Ampel = Ampel.rot
                    State.Grad = 2
                    State.FehlerFelder = True
                    State.KeineFreischaltung = True

                    '*************************************************
                    'EVENTPROTOKOLLEINTRAG ZUM SCHLUSS DER PRECHECK
                    '*************************************************
                    Protokoll.WriteErrorEntry("Precheck: Artikelkategorien: " & Meldung)
                End Try


            End If

        Else
            Meldung = "Das neue Crypto Verfahren soll verwendet werden - ein Selektionsfeld bei den Kategorien ist nicht notwendig."

            State.Ampel = Ampel.gruen
            State.Grad = 0
            State.FehlerFelder = False
            State.KeineFreischaltung = False

            '*************************************************
            'EVENTPROTOKOLLEINTRAG ZUM SCHLUSS DER PRECHECK
            '*************************************************
            Protokoll.WriteEntry("Precheck: Artikelkategorien: " & Meldung, 999)

        End If

        State.Art = BGWProgressArt.DGVSTATUSMELDUNG
        State.DGVStatusmeldung = Meldung
        State.Tabelle = "Artikelkategorien"
        State.Counter = AktuellerProzess
        worker.ReportProgress(CInt(State.Counter * 100 / MaxPrechecks), State)


        If worker.CancellationPending = True Then
            e.Cancel = True
            Exit Sub
        End If
        'Verbindung mit Shopconnect DB
        FBConnectToDatabase(FBcsb.ToString)

        If Not UseIDCrypto Then
            AktuellerProzess += 1

            'Index SCOWSHOPID Artikelkategorien
            If BPIstIndexFreigeschaltet(BPTabellenname_Auswahl.ARTIKELKATEGORIEN, "SCOWSHOPID") Then
                Meldung = "Index (Sortierung Artikelkategorien) für Oxid Kategorien (SCOWSHOPID) ist freigeschaltet."
                State.Ampel = Ampel.gruen
                State.Grad = 0
                State.FehlerFelder = False
                State.KeineFreischaltung = False

                '*************************************************
                'EVENTPROTOKOLLEINTRAG ZUM SCHLUSS DER PRECHECK
                '*************************************************
                Protokoll.WriteEntry("Precheck: Artikelkategorien: " & Meldung, 999)
            Else
                Meldung = "Index (Sortierung Artikelkategorien) für Oxid Kategorien (SCOWSHOPID) fehlt. --> Siehe Anleitung"
                State.Ampel = Ampel.rot
                State.Grad = 2
                State.FehlerFelder = True
                State.KeineFreischaltung = True

                '*************************************************
                'EVENTPROTOKOLLEINTRAG ZUM SCHLUSS DER PRECHECK
                '*************************************************
                Protokoll.WriteErrorEntry("Precheck: Artikelkategorien: " & Meldung)
            End If

        Else
            Meldung = "Das IDCrypto Verfahren wird verwendet - kein Index (Sortierung Artikelkategorien) für Oxid Kategorien (SCOWSHOPID) notwendig."
            State.Ampel = Ampel.gruen
            State.Grad = 0
            State.FehlerFelder = False
            State.KeineFreischaltung = False

            '*************************************************
            'EVENTPROTOKOLLEINTRAG ZUM SCHLUSS DER PRECHECK
            '*************************************************
            Protokoll.WriteEntry("Precheck: Artikelkategorien: " & Meldung, 999)

        End If

        State.Art = BGWProgressArt.DGVSTATUSMELDUNG
        State.DGVStatusmeldung = Meldung
        State.Tabelle = "Artikelkategorien"
        State.Counter = AktuellerProzess
        worker.ReportProgress(CInt(State.Counter * 100 / MaxPrechecks), State)


        If worker.CancellationPending = True Then
            e.Cancel = True
            Exit Sub

        End If

        AktuellerProzess += 1
        If Not UseIDCrypto Then
            'Herstelleradresse - SCOWSHOPID - Suchfeld
            If Not BPHSTAdrSelFeld_WSHOPID.ToUpper.StartsWith("SEL") Then
                Meldung = "Das Selektionsfeld für Herstelleradresse OXID - SCOWSHOPID wurde nicht zugewiesen. --> Hersteller --> Allgemein"
                State.Ampel = Ampel.rot
                State.Grad = 2
                State.FehlerFelder = True
                State.KeineFreischaltung = True

                '*************************************************
                'EVENTPROTOKOLLEINTRAG ZUM SCHLUSS DER PRECHECK
                '*************************************************
                Protokoll.WriteErrorEntry("Precheck: Herstelleradresse: " & Meldung)
            Else
                ' The manufacturer-address selection field is read from BPAdressen, the same table
                ' the address count uses further down.
                BPAdressen.First()
                Try
                    bpser = StringNOTDBNull(BPAdressen.Fields(BPHSTAdrSelFeld_WSHOPID).Text, "")
                    Meldung = BPHSTAdrSelFeld_WSHOPID & " als Selektionsfeld für OXID Herstelleradresse gefunden."
                    State.Ampel = Ampel.gruen
                    State.Grad = 0
                    State.FehlerFelder = False
                    State.KeineFreischaltung = False

                    '*************************************************
                    'EVENTPROTOKOLLEINTRAG ZUM SCHLUSS DER PRECHECK
                    '*************************************************
                    Protokoll.WriteEntry("Precheck: Herstelleradresse: " & Meldung, 999)

                Catch ex As Exception
                    Meldung = BPHSTAdrSelFeld_WSHOPID & " wurde als Zuweisung für OXID Herstelleradresse gefunden (Hersteller --> Allgemein) - Fehler beim Zugriff auf das Feld:" & ex.Message

                    State.Ampel = Ampel.rot
                    State.Grad = 2
                    State.FehlerFelder = True
                    State.KeineFreischaltung = True

                    '*************************************************
                    'EVENTPROTOKOLLEINTRAG ZUM SCHLUSS DER PRECHECK
                    '*************************************************
                    Protokoll.WriteErrorEntry("Precheck: Herstelleradresse: " & Meldung)
                End Try
            End If

            State.Art = BGWProgressArt.DGVSTATUSMELDUNG
            State.DGVStatusmeldung = Meldung
            State.Tabelle = "Herstelleradresse"
            State.Counter = AktuellerProzess
            worker.ReportProgress(CInt(State.Counter * 100 / MaxPrechecks), State)


            If worker.CancellationPending = True Then
                e.Cancel = True
                Exit Sub
            End If
        End If

        'Verbindung mit Shopconnect DB
        FBConnectToDatabase(FBcsb.ToString)

        AktuellerProzess += 1

        If Not UseIDCrypto Then
            'Index SCOWSHOPID Adressen
            If BPIstIndexFreigeschaltet(BPTabellenname_Auswahl.ADRESSEN, "SCOWSHOPID") Then
                Meldung = "Index (Sortierung Adressen) für Oxid Herstelleradressen (SCOWSHOPID) ist freigeschaltet."
                State.Ampel = Ampel.gruen
                State.Grad = 0
                State.FehlerFelder = False
                State.KeineFreischaltung = False

                '*************************************************
                'EVENTPROTOKOLLEINTRAG ZUM SCHLUSS DER PRECHECK
                '*************************************************
                Protokoll.WriteEntry("Precheck: Herstelleradresse: " & Meldung, 999)
            Else
                Meldung = "Index (Sortierung Adressen) für Oxid Herstelleradressen (SCOWSHOPID) fehlt. --> Siehe Anleitung"
                State.Ampel = Ampel.rot
                State.Grad = 2
                State.FehlerFelder = True
                State.KeineFreischaltung = True

                '*************************************************
                'EVENTPROTOKOLLEINTRAG ZUM SCHLUSS DER PRECHECK
                '*************************************************
                Protokoll.WriteErrorEntry("Precheck: Herstelleradresse: " & Meldung)
            End If

            State.Art = BGWProgressArt.DGVSTATUSMELDUNG
            State.DGVStatusmeldung = Meldung
            State.Tabelle = "Herstelleradresse"
            State.Counter = AktuellerProzess
            worker.ReportProgress(CInt(State.Counter * 100 / MaxPrechecks), State)


            If worker.CancellationPending = True Then
                e.Cancel = True
                Exit Sub
            End If


        End If

        'Verbindung mit Shopconnect DB
        FBConnectToDatabase(FBcsb.ToString)

        AktuellerProzess += 1
        ' This row only reports BPAnzahl_freigeschalteter_Artikelbilder and is always green. The
        ' same count later decides where the image-mapping scan starts.
        Meldung = "Insgesamt: " & BPAnzahl_freigeschalteter_Artikelbilder & " Artikelbilder sind freigeschaltet."
        State.Ampel = Ampel.gruen
        State.Grad = 0
        State.FehlerFelder = False
        State.KeineFreischaltung = False
        State.Art = BGWProgressArt.DGVSTATUSMELDUNG
        State.DGVStatusmeldung = Meldung
        State.Tabelle = "Artikel"
        State.Counter = AktuellerProzess
        worker.ReportProgress(CInt(State.Counter * 100 / MaxPrechecks), State)

        '*************************************************
        'EVENTPROTOKOLLEINTRAG ZUM SCHLUSS DER PRECHECK
        '*************************************************
        Protokoll.WriteEntry("Precheck: Artikel: " & Meldung, 999)


        If worker.CancellationPending = True Then
            e.Cancel = True
            Exit Sub
        End If
        'Verbindung mit Shopconnect DB
        FBConnectToDatabase(FBcsb.ToString)


        AktuellerProzess += 1

        ' Selecting the ID index and cancelling any active range lets RecordCount cover the whole
        ' article table. At least one article is needed for a green result.
        BPArtikel.Indices("ID").Select()
        If BPArtikel.IsRanged Then
            BPArtikel.CancelRange()
        End If

        AnzDS = BPArtikel.RecordCount
        If AnzDS > 0 Then
            Meldung = AnzDS.ToString & " Artikel gefunden."
            State.Ampel = Ampel.gruen
            State.Grad = 0
            State.FehlerFelder = False
            State.KeineFreischaltung = False

            '*************************************************
            'EVENTPROTOKOLLEINTRAG ZUM SCHLUSS DER PRECHECK
            '*************************************************
            Protokoll.WriteEntry("Precheck: Artikel: " & Meldung, 999)
        Else
            Meldung = "Keinen Artikel im büro+ gefunden. (Mind 1 muss vorhanden sein!)"
            State.Ampel = Ampel.rot
            State.Grad = 2
            State.FehlerFelder = True
            State.KeineFreischaltung = True

            '*************************************************
            'EVENTPROTOKOLLEINTRAG ZUM SCHLUSS DER PRECHECK
            '*************************************************
            Protokoll.WriteErrorEntry("Precheck: Artikel: " & Meldung)
        End If

        State.Art = BGWProgressArt.DGVSTATUSMELDUNG
        State.DGVStatusmeldung = Meldung
        State.Tabelle = "Artikel"
        State.Counter = AktuellerProzess
        worker.ReportProgress(CInt(State.Counter * 100 / MaxPrechecks), State)

        If worker.CancellationPending = True Then
            e.Cancel = True
            Exit Sub
        End If

        ' Both unassigned-ID scans run only without UseIDCrypto and never block the release. When
        ' fewer than 100 records lack an ID they report nothing.
        AktuellerProzess += 1
        If Not UseIDCrypto Then
            'Gibt es Kategorien?
            Try
                BPArtikelkategorien.First()
                If BPArtikelkategorien.Filtered Then
                    ' Filtering is switched off before the new Filter expression is set and
                    ' switched on afterwards. Both the normal path and the catch clear Filter and
                    ' Filtered, so BPArtikelkategorien is left unfiltered for the checks that
                    ' follow.
                    BPArtikelkategorien.Filtered = False
                End If

                ' The expression selects records whose selection field is null or empty. It is
                ' built from the BPArtKatSelFeld_WSHOPID parameter, and if setting it throws, the
                ' catch skips the warning.
                BPArtikelkategorien.Filter = BPArtKatSelFeld_WSHOPID & " is null or " & BPArtKatSelFeld_WSHOPID & " = ''"
                BPArtikelkategorien.Filtered = True
                VorgangsartArchiv = 0
                ' The loop counts matching records but stops after 101 iterations, because it
                ' continues only while the counter is at most 100. For example, 250 matches end
                ' with the counter at 101 and 100 matches end at 100, and both raise the warning;
                ' 99 matches end at 99 and raise none.
                While Not BPArtikelkategorien.Eof And VorgangsartArchiv <= 100
                    VorgangsartArchiv += 1
                    BPArtikelkategorien.Next()
                End While

                ' The warning sets only Ampel and Grad. FehlerFelder and KeineFreischaltung still
                ' hold the values from the article count reported just before, so after a green
                ' count this yellow row leaves the summary label unchanged.
                If VorgangsartArchiv >= 100 Then
                    Meldung = "Es gibt mehr als 100 Artikelkategorien, die noch keine individuelle OXID vom System zugewiesen haben. Der erste DBSync wird etwas dauern..."
                    State.Ampel = Ampel.gelb
                    State.Grad = 1

                    State.Art = BGWProgressArt.DGVSTATUSMELDUNG
                    State.DGVStatusmeldung = Meldung
                    State.Tabelle = "Artikelkategorien"
                    State.Counter = AktuellerProzess
                    worker.ReportProgress(CInt(State.Counter * 100 / MaxPrechecks), State)

                End If

                BPArtikelkategorien.Filter = ""
                BPArtikelkategorien.Filtered = False

            Catch ex As Exception

                BPArtikelkategorien.Filter = ""
                BPArtikelkategorien.Filtered = False
            End Try
        End If


        If Not UseIDCrypto Then

            AktuellerProzess += 1
            'Gibt es Artikel?
            Try
                ' This is the same scan for articles, in Nr order, counting records whose
                ' BPArtikelSelFeld_WSHOPID is null or empty.
                BPArtikel.Indices("Nr").Select()
                BPArtikel.First()

                If BPArtikel.Filtered Then
                    BPArtikel.Filtered = False
                End If

                BPArtikel.Filter = BPArtikelSelFeld_WSHOPID & " is null or " & BPArtikelSelFeld_WSHOPID & " = ''"
                BPArtikel.Filtered = True
                VorgangsartArchiv = 0
                While Not BPArtikel.Eof And VorgangsartArchiv <= 100
                    VorgangsartArchiv += 1
                    BPArtikel.Next()
                End While

                If VorgangsartArchiv >= 100 Then
                    Meldung = "Es gibt mehr als 100 Artikel, die noch keine individuelle OXID vom System zugewiesen haben. Der erste DBSync wird etwas dauern..."
                    State.Ampel = Ampel.gelb
                    State.Grad = 1

                    State.Art = BGWProgressArt.DGVSTATUSMELDUNG
                    State.DGVStatusmeldung = Meldung
                    State.Tabelle = "Artikel"
                    State.Counter = AktuellerProzess
                    worker.ReportProgress(CInt(State.Counter * 100 / MaxPrechecks), State)

                End If

                BPArtikel.Filter = ""
                BPArtikel.Filtered = False

            Catch ex As Exception

                BPArtikel.Filter = ""
                BPArtikel.Filtered = False
            End Try
        End If

        'Verbindung mit Shopconnect DB
        FBConnectToDatabase(FBcsb.ToString)


        AktuellerProzess += 1

        ' Counted like the articles: ID index, no range, and at least one category is needed.
        BPArtikelkategorien.Indices("ID").Select()
        If BPArtikelkategorien.IsRanged Then
            BPArtikelkategorien.CancelRange()
        End If

        AnzDS = BPArtikelkategorien.RecordCount
        If AnzDS > 0 Then
            Meldung = AnzDS.ToString & " Artikelkategorien gefunden."
            State.Ampel = Ampel.gruen
            State.Grad = 0
            State.FehlerFelder = False
            State.KeineFreischaltung = False

            '*************************************************
            'EVENTPROTOKOLLEINTRAG ZUM SCHLUSS DER PRECHECK
            '*************************************************
            Protokoll.WriteEntry("Precheck: Artikelkategorien: " & Meldung, 999)
        Else
            Meldung = "Keinen Artikelkategorien im büro+ gefunden (mind. 1 muss vorhanden sein!)"
            State.Ampel = Ampel.rot
            State.Grad = 2
            State.FehlerFelder = True
            State.KeineFreischaltung = True

            '*************************************************
            'EVENTPROTOKOLLEINTRAG ZUM SCHLUSS DER PRECHECK
            '*************************************************
            Protokoll.WriteErrorEntry("Precheck: Artikelkategorien: " & Meldung)
        End If

        State.Art = BGWProgressArt.DGVSTATUSMELDUNG
        State.DGVStatusmeldung = Meldung
        State.Tabelle = "Artikelkategorien"
        State.Counter = AktuellerProzess
        worker.ReportProgress(CInt(State.Counter * 100 / MaxPrechecks), State)


        If worker.CancellationPending = True Then
            e.Cancel = True
            Exit Sub
        End If
        'Verbindung mit Shopconnect DB
        FBConnectToDatabase(FBcsb.ToString)

        'Ordner prüfen
        OrdnerDeleteTMP4.Clear()
        ' OrdnerDeleteTMP4 is reused once more, now holding one folder path, so the create loop
        ' and the write-permission loop below each run exactly once.
        OrdnerDeleteTMP4.Add(CommonAppDataFolder & "\TEMP_ARTIKEL")


        ' bpser is the loop variable here, so after both loops it still holds the folder path
        ' until its next assignment.
        For Each bpser In OrdnerDeleteTMP4
            AktuellerProzess += 1

            'Überprüfen, ob es ein Ordner gibt.
            If Not My.Computer.FileSystem.DirectoryExists(bpser) Then
                Try
                    ' A missing folder is created rather than reported as missing. Only a failure
                    ' to create it makes the row red.
                    My.Computer.FileSystem.CreateDirectory(bpser)

                    '*************************************************
                    'EVENTPROTOKOLLEINTRAG ZUM SCHLUSS DER PRECHECK
                    '*************************************************
                    Meldung = "Temporären Ordner: " & bpser & " erstellt."
                    State.Ampel = Ampel.gruen
                    State.Grad = 0
                    State.FehlerFelder = False
                    State.KeineFreischaltung = False

                    Protokoll.WriteEntry("Precheck: Artikel: " & Meldung, 999)
                Catch ex As Exception

                    '*************************************************
                    'EVENTPROTOKOLLEINTRAG ZUM SCHLUSS DER PRECHECK
                    '*************************************************
                    Meldung = "Fehler beim Erstellen vom Tempordner: " & bpser & " - " & ex.Message
                    State.Ampel = Ampel.rot
                    State.Grad = 2
                    State.FehlerFelder = True
                    State.KeineFreischaltung = True

                    Protokoll.WriteErrorEntry("Precheck: Artikel: " & Meldung)
                End Try

            Else
                Meldung = bpser & " Ordner vorhanden."
                State.Ampel = Ampel.gruen
                State.Grad = 0
                State.FehlerFelder = False
                State.KeineFreischaltung = False

                '*************************************************
                'EVENTPROTOKOLLEINTRAG ZUM SCHLUSS DER PRECHECK
                '*************************************************
                Protokoll.WriteEntry("Precheck: Artikel: " & Meldung, 999)

            End If
            State.Art = BGWProgressArt.DGVSTATUSMELDUNG
            State.DGVStatusmeldung = Meldung
            State.Tabelle = "Artikel"
            State.Counter = AktuellerProzess
            worker.ReportProgress(CInt(State.Counter * 100 / MaxPrechecks), State)

            If worker.CancellationPending = True Then
                e.Cancel = True
                Exit Sub
            End If

        Next

        'Verbindung mit Shopconnect DB
        FBConnectToDatabase(FBcsb.ToString)

        'Schreibrechte im Ordner?

        For Each bpser In OrdnerDeleteTMP4
            AktuellerProzess += 1

            ' Write permission is tested even when creating the folder failed above.
            ' Schreibrechte_in_Ordner then decides a second row for that folder.
            If Schreibrechte_in_Ordner(bpser) Then
                '*************************************************
                'EVENTPROTOKOLLEINTRAG ZUM SCHLUSS DER PRECHECK
                '*************************************************
                Meldung = "Schreibrecht im Tempordner " & bpser & " vorhanden."
                State.Ampel = Ampel.gruen
                State.Grad = 0
                State.FehlerFelder = False
                State.KeineFreischaltung = False

                Protokoll.WriteEntry("Precheck: Artikel: " & Meldung, 999)

            Else
                '*************************************************
                'EVENTPROTOKOLLEINTRAG ZUM SCHLUSS DER PRECHECK
                '*************************************************
                Meldung = "Keine Schreibrechte im Ordner " & bpser
                State.Ampel = Ampel.rot
                State.Grad = 2
                State.FehlerFelder = True
                State.KeineFreischaltung = True

                Protokoll.WriteErrorEntry("Precheck: Artikel: " & Meldung)

            End If

            State.Art = BGWProgressArt.DGVSTATUSMELDUNG
            State.DGVStatusmeldung = Meldung
            State.Tabelle = "Artikel"
            State.Counter = AktuellerProzess
            worker.ReportProgress(CInt(State.Counter * 100 / MaxPrechecks), State)


            If worker.CancellationPending = True Then
                e.Cancel = True
                Exit Sub
            End If

        Next

        'Verbindung mit Shopconnect DB
        FBConnectToDatabase(FBcsb.ToString)

        AktuellerProzess += 1

        'Adressen vorhanden
        BPAdressen.Indices("ID").Select()
        If BPAdressen.IsRanged Then
            BPAdressen.CancelRange()
        End If

        ' Counted over the whole address table with the ID index and no range, like articles and
        ' categories.
        AnzDS = BPAdressen.RecordCount

        If AnzDS > 0 Then
            Meldung = AnzDS.ToString & " Adressen gefunden."
            State.Ampel = Ampel.gruen
            State.Grad = 0
            State.FehlerFelder = False
            State.KeineFreischaltung = False

            '*************************************************
            'EVENTPROTOKOLLEINTRAG ZUM SCHLUSS DER PRECHECK
            '*************************************************
            Protokoll.WriteEntry("Precheck: Adressen: " & Meldung, 999)
        Else
            Meldung = "Keinen Adressen im büro+ gefunden. (Mind. 1 muss vorhanden sein)"
            State.Ampel = Ampel.rot
            State.Grad = 2
            State.FehlerFelder = True
            State.KeineFreischaltung = True

            '*************************************************
            'EVENTPROTOKOLLEINTRAG ZUM SCHLUSS DER PRECHECK
            '*************************************************
            Protokoll.WriteErrorEntry("Precheck: Adressen: " & Meldung)
        End If

        State.Art = BGWProgressArt.DGVSTATUSMELDUNG
        State.DGVStatusmeldung = Meldung
        State.Tabelle = "Adressen"
        State.Counter = AktuellerProzess
        worker.ReportProgress(CInt(State.Counter * 100 / MaxPrechecks), State)


        If worker.CancellationPending = True Then
            e.Cancel = True
            Exit Sub
        End If

        ' Both contact-person selection fields are tested on the first BPAnsprechpartner record,
        ' the same way as the Vorgangposition field: the name must start with SEL and the field
        ' must be readable.
        AktuellerProzess += 1

        'Kunde - SCOID - Vorhanden im bp?
        'oxuser.oxid=ansprechpartner.BPAnspSelFeld_RE (Adresse --> Allgemein)
        If Not BPAnspSelFeld_RE.ToUpper.StartsWith("SEL") Then
            Meldung = "Das Selektionsfeld für Ansprechpartner OXID (Rechnungsadresse) wurde nicht zugewiesen. --> Adresse --> Allgemein"
            State.Ampel = Ampel.rot
            State.Grad = 2
            State.FehlerFelder = True
            State.KeineFreischaltung = True

            '*************************************************
            'EVENTPROTOKOLLEINTRAG ZUM SCHLUSS DER PRECHECK
            '*************************************************
            Protokoll.WriteErrorEntry("Precheck: Ansprechpartner: " & Meldung)
        Else
            BPAnsprechpartner.First()
            Try
                'wenn das Feld SCOID im Ansprechpartner existiert
                bpser = StringNOTDBNull(BPAnsprechpartner.Fields(BPAnspSelFeld_RE).Text, "")

                Meldung = BPAnspSelFeld_RE & " als Selektionsfeld für OXID Rechnungsadresse gefunden."
                State.Ampel = Ampel.gruen
                State.Grad = 0
                State.FehlerFelder = False
                State.KeineFreischaltung = False

                '*************************************************
                'EVENTPROTOKOLLEINTRAG ZUM SCHLUSS DER PRECHECK
                '*************************************************
                Protokoll.WriteEntry("Precheck: Ansprechpartner: " & Meldung, 999)
            Catch ex As Exception
                Meldung = BPAnspSelFeld_RE & " wurde als Zuweisung für oxuser.oxid gefunden (Adresse --> Allgemein) - Fehler beim Zugriff auf das Feld:" & ex.Message

                State.Ampel = Ampel.rot
                State.Grad = 2
                State.FehlerFelder = True
                State.KeineFreischaltung = True

                '*************************************************
                'EVENTPROTOKOLLEINTRAG ZUM SCHLUSS DER PRECHECK
                '*************************************************
                Protokoll.WriteErrorEntry("Precheck: Ansprechpartner: " & Meldung)
            End Try


        End If


        State.Art = BGWProgressArt.DGVSTATUSMELDUNG
        State.DGVStatusmeldung = Meldung
        State.Tabelle = "Ansprechpartner"
        State.Counter = AktuellerProzess
        worker.ReportProgress(CInt(State.Counter * 100 / MaxPrechecks), State)


        If worker.CancellationPending = True Then
            e.Cancel = True
            Exit Sub
        End If

        AktuellerProzess += 1

        'Kunde - SCOID2 - Vorhanden im bp?
        'oxaddress.oxid=ansprechpartner.BPAnspSelFeld_LI (Adresse --> Allgemein)
        If Not BPAnspSelFeld_LI.ToUpper.StartsWith("SEL") Then

            Meldung = "Das Selektionsfeld für Ansprechpartner OXID Lieferadresse wurde nicht zugewiesen. --> Adresse --> Allgemein"
            State.Ampel = Ampel.rot
            State.Grad = 2
            State.FehlerFelder = True
            State.KeineFreischaltung = True

            '*************************************************
            'EVENTPROTOKOLLEINTRAG ZUM SCHLUSS DER PRECHECK
            '*************************************************
            Protokoll.WriteErrorEntry("Precheck: Ansprechpartner: " & Meldung)
        Else
            BPAnsprechpartner.First()
            Try
                'wenn das Feld SCOID 2 existiert
                bpser = StringNOTDBNull(BPAnsprechpartner.Fields(BPAnspSelFeld_LI).Text, "")

                Meldung = BPAnspSelFeld_LI & " als Selektionsfeld für OXID Lieferadresse gefunden."
                State.Ampel = Ampel.gruen
                State.Grad = 0
                State.FehlerFelder = False
                State.KeineFreischaltung = False

                '*************************************************
                'EVENTPROTOKOLLEINTRAG ZUM SCHLUSS DER PRECHECK
                '*************************************************
                Protokoll.WriteEntry("Precheck: Ansprechpartner: " & Meldung, 999)
            Catch ex As Exception
                Meldung = BPAnspSelFeld_LI & " wurde als Zuweisung für oxaddress.oxid (Adresse --> Allgemein) gefunden - Fehler beim Zugriff auf das Feld:" & ex.Message
                State.Ampel = Ampel.rot
                State.Grad = 2
                State.FehlerFelder = True
                State.KeineFreischaltung = True

                '*************************************************
                'EVENTPROTOKOLLEINTRAG ZUM SCHLUSS DER PRECHECK
                '*************************************************
                Protokoll.WriteErrorEntry("Precheck: Ansprechpartner: " & Meldung)

            End Try


        End If


        State.Art = BGWProgressArt.DGVSTATUSMELDUNG
        State.DGVStatusmeldung = Meldung
        State.Tabelle = "Ansprechpartner"
        State.Counter = AktuellerProzess
        worker.ReportProgress(CInt(State.Counter * 100 / MaxPrechecks), State)


        If worker.CancellationPending = True Then
            e.Cancel = True
            Exit Sub
        End If

        ' Invoice and delivery fields must differ. The comparison is on the raw parameter strings,
        ' and a match is the only case reported, so a correct setting adds no row for this step.
        AktuellerProzess += 1

        'ist die Zuweisung beim Ansprechpartner gleich?
        If BPAnspSelFeld_RE = BPAnspSelFeld_LI Then
            Meldung = "Die Feldzuweisung für OXID für Rechnung- und Lieferadresse sind identisch - das darf nicht sein (Adresse --> Allgemein)"
            State.Ampel = Ampel.rot
            State.Grad = 2
            State.FehlerFelder = True
            State.KeineFreischaltung = True

            State.Art = BGWProgressArt.DGVSTATUSMELDUNG
            State.DGVStatusmeldung = Meldung
            State.Tabelle = "Ansprechpartner"
            State.Counter = AktuellerProzess
            worker.ReportProgress(CInt(State.Counter * 100 / MaxPrechecks), State)

            '*************************************************
            'EVENTPROTOKOLLEINTRAG ZUM SCHLUSS DER PRECHECK
            '*************************************************
            Protokoll.WriteErrorEntry("Precheck: Ansprechpartner: " & Meldung)
        End If

        If worker.CancellationPending = True Then
            e.Cancel = True
            Exit Sub
        End If

        AktuellerProzess += 1
        ' Each of the five DOWN queries reads the active, non-empty mappings for one target table
        ' into a named table of FBDataset, and only an empty result is reported. UPPER makes the
        ' comparisons with 'ADRESSE', 'DOWN' and 'FALSE' independent of case.
        SQLString = "Select * from Feldzuweisungen where UPPER(Feldzuweisungen.zielTabelle)='ADRESSE' and Feldzuweisung<>'' and UPPER(Feldzuweisungen.upordown)='DOWN' and UPPER(Feldzuweisungen.inaktiv)='FALSE';"
        FBFillDataset("FELDZUWEISUNGEN_ADRESSE", FBDataADapter_Feldzuweisungen_Adresse, "", SQLString, "", Nothing, Nothing)

        ' The count is read from FBDataset under the same table name FBFillDataset was given. If
        ' no table of that name exists, Tables returns Nothing, the Rows access throws and DoWork
        ' ends with e.Error.
        AnzDS = FBDataset.Tables("FELDZUWEISUNGEN_ADRESSE").Rows.Count
        If AnzDS = 0 Then
            Meldung = "Es gibt keine Feldzuweisungen für den Download von Adressen (oxid to büro+) - das darf nicht sein (OXID to büro+)."
            State.Ampel = Ampel.rot
            State.Grad = 2
            State.FehlerFelder = True
            State.KeineFreischaltung = True


            State.Art = BGWProgressArt.DGVSTATUSMELDUNG
            State.DGVStatusmeldung = Meldung
            State.Tabelle = "Adressen"
            State.Counter = AktuellerProzess
            worker.ReportProgress(CInt(State.Counter * 100 / MaxPrechecks), State)

            '*************************************************
            'EVENTPROTOKOLLEINTRAG ZUM SCHLUSS DER PRECHECK
            '*************************************************
            Protokoll.WriteErrorEntry("Precheck: Adressen: " & Meldung)
        End If
        AktuellerProzess += 1
        SQLString = "Select * from Feldzuweisungen where UPPER(Feldzuweisungen.zielTabelle)='ANSCHRIFT_RE' and Feldzuweisung<>'' and UPPER(Feldzuweisungen.upordown)='DOWN' and UPPER(Feldzuweisungen.inaktiv)='FALSE';"
        FBFillDataset("Feldzuweisungen_Anschrift_RE", FBDataADapter_Feldzuweisungen_Anschrift_RE, "", SQLString, "", Nothing, Nothing)

        AnzDS = FBDataset.Tables("Feldzuweisungen_Anschrift_RE").Rows.Count
        If AnzDS = 0 Then
            Meldung = "Es gibt keine Feldzuweisungen für den Download von Anschriften_RE (oxid to büro+) - das darf nicht sein (OXID to büro+)."
            State.Ampel = Ampel.rot
            State.Grad = 2
            State.FehlerFelder = True
            State.KeineFreischaltung = True


            State.Art = BGWProgressArt.DGVSTATUSMELDUNG
            State.DGVStatusmeldung = Meldung
            State.Tabelle = "Adressen"
            State.Counter = AktuellerProzess
            worker.ReportProgress(CInt(State.Counter * 100 / MaxPrechecks), State)

            '*************************************************
            'EVENTPROTOKOLLEINTRAG ZUM SCHLUSS DER PRECHECK
            '*************************************************
            Protokoll.WriteErrorEntry("Precheck: Adressen: " & Meldung)

        End If
        AktuellerProzess += 1

        SQLString = "Select * from Feldzuweisungen where UPPER(Feldzuweisungen.zielTabelle)='ANSCHRIFT_LI' and Feldzuweisung<>'' and UPPER(Feldzuweisungen.upordown)='DOWN' and UPPER(Feldzuweisungen.inaktiv)='FALSE';"
        FBFillDataset("Feldzuweisungen_Anschrift_LI", FBDataADapter_Feldzuweisungen_Anschrift_LI, "", SQLString, "", Nothing, Nothing)

        AnzDS = FBDataset.Tables("Feldzuweisungen_Anschrift_LI").Rows.Count
        If AnzDS = 0 Then
            Meldung = "Es gibt keine Feldzuweisungen für den Download von Anschriften_LI (oxid to büro+) - das darf nicht sein (OXID to büro+)."
            State.Ampel = Ampel.rot
            State.Grad = 2
            State.FehlerFelder = True
            State.KeineFreischaltung = True


            State.Art = BGWProgressArt.DGVSTATUSMELDUNG
            State.DGVStatusmeldung = Meldung
            State.Tabelle = "Adressen"
            State.Counter = AktuellerProzess
            worker.ReportProgress(CInt(State.Counter * 100 / MaxPrechecks), State)

            '*************************************************
            'EVENTPROTOKOLLEINTRAG ZUM SCHLUSS DER PRECHECK
            '*************************************************
            Protokoll.WriteErrorEntry("Precheck: Adressen: " & Meldung)

        End If

        AktuellerProzess += 1
        SQLString = "Select * from Feldzuweisungen where UPPER(Feldzuweisungen.zielTabelle)='ANSPRECHPARTNER_RE' and Feldzuweisung<>'' and UPPER(Feldzuweisungen.upordown)='DOWN' and UPPER(Feldzuweisungen.inaktiv)='FALSE';"
        FBFillDataset("Feldzuweisungen_Ansprechpartner_RE", FBDataADapter_Feldzuweisungen_Ansprechpartner_RE, "", SQLString, "", Nothing, Nothing)

        AnzDS = FBDataset.Tables("Feldzuweisungen_Ansprechpartner_RE").Rows.Count
        If AnzDS = 0 Then
            Meldung = "Es gibt keine Feldzuweisungen für den Download von Ansprechpartnern_RE (oxid to büro+) - das darf nicht sein (OXID to büro+)."
            State.Ampel = Ampel.rot
            State.Grad = 2
            State.FehlerFelder = True
            State.KeineFreischaltung = True


            State.Art = BGWProgressArt.DGVSTATUSMELDUNG
            State.DGVStatusmeldung = Meldung
            State.Tabelle = "Adressen"
            State.Counter = AktuellerProzess
            worker.ReportProgress(CInt(State.Counter * 100 / MaxPrechecks), State)

            '*************************************************
            'EVENTPROTOKOLLEINTRAG ZUM SCHLUSS DER PRECHECK
            '*************************************************
            Protokoll.WriteErrorEntry("Precheck: Adressen: " & Meldung)

        End If
        AktuellerProzess += 1

        SQLString = "Select * from Feldzuweisungen where UPPER(Feldzuweisungen.zielTabelle)='ANSPRECHPARTNER_LI' and Feldzuweisung<>'' and UPPER(Feldzuweisungen.upordown)='DOWN' and UPPER(Feldzuweisungen.inaktiv)='FALSE';"
        FBFillDataset("Feldzuweisungen_Ansprechpartner_LI", FBDataADapter_Feldzuweisungen_Ansprechpartner_LI, "", SQLString, "", Nothing, Nothing)

        AnzDS = FBDataset.Tables("Feldzuweisungen_Ansprechpartner_LI").Rows.Count
        If AnzDS = 0 Then
            Meldung = "Es gibt keine Feldzuweisungen für den Download von Ansprechpartnern_LI (oxid to büro+) - das darf nicht sein (OXID to büro+)."
            State.Ampel = Ampel.rot
            State.Grad = 2
            State.FehlerFelder = True
            State.KeineFreischaltung = True


            State.Art = BGWProgressArt.DGVSTATUSMELDUNG
            State.DGVStatusmeldung = Meldung
            State.Tabelle = "Adressen"
            State.Counter = AktuellerProzess
            worker.ReportProgress(CInt(State.Counter * 100 / MaxPrechecks), State)

            '*************************************************
            'EVENTPROTOKOLLEINTRAG ZUM SCHLUSS DER PRECHECK
            '*************************************************
            Protokoll.WriteErrorEntry("Precheck: Adressen: " & Meldung)

        End If

        ' The counter advances even when the shipping-status check is off. In that case only a log
        ' entry is written and no row is reported.
        AktuellerProzess += 1

        If Versandstatus_übermitteln Then
            ' VersandVorgangartArchiv must be a key of BPVorgangarten_Hash. It was converted to
            ' Integer at the start, so the lookup uses the number.
            If Not BPVorgangarten_Hash.ContainsKey(VersandVorgangartArchiv) Then
                Meldung = "Die Vorgangart, nach der im Vorgangarchiv bzgl. Versandstatus gesucht werden soll existiert nicht (Einstellungen -> Vorgang ->Versand)"
                State.Ampel = Ampel.rot
                State.Grad = 2
                State.FehlerFelder = True
                State.KeineFreischaltung = True

                '*************************************************
                'EVENTPROTOKOLLEINTRAG ZUM SCHLUSS DER PRECHECK
                '*************************************************
                Protokoll.WriteErrorEntry("Precheck: Vorgang-Versand: " & Meldung)
            Else
                Meldung = "Die Vorgangart zur Prüfung des Versandstatus wurde gefunden."
                State.Ampel = Ampel.gruen
                State.Grad = 0
                State.FehlerFelder = False
                State.KeineFreischaltung = False

                '*************************************************
                'EVENTPROTOKOLLEINTRAG ZUM SCHLUSS DER PRECHECK
                '*************************************************
                Protokoll.WriteEntry("Precheck: Vorgang-Versand: " & Meldung, 999)
            End If

            State.Art = BGWProgressArt.DGVSTATUSMELDUNG
            State.DGVStatusmeldung = Meldung
            State.Tabelle = "Vorgang-Versand"
            State.Counter = AktuellerProzess
            worker.ReportProgress(CInt(State.Counter * 100 / MaxPrechecks), State)
        Else
            Protokoll.WriteEntry("Der Versandstatus soll nicht geprüft werden.", 999)
        End If

        'Benutzergruppen für Gruppenpreise aus dem Shop lesen
        SQLString = "select * from oxgroups where oxid like 'oxidprice%' order by oxid;"
        ' This query uses whatever MySQL connection exists at this point; the test that builds a
        ' new connection from the parameters comes later. Everything from the price groups to the
        ' mandatory mappings runs only when this query succeeds. When it fails, one red row is
        ' reported and DoWork still ends with result 100.
        NichtleeresResult = MySQLFillDataset("oxgroups", MySQLDataAdapter_OXGroups, "", SQLString, "")

        If Not NichtleeresResult Then
            Meldung = "Da stimmt was nicht beim Versuch die auf Gruppenpreise zuzugreifen. --> Starten Sie die Prüfung neu!"
            State.Ampel = Ampel.rot
            State.Grad = 2
            State.FehlerFelder = True
            State.KeineFreischaltung = True

            '*************************************************
            'EVENTPROTOKOLLEINTRAG ZUM SCHLUSS DER PRECHECK
            '*************************************************
            Protokoll.WriteErrorEntry("Precheck: Gruppenpreise: " & Meldung)

            State.Art = BGWProgressArt.DGVSTATUSMELDUNG
            State.DGVStatusmeldung = Meldung
            State.Tabelle = "Gruppenpreise"
            State.Counter = AktuellerProzess
            worker.ReportProgress(CInt(State.Counter * 100 / MaxPrechecks), State)
        Else
            Dim Benutzergruppen As New List(Of String)
            Benutzergruppen.Clear()

            ' Only non-empty oxid values from the query, all matching 'oxidprice%' by its LIKE,
            ' are collected as valid group names.
            For Each GruppenRow As DataRow In MySQLDataset.Tables("oxgroups").Rows
                If StringNOTDBNull(GruppenRow.Item("oxid"), "") <> "" Then
                    Benutzergruppen.Add(StringNOTDBNull(GruppenRow.Item("oxid"), ""))
                End If
            Next

            ' 'ohne' is added as an accepted value, so a price group assigned 'ohne' passes
            ' without a matching shop group.
            Benutzergruppen.Add("ohne")

            'Preisgruppen des büro+ mit den Benutzergruppen abgleichen
            For gruppenpreiszähler = 0 To BPAnzahl_freigeschalteter_Preise
                ' The loop includes both ends: with BPAnzahl_freigeschalteter_Preise = 3 it checks
                ' AdrVKPreisgruppe0 to AdrVKPreisgruppe3, four rows. All of them share one counter
                ' value because AktuellerProzess is not advanced inside the loop. No cancellation
                ' check runs until after the MySQL test.
                bpser = FBGetProgrammParameter("AdrVKPreisgruppe" & gruppenpreiszähler.ToString, FBProgramParameterType.STRING, "APPPARAMETER", Nothing).ToString

                If bpser = "" Then
                    ' An empty assignment is reported separately from an unknown one, and both
                    ' block the release.
                    Meldung = "zur büro+ Preisgruppe: " & gruppenpreiszähler.ToString & " ist keine OXID Benutzergruppe zugewiesen. --> Adresse --> VK Preise"
                    State.Ampel = Ampel.rot
                    State.Grad = 2
                    State.FehlerFelder = True
                    State.KeineFreischaltung = True

                    Protokoll.WriteErrorEntry("Precheck: VKPreise: " & Meldung)
                ElseIf Not Benutzergruppen.Contains(bpser) Then
                    Meldung = "zur büro+ Preisgruppe: " & gruppenpreiszähler.ToString & " ist eine OXID Benutzergruppe zugewiesen, die es nicht gibt. --> Adresse --> VK Preise"
                    State.Ampel = Ampel.rot
                    State.Grad = 2
                    State.FehlerFelder = True
                    State.KeineFreischaltung = True

                    Protokoll.WriteErrorEntry("Precheck: VKPreise: " & Meldung)
                Else
                    Meldung = "Gültige Benutzergruppe für büro+ Preisgruppe: " & gruppenpreiszähler.ToString & " gefunden"
                    State.Ampel = Ampel.gruen
                    State.Grad = 0
                    State.FehlerFelder = False
                    State.KeineFreischaltung = False

                    Protokoll.WriteEntry("Precheck: VKPreise: " & Meldung, 999)
                End If

                State.Art = BGWProgressArt.DGVSTATUSMELDUNG
                State.DGVStatusmeldung = Meldung
                State.Tabelle = "VKPreise"
                State.Counter = AktuellerProzess
                worker.ReportProgress(CInt(State.Counter * 100 / MaxPrechecks), State)
            Next

            'Feldzuweisung OXID für oxarticles
            If Not UseIDCrypto Then
                AktuellerProzess += 1
                ' With UseIDCrypto off, the mapping for oxarticles.OXID must start with
                ' ARTIKEL.SEL after upper-casing. The second argument, 'FEHLERFEHLERFEHLER', does
                ' not start with ARTIKEL.SEL, so if it is what comes back the row is red.
                SQLString = "Select Feldzuweisung from Feldzuweisungen where UPPER(Feldzuweisungen.zielTabelle)='OXARTICLES' and Feldname='OXID';"
                bpser = FBGetOneStringValue(SQLString, "FEHLERFEHLERFEHLER", Nothing)

                ' Inside this branch UseIDCrypto is False, so this condition always holds and the
                ' row is always reported.
                If Not (UseIDCrypto And bpser.ToUpper = "CRYPTOID") Then
                    If Not bpser.ToUpper.StartsWith("ARTIKEL.SEL") Then
                        Meldung = "Keine Feldzuweisung für OXID bei Artikel --> Allgemein hinterlegt."
                        State.Ampel = Ampel.rot
                        State.Grad = 2
                        State.FehlerFelder = True
                        State.KeineFreischaltung = True

                        Protokoll.WriteErrorEntry("Precheck: Artikel: " & Meldung)
                    Else
                        Meldung = "Gültige Feldzuweisung für OXID Artikel gefunden."
                        State.Ampel = Ampel.gruen
                        State.Grad = 0
                        State.FehlerFelder = False
                        State.KeineFreischaltung = False

                        Protokoll.WriteEntry("Precheck: Artikel: " & Meldung, 999)
                    End If

                    State.Art = BGWProgressArt.DGVSTATUSMELDUNG
                    State.DGVStatusmeldung = Meldung
                    State.Tabelle = "Artikel"
                    State.Counter = AktuellerProzess
                    worker.ReportProgress(CInt(State.Counter * 100 / MaxPrechecks), State)
                End If
            End If

            'Feldzuweisung OXID für oxartextends
            AktuellerProzess += 1
            SQLString = "Select Feldzuweisung from Feldzuweisungen where UPPER(Feldzuweisungen.zielTabelle)='OXARTEXTENDS' and Feldname='OXID';"
            bpser = FBGetOneStringValue(SQLString, "FEHLERFEHLERFEHLER", Nothing)

            ' For oxartextends and oxcategories the check runs whatever UseIDCrypto is. Only
            ' UseIDCrypto combined with a mapping of CRYPTOID, in any case, skips it, and then no
            ' row is added. Example: with UseIDCrypto on, 'CryptoID' skips, while 'ARTIKEL.SEL5'
            ' is still checked and passes.
            If Not (UseIDCrypto And bpser.ToUpper = "CRYPTOID") Then
                If Not bpser.ToUpper.StartsWith("ARTIKEL.SEL") Then
                    Meldung = "Keine Feldzuweisung für OXID (oxartextends) bei Artikel --> Allgemein hinterlegt."
                    State.Ampel = Ampel.rot
                    State.Grad = 2
                    State.FehlerFelder = True
                    State.KeineFreischaltung = True

                    Protokoll.WriteErrorEntry("Precheck: Artikel: " & Meldung)
                Else
                    Meldung = "Gültige Feldzuweisung für OXID (oxartextends) Artikel gefunden."
                    State.Ampel = Ampel.gruen
                    State.Grad = 0
                    State.FehlerFelder = False
                    State.KeineFreischaltung = False

                    Protokoll.WriteEntry("Precheck: Artikel: " & Meldung, 999)
                End If

                State.Art = BGWProgressArt.DGVSTATUSMELDUNG
                State.DGVStatusmeldung = Meldung
                State.Tabelle = "Artikel"
                State.Counter = AktuellerProzess
                worker.ReportProgress(CInt(State.Counter * 100 / MaxPrechecks), State)
            End If

            'Feldzuweisung OXID für oxcategories
            AktuellerProzess += 1
            SQLString = "Select Feldzuweisung from Feldzuweisungen where UPPER(Feldzuweisungen.zielTabelle)='OXCATEGORIES' and Feldname='OXID';"
            bpser = FBGetOneStringValue(SQLString, "FEHLERFEHLERFEHLER", Nothing)

            If Not (UseIDCrypto And bpser.ToUpper = "CRYPTOID") Then
                ' Category mappings must start with ARTIKELKATEGORIEN.SEL, not with ARTIKEL.SEL as
                ' for the article tables.
                If Not bpser.ToUpper.StartsWith("ARTIKELKATEGORIEN.SEL") Then
                    Meldung = "Keine Feldzuweisung für OXID (oxcategories) bei Artikelkategorien --> Allgemein hinterlegt."
                    State.Ampel = Ampel.rot
                    State.Grad = 2
                    State.FehlerFelder = True
                    State.KeineFreischaltung = True

                    Protokoll.WriteErrorEntry("Precheck: Artikelkategorien: " & Meldung)
                Else
                    Meldung = "Gültige Feldzuweisung für OXID (oxcategories) Artikelkategorien gefunden."
                    State.Ampel = Ampel.gruen
                    State.Grad = 0
                    State.FehlerFelder = False
                    State.KeineFreischaltung = False

                    Protokoll.WriteEntry("Precheck: Artikelkategorien: " & Meldung, 999)
                End If

                State.Art = BGWProgressArt.DGVSTATUSMELDUNG
                State.DGVStatusmeldung = Meldung
                State.Tabelle = "Artikelkategorien"
                State.Counter = AktuellerProzess
                worker.ReportProgress(CInt(State.Counter * 100 / MaxPrechecks), State)
            End If

            'Feldzuweisung OXID für oxmanufacturers
            AktuellerProzess += 1
            ' The manufacturer mapping is checked only without UseIDCrypto and must start with
            ' ADRESSEN.SEL. The counter step is taken in both cases.
            If Not UseIDCrypto Then
                SQLString = "Select Feldzuweisung from Feldzuweisungen where UPPER(Feldzuweisungen.zielTabelle)='OXMANUFACTURERS' and Feldname='OXID';"
                bpser = FBGetOneStringValue(SQLString, "FEHLERFEHLERFEHLER", Nothing)

                If Not bpser.ToUpper.StartsWith("ADRESSEN.SEL") Then
                    Meldung = "Keine Feldzuweisung für OXID (oxmanufacturers) bei Hersteller --> Allgemein hinterlegt."
                    State.Ampel = Ampel.rot
                    State.Grad = 2
                    State.FehlerFelder = True
                    State.KeineFreischaltung = True

                    Protokoll.WriteErrorEntry("Precheck: Hersteller: " & Meldung)
                Else
                    Meldung = "Gültige Feldzuweisung für OXID (oxmanufacturers) Hersteller gefunden."
                    State.Ampel = Ampel.gruen
                    State.Grad = 0
                    State.FehlerFelder = False
                    State.KeineFreischaltung = False

                    Protokoll.WriteEntry("Precheck: Hersteller: " & Meldung, 999)
                End If

                State.Art = BGWProgressArt.DGVSTATUSMELDUNG
                State.DGVStatusmeldung = Meldung
                State.Tabelle = "Hersteller"
                State.Counter = AktuellerProzess
                worker.ReportProgress(CInt(State.Counter * 100 / MaxPrechecks), State)
            End If

            'Zuweisungen auf nicht freigeschaltete Artikelbilder
            AktuellerProzess += 1
            ' Image numbers from one above BPAnzahl_freigeschalteter_Artikelbilder up to 30 are
            ' searched in all mappings. With 5 enabled images the loop tests 6 to 30. The pattern
            ' for 6 also matches ARTIKEL.BILD60 and similar, but those numbers are above the
            ' enabled count too. Each hit gives a red row, and the mapping itself is left
            ' unchanged.
            For gruppenpreiszähler = BPAnzahl_freigeschalteter_Artikelbilder + 1 To 30
                SQLString = "select Feldname from feldzuweisungen where upper(feldzuweisungen.FELDZUWEISUNG) like '%ARTIKEL.BILD" & gruppenpreiszähler.ToString & "%';"
                bpser = FBGetOneStringValue(SQLString, "", Nothing)

                If bpser <> "" Then
                    Meldung = "Es gibt eine Feldzuweisung für das Artikelbild Nummer: " & gruppenpreiszähler.ToString & " (" & bpser & ") obwohl es dieses Bild im büro+ nicht gibt."
                    State.Ampel = Ampel.rot
                    State.Grad = 2
                    State.FehlerFelder = True
                    State.KeineFreischaltung = True

                    Protokoll.WriteErrorEntry("Precheck: Bildzuweisung: " & Meldung)

                    State.Art = BGWProgressArt.DGVSTATUSMELDUNG
                    State.DGVStatusmeldung = Meldung
                    State.Tabelle = "Artikel"
                    State.Counter = AktuellerProzess
                    worker.ReportProgress(CInt(State.Counter * 100 / MaxPrechecks), State)
                End If
            Next

            'Zuweisungen auf nicht freigeschaltete Rabattgruppen - werden geleert
            AktuellerProzess += 1
            For gruppenpreiszähler = BPAnzahl_Freigeschalteter_Rabattgruppen + 1 To 30
                ' In LIKE, each underscore matches any single character. So '%__RAB3%' finds any
                ' mapping that contains RAB3 with at least two characters before it, not a literal
                ' '__RAB'.
                SQLString = "select Feldname from feldzuweisungen where upper(feldzuweisungen.FELDZUWEISUNG) like '%__RAB" & gruppenpreiszähler.ToString & "%';"
                bpser = FBGetOneStringValue(SQLString, "", Nothing)

                If bpser <> "" Then
                    ' A disabled discount group is a warning, not a block. Grad 1 with
                    ' FehlerFelder True and KeineFreischaltung False makes ProgressChanged show
                    ' 'Warnungen!' unless a block was already reported. The mapping is cleared
                    ' right after the row is reported.
                    Meldung = "Es gab eine Feldzuweisung für VK Preisrabatt Nummer: " & gruppenpreiszähler.ToString & " (" & bpser & ") obwohl es diese Rabattgruppe im büro+ nicht gibt. Problem wurde automatisch behoben und die Zuweisung geleert."
                    State.Ampel = Ampel.gelb
                    State.Grad = 1
                    State.FehlerFelder = True
                    State.KeineFreischaltung = False

                    Protokoll.WriteErrorEntry("Precheck: Rabattgruppe: " & Meldung)

                    State.Art = BGWProgressArt.DGVSTATUSMELDUNG
                    State.DGVStatusmeldung = Meldung
                    State.Tabelle = "Artikel"
                    State.Counter = AktuellerProzess
                    worker.ReportProgress(CInt(State.Counter * 100 / MaxPrechecks), State)

                    ' The update clears only rows with this field name whose mapping matches the
                    ' same pattern. Single quotes are doubled for the SQL literal, so O'X becomes O''X.
                    SQLString = "Update Feldzuweisungen set Feldzuweisung='' where Feldname='" & bpser.Replace("'", "''") & "' and upper(Feldzuweisung) like '%__RAB" & gruppenpreiszähler.ToString & "%';"
                    FBExecuteSQLNonQuery(SQLString, Nothing, "")
                End If
            Next

            'Zuweisungen auf nicht freigeschaltete VK Preise - werden geleert
            AktuellerProzess += 1
            ' Disabled VK prices are cleared as well, but unlike discount groups they stay a block
            ' (Grad 2, KeineFreischaltung True). This run withholds the release, and on the next
            ' run the emptied mapping no longer matches the LIKE pattern.
            For gruppenpreiszähler = BPAnzahl_freigeschalteter_Preise + 1 To 30
                SQLString = "select Feldname from feldzuweisungen where upper(feldzuweisungen.FELDZUWEISUNG) like '%ARTIKEL.VK" & gruppenpreiszähler.ToString & "%';"
                bpser = FBGetOneStringValue(SQLString, "", Nothing)

                If bpser <> "" Then
                    Meldung = "Es gibt eine Feldzuweisung für VK Preis Nummer: " & gruppenpreiszähler.ToString & " (" & bpser & ") obwohl es diese Preisgruppe im büro+ nicht gibt." & vbNewLine
                    Meldung &= "Der Fehler wurde automatisch korrigiert - bitte Voraussetzungen prüfen nochmals starten."

                    SQLString = "Update Feldzuweisungen set Feldzuweisung='' where Feldname='" & bpser.Replace("'", "''") & "' and upper(Feldzuweisung) like '%ARTIKEL.VK" & gruppenpreiszähler.ToString & "%';"
                    FBExecuteSQLNonQuery(SQLString, Nothing, "")
                    ' The UPDATE statement itself goes to the normal log, while the message below
                    ' goes to the error log.
                    Protokoll.WriteEntry(SQLString, 999)

                    State.Ampel = Ampel.rot
                    State.Grad = 2
                    State.FehlerFelder = True
                    State.KeineFreischaltung = True

                    Protokoll.WriteErrorEntry("Precheck: Preisgruppe: " & Meldung)

                    State.Art = BGWProgressArt.DGVSTATUSMELDUNG
                    State.DGVStatusmeldung = Meldung
                    State.Tabelle = "Artikel"
                    State.Counter = AktuellerProzess
                    worker.ReportProgress(CInt(State.Counter * 100 / MaxPrechecks), State)
                End If
            Next

            'Zuweisungen auf nicht freigeschaltete Bezeichnungen
            AktuellerProzess += 1
            ' Article descriptions above BPAnzahl_freigeschalteter_Artikelbezeichnungen are
            ' reported red in the same way as images, and the mapping is left unchanged.
            For gruppenpreiszähler = BPAnzahl_freigeschalteter_Artikelbezeichnungen + 1 To 30
                SQLString = "select Feldname from feldzuweisungen where upper(feldzuweisungen.FELDZUWEISUNG) like '%ARTIKEL.BEZ" & gruppenpreiszähler.ToString & "%';"
                bpser = FBGetOneStringValue(SQLString, "", Nothing)

                If bpser <> "" Then
                    Meldung = "Es gibt eine Feldzuweisung für die Bezeichnung Nummer: " & gruppenpreiszähler.ToString & " (" & bpser & ") obwohl es diese Bezeichnung im büro+ nicht gibt."
                    State.Ampel = Ampel.rot
                    State.Grad = 2
                    State.FehlerFelder = True
                    State.KeineFreischaltung = True

                    Protokoll.WriteErrorEntry("Precheck: Bezeichnung: " & Meldung)

                    State.Art = BGWProgressArt.DGVSTATUSMELDUNG
                    State.DGVStatusmeldung = Meldung
                    State.Tabelle = "Artikel"
                    State.Counter = AktuellerProzess
                    worker.ReportProgress(CInt(State.Counter * 100 / MaxPrechecks), State)
                End If
            Next

            'Verbindung mit Shopconnect DB
            FBConnectToDatabase(FBcsb.ToString)

            'Verbindung zur MySQL Datenbank des Shops prüfen
            AktuellerProzess += 1
            ' A new MySqlConnectionStringBuilder built from the program parameters replaces the
            ' shared Mysqlcsb. The code treats an empty return from MySQLConnectToDatabase as
            ' success. SSHUsage, read at the start, is passed along.
            MySQLVerbindung = Nothing
            Mysqlcsb = New MySqlConnectionStringBuilder
            Mysqlcsb.Database = FBGetProgrammParameter("MySQLDataBase", FBProgramParameterType.STRING, "APPPARAMETER", Nothing).ToString
            Mysqlcsb.Server = FBGetProgrammParameter("MySQLServerIP", FBProgramParameterType.STRING, "APPPARAMETER", Nothing).ToString
            Mysqlcsb.UserID = FBGetProgrammParameter("MySQLUserID", FBProgramParameterType.STRING, "APPPARAMETER", Nothing).ToString
            Mysqlcsb.Password = FBGetProgrammParameter("MySQLPassword", FBProgramParameterType.PASSWORD, "APPPARAMETER", Nothing).ToString
            ' CUInt throws for a port parameter that is not numeric or is negative. That ends
            ' DoWork, and RunWorkerCompleted shows it as an error.
            Mysqlcsb.Port = CUInt(FBGetProgrammParameter("MySQLPort", FBProgramParameterType.STRING, "APPPARAMETER", Nothing))
            Mysqlcsb.CharacterSet = "utf8"

            If MySQLConnectToDatabase(Mysqlcsb, SSHUsage) = "" Then
                Meldung = "Verbindung zur Oxid MySQL Datenbank erfolgreich hergestellt."
                State.Ampel = Ampel.gruen
                State.Grad = 0
                State.FehlerFelder = False
                State.KeineFreischaltung = False

                Protokoll.WriteEntry("Precheck: MySQL Zugriff: " & Meldung, 999)

                ' Get_OX_Version runs only after a successful connection, and only when
                ' OXIDVersionInteger currently holds one of the three listed values.
                If OXIDVersionInteger = 0 Or OXIDVersionInteger = 100 Or OXIDVersionInteger = 400 Then
                    Get_OX_Version()
                End If
            Else
                Meldung = "Keine Verbindung zur Oxid Datenbank möglich."
                State.Ampel = Ampel.rot
                State.Grad = 2
                State.FehlerFelder = True
                State.KeineFreischaltung = True

                Protokoll.WriteErrorEntry("Precheck: MySQL Zugriff: " & Meldung)
            End If

            State.Art = BGWProgressArt.DGVSTATUSMELDUNG
            State.DGVStatusmeldung = Meldung
            State.Tabelle = "MYSQLZUGRIFF"
            State.Counter = AktuellerProzess
            worker.ReportProgress(CInt(State.Counter * 100 / MaxPrechecks), State)

            If worker.CancellationPending = True Then
                e.Cancel = True
                Exit Sub
            End If

            'Verbindung mit Shopconnect DB
            FBConnectToDatabase(FBcsb.ToString)

            'FTP Warteschlange
            AktuellerProzess += 1
            ' Not using the FTP queue is only a warning: Grad 1 with KeineFreischaltung False.
            NichtleeresResult = CBool(FBGetProgrammParameter("FTPUSEQUEUE", FBProgramParameterType.BOOLEAN, "APPPARAMETER", Nothing))

            If Not NichtleeresResult Then
                Meldung = "Die FTP Übertragung erfolgt nicht mit der FTP Warteschlange - das ist langsamer (Einstellungen --> FTP)"
                State.Ampel = Ampel.gelb
                State.Grad = 1
                State.FehlerFelder = True
                State.KeineFreischaltung = False
            Else
                Meldung = "Die FTP Übertragung erfolgt mit der FTP Warteschlange --> OK"
                State.Ampel = Ampel.gruen
                State.Grad = 0
                State.FehlerFelder = False
                State.KeineFreischaltung = False
            End If

            State.Art = BGWProgressArt.DGVSTATUSMELDUNG
            State.DGVStatusmeldung = Meldung
            State.Tabelle = "FTP"
            State.Counter = AktuellerProzess
            worker.ReportProgress(CInt(State.Counter * 100 / MaxPrechecks), State)

            Protokoll.WriteEntry("Precheck: FTP: " & Meldung, 999)

            If worker.CancellationPending = True Then
                e.Cancel = True
                Exit Sub
            End If

            'FTP Rootordner und FTP Verbindung
            bpser = FBGetProgrammParameter("FTPROOTFOLDER", FBProgramParameterType.STRING, "APPPARAMETER", Nothing).ToString

            ' The root folder must start with '/' and must not end with '/' or '\'. For example,
            ' '/shop' passes, 'shop' fails the first test and '/shop/' fails the second. An empty
            ' value passes both tests and goes on to the connection attempt.
            If bpser <> "" AndAlso Strings.Left(bpser, 1) <> "/" Then
                Meldung = "FTPRootfolder fängt nicht mit einem / Zeichen an."
                State.Ampel = Ampel.rot
                State.Grad = 2
                State.FehlerFelder = True
                State.KeineFreischaltung = True

                State.Art = BGWProgressArt.DGVSTATUSMELDUNG
                State.DGVStatusmeldung = Meldung
                State.Tabelle = "FTPZugriff"
                State.Counter = AktuellerProzess
                worker.ReportProgress(CInt(State.Counter * 100 / MaxPrechecks), State)

                Protokoll.WriteErrorEntry("Precheck: FTP Zugriff: " & Meldung)

                If worker.CancellationPending = True Then
                    e.Cancel = True
                    Exit Sub
                End If
            ElseIf bpser <> "" AndAlso (Strings.Right(bpser, 1) = "/" Or Strings.Right(bpser, 1) = "\") Then
                Meldung = "FTPRootfolder darf nicht mit / oder \ enden."
                State.Ampel = Ampel.rot
                State.Grad = 2
                State.FehlerFelder = True
                State.KeineFreischaltung = True

                State.Art = BGWProgressArt.DGVSTATUSMELDUNG
                State.DGVStatusmeldung = Meldung
                State.Tabelle = "FTPZugriff"
                State.Counter = AktuellerProzess
                worker.ReportProgress(CInt(State.Counter * 100 / MaxPrechecks), State)

                Protokoll.WriteErrorEntry("Precheck: FTP Zugriff: " & Meldung)

                If worker.CancellationPending = True Then
                    e.Cancel = True
                    Exit Sub
                End If
            Else
                ' Only this branch advances the counter a second time and tries the connection. A
                ' rejected root folder skips the connection test.
                AktuellerProzess += 1

                ' An empty return from ChilkatFtp_Verbindung_Aufbauen counts as success. The FTP
                ' session is then used by the file-size check further down and closed by
                ' ChilkatFTP.Disconnect after it.
                If ChilkatFtp_Verbindung_Aufbauen(False) <> "" Then
                    Meldung = "Die FTP Verbindung kann nicht aufgebaut werden."
                    State.Ampel = Ampel.rot
                    State.Grad = 2
                    State.FehlerFelder = True
                    State.KeineFreischaltung = True

                    State.Art = BGWProgressArt.DGVSTATUSMELDUNG
                    State.DGVStatusmeldung = Meldung
                    State.Tabelle = "FTPZUGRIFF"
                    State.Counter = AktuellerProzess
                    worker.ReportProgress(CInt(State.Counter * 100 / MaxPrechecks), State)

                    Protokoll.WriteErrorEntry("Precheck: FTP Zugriff: " & Meldung)

                    If worker.CancellationPending = True Then
                        e.Cancel = True
                        Exit Sub
                    End If
                Else
                    Meldung = "Verbindung zum Oxid FTP Server erfolgreich hergestellt."
                    State.Ampel = Ampel.gruen
                    State.Grad = 0
                    State.FehlerFelder = False
                    State.KeineFreischaltung = False

                    State.Art = BGWProgressArt.DGVSTATUSMELDUNG
                    State.DGVStatusmeldung = Meldung
                    State.Tabelle = "FTPZugriff"
                    State.Counter = AktuellerProzess
                    worker.ReportProgress(CInt(State.Counter * 100 / MaxPrechecks), State)

                    Protokoll.WriteEntry("Precheck: FTP Zugriff: " & Meldung, 999)
                End If
            End If

            'Verbindung mit Shopconnect DB
            FBConnectToDatabase(FBcsb.ToString)
            FBConnectToDatabase(FBcsb.ToString)

            'Uhrzeit dieses Rechners mit der Serverzeit vergleichen
            AktuellerProzess += 1
            Serverzeit = BPUhrzeitCheck()
            LokaleZeit = Now
            ' The check is green for a difference below 10, which the message calls seconds, and
            ' yellow from 10 on. A clock deviation never blocks the release.
            Zeitdifferenz = ZeitdifferenzZweiUhrzeiten(Serverzeit, LokaleZeit)

            If Zeitdifferenz < 10 Then
                Meldung = "Die Uhrzeit dieses Rechners stimmt mit der Serveruhrzeit überein (" & Zeitdifferenz.ToString & " Sekunden Abweichung)"
                State.Ampel = Ampel.gruen
                State.Grad = 0
                State.FehlerFelder = False
                State.KeineFreischaltung = False
            Else
                Meldung = "Die Uhrzeit dieses Rechners weicht um mehr als 10 Sekunden von der Zeit ab, mit der büro+ arbeitet. Bitte prüfen Sie auch unbedingt die Uhrzeit des BPServers und dieses Rechners!" & vbNewLine
                Meldung &= "Serverzeit: " & Serverzeit.ToString & " - lokale Zeit: " & LokaleZeit.ToString & vbNewLine
                Meldung &= "Um das zu prüfen wurde ein neuer Artikel im büro+ angelegt, dann das Erstelldatum ausgelesen und dann der Artikel wieder gelöscht." & vbNewLine
                Meldung &= "Wie Sie die Uhrzeit an Ihrem Rechner und Server korrekt einstellen entnehmen Sie bitte der Anleitung vom ShopConnect."
                State.Ampel = Ampel.gelb
                State.Grad = 1
                State.FehlerFelder = True
                State.KeineFreischaltung = False
            End If

            State.Art = BGWProgressArt.DGVSTATUSMELDUNG
            State.DGVStatusmeldung = Meldung
            State.Tabelle = "Uhrzeit"
            State.Counter = AktuellerProzess
            worker.ReportProgress(CInt(State.Counter * 100 / MaxPrechecks), State)

            Protokoll.WriteEntry("Precheck: Uhrzeit: " & Meldung, 999)

            If worker.CancellationPending = True Then
                ' From here on a cancel also disconnects ChilkatFTP before returning.
                ChilkatFTP.Disconnect()
                e.Cancel = True
                Exit Sub
            End If

            'Verbindung mit Shopconnect DB
            FBConnectToDatabase(FBcsb.ToString)

            OrdnerDeleteTMP4.Clear()
            ' OrdnerDeleteTMP4 now lists script file names on the FTP server, with delete.tmp4.php
            ' as its single entry.
            OrdnerDeleteTMP4.Add("delete.tmp4.php")

            For Each OxTempFileName As String In OrdnerDeleteTMP4
                AktuellerProzess += 1


                Versatz = 0
                Try
                    ' The script counts as present only when its size is above zero. An exception
                    ' leaves Versatz at 0 and gives the red row. The path is FTPRootOrdner plus a
                    ' fixed sub path and the FTPCRYPTOFOLDER value, which is why the root-folder
                    ' format rules above matter here.
                    Versatz = ChilkatFTP_GetFileSize(FTPRootOrdner & "/allerex/shopconnect/" & ChilkatFtpCryptoFolder & "/" & OxTempFileName)
                Catch ex As Exception
                    Versatz = 0
                End Try


                If Versatz > 0 Then
                    Meldung = "PHP Script: " & OxTempFileName & " wurde gefunden."
                    State.Ampel = Ampel.gruen
                    State.Grad = 0
                    State.FehlerFelder = False
                    State.KeineFreischaltung = False

                    '*************************************************
                    'EVENTPROTOKOLLEINTRAG ZUM SCHLUSS DER PRECHECK
                    '*************************************************
                    Protokoll.WriteEntry("Precheck: PHPScripte: " & Meldung, 999)

                Else
                    Meldung = "PHP Script: " & OxTempFileName & " wurde NICHT gefunden." &
                                "Bitte prüfen Sie auch die Zugriffsberechtigung im Ordner (muss 744 sein)."

                    State.Ampel = Ampel.rot
                    State.Grad = 2
                    State.FehlerFelder = True
                    State.KeineFreischaltung = True

                    '*************************************************
                    'EVENTPROTOKOLLEINTRAG ZUM SCHLUSS DER PRECHECK
                    '*************************************************
                    Protokoll.WriteErrorEntry("Precheck: PHPScripte: " & Meldung)
                End If


                State.Art = BGWProgressArt.DGVSTATUSMELDUNG
                State.DGVStatusmeldung = Meldung
                State.Tabelle = "PHPScripte"
                State.Counter = AktuellerProzess
                worker.ReportProgress(CInt(State.Counter * 100 / MaxPrechecks), State)



                If worker.CancellationPending = True Then
                    ChilkatFTP.Disconnect()
                    e.Cancel = True
                    Exit Sub
                End If

            Next

            ChilkatFTP.Disconnect()

            AktuellerProzess += 1

            ' With ShopCache_Nie_Leeren set, the cache check is replaced by a green note and no
            ' HTTP request is sent.
            If CBool(FBGetProgrammParameter("ShopCache_Nie_Leeren", FBProgramParameterType.BOOLEAN, "APPPARAMETER", Nothing)) Then
                Meldung = "Shopcache soll niemals automatisch geleert werden - hier findet keine Prüfung statt."

                State.Ampel = Ampel.gruen
                State.Grad = 0
                State.FehlerFelder = False
                State.KeineFreischaltung = False

                '*************************************************
                'EVENTPROTOKOLLEINTRAG ZUM SCHLUSS DER PRECHECK
                '*************************************************
                Protokoll.WriteEntry("Precheck: PHPScripte: " & Meldung, 999)

                State.Art = BGWProgressArt.DGVSTATUSMELDUNG
                State.DGVStatusmeldung = Meldung
                State.Tabelle = "PHPScripte"
                State.Counter = AktuellerProzess
                worker.ReportProgress(CInt(State.Counter * 100 / MaxPrechecks), State)

                If worker.CancellationPending = True Then
                    e.Cancel = True
                    Exit Sub
                End If
            Else
                Dim HTAccess As Boolean = BooleanNotDBnull(FBGetProgrammParameter("HTAccessUse", FBProgramParameterType.BOOLEAN, "APPPARAMETER", Nothing), False)
                Dim HTUsername As String = FBGetProgrammParameter("HTAccessUsername", FBProgramParameterType.STRING, "APPPARAMETER", Nothing).ToString
                Dim HTPassword As String = FBGetProgrammParameter("HTAccessPasssword", FBProgramParameterType.PASSWORD, "APPPARAMETER", Nothing).ToString

                ' At most one trailing slash is removed from ShopURL. An address ending in 'shop/'
                ' becomes 'shop' and then gets '/' plus the sub path. One ending in 'shop//' keeps
                ' one slash, which the test below detects, so no second slash is added.
                If Strings.Right(ShopURL, 1) = "/" Then
                    ShopURL = Strings.Left(ShopURL, Len(ShopURL) - 1)
                End If

                bpser = ShopURL

                If Strings.Right(bpser, 1) = "/" Then
                    bpser &= "allerex/shopconnect/"
                Else
                    bpser &= "/allerex/shopconnect/"
                End If

                bpser &= ChilkatFtpCryptoFolder & "/delete.tmp4.php"

                Meldung = ""

                ' Basic authentication is set on ChilKatHTTP only when HTAccessUse is on.
                If HTAccess Then
                    ChilKatHTTP.Login = HTUsername
                    ChilKatHTTP.Password = HTPassword
                    ChilKatHTTP.BasicAuth = True
                End If

                Dim ShopAnwort As String = ""

                Try
                    ' The request is a plain GET. After line breaks are removed, its body must be
                    ' exactly 'success' for the green row.
                    ShopAnwort = ChilKatHTTP.QuickGetStr(bpser)
                Catch ex As Exception
                    ' An exception whose message contains DIRECTORY NOT EMPTY is ignored;
                    ' ShopAnwort then stays empty and still gives the red row below. For other
                    ' exceptions ShopAnwort is also still empty here, so the tag removal changes
                    ' nothing, and Meldung ends as that empty answer after the full text has gone
                    ' to the error log.
                    If InStr(ex.Message.ToUpper, "DIRECTORY NOT EMPTY") = 0 Then

                        ShopAnwort = Replacestr(ShopAnwort, "<strong>", "")
                        ShopAnwort = Replacestr(ShopAnwort, "</strong>", "")
                        ShopAnwort = Replacestr(ShopAnwort, "</b>", "")
                        ShopAnwort = Replacestr(ShopAnwort, "<b>", "")
                        ShopAnwort = Replacestr(ShopAnwort, "<br />", "")
                        Meldung = "Ein Fehler ist aufgetreten bei Shopcache_leeren: " & vbNewLine & ex.Message & vbNewLine & ShopAnwort & vbNewLine & bpser

                        Protokoll.WriteErrorEntry(Meldung)
                        Meldung = ShopAnwort
                    End If
                End Try


                'wenn vom Server nichts gemeldet, eine Antwort eintragen
                If IsNothing(ShopAnwort) Then
                    ' When ShopAnwort is Nothing, this replacement text keeps the Replace calls
                    ' below from failing and puts the requested URL into the red row.
                    ShopAnwort = "Die Antwort vom Shop auf den Befehl hin, den Cache zu leeren war nothing. " & bpser
                End If
                'Zeilenumbrüche aus der HTTP Antwort entfernen
                ShopAnwort = ShopAnwort.Replace(vbLf, "")
                ShopAnwort = ShopAnwort.Replace(vbCr, "")

                If ShopAnwort = "success" Then
                    Meldung = "Shopcache konnte geleert werden."
                    State.Ampel = Ampel.gruen
                    State.Grad = 0
                    State.FehlerFelder = False
                    State.KeineFreischaltung = False

                    '*************************************************
                    'EVENTPROTOKOLLEINTRAG ZUM SCHLUSS DER PRECHECK
                    '*************************************************
                    Protokoll.WriteEntry("Precheck: PHPScripte: " & Meldung, 999)
                Else
                    Meldung = "Shopcache konnte nicht geleert werden. " & ShopAnwort

                    State.Ampel = Ampel.rot
                    State.Grad = 2
                    State.FehlerFelder = True
                    State.KeineFreischaltung = True

                    '*************************************************
                    'EVENTPROTOKOLLEINTRAG ZUM SCHLUSS DER PRECHECK
                    '*************************************************
                    Protokoll.WriteErrorEntry("Precheck: PHPScripte: " & Meldung)

                End If


                State.Art = BGWProgressArt.DGVSTATUSMELDUNG
                State.DGVStatusmeldung = Meldung
                State.Tabelle = "PHPScripte"
                State.Counter = AktuellerProzess
                worker.ReportProgress(CInt(State.Counter * 100 / MaxPrechecks), State)

                If worker.CancellationPending = True Then
                    e.Cancel = True
                    Exit Sub
                End If

            End If

            FBConnectToDatabase(FBcsb.ToString)

            'Hier werden die Pflichtfelder des Feldzuweisungsdialogs geprüft.
            SQLString = "Select * from Feldzuweisungen where UPPER(Pflicht)='TRUE';"
            ' Reads every mapping flagged Pflicht, matching TRUE in any case, into the
            ' Feldzuweisungen table of FBDataset for the loop below.
            FBFillDataset("Feldzuweisungen", FBDataAdapter_FELDZUWEISUNGEN, "", SQLString, "", Nothing, Nothing)

            ' Each mandatory mapping advances the counter once and can produce up to three red
            ' rows: an empty mapping, a mapping marked inactive, or one marked not to update. With
            ' many mandatory rows the counter passes 61 and the percentage passes 100.
            Try
                'Pflichtfelder des Feldzuweisungsdialogs prüfen 
                For Each NewRow As DataRow In FBDataset.Tables("Feldzuweisungen").Rows

                    AktuellerProzess += 1

                    'ist das Pflichtfeld gefüllt?
                    If StringNOTDBNull(NewRow.Item("Feldzuweisung"), "").Trim = "" Then
                        ' The row names the mapping by Feldname, Zieltabelle and Quelltabelle,
                        ' each read through StringNOTDBNull so that null columns print as empty
                        ' text.
                        Meldung = "Keine Feldzuweisung gefunden beim Feld: " & StringNOTDBNull(NewRow.Item("Feldname"), "") & " aus der Tabelle: " & StringNOTDBNull(NewRow.Item("Zieltabelle"), "") & "(" & StringNOTDBNull(NewRow.Item("Quelltabelle"), "") & ")"
                        State.Ampel = Ampel.rot
                        State.Grad = 2
                        State.FehlerFelder = True
                        State.KeineFreischaltung = True

                        State.Art = BGWProgressArt.DGVSTATUSMELDUNG
                        State.DGVStatusmeldung = Meldung
                        State.Tabelle = "Tabellenfelder"
                        State.Counter = AktuellerProzess
                        worker.ReportProgress(CInt(State.Counter * 100 / MaxPrechecks), State)

                        '*************************************************
                        'EVENTPROTOKOLLEINTRAG ZUM SCHLUSS DER PRECHECK
                        '*************************************************
                        Protokoll.WriteErrorEntry("Precheck: Tabellenfelder: " & Meldung)

                        If worker.CancellationPending = True Then
                            e.Cancel = True
                            Exit Sub
                        End If

                    End If


                    'ist das Pflichtfeld freigeschaltet?
                    If (BooleanNotDBnull(NewRow.Item("INAKTIV"), False)) Then
                        ' INAKTIV and FELDNOUPDATE are read through BooleanNotDBnull, so a null
                        ' column counts as False and raises no row.
                        Meldung = "Die Pflichtzuweisung: " & StringNOTDBNull(NewRow.Item("Feldname"), "") & " aus der Tabelle: " & StringNOTDBNull(NewRow.Item("Zieltabelle"), "") & "(" & StringNOTDBNull(NewRow.Item("Quelltabelle"), "") & ") steht auf 'inaktiv' - das darf nicht sein!"
                        State.Ampel = Ampel.rot
                        State.Grad = 2
                        State.FehlerFelder = True
                        State.KeineFreischaltung = True

                        State.Art = BGWProgressArt.DGVSTATUSMELDUNG
                        State.DGVStatusmeldung = Meldung
                        State.Tabelle = "Tabellenfelder"
                        State.Counter = AktuellerProzess
                        worker.ReportProgress(CInt(State.Counter * 100 / MaxPrechecks), State)

                        '*************************************************
                        'EVENTPROTOKOLLEINTRAG ZUM SCHLUSS DER PRECHECK
                        '*************************************************
                        Protokoll.WriteErrorEntry("Precheck: Tabellenfelder: " & Meldung)

                        If worker.CancellationPending = True Then
                            e.Cancel = True
                            Exit Sub
                        End If

                    End If

                    'darf das Pflichtfeld nicht upgedated werden?
                    If (BooleanNotDBnull(NewRow.Item("FELDNOUPDATE"), False)) Then
                        Meldung = "Die Pflichtzuweisung: " & StringNOTDBNull(NewRow.Item("Feldname"), "") & " aus der Tabelle: " & StringNOTDBNull(NewRow.Item("Zieltabelle"), "") & "(" & StringNOTDBNull(NewRow.Item("Quelltabelle"), "") & ") steht auf 'nicht aktualisieren' - das darf nicht sein!"
                        State.Ampel = Ampel.rot
                        State.Grad = 2
                        State.FehlerFelder = True
                        State.KeineFreischaltung = True

                        State.Art = BGWProgressArt.DGVSTATUSMELDUNG
                        State.DGVStatusmeldung = Meldung
                        State.Tabelle = "Tabellenfelder"
                        State.Counter = AktuellerProzess
                        worker.ReportProgress(CInt(State.Counter * 100 / MaxPrechecks), State)
                        '*************************************************
                        'EVENTPROTOKOLLEINTRAG ZUM SCHLUSS DER PRECHECK
                        '*************************************************
                        Protokoll.WriteErrorEntry("Precheck: Tabellenfelder: " & Meldung)

                        If worker.CancellationPending = True Then
                            e.Cancel = True
                            Exit Sub
                        End If

                    End If


                Next

            Catch ex As Exception
                ' An exception inside the loop ends the remaining mandatory checks. This branch
                ' fills State and writes to the log but sends no report, so the grid shows no row
                ' for it.
                Meldung = "Da stimmt was nicht beim Versuch die Pflichtfelder der Feldzuweisung auszulesen."
                Meldung &= vbNewLine & ex.Message

                State.Ampel = Ampel.rot
                State.Grad = 2
                State.FehlerFelder = True
                State.KeineFreischaltung = True

                Protokoll.WriteErrorEntry("Precheck: Feldzuweisung: " & Meldung)

            End Try
        End If

        ' Reached on every path that did not return for cancellation, including the shortened path
        ' after a failed group query; RunWorkerCompleted treats 100 as FERTIG. An exception thrown
        ' anywhere above skips this line and arrives as e.Error instead.
        e.Result = 100 'wird in RunWorkerCompleted ausgewertet

    End Sub

    ''' <summary>
    ''' Runs on the UI thread from inside the DoEvents loop of Cmdprüfen_Click, and ends that loop
    ''' by replacing LAEUFT. The branch order follows BackgroundWorker rules: e.Result may only be
    ''' read when there was neither an error nor a cancellation, since reading it otherwise throws.
    ''' </summary>
    Private Sub BGWPrecheck_RunWorkerCompleted(sender As Object, e As System.ComponentModel.RunWorkerCompletedEventArgs) Handles BGWPrecheck.RunWorkerCompleted

        If (e.Error IsNot Nothing) Then
            Meldung = "Ein Fehler ist bei Voraussetzungen prüfen aufgetreten. Bitte wiederholen Sie den Vorgang mit PROTOKOLL und mailen das Protokoll zur Überprüfung an Allerex."
            Meldung &= vbNewLine
            Meldung &= "Message: " & e.Error.Message & vbNewLine
            Meldung &= "Stacktrace: " & e.Error.StackTrace.ToString & vbNewLine
            Meldung &= "Source: " & e.Error.Source & vbNewLine
            If Not IsNothing(e.Error.InnerException) Then
                Meldung &= "InnerException: " & e.Error.InnerException.ToString() & vbNewLine
            End If

            Protokoll.WriteErrorEntry("BGWPrecheck: " & Meldung)

            ' The status is set before the modal message box appears. Cmdprüfen_Click continues
            ' only after the user closes the box, because this handler runs inside its DoEvents
            ' call.
            BGWPrecheck_Status = BGW_Status.ABBRUCH

            MessageBox.Show(Meldung, "FEHLER", MessageBoxButtons.OK, MessageBoxIcon.Error, MessageBoxDefaultButton.Button1, 0, False)

        ElseIf e.Cancelled Then
            Protokoll.WriteEntry("BGWPrecheck: ABBRUCH", 999)
            BGWPrecheck_Status = BGW_Status.ABBRUCH

        ElseIf CInt(e.Result) = 100 Then
            Protokoll.WriteEntry("BGWPrecheck: FERTIG", 999)
            PBarFortschritt.Visible = False
            BGWPrecheck_Status = BGW_Status.FERTIG
            Try
                ' Rows are sorted by the grade kept in Tag, highest first: all Grad 2 rows, then
                ' Grad 1, then Grad 0. Comparer.Create wraps the lambda, and comparing Zeile2 with
                ' Zeile1 reverses the order. Sorting happens only after a normal end; after an
                ' abort or error the rows stay in report order.
                DGVBPCheck.Sort(Comparer(Of DataGridViewRow).Create(Function(Zeile1, Zeile2) CInt(Zeile2.Tag).CompareTo(CInt(Zeile1.Tag))))
            Catch ex As Exception

            End Try

        Else
            ' Reached when Result is not 100. CInt(Nothing) is 0, so a DoWork that returns without
            ' setting Result or Cancel ends here.
            Meldung = "Ein Fehler ist bei Voraussetzungen prüfen aufgetreten. Bitte wiederholen Sie den Vorgang mit PROTOKOLL und mailen das Protokoll zur Überprüfung an Allerex."
            MessageBox.Show(Meldung, "FEHLER", MessageBoxButtons.OK, MessageBoxIcon.Error, MessageBoxDefaultButton.Button1, 0, False)

            'Prüfung ist leider in einem Unsicheren Status stehen geblieben
            BGWPrecheck_Status = BGW_Status.ABBRUCH


        End If

    End Sub

    ''' <summary>
    ''' Exit is disabled during a run, so this close reaches the FormClosing cleanup only after the
    ''' wait loop has ended.
    ''' </summary>
    Private Sub CmdExit_Click(sender As Object, e As EventArgs) Handles CmdExit.Click
        Close()
    End Sub

    ''' <summary>
    ''' Each click increments Abbruch_Angefordert_Counter and, while the worker is busy, requests
    ''' cancellation. The request takes effect at DoWork's next CancellationPending check; a check
    ''' that is slow to return, such as an FTP or HTTP call, is not interrupted.
    ''' </summary>
    Private Sub CmdAbbruch_Click(sender As Object, e As EventArgs) Handles cmdAbbruch.Click

        Abbruch_Angefordert_Counter += 1
        If BGWPrecheck.IsBusy Then
            BGWPrecheck.CancelAsync()
        End If

    End Sub

    ''' <summary>
    ''' Manual override, shown after an abort or a blocked result. After Yes it sets PrecheckOK to
    ''' True, disables Prüfen and writes a marked entry to the log. The default button is No, so
    ''' pressing Enter leaves the parameter unchanged. DBSYNCDATUM is not touched here.
    ''' </summary>
    Private Sub CmdSetPrecheckOK_Click(sender As Object, e As EventArgs) Handles CmdSetPrecheckOK.Click
        'Warnung, was durch das Überspringen passieren kann
        'Text ins Protokoll eintragen.

        Meldung = "Die Prüfung hat ergeben, dass nicht alle Voraussetzungen für einen reibungslosen Abgleich erfüllt sind." & vbNewLine
        Meldung &= "Soll dennoch die Freigabe gesetzt werden?"

        If MessageBox.Show(Meldung, "Freischalten?", MessageBoxButtons.YesNo, MessageBoxIcon.Information, MessageBoxDefaultButton.Button2, 0, False) = DialogResult.Yes Then
            FBSetProgrammParameter("PrecheckOK", FBProgramParameterType.BOOLEAN, True, "APPPARAMETER", Nothing)
            cmdprüfen.Enabled = False

            Meldung = " !!!!!!!!!!!!!!!!!!!!!!!!!!!!!!!!!!!!!!!!!!!!!!!!!!!!!!!!!!!!!!! " & vbNewLine
            Meldung &= " !!!   Voraussetzungen prüfen - wurde manuell auf OK gesetzt !!!" & vbNewLine
            Meldung &= " !!!!!!!!!!!!!!!!!!!!!!!!!!!!!!!!!!!!!!!!!!!!!!!!!!!!!!!!!!!!!!! " & vbNewLine
            Protokoll.WriteEntryProcedure(Meldung, 999)
        End If

    End Sub

    ''' <summary>
    ''' Prepares the form when it is shown: hides the progress bar and the override button, shows
    ''' ILAmpel image 1 and builds the grid columns. Shown occurs once per form instance, so the
    ''' columns are added once.
    ''' </summary>
    Private Sub FrmVoraussetzungenPrüfen_Shown(sender As Object, e As EventArgs) Handles MyBase.Shown

        PBarFortschritt.Visible = False

        CmdSetPrecheckOK.Visible = False
        PBAmpel.Image = ILAmpel.Images.Item(1)

        DGVBPCheck_Initialisieren()

    End Sub

End Class
