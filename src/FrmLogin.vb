''' <summary>
''' Login to büro+: firm (mandant), user and password. It connects the settings database, logs in
''' (BP_Anmelden), refuses a firm that büro+ does not have, opens the büro+ tables, checks the
''' licence, finds out whether the DB sync is due and opens the main window. With the setting
''' AutoLogon the stored login is used by itself, unless the program was started with /noAuto.
''' After the login this window is only hidden; Programm_beenden closes it.
''' </summary>
Public Class FrmLogin

    Private Einstellungsdatenbank_OK As Boolean = False
    Private AutoLogon As Boolean = False
    Private Angemeldet As Boolean = False
    Private Beenden_angefordert As Boolean = False

    Private Sub FrmLogin_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Dim Gespeichert As String = ""

        LblStatus.Text = "Die Einstellungsdatenbank wird geöffnet..."
        Me.Refresh()
        Try
            FB_Database_Connectionstring()
            FBConnectToDatabase(FBcsb.ToString)
            If Not ReCheckFBConnection() Then Throw New InvalidOperationException(Meldung & " (" & FBcsb.DataSource & " " & FBcsb.Database & ")")
            Gespeichert = StringNOTDBNull(FBGetProgrammParameter("BPAnmeldename", FBProgramParameterType.STRING, "APPPARAMETER", Nothing), "")
            TxtKennwort.Text = StringNOTDBNull(FBGetProgrammParameter("BPKennwort", FBProgramParameterType.PASSWORD, "APPPARAMETER", Nothing), "")
            AutoLogon = BooleanNotDBnull(FBGetProgrammParameter("AutoLogon", FBProgramParameterType.BOOLEAN, "APPPARAMETER", Nothing), False)
            Protokoll.WriteEntryProcedure("Gespeicherte Anmeldung: " & Gespeichert & ", AutoLogon: " & AutoLogon.ToString & ", Startparameter: " & ProgrammStartParameter, ProtokollStufe.PRO_Variablen)
            Einstellungsdatenbank_OK = True
            LblStatus.Text = ""
        Catch ex As Exception
            Meldung = "Die Einstellungsdatenbank kann nicht geöffnet werden: " & ex.Message
            Protokoll.WriteErrorEntry("FrmLogin: " & Meldung)
            LblStatus.Text = Meldung
            LblStatus.ForeColor = Color.DarkRed
            CmdAnmelden.Enabled = False
        End Try

        ' The login name is stored as "Firma,Benutzer" (see also FrmVoraussetzungenPrüfen).
        ComboFirma.Items.Clear()
        If InStr(Gespeichert, ",") > 0 Then
            ComboFirma.Text = Strings.Left(Gespeichert, InStr(Gespeichert, ",") - 1).Trim
            TxtBenutzer.Text = Mid(Gespeichert, InStr(Gespeichert, ",") + 1).Trim
            ComboFirma.Items.Add(ComboFirma.Text)
        Else
            TxtBenutzer.Text = Gespeichert.Trim
        End If
        If BPKundendaten.Firmenname <> "" AndAlso Not ComboFirma.Items.Contains(BPKundendaten.Firmenname) Then
            ComboFirma.Items.Add(BPKundendaten.Firmenname)
        End If
        If ComboFirma.Text = "" AndAlso ComboFirma.Items.Count > 0 Then ComboFirma.SelectedIndex = 0
    End Sub

    Private Sub FrmLogin_Shown(sender As Object, e As EventArgs) Handles Me.Shown
        If Not Einstellungsdatenbank_OK Then
            MessageBox.Show(LblStatus.Text, "Einstellungsdatenbank", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Exit Sub
        End If
        If TxtBenutzer.Text = "" Then
            TxtBenutzer.Select()
        Else
            TxtKennwort.Select()
        End If
        ' /DBSync runs unattended, so it logs in with the stored login like AutoLogon.
        If (AutoLogon OrElse ProgrammStartParameter = "dbsync") AndAlso ProgrammStartParameter <> "noauto" AndAlso ComboFirma.Text <> "" AndAlso TxtBenutzer.Text <> "" Then
            Protokoll.WriteEntry("Autologon an " & BPProgrammversion & " mit den gespeicherten Anmeldedaten.", 999)
            Me.Refresh()
            Anmelden()
        End If
    End Sub

    Private Sub CmdAnmelden_Click(sender As Object, e As EventArgs) Handles CmdAnmelden.Click
        Anmelden()
    End Sub

    Private Sub CmdBeenden_Click(sender As Object, e As EventArgs) Handles CmdBeenden.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' Closing the login window before the login ends the program (the splash window would stay
    ''' open otherwise). Programm_beenden closes this window itself, hence the flag.
    ''' </summary>
    Private Sub FrmLogin_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        If Angemeldet OrElse Beenden_angefordert Then Exit Sub
        Beenden_angefordert = True
        Programm_beenden()
    End Sub

    Private Sub Anmelden()
        Dim Firma As String = ComboFirma.Text.Trim
        Dim Benutzer As String = TxtBenutzer.Text.Trim
        Dim Kennwort As String = TxtKennwort.Text

        If Firma = "" Then
            MessageBox.Show("Bitte geben Sie die Firma (den Mandanten) an.", "Anmeldung", MessageBoxButtons.OK, MessageBoxIcon.Warning)
            ComboFirma.Select()
            Exit Sub
        End If

        CmdAnmelden.Enabled = False
        Cursor.Current = Cursors.WaitCursor
        LblStatus.ForeColor = SystemColors.ControlText
        LblStatus.Text = "Anmeldung an " & BPProgrammversion & "..."
        Me.Refresh()

        If Not BP_Anmelden(Firma, Benutzer, Kennwort) Then
            Anmeldung_Fehlgeschlagen(Meldung)
            Exit Sub
        End If

        If Not FirmaVorhanden(Firma) Then
            BPAPP_ComObject_loeschen(False)
            Anmeldung_Fehlgeschlagen("Die Firma '" & Firma & "' gibt es in " & BPProgrammversion & " nicht.")
            Exit Sub
        End If

        ' The splash window shows the progress of opening the büro+ tables.
        LblStatus.Text = "Die " & BPProgrammversion & " Tabellen werden geöffnet..."
        Me.Hide()
        FrmSplashScreen.Show()
        FrmSplashScreen.Refresh()
        If Not BP_Tabellen_Initialisieren() Then
            BPAPP_ComObject_loeschen(False)
            Me.Show()
            Anmeldung_Fehlgeschlagen("Die " & BPProgrammversion & " Tabellen konnten nicht geöffnet werden --> Protokoll.")
            Exit Sub
        End If

        ' The login is kept for the next start (AutoLogon) and for the status bar.
        FBSetProgrammParameter("BPAnmeldename", FBProgramParameterType.STRING, Firma & "," & Benutzer, "APPPARAMETER", Nothing)
        FBSetProgrammParameter("BPKennwort", FBProgramParameterType.PASSWORD, Kennwort, "APPPARAMETER", Nothing)

        SCLizenzcheck()
        FrmHauptForm.DBSyncBeimStart = DBSyncAnzeigen()

        Angemeldet = True
        Cursor.Current = Cursors.Default
        FrmHauptForm.Show()
        FrmSplashScreen.Hide()
    End Sub

    Private Sub Anmeldung_Fehlgeschlagen(ByVal Grund As String)
        Cursor.Current = Cursors.Default
        Protokoll.WriteErrorEntry("FrmLogin: " & Grund)
        LblStatus.ForeColor = Color.DarkRed
        LblStatus.Text = Grund
        CmdAnmelden.Enabled = True
        MessageBox.Show(Grund, "Anmeldung an " & BPProgrammversion, MessageBoxButtons.OK, MessageBoxIcon.Error)
    End Sub

    ''' <summary>
    ''' True when büro+ has the firm: its name (Mandant.Na1) or its number (Mandant.Nr), without
    ''' regard to case.
    ''' </summary>
    Private Function FirmaVorhanden(ByVal Firma As String) As Boolean
        Try
            Dim Mandanten As BpNT.AutoDataSet = BPDataSetErzeugen("Mandant")
            Mandanten.First()
            Do While Not Mandanten.Eof
                If String.Equals(StringNOTDBNull(Mandanten.Fields("Na1").Text, "").Trim, Firma, StringComparison.OrdinalIgnoreCase) OrElse
                   StringNOTDBNull(Mandanten.Fields("Nr").Text, "").Trim = Firma Then
                    Return True
                End If
                Mandanten.Next()
            Loop
        Catch ex As Exception
            Protokoll.WriteErrorEntry("FrmLogin: Die Firmen von " & BPProgrammversion & " können nicht gelesen werden: " & ex.Message)
        End Try
        Return False
    End Function
End Class
