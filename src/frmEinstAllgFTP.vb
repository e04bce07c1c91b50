''' <summary>
''' Settings form for the FTP connection, whose fields are loaded from and saved back to the
''' APPPARAMETER store. The test button validates the entered values, saves them and connects
''' through the shared Chilkat FTP helpers. It then makes sure the FTP queue table exists and checks
''' for an out folder under the root folder, colouring the status label by the outcome. The upload
''' button is disabled on load and enabled by the test once connecting succeeds. Upload creates a
''' three-level folder chain ending in the generated crypto folder and uploads the listed PHP
''' scripts into it. Every save first re-masks the password through SetPassWordChar.
''' </summary>
Public Class FrmEinstAllgFTP
    ''' <summary>
    ''' Validation runs top to bottom and stops at the first failing check, so the user sees one
    ''' message per click; nothing is saved or connected until every check has passed.
    ''' </summary>
    Private Sub CmdFTPTest_Click(sender As Object, e As EventArgs) Handles cmdFTPTest.Click

        'http://www.chilkatsoft.com/refdoc/vbScriptCkFtp2Ref.html
        'https://www.chilkatsoft.com/docs/nsis/Module-FTP22.html
        Dim FTPFolder As String = ""

        Dim shopadresse As String = CStr(FBHashGetProgrammParameter("Shopadresse", FBProgramParameterType.STRING))

        Dim AppOrdner_Existiert As Boolean = False
        Dim Connectstring As String = ""


        'Prüfung der FTP Daten:
        If Strings.Left(txtFTPHostname.Text, 3).ToLower = "ftp" Or Strings.Left(txtFTPHostname.Text, 4).ToLower = "http" Then
            Meldung = "Der FTP Hostname ist NUR die reine Adresse ohne ftp:// oder http:// - Anstelle des Namens können Sie auch die entsprechende IP Adresse eingeben."
            Protokoll.WriteEntry(Meldung, 999)
            MessageBox.Show(Meldung)
            Exit Sub
        End If


        ' The required fields are checked one at a time; the port is only tested for being empty
        ' and is not parsed here.
        If txtFTPUserID.Text = "" Then
            MessageBox.Show("Kein Hostbenutzername eingetragen.", "FEHLER", MessageBoxButtons.OK, MessageBoxIcon.Error, MessageBoxDefaultButton.Button1, CType(0, MessageBoxOptions), False)
            Exit Sub
        Else

        End If

        If txtFTPPassword.Text = "" Then
            MessageBox.Show("Kein Hostkennwort eingetragen.", "FEHLER", MessageBoxButtons.OK, MessageBoxIcon.Error, MessageBoxDefaultButton.Button1, CType(0, MessageBoxOptions), False)
            Exit Sub
        Else

        End If

        If txtFTPPort.Text = "" Then
            MessageBox.Show("Keine Portnummer eingetragen.", "FEHLER", MessageBoxButtons.OK, MessageBoxIcon.Error, MessageBoxDefaultButton.Button1, CType(0, MessageBoxOptions), False)
            Exit Sub
        Else

        End If

        If txtFTPHostname.Text = "" Then
            MessageBox.Show("Kein Hostname eingetragen.", "FEHLER", MessageBoxButtons.OK, MessageBoxIcon.Error, MessageBoxDefaultButton.Button1, CType(0, MessageBoxOptions), False)
            Exit Sub
        Else

        End If

        If txtshopadresse.Text.ToLower.StartsWith("http") = False Then
            MessageBox.Show("Die Shopadresse fängt nicht mit http an - das kann so nicht stimmen!")
            Exit Sub
        End If

        ' An empty root folder is allowed, and the checks below then target '/out/' directly.
        ' Otherwise it must look like '/httpdocs', which passes, while 'httpdocs' or '/httpdocs/'
        ' fails, so joining it with '/out/' gives '/httpdocs/out/' with single slashes.
        If txtFTPRootfolder.Text <> "" Then
            If txtFTPRootfolder.Text.StartsWith("/") = False Then
                MessageBox.Show("Der Rootfolder muss mit einem / Zeichen anfangen", "FEHLER", MessageBoxButtons.OK, MessageBoxIcon.Error, MessageBoxDefaultButton.Button1, CType(0, MessageBoxOptions), False)
                Exit Sub
            End If
            If txtFTPRootfolder.Text.EndsWith("/") = True Or txtFTPRootfolder.Text.EndsWith("\") Then
                MessageBox.Show("Der Rootfolder darf nicht mit \ oder / enden", "FEHLER", MessageBoxButtons.OK, MessageBoxIcon.Error, MessageBoxDefaultButton.Button1, CType(0, MessageBoxOptions), False)
                Exit Sub
            End If
        End If

        ' The values are saved after validation passes and before the connection attempt, so a
        ' failed connection still leaves them stored.
        SetPassWordChar()
        Pure_Formularfelder_Schreiben(Me, "APPPARAMETER", Nothing, Nothing)

        Dim shopadresse2 As String = CStr(FBGetProgrammParameter("Shopadresse", FBProgramParameterType.STRING, "APPPARAMETER", Nothing))

        'Verbindungswerte prüfen / eintragen:

        'Verbindungscheck durchführen:

        Cursor.Current = Cursors.WaitCursor
        WriteZugangsdaten2Protokoll("")

        lblFTPVerbindungMeldung.Visible = True
        lblFTPVerbindungMeldung.Text = "FTP Verbindung wird aufgebaut - Timeout: 30 Sekunden..."
        lblFTPVerbindungMeldung.Style.BackColor = System.Drawing.Color.Orange


        ' FTPFolder stays empty when no root folder is set, so every path built from it starts at
        ' '/'.
        If txtFTPRootfolder.Text <> "" Then
            FTPFolder = txtFTPRootfolder.Text
        End If

        Cursor.Current = Cursors.WaitCursor


        ' An empty return means the connection is up; any other text is treated as the error
        ' description and appended to the pink status label.
        Connectstring = ChilkatFtp_Verbindung_Aufbauen(True)

        Cursor.Current = Cursors.Default
        If Connectstring <> "" Then
            lblFTPVerbindungMeldung.Text = "FEHLER beim Versuch die Verbindung zum FTP Server herzustellen." & vbCrLf & Connectstring
            lblFTPVerbindungMeldung.Style.BackColor = System.Drawing.Color.LightPink
            ' After a failed connect, Disconnect is still attempted and any exception from it is
            ' discarded, so the error label above stays the visible result.
            Try
                ChilkatFTP.Disconnect()
            Catch ex As Exception

            End Try
            Exit Sub
        Else

        End If


        ' A successful connection is not enough: the FTP queue table must also pass this check,
        ' otherwise the test stops before the upload button is enabled.
        If FTPBPQueueCheckTable() = False Then
            Meldung = "Fehler beim erstellen der FTP QUEUE Tabelle --> Protokoll!"
            lblFTPVerbindungMeldung.Text = Meldung
            lblFTPVerbindungMeldung.Style.BackColor = Color.LightPink
            Exit Sub
        End If


        Meldung = "FTP Verbindung korrekt aufgebaut. OUT Ordner wird geprüft."
        lblFTPVerbindungMeldung.Text = Meldung

        ' Upload becomes available as soon as the connection and the queue table succeed, even if
        ' the out folder check below then fails.
        cmdPHPScriptUpload.Enabled = True

        'Testen ob der Ordner /out existiert:
        If ChilKatFTP_ExistsDir(FTPFolder & "/out/") = False Then
            AppOrdner_Existiert = False
        Else
            AppOrdner_Existiert = True
        End If

        Cursor.Current = Cursors.Default

        ' With no crypto folder set, one is generated by clicking the generator button; because
        ' the field is empty, that handler skips its overwrite confirmation.
        If txtFTPCryptoFolder.Text.Length = 0 Then
            cmdFTPCryptoFolderGenerieren.PerformClick()
        End If

        ' A missing out folder is reported as a wrong root folder setting, logged, shown in the
        ' label and in a message box, and the message tells the user not to create it by hand.
        If AppOrdner_Existiert = False Then
            Meldung = "Der Ordner " & vbCrLf
            Meldung = Meldung & FTPFolder & "/out" & vbCrLf
            Meldung = Meldung & "der auf dem FTP Server im Hauptverzeichnis vorhanden sein sollte kann nicht gefunden werden." & vbCrLf
            Meldung = Meldung & "Das ist meistens ein Zeichen dafür, dass der FTP-Rootfolder falsch ist." & vbCrLf
            Meldung = Meldung & "Der Ordner darf keinesfalls manuell angelegt werden - sondern die Einstellungen hier im ShopConnectOXID stimmen nicht!" & vbCrLf
            Meldung = Meldung & "Bitte prüfen Sie den Rootfolder !"

            Protokoll.WriteEntryProcedure(Meldung, 999)

            lblFTPVerbindungMeldung.Text = Meldung
            lblFTPVerbindungMeldung.Visible = True
            lblFTPVerbindungMeldung.Style.BackColor = Color.Pink

            MessageBox.Show(Meldung, "Fehler!", MessageBoxButtons.OK, MessageBoxIcon.Information, MessageBoxDefaultButton.Button1, CType(0, MessageBoxOptions), False)
            Exit Sub

        Else

            Meldung = "FTP Verbindung korrekt aufgebaut."

            lblFTPVerbindungMeldung.Text = Meldung
            lblFTPVerbindungMeldung.Visible = True

            cmdPHPScriptUpload.Enabled = True
            lblFTPVerbindungMeldung.Style.BackColor = Color.LightGreen

            Protokoll.WriteEntryProcedure(Meldung, 999)

        End If


    End Sub

    ''' <summary>
    ''' Closing saves the fields every time, after re-masking the password, even if the test was
    ''' never run or failed validation.
    ''' </summary>
    Private Sub FrmEinstMySQL_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        SetPassWordChar()
        Pure_Formularfelder_Schreiben(Me, "APPPARAMETER", Nothing, Nothing)
    End Sub

    ''' <summary>
    ''' After the stored values are loaded, zero retry counts and wait times become 1, and empty SSL
    ''' and protocol choices become 'ohne' and 'FTP'.
    ''' </summary>
    Private Sub FrmEinstMySQL_Load(sender As Object, e As EventArgs) Handles Me.Load

        Pure_Formularfelder_Laden(Me, "APPPARAMETER", Nothing, Nothing)

        Protokoll.WriteEntry("Modul Einstellungen FTP wurde aufgerufen", 999)

        If NUDFTPRetryConnectAttempt.Value = 0 Then
            NUDFTPRetryConnectAttempt.Value = 1
        End If

        If nudFTPRetryConnectWaitTimeInSeconds.Value = 0 Then
            nudFTPRetryConnectWaitTimeInSeconds.Value = 1
        End If

        If comboftpssl.Text = "" Then
            comboftpssl.Text = "ohne"
        End If

        If ComboFTPProtocol.Text = "" Then
            ComboFTPProtocol.Text = "FTP"
        End If

        ' Upload stays disabled until the connection test in this session gets past the queue
        ' table check.
        cmdPHPScriptUpload.Enabled = False

        ' When the shop address contains this development marker, the password reveal button is
        ' turned off.
        If txtshopadresse.Text.ToLower.Contains("allerex-sw6-dev") Then
            CmdFTPPasswordView.Enabled = False
        End If

    End Sub

    ''' <summary>
    ''' An existing folder name is replaced only after the user confirms, with No as the default
    ''' button; the field is made writable just for the assignment and set back to read-only.
    ''' </summary>
    Private Sub CmdFTPCryptoFolderGenerieren_Click(sender As Object, e As EventArgs) Handles cmdFTPCryptoFolderGenerieren.Click

        If txtFTPCryptoFolder.Text.Length > 0 Then
            Dim Antwort As DialogResult = MessageBox.Show("Ein Krypto-Ordner existiert bereits. Sicher, dass Sie einen neuen generieren wollen?", "Neuen Ordner generieren?", MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button2, CType(0, MessageBoxOptions), False)
            If Antwort = System.Windows.Forms.DialogResult.No Then
                Exit Sub
            End If
        End If
        txtFTPCryptoFolder.ReadOnly = False
        txtFTPCryptoFolder.Text = RandomNumberGenerator(25, "", 0)
        txtFTPCryptoFolder.ReadOnly = True
    End Sub

    ''' <summary>
    ''' Requires a crypto folder, saves the fields, opens its own connection independently of the
    ''' test button, ensures the folder chain, then uploads the scripts. Every exit after the
    ''' caption change restores the 'hochladen' caption and the default cursor.
    ''' </summary>
    Private Sub CmdPHPScriptUpload_Click(sender As Object, e As EventArgs) Handles cmdPHPScriptUpload.Click

        Dim FTPFolder As String = ""

        Dim FilesToUpload As New List(Of String)
        Dim FoldersToCreate As New List(Of String)

        Dim UploadResult As Chilkat_Upload_Result

        Dim shopadresse As String = CStr(FBHashGetProgrammParameter("Shopadresse", FBProgramParameterType.STRING))

        If txtFTPCryptoFolder.Text.Length = 0 Then
            Meldung = "ACHTUNG - bitte erst einen Crypto-Ordner generieren."
            MessageBox.Show(Meldung)
            Exit Sub
        End If

        Cursor.Current = Cursors.WaitCursor

        cmdPHPScriptUpload.Text = "Moment..."
        ' Refresh repaints the form so the 'Moment...' caption shows before the blocking FTP work
        ' starts on the UI thread.
        Me.Refresh()


        If txtFTPRootfolder.Text <> "" Then
            FTPFolder = txtFTPRootfolder.Text
        End If

        lblFTPVerbindungMeldung.Text = "Anmeldung läuft..."

        SetPassWordChar()
        Pure_Formularfelder_Schreiben(Me, "APPPARAMETER", Nothing, Nothing)

        Dim Verbindungsmessage As String = ChilkatFtp_Verbindung_Aufbauen(True)


        If Verbindungsmessage <> "" Then
            'Fehlertext - Verbindung nicht aufgebaut
            lblFTPVerbindungMeldung.Text = "FEHLER beim Versuch die Verbindung zum FTP Server herzustellen." & vbCrLf & Verbindungsmessage
            lblFTPVerbindungMeldung.Style.BackColor = System.Drawing.Color.LightPink
            cmdPHPScriptUpload.Text = "hochladen"
            Cursor.Current = Cursors.Default
            Exit Sub
        Else

        End If

        'ORDNER ANLEGEN:
        'Liste Anlegen:

        FoldersToCreate.Clear()

        ' Folders are listed parent first so each parent exists before its child is created; all
        ' paths are prefixed with the root folder, e.g. '/httpdocs' plus the entry.
        FoldersToCreate.Add("/allerex")
        FoldersToCreate.Add("/allerex/shopconnect")
        FoldersToCreate.Add("/allerex/shopconnect/" & txtFTPCryptoFolder.Text)

        For Each item In FoldersToCreate
            Meldung = "Ordner " & item & " wird geprüft und gegebenenfalls angelegt..."
            Protokoll.WriteEntryProcedure(Meldung, 999)

            ' Existing folders are skipped. A folder whose creation reports success is checked
            ' again with ExistsDir, and if it still can't be found the run aborts as well.
            If ChilKatFTP_ExistsDir(FTPFolder & item) = False Then
                If ChilkatFTP.CreateRemoteDir(FTPFolder & item) = False Then
                    Meldung = "Der Ordner: " & FTPFolder & item & " konnte nicht angelegt werden..." & vbCrLf
                    Meldung = Meldung & "Der Vorgang wird abgebrochen." & ChilkatFTP.LastErrorText
                    Protokoll.WriteErrorEntry(Meldung)
                    MessageBox.Show(Meldung)
                    cmdPHPScriptUpload.Text = "hochladen"
                    Cursor.Current = Cursors.Default
                    Exit Sub
                Else
                    If ChilKatFTP_ExistsDir(FTPFolder & item) = False Then
                        Meldung = "Der Ordner: " & FTPFolder & item & " konnte nicht angelegt werden..." & vbCrLf
                        Meldung = Meldung & "Der Vorgang wird abgebrochen."
                        Protokoll.WriteErrorEntry(Meldung)
                        MessageBox.Show(Meldung)
                        cmdPHPScriptUpload.Text = "hochladen"
                        Cursor.Current = Cursors.Default
                        Exit Sub
                    End If
                End If
            End If
        Next

        'Dateien hochladen:

        FilesToUpload.Clear()
        ' Only this one script is uploaded; each name here is read from the PHPSkripte folder
        ' under CommonAppDataFolder and written to the same name inside the crypto folder.
        FilesToUpload.Add("delete.tmp4.php")

        For Each item In FilesToUpload
            Meldung = item & " wird geprüft..."
            lblFTPVerbindungMeldung.Text = Meldung
            Protokoll.WriteEntry(Meldung, 10)

            'Script Hochladen:
            UploadResult = ChilkatFTP_Uploadfile(CommonAppDataFolder & "\PHPSkripte\" & item, FTPFolder & "/allerex/shopconnect/" & txtFTPCryptoFolder.Text & "/" & item, False, True)

            ' Error and missing-source results are logged but don't stop the loop, and any other
            ' result counts as success. The final 'Alles abgearbeitet' text then replaces the
            ' per-file message, so failures remain visible only in the log.
            If UploadResult = Chilkat_Upload_Result.error Or UploadResult = Chilkat_Upload_Result.sourcenotfound Then
                Meldung = "FEHLER: Script: " & item & " konnte nicht hochgeladen werden." & vbCrLf
                lblFTPVerbindungMeldung.Text = Meldung
                Meldung = Meldung & vbCrLf & FTPFolder & "/allerex/shopconnect/" & txtFTPCryptoFolder.Text & "/" & item
                Protokoll.WriteErrorEntry("PHPScriptUpload:" & Meldung)
            Else
                Meldung = "Script: " & item & " erfolgreich hochgeladen."
                lblFTPVerbindungMeldung.Text = Meldung
                Meldung = Meldung & vbCrLf & FTPFolder & "/allerex/shopconnect/" & txtFTPCryptoFolder.Text & "/" & item
                Protokoll.WriteEntryProcedure(Meldung, 999)
            End If

        Next

        Meldung = "Alles abgearbeitet."
        lblFTPVerbindungMeldung.Text = Meldung

        cmdPHPScriptUpload.Text = "hochladen"

        Cursor.Current = Cursors.Default
        Exit Sub

    End Sub
    ''' <summary>
    ''' Normalizes the root folder when the field loses focus. A lone slash or backslash becomes
    ''' empty, backslashes turn into slashes, and one trailing slash is removed, e.g. '\web\'
    ''' becomes '/web'. No leading slash is added, so 'web' is still rejected by the test's start
    ''' check.
    ''' </summary>
    Private Sub TxtFTPRootfolder_LostFocus(sender As Object, e As EventArgs) Handles txtFTPRootfolder.LostFocus

        If txtFTPRootfolder.Text = "/" Or txtFTPRootfolder.Text = "\" Then
            txtFTPRootfolder.Text = ""
        End If

        txtFTPRootfolder.Text = Replacestr(txtFTPRootfolder.Text, "\", "/")

        If txtFTPRootfolder.Text.EndsWith("/") Then
            txtFTPRootfolder.Text = Strings.Left(txtFTPRootfolder.Text, txtFTPRootfolder.Text.Length - 1)
        End If

    End Sub

    Private Sub CmdInternetShopoeffnen_Click(sender As Object, e As EventArgs) Handles cmdInternetShopoeffnen.Click
        txtshopadresse.Text = Trim(txtshopadresse.Text)
        If Strings.Left(txtshopadresse.Text, 7) <> "http://" And Strings.Left(txtshopadresse.Text, 7) <> "http:\\" And Strings.Left(txtshopadresse.Text, 8) <> "https://" Then
            txtshopadresse.Text = "http://" & txtshopadresse.Text
        End If

        Try
            Process.Start(txtshopadresse.Text)
        Catch ex As Exception
            Meldung = "Fehler beim Versuch die Shopadresse im Standard-Browser zu öffnen."
            Protokoll.WriteErrorEntry("cmdInternetShopoeffnen_Click: " & Meldung)
            MessageBox.Show(Meldung, "FEHLER", MessageBoxButtons.OK, MessageBoxIcon.Warning, MessageBoxDefaultButton.Button1, CType(0, MessageBoxOptions), False)
        End Try
    End Sub

    ''' <summary>
    ''' Shows the browser form first, then copies the current connection fields into it, whether
    ''' saved or not, and sets its timeout text to 30000.
    ''' </summary>
    Private Sub CmdFTPBrowser_Click(sender As Object, e As EventArgs) Handles cmdFTPBrowser.Click
        FrmChilkatFTPBrowser.Show()

        FrmChilkatFTPBrowser.txtFTPHostname.Text = txtFTPHostname.Text
        FrmChilkatFTPBrowser.txtFTPPASSWORD.Text = txtFTPPassword.Text
        FrmChilkatFTPBrowser.txtFTPPort.Text = txtFTPPort.Text
        FrmChilkatFTPBrowser.txtFTPUSERID.Text = txtFTPUserID.Text
        FrmChilkatFTPBrowser.chkFTPPassiv.Checked = chkFTPPassiv.Checked
        FrmChilkatFTPBrowser.ComboFTPSSL.Text = comboftpssl.Text
        FrmChilkatFTPBrowser.TxtFTPTimeOut.Text = "30000"

    End Sub

    ''' <summary>
    ''' A PasswordChar of Chr(0) shows plain text, so each click toggles between plain text and '*';
    ''' focus then returns to the password box.
    ''' </summary>
    Private Sub CmdFTPPasswordView_Click(sender As Object, e As EventArgs) Handles CmdFTPPasswordView.Click
        If txtFTPPassword.PasswordChar = Chr(0) Then
            txtFTPPassword.PasswordChar = "*"
        Else
            txtFTPPassword.PasswordChar = Chr(0)
        End If
        txtFTPPassword.Select()
        txtFTPPassword.Refresh()

    End Sub

    ''' <summary>
    ''' Called before each save in this form, so the password field is masked again after a reveal.
    ''' </summary>
    Private Sub SetPassWordChar()
        txtFTPPassword.PasswordChar = "*"
    End Sub
End Class
