''' <summary>
''' Tests, stage by stage, a MySQL connection that may run through an SSH tunnel: the tunnel, then
''' the server login with its database list, then opening the chosen database, then a table test.
''' Each stage's click handler checks its fields, saves the form under APPPARAMETER and calls a
''' connect helper. On success it paints its status green and enables the next stage's button; on
''' failure it paints pink, prepends a message to the protocol box and unchecks the auto-connect
''' box. Grundinitialisierung puts the buttons back at the first stage, and when auto-connect is
''' checked the Shown handler runs all stages in order. Label background colours decide whether that
''' run continues, and the connection state lives in module-level variables such as MySQLVerbindung,
''' Mysqlcsb and MySQLVerbindungSteht.
''' </summary>
Public Class FrmEinstAllgMySQL
    ''' <summary>
    ''' The table-test button is wired here with AddHandler rather than a Handles clause; the Shown
    ''' handler also calls that same handler directly as the last auto-connect step.
    ''' </summary>
    Public Sub New()
        InitializeComponent()
        AddHandler Cmd4_SCODBTabelleTest.Click, AddressOf Cmd4_SCODBTabelleTest_Click
    End Sub

    ''' <summary>
    ''' Tests the server login and fills the database combo from "Show Databases;". Every failure
    ''' sets Meldung and jumps to Fertig; success paints the form green, enables the combo and the
    ''' database test, and returns before Fertig.
    ''' </summary>
    Private Sub Cmd2_MySQLTest_Click(sender As Object, e As EventArgs) Handles Cmd2_MySQLTest.Click
        Dim StopUhr As New Stopwatch
        Dim MySQLCommand As New MySql.Data.MySqlClient.MySqlCommand
        Dim MySQLDataAdapter As New MySql.Data.MySqlClient.MySqlDataAdapter
        Dim DT As New DataTable
        Dim Meldung As String
        Dim index As Integer
        Dim AuswahlDB As String

        ' Clears the "JA" flag that MySQLEinschalten checks, so the form treats the connection as
        ' down from this point on.
        MySQLVerbindungSteht = ""
        Cursor.Current = Cursors.WaitCursor
        ' Re-masks all password boxes, so a password left visible by a view button is hidden again
        ' before the test runs.
        SetPassWordChar()
        ' Saving before the test means the stored settings are the ones tried, even when the test
        ' then fails.
        Pure_Formularfelder_Schreiben(Me, "APPPARAMETER", Nothing, Nothing)
        WriteZugangsdaten2Protokoll("MYSQL")

        ' Errors from closing the earlier connection are swallowed, so a broken old connection
        ' cannot stop the new test.
        If Not IsNothing(MySQLVerbindung) Then
            Try
                MySQLVerbindung.Close()
            Catch ex As Exception
            End Try
        End If
        TxtProtokollMySQL.Text = ""
        ComboMySQLDataBase.Enabled = False
        Me.Refresh()

        ' The fields are checked in the order password, port, server, user; the first one that is
        ' empty or only whitespace gets focus and its own message.
        If TxtMySQLPassword.Text.Trim = "" Then
            Meldung = "Es ist kein Kennwort für die MySQL Datenbanktabelle hinterlegt. Verbindung kann nicht aufgebaut werden."
            TxtMySQLPassword.Select()
            GoTo Fertig
        End If

        If TxtMySQLPort.Text.Trim = "" Then
            Meldung = "Es ist kein Datenbankport für die MySQL Datenbanktabelle hinterlegt. Verbindung kann nicht aufgebaut werden."
            TxtMySQLPort.Select()
            GoTo Fertig
        End If

        If TxtMySQLServerIP.Text.Trim = "" Then
            Meldung = "Es ist kein ServerIP für die MySQL Datenbanktabelle hinterlegt. Verbindung kann nicht aufgebaut werden."
            TxtMySQLServerIP.Select()
            GoTo Fertig
        End If

        If TxtMySQLUserID.Text.Trim = "" Then
            Meldung = "Es ist kein Benutzername für die MySQL Datenbanktabelle hinterlegt. Verbindung kann nicht aufgebaut werden."
            TxtMySQLUserID.Select()
            GoTo Fertig
        End If

        ' The stopwatch keeps running until the success message is built, so the reported time
        ' includes reading the credentials and connecting.
        StopUhr.Reset()
        StopUhr.Start()
        LblMySQLzustand.Text = "MySQL Verbindung wird aufgebaut..."
        LblMySQLzustand.BackColor = System.Drawing.Color.LightGreen
        Me.Refresh()
        Mysqlcsb = New MySql.Data.MySqlClient.MySqlConnectionStringBuilder
        Mysqlcsb = GetMySQLZugangsdaten(False)

        ' An empty string from MySQLConnectToDatabase means success, and any other text is the
        ' error shown in the protocol; ChkSSHUse tells it whether the tunnel is in use.
        Meldung = MySQLConnectToDatabase(Mysqlcsb, ChkSSHUse.Checked)
        If Meldung = "" Then
            Meldung = "Die MySQL Verbindung wurde aufgebaut."
            ' New entries go in front of the old text, so the protocol box always shows the newest
            ' result first.
            TxtProtokollMySQL.Text = Meldung & vbCrLf _
                                   & "Zeit: " & StopUhr.ElapsedMilliseconds.ToString & " ms" & vbCrLf _
                                   & "---------------" & vbCrLf & TxtProtokollMySQL.Text

            MySQLCommand.Connection = MySQLVerbindung
            MySQLCommand.CommandText = "Show Databases;"
            MySQLDataAdapter.SelectCommand = MySQLCommand
            Try
                MySQLDataAdapter.Fill(DT)
            Catch ex As Exception
                Meldung = "!Fehler beim Auslesen der möglichen Datenbankdateien: " & ex.Message
                GoTo Fertig
            End Try
            If IsNothing(DT) Then
                Meldung = "Es wurde keine Datenbank gefunden. Schon der Versuch diese auszulesen hat nicht funktioniert."
                GoTo Fertig
            End If

            ' The current name is saved before Items.Clear and put back afterwards, so the user's
            ' choice survives the refresh even if it is no longer in the list.
            AuswahlDB = ComboMySQLDataBase.Text
            ComboMySQLDataBase.Items.Clear()
            index = 0
            ' index counts every returned row, including information_schema, which is kept out of
            ' the combo. For example, rows information_schema and shopdb give index 2 and one
            ' combo entry, while a single returned row gives index 1 and the message below.
            For Each DR As DataRow In DT.Rows
                If DR("Database").ToString <> "information_schema" Then
                    ComboMySQLDataBase.Items.Add(DR("Database").ToString)
                End If
                index = index + 1
            Next
            If index = 0 Then
                Meldung = "Es wurde keine Datenbank gefunden!"
                GoTo Fertig
            End If
            If index = 1 Then
                Meldung = "Es wurde ausser der 'information_schema' Datenbank keine weitere Datenbank gefunden!"
                GoTo Fertig
            End If
            If AuswahlDB <> "" Then
                ComboMySQLDataBase.Text = AuswahlDB
            End If

            ' Only this success path enables the database test button.
            LblMySQLzustand.Text = "MySQL Verbindung ist aufgebaut"
            LblMySQLzustand.BackColor = System.Drawing.Color.LightGreen
            TxtProtokollMySQL.BackColor = System.Drawing.Color.LightGreen
            Cmd2_MySQLTest.BackColor = System.Drawing.Color.LightGreen
            ComboMySQLDataBase.Enabled = True
            Cmd3_MySQLDatenbanktest.Enabled = True
            Cursor.Current = Cursors.Default
            Exit Sub
        End If

