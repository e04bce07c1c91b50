''' <summary>
''' The program's main window (MDI container), opened by FrmLogin. Its menu opens the sync window
''' (FrmAbgleich) and the prerequisites check as MDI children, the settings (FrmEinstAllgemein,
''' a window of its own while this one is hidden) and the statistics. The clock in the status bar
''' also ends the program at the time set under "Automatik" (UhrzeitProgrammBeenden).
''' </summary>
Public Class FrmHauptForm

    ''' <summary>Set by FrmLogin when the DB sync is due (DBSyncAnzeigen): it is then shown at start.</summary>
    Public DBSyncBeimStart As Boolean = False

    Private LetzteMinute As String = ""

    Private Sub FrmHauptForm_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Me.Text = "ShopConnectOXID - " & GetProgrammversion(False)
        Try
            Hintergrundbild_laden()
        Catch ex As Exception
            Protokoll.WriteErrorEntry("Hintergrundbild_laden: " & ex.Message)
        End Try
        MenueDarstellung(True, False)
        Statusbar_Eintragen()
        ' Pictures and documents on their way to the shop (FTP queue, uploads, watermark preview).
        TempOrdner_Artikel = CommonAppDataFolder & "\TEMP_ARTIKEL"
        System.IO.Directory.CreateDirectory(TempOrdner_Artikel)

        LetzteMinute = Format(Now, "HH:mm")
        lblToolStripStatusUhrzeit.Text = LetzteMinute
        Timer_Uhrzeit.Enabled = True
        Protokoll.WriteEntry("Das Hauptfenster wurde geöffnet.", 999)
    End Sub

    ''' <summary>
    ''' The automatics after the start: with /DBSync, with a due DB sync or with an automatic
    ''' upload/download start the sync window opens by itself. /noAuto switches this off (except
    ''' /DBSync, which it replaces anyway).
    ''' </summary>
    Private Sub FrmHauptForm_Shown(sender As Object, e As EventArgs) Handles Me.Shown
        Dim AutoStart As Boolean = False
        If ProgrammStartParameter <> "noauto" Then
            Try
                AutoStart = BooleanNotDBnull(FBGetProgrammParameter("AutoStartArtikelabgleich", FBProgramParameterType.BOOLEAN, "APPPARAMETER", Nothing), False) _
                         Or BooleanNotDBnull(FBGetProgrammParameter("AutoStartBestellungabgleich", FBProgramParameterType.BOOLEAN, "APPPARAMETER", Nothing), False)
            Catch ex As Exception
                AutoStart = False
            End Try
        End If

        If ProgrammStartParameter = "dbsync" Then
            ' FrmAbgleich_Shown starts the DB sync itself for this start parameter. An unattended
            ' run that cannot reach the shop ends at once.
            If ShopdatenbankErreichbar() Then AbgleichOeffnen()
            If Not FrmAbgleich.Visible Then Programm_beenden()
        ElseIf DBSyncBeimStart AndAlso ProgrammStartParameter <> "noauto" Then
            Protokoll.WriteEntry("Der DBSync ist fällig und wird gestartet.", 999)
            If ShopdatenbankErreichbar() Then
                AddHandler FrmAbgleich.Shown, AddressOf DBSync_Starten
                AbgleichOeffnen()
            End If
        ElseIf AutoStart Then
            If ShopdatenbankErreichbar() Then AbgleichOeffnen()
        End If
    End Sub

    ''' <summary>Runs once after FrmAbgleich_Shown has set up the sync window.</summary>
    Private Sub DBSync_Starten(sender As Object, e As EventArgs)
        RemoveHandler FrmAbgleich.Shown, AddressOf DBSync_Starten
        DBSyncBeimStart = False
        Try
            CType(sender, FrmAbgleich).CmdDBSync.PerformClick()
        Catch ex As Exception
            Protokoll.WriteErrorEntry("Der DBSync konnte beim Start nicht geöffnet werden: " & ex.Message)
        End Try
    End Sub

    Private Sub FrmHauptForm_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        If Status_Artikelabgleich = Abgleich_Status.GESTARTET Or Status_BestellungAbgleich = Abgleich_Status.GESTARTET Then
            If e.CloseReason = CloseReason.UserClosing AndAlso
               MessageBox.Show("Es läuft gerade ein Abgleich. Soll das Programm trotzdem beendet werden?", "ShopConnectOXID beenden",
                               MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button2) <> DialogResult.Yes Then
                e.Cancel = True
                Exit Sub
            End If
        End If
        Timer_Uhrzeit.Enabled = False
        ' The login and splash windows are only hidden, so the program is ended here as a whole.
        Programm_beenden()
    End Sub

#Region "Fensterdarstellung"
    ''' <summary>
    ''' Shows the background picture set under Wartung → Allgemein (SCOHINTERGRUNDBILD). A missing
    ''' or unreadable file leaves the background empty. The file is read into memory, so it stays
    ''' free for the user.
    ''' </summary>
    Public Sub Hintergrundbild_laden()
        Dim Bilddatei As String = StringNOTDBNull(FBGetProgrammParameter("SCOHINTERGRUNDBILD", FBProgramParameterType.STRING, "APPPARAMETER", Nothing), "").Trim
        Dim AltesBild As Image = Me.BackgroundImage
        Dim NeuesBild As Image = Nothing

        If Bilddatei <> "" AndAlso System.IO.File.Exists(Bilddatei) Then
            Try
                Using Datei As New System.IO.FileStream(Bilddatei, System.IO.FileMode.Open, System.IO.FileAccess.Read, System.IO.FileShare.ReadWrite)
                    Using Bild As Image = Image.FromStream(Datei)
                        NeuesBild = New Bitmap(Bild)
                    End Using
                End Using
            Catch ex As Exception
                Protokoll.WriteErrorEntry("Das Hintergrundbild '" & Bilddatei & "' kann nicht geladen werden: " & ex.Message)
                NeuesBild = Nothing
            End Try
        ElseIf Bilddatei <> "" Then
            Protokoll.WriteEntry("Das Hintergrundbild '" & Bilddatei & "' gibt es nicht.", 999)
        End If

        Me.BackgroundImage = NeuesBild
        If AltesBild IsNot Nothing Then AltesBild.Dispose()
    End Sub

    ''' <summary>
    ''' MenueAnzeigen shows or hides the main menu; FensterOffen tells that a window with a menu
    ''' of its own now fills this window, so the main menu's window entries are locked and the
    ''' background picture is released. The windows call (True, False) when they close.
    ''' </summary>
    Public Sub MenueDarstellung(ByVal MenueAnzeigen As Boolean, ByVal FensterOffen As Boolean)
        MenuStripHaupt.Visible = MenueAnzeigen
        ToolStripMenuItemAbgleich.Enabled = Not FensterOffen
        ToolStripMenuItemEinstellungen.Enabled = Not FensterOffen
        ToolStripMenuItemVoraussetzungenPruefen.Enabled = Not FensterOffen
        If FensterOffen AndAlso Me.BackgroundImage IsNot Nothing Then
            Dim AltesBild As Image = Me.BackgroundImage
            Me.BackgroundImage = Nothing
            AltesBild.Dispose()
        End If
        ToolStripMenuItemMaximaleProtokollierung.Checked = (Protokoll_Protokollierstufe = ProtokollSchalter.Max)
    End Sub

    ''' <summary>Fills the status bar from the current settings (they may have just been changed).</summary>
    Public Sub Statusbar_Eintragen()
        lblToolStripStatusVersion.Text = GetProgrammversion(False)

        Dim Anmeldung As String = ""
        Dim Shopadresse As String = ""
        Try
            Anmeldung = StringNOTDBNull(FBGetProgrammParameter("BPAnmeldename", FBProgramParameterType.STRING, "APPPARAMETER", Nothing), "")
            Shopadresse = StringNOTDBNull(FBGetProgrammParameter("Shopadresse", FBProgramParameterType.STRING, "APPPARAMETER", Nothing), "")
        Catch ex As Exception
            Protokoll.WriteErrorEntry("Statusbar_Eintragen: " & ex.Message)
        End Try
        ' The login name is stored as "Firma,Benutzer".
        lblToolStripStatusMandant.Text = BPProgrammversion & ": " & Anmeldung.Replace(",", " / ")
        lblToolStripStatusShop.Text = If(Shopadresse = "", "kein Shop eingetragen", "Shop: " & Shopadresse)

        ' SCLizenzcheck writes the licence end; a demo licence is shown as such.
        If CSProgrammLizenz.IST_DEMOVERSION Then
            lblToolStripStatusLizenzende.Text = "DEMO-Version"
            lblToolStripStatusLizenzende.BackColor = System.Drawing.Color.LightPink
        End If
        ToolStripMenuItemMaximaleProtokollierung.Checked = (Protokoll_Protokollierstufe = ProtokollSchalter.Max)
    End Sub
#End Region

#Region "Menü"
    ''' <summary>Opens the sync window as a maximised MDI child with its own menu.</summary>
    Private Sub AbgleichOeffnen()
        If FrmAbgleich.Visible Then
            FrmAbgleich.BringToFront()
            Exit Sub
        End If
        Protokoll.WriteEntry("Das Abgleichfenster wird geöffnet.", 999)
        AnzeigeFormular = FrmAbgleich
        mdlGlobal.frmAbgleich = FrmAbgleich
        MenueDarstellung(False, True)
        FrmAbgleich.MdiParent = Me
        FrmAbgleich.WindowState = FormWindowState.Maximized
        FrmAbgleich.Opacity = 1
        Try
            FrmAbgleich.Show()
        Catch ex As Exception
            ' E.g. the shop database's access data are not set yet (Einstellungen → OXID MySQL).
            Meldung = "Das Abgleichfenster kann nicht geöffnet werden. Sind die Zugangsdaten der OXID Datenbank eingetragen?" & vbNewLine & ex.Message
            Protokoll.WriteErrorEntry(Meldung)
            Try
                FrmAbgleich.Close()
            Catch
            End Try
            MenueDarstellung(True, False)
            MessageBox.Show(Meldung, "Abgleich", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

    ''' <summary>The automatics open the sync window only when the shop database answers.</summary>
    Private Function ShopdatenbankErreichbar() As Boolean
        Try
            If Mysql_CheckTableState() Then Return True
        Catch ex As Exception
            Protokoll.WriteErrorEntry("Mysql_CheckTableState: " & ex.Message)
        End Try
        Protokoll.WriteEntry("Die OXID Datenbank ist nicht erreichbar - das Abgleichfenster wird nicht automatisch geöffnet.", 999)
        Return False
    End Function

    Private Sub ToolStripMenuItemAbgleich_Click(sender As Object, e As EventArgs) Handles ToolStripMenuItemAbgleich.Click
        AbgleichOeffnen()
    End Sub

    Private Sub ToolStripMenuItemStatistik_Click(sender As Object, e As EventArgs) Handles ToolStripMenuItemStatistik.Click
        FrmStatistik.Show()
        FrmStatistik.BringToFront()
    End Sub

    ''' <summary>
    ''' The settings are a window of their own (an MDI container for the pages). The main window is
    ''' hidden and its clock stopped until FrmEinstAllgemein closes and restores both.
    ''' </summary>
    Private Sub ToolStripMenuItemEinstellungen_Click(sender As Object, e As EventArgs) Handles ToolStripMenuItemEinstellungen.Click
        Timer_Uhrzeit.Enabled = False
        AnzeigeFormular = FrmEinstAllgemein
        Me.Visible = False
        FrmEinstAllgemein.Show()
    End Sub

    Private Sub ToolStripMenuItemVoraussetzungenPruefen_Click(sender As Object, e As EventArgs) Handles ToolStripMenuItemVoraussetzungenPruefen.Click
        If FrmVoraussetzungenPrüfen.Visible Then
            FrmVoraussetzungenPrüfen.BringToFront()
            Exit Sub
        End If
        AnzeigeFormular = FrmVoraussetzungenPrüfen
        MenueDarstellung(False, True)
        FrmVoraussetzungenPrüfen.MdiParent = Me
        FrmVoraussetzungenPrüfen.WindowState = FormWindowState.Maximized
        FrmVoraussetzungenPrüfen.Show()
    End Sub

    Private Sub ToolStripMenuItemProgrammBeenden_Click(sender As Object, e As EventArgs) Handles ToolStripMenuItemProgrammBeenden.Click
        Me.Close()
    End Sub

    Private Sub ToolStripMenuItemHilfedateiAufrufen_Click(sender As Object, e As EventArgs) Handles ToolStripMenuItemHilfedateiAufrufen.Click
        PDFdatei_Aufrufen(Application.StartupPath & "\ShopConnectOXID Anleitung.pdf")
    End Sub

    Private Sub ToolStripMenuItemProtokollordnerÖffnen_Click(sender As Object, e As EventArgs) Handles ToolStripMenuItemProtokollordnerÖffnen.Click
        Protokollordneröffnen()
    End Sub

    ''' <summary>Switches between maximum (10) and normal (0) logging for this run.</summary>
    Private Sub ToolStripMenuItemMaximaleProtokollierung_Click(sender As Object, e As EventArgs) Handles ToolStripMenuItemMaximaleProtokollierung.Click
        If ToolStripMenuItemMaximaleProtokollierung.Checked Then
            Protokoll_Protokollierstufe = ProtokollSchalter.Max
        Else
            Protokoll_Protokollierstufe = ProtokollSchalter.Normal
        End If
        Protokoll.WriteEntry("Protokollierstufe: " & Protokoll_Protokollierstufe.ToString, 999)
    End Sub
#End Region

    ''' <summary>
    ''' Shows the time. When the time set for ending the program (e.g. "03:00") comes, the
    ''' shutdown is requested through AutomaticShutDownCounter; the program ends as soon as no
    ''' upload or download is running (the sync window's own timer does the same).
    ''' </summary>
    Private Sub Timer_Uhrzeit_Tick(sender As Object, e As EventArgs) Handles Timer_Uhrzeit.Tick
        Dim Minute As String = Format(Now, "HH:mm")
        lblToolStripStatusUhrzeit.Text = Minute

        If Minute <> LetzteMinute Then
            LetzteMinute = Minute
            If ProgrammStartParameter <> "noauto" Then
                Dim Beendenzeit As String = ""
                Try
                    Beendenzeit = StringNOTDBNull(FBHashGetProgrammParameter("UhrzeitProgrammBeenden", FBProgramParameterType.STRING), "").Trim
                Catch ex As Exception
                    Beendenzeit = ""
                End Try
                If Beendenzeit <> "" AndAlso Beendenzeit = Minute Then
                    AutomaticShutDownCounter += 1
                    Protokoll.WriteEntry("Die Uhrzeit zum Beenden des Programmes (" & Beendenzeit & ") ist erreicht.", 999)
                End If
            End If
        End If

        If AutomaticShutDownCounter > 0 AndAlso Status_Artikelabgleich <> Abgleich_Status.GESTARTET AndAlso Status_BestellungAbgleich <> Abgleich_Status.GESTARTET Then
            Timer_Uhrzeit.Enabled = False
            Protokoll.WriteEntry("Das Programm wird zur eingestellten Uhrzeit beendet.", 999)
            Programm_beenden()
        End If
    End Sub
End Class
