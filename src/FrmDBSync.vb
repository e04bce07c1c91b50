' Runs a database synchronisation as soon as its window loads: it builds a list of tables, reads
' each one in list order into local SYNC tables, and records each table's row count in the list.
' Two shared flags govern the run: the close button stays disabled until the run finishes or is
' aborted, and the closing handler resets the global started-flag only once that button is enabled
' again. Every outcome, success or failure, ends at one cleanup label that starts a countdown
' timer, which then closes the window or ends the program. The title panel and headline label let
' the user drag the borderless window.
Imports Microsoft.VisualBasic.ApplicationServices
Imports PureComponents.EntrySet.Controls

Public Class FrmDBSync

    ''' <summary>
    ''' Seconds left before the window closes itself; set to 10 or 20 at the end of Load and counted
    ''' down by the timer.
    ''' </summary>
    Private AutoschliessenZEIT As Integer = 0
    ''' <summary>
    ''' Shared by the panel and the label drag handlers, so a drag can start on either control.
    ''' </summary>
    Dim MaustasteGedrückt As Boolean
    ''' <summary>
    ''' Mouse position inside the grabbed control when the drag began; it is the offset subtracted
    ''' on every move.
    ''' </summary>
    Dim LastLocation As Point

    ''' <summary>
    ''' While a sync is still running, the close button is disabled, so this handler returns without
    ''' touching the global started-flag. The flag is reset only after the run has finished or been
    ''' aborted.
    ''' </summary>
    Private Sub FrmDBSync_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        If CmdSchliessen.Enabled = False Then
            e.Cancel = False
            Exit Sub
        End If
        DBSync_gestartet = False
    End Sub


    ''' <summary>
    ''' The whole sync runs synchronously inside Load. Each early exit jumps to ExitProcedure, so
    ''' the controls are restored and the auto-close timer always starts, except when the index
    ''' check fails.
    ''' </summary>
    Private Sub FrmDBSync_Load(sender As Object, e As EventArgs) Handles Me.Load
        Dim Tabellencount As Integer
        Dim DBSyncStartzeit As Date

        DBSyncStartzeit = Now()

        Dim ShopID As String = FBGetProgrammParameter("BPARTKATSelFeld_WSHOPID", mdlFBDatenbank.FBProgramParameterType.STRING, "APPPARAMETER", Nothing)
        ' A database null counts as False.
        Dim UseIDCrypto As Boolean = BooleanNotDBnull(FBGetProgrammParameter("UseIDCrypto", mdlFBDatenbank.FBProgramParameterType.BOOLEAN, "APPPARAMETER", Nothing), False)

        'Prüfen ob es Indiv Preise geben soll
        Dim UseKundenIndivPreisExport As Boolean = FBGetProgrammParameter("KundenspezifischePreiseÜbertragen", mdlFBDatenbank.FBProgramParameterType.BOOLEAN, "APPPARAMETER", Nothing)

        'vorbereiten der Tabellenauswahl
        checkLBTabellen.Items.Add("büro+ Artikel")
        ' List order is processing order: the N-side items come first, then the O-side items. Each
        ' optional price item is added only when the module check below passes.
        checkLBTabellen.Items.Add("büro+ Artikelkategorien")

        ' All three conditions must hold: the module flag is set, its end date is in the future
        ' and the parameter asks for the export. In the Else branch each failed condition is
        ' logged separately, so one run may write several entries.
        If CSProgrammLizenz.ModulKundenspezifischePreise = True And CSProgrammLizenz.ModulKundenspezifischePreiseEndeDatum > Now() And UseKundenIndivPreisExport Then
            UseKundenIndivPreisExport = True
            checkLBTabellen.Items.Add("büro+ IndivPreise")
            Protokoll.WriteEntry("Das Modul Kundenindividuelle Preise ist aktiviert und wird verwendet.", EventLogEntryType.Information)
        Else
            If UseKundenIndivPreisExport = False Then
                Protokoll.WriteEntry("Kundenindividuelle Preise sollen nicht übertragen werden.", EventLogEntryType.Information)
            End If
            If CSProgrammLizenz.ModulKundenspezifischePreiseEndeDatum <= Now() Then
                Protokoll.WriteEntry("Das Datum für kundenindividuelle Preise ist zu alt - Lizenz ungültig:" & CSProgrammLizenz.ModulKundenspezifischePreiseEndeDatum.ToString(), EventLogEntryType.Information)
            End If
            If CSProgrammLizenz.ModulKundenspezifischePreise = False Then
                Protokoll.WriteEntry("Kundenindividuelle Preise nicht freigeschaltet.", EventLogEntryType.Information)
            End If
            UseKundenIndivPreisExport = False
        End If

        checkLBTabellen.Items.Add("OXID Artikelkategorien")
        checkLBTabellen.Items.Add("OXID Artikel")
        checkLBTabellen.Items.Add("OXID Hersteller")
        ' The O-side price item follows the same decision as the N-side one, so either both price
        ' items are in the list or neither is.
        If UseKundenIndivPreisExport Then
            checkLBTabellen.Items.Add("OXID IndivPreise")
        End If

        ' Centres the window horizontally over the main form. For example, a main form 1000 wide
        ' at Left 50 and this form 600 wide gives (1000-600)/2+50 = 250. An odd difference such as
        ' 401/2 = 200.5 is rounded by CInt to the even 200.
        Me.Left = CInt((FrmHauptForm.Width - Me.Width) / 2) + FrmHauptForm.Left
        Me.Top = FrmHauptForm.Top + 100

        ' Shows the stored date of the last completed sync before the new run starts.
        LblUeberschrift.Text = "Der letzte DBSync lief am: " & FBGetProgrammParameter("DBSYNCDATUM", mdlFBDatenbank.FBProgramParameterType.DATE, "APPPARAMETER", Nothing).ToString()

        PBarFortschritt.Minimum = 0
        PBarFortschritt.Maximum = 100
        PBarFortschritt.Step = 1

        LblFortschritt.Text = ""
        lblFortschrittZeit.Text = ""

        ' Stays disabled for the whole run. FormClosing relies on this state to tell a running
        ' sync from a finished one.
        CmdSchliessen.Enabled = False


        ' Load has not displayed the form yet, so Show and Refresh are needed to paint it before
        ' the long synchronous loop blocks the UI thread.
        Me.Show()
        Me.Refresh()

        ' A missing index on WSHOPKZ stops the run before anything is read. This exit returns
        ' straight away, skips ExitProcedure, and so never starts the auto-close timer; the window
        ' waits for the user.
        If BPIstIndexFreigeschaltet(mdlBPNext.BPTabellenname_Auswahl.ARTIKEL, "WSHOPKZ") = False Then
            Meldung = "Es ist kein Index (Sortierung) auf das Feld WSHOPKZ (Erweiterung für Webshop) in der Artikeltabelle gesetzt. Der Vorgang kann nicht fortgesetzt werden."
            MessageBox.Show(Meldung, "FEHLER!", MessageBoxButtons.OK, MessageBoxIcon.Error, MessageBoxDefaultButton.Button1)
            CmdSchliessen.Enabled = True
            Exit Sub
        End If

        LblFortschritt.Visible = True
        lblFortschrittZeit.Visible = True
        PBarFortschritt.Visible = True
        CmdAbbruch.Visible = True

        FrmHauptForm.Refresh()
        Me.Refresh()
        ' Processes pending window messages, so both forms repaint and the now-visible progress
        ' controls appear before the loop takes the thread.
        Application.DoEvents()

        Protokoll.WriteEntry("----------------------------------------------------------", EventLogEntryType.Information)
        Protokoll.WriteEntryProcedure("DBSync gestartet.", EventLogEntryType.Information)

        ' Runs only when ID encryption is off.
        If UseIDCrypto = False Then
            BPArtikelkategorien_WShopSelFeld_auf_leer_prüfen() 'der Inhalt des Feldes wird bei verschlüsselten ID zur Auswahl der Kategorien und Hersteller benötigt
        End If

        'Alle Tabellen in die SYNC Tabellen einlesen
        '-------------------------------------------
        Dim DBSyncFinishedAt As Date
        ' Taken before the first table is read. The saved sync date is therefore the moment
        ' reading began, not when it ended.
        DBSyncFinishedAt = Now

        For Tabellencount = 0 To checkLBTabellen.Items.Count - 1
            ' Highlights the item being processed.
            checkLBTabellen.SelectedIndex = Tabellencount

            ' The connection is checked again before each O-side item, not once. A failure skips
            ' the rest of the list, the saved date and the reports.
            If UCase(Strings.Left(checkLBTabellen.Items(Tabellencount), 4)) = "OXID" Then 'Prüfen ob eine MYSQL Verbindung zur Art/KatTabelle möglich ist
                LblAbarbeitung.Text = "Verbindung zur OXID Datenbank wird hergestellt..."
                Me.Refresh()
                If Mysql_CheckTableState() = False Then
                    Meldung = "FEHLER bei der Anmeldung an die OXID Datenbank."
                    Abgleich_DGVStatus_Eintragen(DGVStatustabelle.ARTIKEL, Meldung, Meldungsfarbe.rot)
                    Protokoll.WriteErrorEntry(Meldung)
                    LblAbarbeitung.Text = "Verbindung zur OXID Datenbank konnte nicht hergestellt werden."
                    GoTo ExitProcedure
                End If
            End If

            ' Matches the plain label text. Only items already processed get their count appended,
            ' so the current item still matches its Case.
            Select Case CStr(checkLBTabellen.Items(Tabellencount))
                Case "büro+ Artikel"
                    Meldung = "büro+ Artikel werden eingelesen."
                    LblAbarbeitung.Text = Meldung
                    Protokoll.WriteEntryProcedure(Meldung, EventLogEntryType.Information)
                    If Sync_Tabelle_N_einlesen("ARTIKEL") Then
                        ' On success the item becomes "label: count", for example "...Artikel:
                        ' 1234", and is checked. On failure nothing is checked and the loop stops.
                        checkLBTabellen.Items(Tabellencount) = CStr(checkLBTabellen.Items(Tabellencount)) & ": " & CStr(FBGetRecordcount("SYNC_N_ARTIKEL", "", Nothing))
                        checkLBTabellen.SetItemChecked(Tabellencount, True)
                    Else
                        Protokoll.WriteEntryProcedure("Abbruch", EventLogEntryType.Information)
                        LblAbarbeitung.Text = "Abbruch"
                        GoTo ExitProcedure
                    End If
                Case "büro+ Artikelkategorien"
                    LblAbarbeitung.Text = mdlBPNext.BPProgrammversion & " Artikelkategorien werden eingelesen."
                    Protokoll.WriteEntryProcedure(LblAbarbeitung.Text, EventLogEntryType.Information)
                    If Sync_Tabelle_N_einlesen("ARTIKELKATEGORIEN") Then
                        checkLBTabellen.Items(Tabellencount) = CStr(checkLBTabellen.Items(Tabellencount)) & ": " & CStr(FBGetRecordcount("SYNC_N_ARTIKELKATEGORIEN", "", Nothing))
                        checkLBTabellen.SetItemChecked(Tabellencount, True)
                    Else
                        Protokoll.WriteEntryProcedure(LblAbarbeitung.Text & " Abbruch", EventLogEntryType.Information)
                        LblAbarbeitung.Text = "Abbruch"
                        GoTo ExitProcedure
                    End If

                Case "büro+ IndivPreise"
                    LblAbarbeitung.Text = "büro+ kundenspezifische Preise werden eingelesen."
                    Protokoll.WriteEntryProcedure(LblAbarbeitung.Text, EventLogEntryType.Information)
                    If Sync_Tabelle_N_einlesen("INDIVPREISE") Then
                        checkLBTabellen.Items(Tabellencount) = CStr(checkLBTabellen.Items(Tabellencount)) & ": " & CStr(FBGetRecordcount("SYNC_N_INDIVPREISE", "", Nothing))
                        checkLBTabellen.SetItemChecked(Tabellencount, True)
                    Else
                        Protokoll.WriteEntryProcedure(LblAbarbeitung.Text & " Abbruch", EventLogEntryType.Information)
                        LblAbarbeitung.Text = "Abbruch"
                        GoTo ExitProcedure
                    End If

                Case "OXID Artikelkategorien"
                    Meldung = "OXID Artikelkategorien werden eingelesen."
                    LblAbarbeitung.Text = Meldung
                    Protokoll.WriteEntryProcedure(Meldung, EventLogEntryType.Information)
                    ' The O-side reader takes the same logical names as the N-side one, but its
                    ' counts come from the SYNC_O_ tables.
                    If Sync_Tabelle_O_einlesen("ARTIKELKATEGORIEN") Then
                        checkLBTabellen.Items(Tabellencount) = CStr(checkLBTabellen.Items(Tabellencount)) & ": " & CStr(FBGetRecordcount("SYNC_O_categories", "", Nothing))
                        checkLBTabellen.SetItemChecked(Tabellencount, True)

                    Else
                        Protokoll.WriteEntryProcedure("Abbruch", EventLogEntryType.Information)
                        LblAbarbeitung.Text = "Abbruch"
                        GoTo ExitProcedure
                    End If

                Case "OXID Artikel"
                    Meldung = "OXID Artikel werden eingelesen."
                    LblAbarbeitung.Text = Meldung
                    Protokoll.WriteEntryProcedure(Meldung, EventLogEntryType.Information)
                    If Sync_Tabelle_O_einlesen("ARTIKEL") Then
                        checkLBTabellen.Items(Tabellencount) = CStr(checkLBTabellen.Items(Tabellencount)) & ": " & CStr(FBGetRecordcount("SYNC_O_articles", "", Nothing))
                        checkLBTabellen.SetItemChecked(Tabellencount, True)
                    Else
                        Protokoll.WriteEntryProcedure("Abbruch", EventLogEntryType.Information)
                        LblAbarbeitung.Text = "Abbruch"
                        GoTo ExitProcedure
                    End If
                Case "OXID Hersteller"
                    Meldung = "OXID Hersteller werden eingelesen."
                    LblAbarbeitung.Text = Meldung
                    Protokoll.WriteEntryProcedure(Meldung, EventLogEntryType.Information)
                    If Sync_Tabelle_O_einlesen("HERSTELLER") Then
                        checkLBTabellen.Items(Tabellencount) = CStr(checkLBTabellen.Items(Tabellencount)) & ": " & CStr(FBGetRecordcount("SYNC_O_manufacturers", "", Nothing))
                        checkLBTabellen.SetItemChecked(Tabellencount, True)
                    Else
                        Protokoll.WriteEntryProcedure("Abbruch", EventLogEntryType.Information)
                        LblAbarbeitung.Text = "Abbruch"
                        GoTo ExitProcedure
                    End If
                Case "OXID IndivPreise"
                    LblAbarbeitung.Text = "OXID kundenspezifische Preise werden eingelesen."
                    Protokoll.WriteEntryProcedure(LblAbarbeitung.Text, EventLogEntryType.Information)
                    If Sync_Tabelle_O_einlesen("INDIVPREISE") Then
                        checkLBTabellen.Items(Tabellencount) = CStr(checkLBTabellen.Items(Tabellencount)) & ": " & CStr(FBGetRecordcount("SYNC_O_INDIVPREISE", "", Nothing))
                        checkLBTabellen.SetItemChecked(Tabellencount, True)
                    Else
                        Protokoll.WriteEntryProcedure(LblAbarbeitung.Text & " Abbruch", EventLogEntryType.Information)
                        LblAbarbeitung.Text = "Abbruch"
                        GoTo ExitProcedure
                    End If

            End Select

            checkLBTabellen.Refresh()
        Next

        ' Reached only when every listed item was read successfully, so the sync date is stored
        ' only for a complete run.
        LblAbarbeitung.Text = "Alle Tabellen korrekt eingelesen."
        FBSetProgrammParameter("DBSyncDatum", mdlFBDatenbank.FBProgramParameterType.DATE, DBSyncFinishedAt, "APPPARAMETER", Nothing)

        ' Reporting
        '-------------------------------------------------
        ' im Protokoll ausgeben, wenn weniger als 10 gültige Artikel 
        ' und weniger als 3 gültige Kategorien im büro+ gefunden wurden
        If FBGetRecordcount("SYNC_N_ARTIKEL", "Select * from Sync_N_Artikel where sync_n_artikel.wshopkz=1", Nothing) < 10 Then
            ' Counts only rows flagged wshopkz=1. Fewer than 10 such articles brings up a warning
            ' both in the log and on screen; the run still counts as complete.
            Meldung = "ShopConnectOXID hat weniger als 10 gültige Artikel im büro+ gefunden, die in den Shop übertragen werden sollen." & vbNewLine
            Meldung = Meldung & "Evtl. liegt hier ein Programmfehler vor. Starten Sie keinen Artikelabgleich, wenn es eigentlich mehr als 10 Artikel sein sollten, die Sie im Shop platzieren wollen!" & vbNewLine
            Meldung = Meldung & "Empfehlung: Starten Sie ShopConnectOXID erneut und machen Sie abermals einen DBSYNC - kontaktieren Sie Allerex, wenn das Problem weiterhin besteht."
            Protokoll.WriteEntryProcedure(Meldung, EventLogEntryType.Information)
            MessageBox.Show(Meldung, "HINWEIS - FEHLER?", MessageBoxButtons.OK, MessageBoxIcon.Warning, MessageBoxDefaultButton.Button1)
        End If
        ' The same check for categories, with a threshold of 3 flagged rows.
        If FBGetRecordcount("SYNC_N_ARTIKELKATEGORIEN", "Select * from Sync_N_Artikelkategorien where sync_n_artikelkategorien.wshopkz=1", Nothing) < 3 Then
            Meldung = "ShopConnectOXID hat weniger als 3 gültige Artikelkategorien im büro+ gefunden, die in den Shop übertragen werden sollen." & vbNewLine
            Meldung = Meldung & "Evtl. liegt hier ein Programmfehler vor. Starten Sie keinen Artikelabgleich, wenn es eigentlich mehr als 10 Artikelkategorien sein sollten, die Sie im Shop platzieren wollen!" & vbNewLine
            Meldung = Meldung & "Empfehlung: Starten Sie ShopConnectOXID erneut und machen Sie abermals einen DBSYNC - kontaktieren Sie Allerex, wenn das Problem weiterhin besteht."
            Protokoll.WriteEntryProcedure(Meldung, EventLogEntryType.Information)
            MessageBox.Show(Meldung, "HINWEIS - FEHLER?", MessageBoxButtons.OK, MessageBoxIcon.Warning, MessageBoxDefaultButton.Button1)
        End If

        Protokoll.WriteEntry("----------------------------------------------------------", EventLogEntryType.Information)
        Protokoll.WriteEntryProcedure("DBSync erledigt.", EventLogEntryType.Information)

' Shared end point for success and every failure inside the loop. It re-enables closing, which
' also makes FormClosing reset the started-flag.
ExitProcedure:
        PBarFortschritt.Visible = False
        LblFortschritt.Visible = False
        lblFortschrittZeit.Visible = False
        CmdSchliessen.Enabled = True
        CmdAbbruch.Visible = False
        ' The comparison ignores case: 20 seconds when started with the dbsync parameter, 10
        ' otherwise.
        If ProgrammStartParameter.ToLower = "dbsync" Then AutoschliessenZEIT = 20 Else AutoschliessenZEIT = 10

        lblAutoSchliessen.Text = "Dieses Fenster schließt sich in " & (AutoschliessenZEIT.ToString) & " Sekunden."
        If Not lblAutoSchliessen.Visible Then lblAutoSchliessen.Visible = True
        Me.TimerAutoSchliessen.Enabled = True
        Me.TimerAutoSchliessen.Start()

    End Sub


    ''' <summary>
    ''' Re-enables controls on the display form. If that form is not an FrmAbgleich, the cast throws
    ''' and the exception is swallowed, so closing continues.
    ''' </summary>
    Private Sub Cmdschliessen_Click(sender As Object, e As EventArgs) Handles CmdSchliessen.Click
        Try
            CType(AnzeigeFormular, FrmAbgleich).LblFortschritt.Enabled = True
            CType(AnzeigeFormular, FrmAbgleich).CmdSyncBestellungen.Enabled = True
            CType(AnzeigeFormular, FrmAbgleich).CmdSyncUpload.Enabled = True
        Catch ex As Exception

        End Try

        ' Starts the FTP queue only when the queue parameter is on and the display form's media
        ' checkbox is ticked.
        If FBGetProgrammParameter("FTPUseQueue", mdlFBDatenbank.FBProgramParameterType.BOOLEAN, "APPPARAMETER", Nothing) Then
            If TypeOf AnzeigeFormular Is FrmAbgleich AndAlso CType(AnzeigeFormular, FrmAbgleich).ChkMediaabarbeiten.Checked Then
                FTPQueueStartTimer("START")
            End If
        End If

        ' The timer is stopped before closing, so it cannot tick again and click this button a
        ' second time. If Close throws, the error is logged and Close is tried once more, with any
        ' second failure ignored.
        Try
            Me.TimerAutoSchliessen.Stop()
            Me.TimerAutoSchliessen.Enabled = False
            Me.Close()
        Catch ex2 As Exception
            Protokoll.WriteErrorEntry("Ein Fehler ist aufgetreten beim Versuch das Synchronisationsfenster zu schließen: " & vbNewLine & ex2.Message)
            Try
                Me.Close()
            Catch ex3 As Exception

            End Try
        End Try

    End Sub


    ''' <summary>
    ''' Shows the current value, then decrements it. With a start of 10, ticks one to ten display 10
    ''' down to 1, and the eleventh tick finds 0 and closes. The comparison with "dbsync" is exact,
    ''' so a different spelling of the start parameter closes through the button instead of ending
    ''' the program.
    ''' </summary>
    Private Sub TimerAutoSchliessen_Tick(sender As Object, e As EventArgs) Handles TimerAutoSchliessen.Tick
        If AutoschliessenZEIT = 0 Then
            Me.TimerAutoSchliessen.Enabled = False
            If ProgrammStartParameter = "dbsync" Then
                Programm_beenden()
            Else
                CmdSchliessen.PerformClick()
            End If
            Exit Sub
        End If
        lblAutoSchliessen.Text = "Dieses Fenster schließt sich in " & (AutoschliessenZEIT.ToString) & " Sekunden."
        AutoschliessenZEIT -= 1
        ' Hides the login form on every tick while the countdown runs.
        If FrmLogin.Visible Then FrmLogin.Hide()
    End Sub

    ''' <summary>
    ''' Only requests cancellation from background workers that are busy. It does not wait for them,
    ''' but enables closing right away.
    ''' </summary>
    Private Sub CmdAbbruch_Click(sender As Object, e As EventArgs) Handles CmdAbbruch.Click
        If BGWBPSynceinlesen.IsBusy Then BGWBPSynceinlesen.CancelAsync()
        If BGWOXIDSynceinlesen.IsBusy Then BGWOXIDSynceinlesen.CancelAsync()
        CmdSchliessen.Enabled = True
    End Sub

    ''' <summary>
    ''' Minimising this window also minimises the main form.
    ''' </summary>
    Private Sub FrmDBSync_Resize(sender As Object, e As EventArgs) Handles Me.Resize
        If Me.WindowState = FormWindowState.Minimized Then 'Fenster wird minimiert
            FrmHauptForm.WindowState = FormWindowState.Minimized
        End If
    End Sub

    Private Sub PanelOben_MouseDown(sender As Object, e As MouseEventArgs) Handles PanelOben.MouseDown
        MaustasteGedrückt = True
        LastLocation = e.Location
    End Sub

    Private Sub PanelOben_MouseUp(sender As Object, e As MouseEventArgs) Handles PanelOben.MouseUp
        MaustasteGedrückt = False
    End Sub

    Private Sub PanelOben_MouseMove(sender As Object, e As MouseEventArgs) Handles PanelOben.MouseMove

        If MaustasteGedrückt Then
            ' Moves the form by the mouse's travel since MouseDown. For example, grabbed at (10,5)
            ' and moved to (15,8), the form shifts by (5,3). Update repaints immediately.
            Me.Location = New Drawing.Point(Me.Location.X - LastLocation.X + e.X, Me.Location.Y - LastLocation.Y + e.Y)
            Me.Update()
        End If

    End Sub

    Private Sub LblHeadline_MouseDown(sender As Object, e As MouseEventArgs) Handles LblHeadline.MouseDown
        MaustasteGedrückt = True
        LastLocation = e.Location
    End Sub

    Private Sub LblHeadline_MouseUp(sender As Object, e As MouseEventArgs) Handles LblHeadline.MouseUp
        MaustasteGedrückt = False
    End Sub

    ''' <summary>
    ''' Same drag logic as the panel, sharing the same flag and start position.
    ''' </summary>
    Private Sub LblHeadline_MouseMove(sender As Object, e As MouseEventArgs) Handles LblHeadline.MouseMove
        If MaustasteGedrückt Then
            Me.Location = New Drawing.Point(Me.Location.X - LastLocation.X + e.X, Me.Location.Y - LastLocation.Y + e.Y)
            Me.Update()
        End If
    End Sub
End Class