' The auto-connect box is unchecked first. That fires its CheckedChanged handler, which re-enables
' the fields, disconnects the tunnel and runs Grundinitialisierung, which resets the protocol
' text; the failure status written after it therefore survives.
Fertig:
        If ChkOXIDAutoConnectOnOpenSettings.Checked Then
            ChkOXIDAutoConnectOnOpenSettings.Checked = False
        End If
        LblMySQLzustand.Text = "MySQL Verbindung ist nicht aufgebaut"
        LblMySQLzustand.BackColor = System.Drawing.Color.LightPink
        TxtProtokollMySQL.BackColor = System.Drawing.Color.LightPink
        Cmd2_MySQLTest.BackColor = System.Drawing.Color.LightPink
        TxtProtokollMySQL.Text = Meldung & vbCrLf _
                               & "---------------" & vbCrLf & TxtProtokollMySQL.Text
        Cursor.Current = Cursors.Default
    End Sub

    ''' <summary>
    ''' A NumericUpDown the user has cleared has empty Text, so it is set to its Minimum to make
    ''' sure a valid value is saved. The saved values are then read back into the module-level retry
    ''' settings as integers, with 0 if they are missing.
    ''' </summary>
    Private Sub FrmEinstMySQL_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        SetPassWordChar()

        If NUDMySQLRetryConnectAttempt.Text = "" Then
            NUDMySQLRetryConnectAttempt.Value = NUDMySQLRetryConnectAttempt.Minimum
        End If

        If NudMySQLRetryConnectWaitTimeInSeconds.Text = "" Then
            NudMySQLRetryConnectWaitTimeInSeconds.Value = NudMySQLRetryConnectWaitTimeInSeconds.Minimum
        End If

        ' Saving must come before the two reads below, or the module-level values would keep their
        ' old settings.
        Pure_Formularfelder_Schreiben(Me, "APPPARAMETER", Nothing, Nothing)
        MySQLRetryConnectAttempt = IntegerNotDBNull(FBGetProgrammParameter("MySQLRetryConnectAttempt", FBProgramParameterType.DOUBLE, "APPPARAMETER", Nothing), 0)
        MySQLRetryConnectWaitTimeInSeconds = IntegerNotDBNull(FBGetProgrammParameter("MySQLRetryConnectWaitTimeInSeconds", FBProgramParameterType.DOUBLE, "APPPARAMETER", Nothing), 0)
    End Sub

    ''' <summary>
    ''' Switches the MySQL fields on or off. The password-view buttons stay disabled whenever the
    ''' shop address contains "testshop-intern", and the database and table tests are enabled only
    ''' when the flag is "JA" and Einschalten is True.
    ''' </summary>
    Sub MySQLEinschalten(ByVal Einschalten As Boolean)
        ComboMySQLDataBase.Enabled = Einschalten
        TxtMySQLPassword.Enabled = Einschalten
        TxtMySQLPort.Enabled = Einschalten
        TxtMySQLServerIP.Enabled = Einschalten
        TxtMySQLUserID.Enabled = Einschalten
        NUDMySQLRetryConnectAttempt.Enabled = Einschalten
        NudMySQLRetryConnectWaitTimeInSeconds.Enabled = Einschalten
        If TxtShopadresse.Text.ToLower.Contains("testshop-intern") Then
            CmdMySQLPasswordView.Enabled = False
            CmdSSHTunnelPasswordView.Enabled = False
        Else
            CmdMySQLPasswordView.Enabled = Einschalten
        End If
        If MySQLVerbindungSteht = "JA" And Einschalten Then
            Cmd3_MySQLDatenbanktest.Enabled = Einschalten
            SCOTabelleEinschalten(True)
        Else
            Cmd3_MySQLDatenbanktest.Enabled = False
            SCOTabelleEinschalten(False)
        End If
        Cmd2_MySQLTest.Enabled = Einschalten
    End Sub
    Sub SCOTabelleEinschalten(ByVal Einschalten As Boolean)
        Cmd4_SCODBTabelleTest.Enabled = Einschalten
    End Sub

    ''' <summary>
    ''' Switches the SSH fields on or off. Switching them on means a tunnel must be built first, so
    ''' the server test is disabled; switching them off means no tunnel is needed, so it is enabled.
    ''' It always ends by dropping any tunnel, so every call here invalidates a running tunnel.
    ''' </summary>
    Sub SSHEinschalten(ByVal Einschalten As Boolean)
        TxtSSHHostname.Enabled = Einschalten
        TxtSSHPassword.Enabled = Einschalten
        TxtSSHPort.Enabled = Einschalten
        TxtSSHUSERID.Enabled = Einschalten
        TxtSSHListenIP.Enabled = Einschalten
        txtSSHHostPort.Enabled = Einschalten

        Cmd1_SSHTunnelConnectiontest.Enabled = Einschalten
        If TxtShopadresse.Text.ToLower.Contains("testshop-intern") Then
            CmdMySQLPasswordView.Enabled = False
            CmdSSHTunnelPasswordView.Enabled = False
        Else
            CmdSSHTunnelPasswordView.Enabled = Einschalten
        End If
        ChkSSHUse.Enabled = Einschalten
        If Einschalten Then
            LblSSHTunnelzustand.Text = "SSH Tunnel nicht aufgebaut"
            LblSSHTunnelzustand.BackColor = System.Drawing.Color.LightPink
            TxtProtokollSSH.Text = "SSH Tunnel Protokoll"
            Cmd2_MySQLTest.Enabled = False
        Else
            LblSSHTunnelzustand.Text = "SSH Tunnel nicht notwendig"
            LblSSHTunnelzustand.BackColor = System.Drawing.Color.LightGreen
            TxtProtokollSSH.Text = "SSH Tunnel Protokoll"
            Cmd2_MySQLTest.Enabled = True
        End If

        ChilkatSSHTunnel_Verbindung_Trennen()
    End Sub

    ''' <summary>
    ''' While auto-connect is checked, every field is locked so the automatic run uses the stored
    ''' settings. Unchecking it, by the user or by a failing stage, unlocks the fields, resets the
    ''' stages and disables the box, so it cannot be checked again until the Shown handler enables
    ''' it.
    ''' </summary>
    Private Sub ChkMYSQLAutoConnectOnOpenSettings_CheckedChanged(sender As Object, e As EventArgs) Handles ChkOXIDAutoConnectOnOpenSettings.CheckedChanged
        If ChkOXIDAutoConnectOnOpenSettings.Checked Then
            SSHEinschalten(False)
            MySQLEinschalten(False)
            SCOTabelleEinschalten(False)
            Exit Sub
        End If
        SSHEinschalten(True)
        MySQLEinschalten(True)
        SCOTabelleEinschalten(True)
        Grundinitialisierung()
        ChkOXIDAutoConnectOnOpenSettings.Enabled = False
    End Sub

    ''' <summary>
    ''' Loads the saved fields, resets the stages and closes any open connection before the
    ''' automatic run or the manual start state is set up.
    ''' </summary>
    Private Sub FrmEinstAllgMySQL_Shown(sender As Object, e As EventArgs) Handles Me.Shown
        Protokoll.WriteEntry("Modul Einstellungen MySQL wurde aufgerufen", 999)

        SetPassWordChar()
        Pure_Formularfelder_Laden(Me, "APPPARAMETER", Nothing, Nothing)
        Grundinitialisierung()

        If Not IsNothing(MySQLVerbindung) Then
            MySQLVerbindung.Close()
        End If

        ' A stored 0 for attempts or wait time is shown as 1; for example, a saved 0 seconds
        ' appears as 1 and is saved as 1 on closing.
        If NUDMySQLRetryConnectAttempt.Value = 0 Then
            NUDMySQLRetryConnectAttempt.Value = 1
        End If

        If NudMySQLRetryConnectWaitTimeInSeconds.Value = 0 Then
            NudMySQLRetryConnectWaitTimeInSeconds.Value = 1
        End If

        If TxtShopadresse.Text.ToLower.Contains("testshop-intern") Then
            CmdMySQLPasswordView.Enabled = False
            CmdSSHTunnelPasswordView.Enabled = False
        End If

        ' Automatic run: each stage starts only if the previous one left its label LightGreen.
        If ChkOXIDAutoConnectOnOpenSettings.Checked Then
            ChkOXIDAutoConnectOnOpenSettings.Enabled = True
            If ChkSSHUse.Checked Then
                Cmd1_SSHTunnelConnectiontest_Click(Nothing, Nothing)
            Else
                ' Without SSH the tunnel label is painted green by hand so the gate below lets the
                ' server test run.
                LblSSHTunnelzustand.BackColor = System.Drawing.Color.LightGreen
            End If
            ' DoEvents and Refresh let each stage's status paint before the next stage starts.
            Application.DoEvents()
            Me.Refresh()
            ' The colour comparison is the only success signal between stages, so changing the
            ' success colours in the stage handlers would stop the chain.
            If LblSSHTunnelzustand.BackColor = System.Drawing.Color.LightGreen Then
                Cmd2_MySQLTest_Click(Nothing, Nothing)
                Application.DoEvents()
                Me.Refresh()
                If LblMySQLzustand.BackColor = System.Drawing.Color.LightGreen Then
                    Cmd3_MySQLDatenbanktest_Click(Nothing, Nothing)
                    Application.DoEvents()
                    Me.Refresh()
                    ' The database test paints this same label green on success and pink on
                    ' failure, which decides whether the table test runs.
                    If LblMySQLzustand.BackColor = System.Drawing.Color.LightGreen Then
                        Cmd4_SCODBTabelleTest_Click(Nothing, Nothing)
                        Application.DoEvents()
                        Me.Refresh()
                    End If
                End If
            End If
        Else
            'Butten "SSH Verbindung testen"
            ChkOXIDAutoConnectOnOpenSettings.Enabled = False
            ' Without auto-connect the buttons get the same start state as in
            ' Grundinitialisierung, but the protocol boxes keep the text Grundinitialisierung
            ' already set.
            If ChkSSHUse.Checked Then
                Cmd1_SSHTunnelConnectiontest.Enabled = True
                Cmd1_SSHTunnelConnectiontest.BackColor = System.Drawing.Color.PeachPuff
                Cmd2_MySQLTest.Enabled = False
                LblSSHTunnelzustand.BackColor = System.Drawing.Color.LightPink
            Else
                Cmd1_SSHTunnelConnectiontest.Enabled = False
                Cmd1_SSHTunnelConnectiontest.BackColor = System.Drawing.Color.LightGreen
                Cmd2_MySQLTest.Enabled = True
                LblSSHTunnelzustand.BackColor = System.Drawing.Color.LightGreen
            End If
        End If
    End Sub

    ''' <summary>
    ''' Changing the SSH choice sends the form back to the first stage.
    ''' </summary>
    Private Sub ChkSSHUse_CheckedChanged(sender As Object, e As EventArgs) Handles ChkSSHUse.CheckedChanged
        Grundinitialisierung()
    End Sub

    ''' <summary>
    ''' Tests the SSH tunnel. Seven fields are checked in order, the MySQL port among them, and any
    ''' tunnel already open is dropped before a new one is built.
    ''' </summary>
    Private Sub Cmd1_SSHTunnelConnectiontest_Click(sender As Object, e As EventArgs) Handles Cmd1_SSHTunnelConnectiontest.Click
        Dim StopUhr As New Stopwatch
        Dim rval As String
        Cursor.Current = Cursors.WaitCursor
        ' This refreshes FrmEinstAllgemein, a separate form, not this one.
        FrmEinstAllgemein.Refresh()

        TxtProtokollSSH.Text = ""

        If TxtSSHHostname.Text.Trim = "" Then
            rval = "Hostadresse fehlt"
            TxtSSHHostname.Select()
            GoTo Fertig
        End If

        If TxtSSHUSERID.Text.Trim = "" Then
            rval = "Username fehlt"
            TxtSSHUSERID.Select()
            GoTo Fertig
        End If
        If TxtSSHPassword.Text.Trim = "" Then
            rval = "Kennwort fehlt"
            TxtSSHPassword.Select()
            GoTo Fertig
        End If
        If TxtSSHPort.Text.Trim = "" Then
            rval = "Port fehlt"
            TxtSSHPort.Select()
            GoTo Fertig
        End If
        If txtSSHHostPort.Text.Trim = "" Then
            rval = "Remoteport fehlt"
            txtSSHHostPort.Select()
            GoTo Fertig
        End If
        If TxtSSHListenIP.Text.Trim = "" Then
            rval = "Listen IP fehlt"
            TxtSSHListenIP.Select()
            GoTo Fertig
        End If
        If TxtMySQLPort.Text.Trim = "" Then
            rval = "MySQL Port fehlt"
            TxtMySQLPort.Select()
            GoTo Fertig
        End If


        ' Disconnecting first keeps an old tunnel from staying open beside the new one.
        ChilkatSSHTunnel_Verbindung_Trennen()
        SetPassWordChar()
        Pure_Formularfelder_Schreiben(Me, "APPPARAMETER", Nothing, Nothing)
        WriteZugangsdaten2Protokoll("SSH")
        StopUhr.Reset()
        StopUhr.Start()

        LblSSHTunnelzustand.Text = "SSH Tunnel wird aufgebaut..."
        LblSSHTunnelzustand.BackColor = System.Drawing.Color.LightGreen
        TxtProtokollSSH.Text = "SSH Tunnel wird aufgebaut..." & vbCrLf & TxtProtokollSSH.Text

        Dim Zugangsdaten As Chilkat_SSHTunnel_Struktur = GetSSHTunneldaten()

        ' An empty return means the tunnel is up; any other text is the error message.
        rval = ChilkatSSHTunnel_Verbindung_Aufbauen(True, Zugangsdaten)

        ' The measured time covers reading the tunnel data and the connect call.
        StopUhr.Stop()

        If rval = "" Then
            rval = "Der SSH Tunnel konnte aufgebaut werden - alles in Ordnung" & vbCrLf
            rval = rval & "Zeit zum Verbindungsaufbau: " & StopUhr.ElapsedMilliseconds.ToString & " ms"
        Else
            rval = "Zeit für den Versuch den SSH Tunnel aufzubauen: " & StopUhr.ElapsedMilliseconds.ToString & " ms" & vbCrLf & rval
            GoTo Fertig
        End If

        ' Here the separator has no line break before the older text, unlike the MySQL protocol.
        TxtProtokollSSH.Text = rval & vbCrLf & "---------------" & TxtProtokollSSH.Text
        TxtProtokollSSH.BackColor = System.Drawing.Color.LightGreen
        LblSSHTunnelzustand.Text = "SSH Tunnel ist aufgebaut"
        LblSSHTunnelzustand.BackColor = System.Drawing.Color.LightGreen
        Cmd1_SSHTunnelConnectiontest.BackColor = System.Drawing.Color.LightGreen
        ' On success the server test is enabled, and its PeachPuff colour marks it as the next
        ' step.
        Cmd2_MySQLTest.Enabled = True
        Cmd2_MySQLTest.BackColor = System.Drawing.Color.PeachPuff
        Cursor.Current = Cursors.Default

        Exit Sub

' As in the other stages, auto-connect is unchecked before the failure state is written; the reset
' this triggers runs SSHEinschalten(True), which disables the server test and drops the tunnel.
Fertig:
        Cursor.Current = Cursors.Default
        If ChkOXIDAutoConnectOnOpenSettings.Checked Then
            ChkOXIDAutoConnectOnOpenSettings.Checked = False
        End If
        LblSSHTunnelzustand.Text = "SSH Tunnel ist nicht aufgebaut"
        LblSSHTunnelzustand.BackColor = System.Drawing.Color.LightPink
        Cmd1_SSHTunnelConnectiontest.BackColor = System.Drawing.Color.LightPink
        TxtProtokollSSH.Text = rval & vbCrLf & "---------------" & TxtProtokollSSH.Text
        TxtProtokollSSH.BackColor = System.Drawing.Color.LightPink
        Cmd2_MySQLTest.Enabled = False
        Cmd2_MySQLTest.BackColor = System.Drawing.Color.PeachPuff
    End Sub

    ''' <summary>
    ''' NullChar shows the password in plain text and "*" masks it; each click switches between the
    ''' two and puts focus back in the box.
    ''' </summary>
    Private Sub CmdSSHTunnelPasswordView_Click(sender As Object, e As EventArgs) Handles CmdSSHTunnelPasswordView.Click
        If TxtSSHPassword.PasswordChar = ControlChars.NullChar Then
            TxtSSHPassword.PasswordChar = "*"
        Else
            TxtSSHPassword.PasswordChar = ControlChars.NullChar
        End If
        TxtSSHPassword.Select()
        TxtSSHPassword.Refresh()
    End Sub

    Private Sub CmdMySQLPasswordView_Click(sender As Object, e As EventArgs) Handles CmdMySQLPasswordView.Click
        If TxtMySQLPassword.PasswordChar = ControlChars.NullChar Then
            TxtMySQLPassword.PasswordChar = "*"
        Else
            TxtMySQLPassword.PasswordChar = ControlChars.NullChar
        End If
        TxtMySQLPassword.Select()
        TxtMySQLPassword.Refresh()
    End Sub

    ''' <summary>
    ''' Reconnects with GetMySQLZugangsdaten(True), where the server test passes False, counts the
    ''' rows of "Show Tables;", and on success enables the table test.
    ''' </summary>
    Private Sub Cmd3_MySQLDatenbanktest_Click(sender As Object, e As EventArgs) Handles Cmd3_MySQLDatenbanktest.Click
        Dim MySQLCommand As New MySql.Data.MySqlClient.MySqlCommand
        Dim MySQLDataAdapter As New MySql.Data.MySqlClient.MySqlDataAdapter
        Dim DT As New DataTable
        Dim StopUhr As New Stopwatch
        Dim Meldung As String

        Cursor.Current = Cursors.WaitCursor

        ' An empty selection fails at once, before anything is saved or connected.
        If ComboMySQLDataBase.Text = "" Then
            Meldung = "Keine Datenbanktabelle ausgewählt!"
            GoTo Fehler
        End If

        SetPassWordChar()
        Pure_Formularfelder_Schreiben(Me, "APPPARAMETER", Nothing, Nothing)
        WriteZugangsdaten2Protokoll("SSH")
        WriteZugangsdaten2Protokoll("MYSQL")
        Mysqlcsb = New MySql.Data.MySqlClient.MySqlConnectionStringBuilder
        Mysqlcsb = GetMySQLZugangsdaten(True)

        Meldung = MySQLConnectToDatabase(Mysqlcsb, ChkSSHUse.Checked)
        If Meldung = "" Then
            ' The stopwatch restarts after connecting, so unlike the server test it times only the
            ' table listing.
            StopUhr.Restart()
            MySQLCommand.Connection = MySQLVerbindung
            MySQLCommand.CommandText = "Show Tables;"
            MySQLDataAdapter.SelectCommand = MySQLCommand
            Try
                MySQLDataAdapter.Fill(DT)
            Catch ex As Exception
                Meldung = "!Fehler beim Auslesen der möglichen Datenbanktabellen: " & vbCrLf & ex.Message
                GoTo Fehler
            End Try

            If IsNothing(DT) Then
                Meldung = "Keine Datenbanktabelle gefunden."
                GoTo Fehler
            End If
            ' The row count includes views as well as tables; for example, 42 returned rows give
            ' "Es wurden insgesamt: 42 ...".
            Meldung = "Es wurden insgesamt: " & DT.Rows.Count.ToString & " Datenbanktabellen und Views gefunden - die Verbindung ist OK." & vbCrLf
            Meldung = Meldung & "Zeit: " & StopUhr.ElapsedMilliseconds.ToString & " ms"

            LblMySQLzustand.Text = "MySQL DB konnte geöffnet werden."
            LblMySQLzustand.BackColor = System.Drawing.Color.LightGreen
            Cmd3_MySQLDatenbanktest.BackColor = System.Drawing.Color.LightGreen
            Cmd4_SCODBTabelleTest.Enabled = True
            Cmd4_SCODBTabelleTest.BackColor = System.Drawing.Color.PeachPuff
            TxtProtokollMySQL.Text = Meldung & vbCrLf _
                                  & "---------------" & vbCrLf & TxtProtokollMySQL.Text
            TxtProtokollMySQL.BackColor = System.Drawing.Color.LightGreen
            Cursor.Current = Cursors.Default
            Exit Sub
        End If

' Failure path: auto-connect is unchecked first, as in the other stages, and the table test is
' disabled.
Fehler:
        Cursor.Current = Cursors.Default
        If ChkOXIDAutoConnectOnOpenSettings.Checked Then
            ChkOXIDAutoConnectOnOpenSettings.Checked = False
        End If
        LblMySQLzustand.Text = "MySQL Datenbankverbindungsfehler"
        LblMySQLzustand.BackColor = System.Drawing.Color.LightPink
        Cmd3_MySQLDatenbanktest.BackColor = System.Drawing.Color.LightPink
        Cmd4_SCODBTabelleTest.Enabled = False
        Cmd4_SCODBTabelleTest.BackColor = System.Drawing.Color.PeachPuff
        TxtProtokollMySQL.Text = Meldung & vbCrLf _
                                 & "---------------" & vbCrLf & TxtProtokollMySQL.Text
        TxtProtokollMySQL.BackColor = System.Drawing.Color.LightPink


    End Sub

    ''' <summary>
    ''' Masks all three password boxes; it is called before saving, when the form is shown and when
    ''' it closes.
    ''' </summary>
    Private Sub SetPassWordChar()
        TxtSSHPassword.PasswordChar = "*"
        TxtMySQLPassword.PasswordChar = "*"
        TxtHTAccessPasssword.PasswordChar = "*"
    End Sub

    Private Sub CmdShopadresse_Click(sender As Object, e As EventArgs) Handles CmdShopadresse.Click

        TxtShopadresse.Text = TxtShopadresse.Text.Trim
        If Not TxtShopadresse.Text.ToLower.StartsWith("http://") And Not TxtShopadresse.Text.ToLower.StartsWith("http:\\") And
           Not TxtShopadresse.Text.ToLower.StartsWith("https://") And Not TxtShopadresse.Text.ToLower.StartsWith("https:\\") Then
            TxtShopadresse.Text = "http://" & TxtShopadresse.Text
        End If
        Webshopadresse_im_Browser_Öffnen(TxtShopadresse.Text)

    End Sub

    ''' <summary>
    ''' Puts the stage buttons, colours and protocol texts back at the first stage for the current
    ''' SSH choice. It also resets controls on AnzeigeFormular, found by name regardless of case.
    ''' Controls with those names must be of the PureComponents types used below, or CType throws.
    ''' </summary>
    Public Sub Grundinitialisierung()
        If ChkSSHUse.Checked Then
            Cmd1_SSHTunnelConnectiontest.Enabled = True
            Cmd1_SSHTunnelConnectiontest.BackColor = System.Drawing.Color.PeachPuff
            Cmd2_MySQLTest.Enabled = False
            LblSSHTunnelzustand.BackColor = System.Drawing.Color.LightPink
            LblSSHTunnelzustand.Text = "SSH Tunnel nicht aufgebaut"
        Else
            Cmd1_SSHTunnelConnectiontest.Enabled = False
            Cmd1_SSHTunnelConnectiontest.BackColor = System.Drawing.Color.LightGreen
            Cmd2_MySQLTest.Enabled = True
            LblSSHTunnelzustand.BackColor = System.Drawing.Color.LightGreen
            LblSSHTunnelzustand.Text = "SSH Tunnel nicht notwendig"
        End If
        Cmd3_MySQLDatenbanktest.Enabled = False
        Cmd4_SCODBTabelleTest.Enabled = False

        Cmd2_MySQLTest.BackColor = System.Drawing.Color.PeachPuff
        Cmd3_MySQLDatenbanktest.BackColor = System.Drawing.Color.PeachPuff
        Cmd4_SCODBTabelleTest.BackColor = System.Drawing.Color.PeachPuff
        TxtProtokollSSH.BackColor = System.Drawing.SystemColors.Control
        TxtProtokollMySQL.BackColor = System.Drawing.SystemColors.Control
        TxtSCODBTabelleTest.BackColor = System.Drawing.SystemColors.Control
        TxtProtokollSSH.Text = "SSH Tunnel Protokoll"
        TxtProtokollMySQL.Text = "MySQL Verbindungsprotokoll"
        TxtSCODBTabelleTest.Text = ""

        LblMySQLzustand.Text = "MySql Verbindung ist nicht aufgebaut"
        LblMySQLzustand.BackColor = System.Drawing.Color.LightPink

        For Each ctrl As Control In AllControls(AnzeigeFormular)
            If ctrl.Name.ToUpper = "LBLMYSQLVERBINDUNGSSTATUS" Then
                CType(ctrl, PureComponents.EntrySet.Controls.Label).Text = "OXID-DB getrennt"
                CType(ctrl, PureComponents.EntrySet.Controls.Label).Style.BackColor = Color.LightPink
            End If
            If ctrl.Name.ToUpper = "NAVIGATOR" Then
                CType(ctrl, PureComponents.ActionSet.Navigators.OutlookNavigator).Enabled = False
            End If
        Next

    End Sub

    Private Sub CmdAdminBackend_Click(sender As Object, e As EventArgs)
        TxtShopadresse.Text = TxtShopadresse.Text.Trim
        If Not TxtShopadresse.Text.ToLower.StartsWith("http://") And Not TxtShopadresse.Text.ToLower.StartsWith("http:\\") And
            Not TxtShopadresse.Text.ToLower.StartsWith("https://") And Not TxtShopadresse.Text.ToLower.StartsWith("https:\\") Then
            TxtShopadresse.Text = "http://" & TxtShopadresse.Text
        End If
        If TxtShopadresse.Text.EndsWith("\") Or TxtShopadresse.Text.EndsWith("/") Then
            Webshopadresse_im_Browser_Öffnen(TxtShopadresse.Text.ToString & "admin")
        Else
            Webshopadresse_im_Browser_Öffnen(TxtShopadresse.Text.ToString & "/admin")
        End If

    End Sub

    ''' <summary>
    ''' Chr(0) is the same NullChar as in the other toggles, so this box switches between plain text
    ''' and "*" masking in the same way.
    ''' </summary>
    Private Sub CmdHTAccessPassword_Click(sender As Object, e As EventArgs) Handles CmdHTAccessPassword.Click
        If TxtHTAccessPasssword.PasswordChar = Chr(0) Then
            TxtHTAccessPasssword.PasswordChar = "*"
        Else
            TxtHTAccessPasssword.PasswordChar = Chr(0)
        End If
        TxtHTAccessPasssword.Select()
        TxtHTAccessPasssword.Refresh()
    End Sub

End Class
