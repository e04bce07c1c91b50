' Edits the MySQL connection settings and an optional SSH tunnel through PLink, stored under the
' APPPARAMETER key. Load fills the controls from the store, raises zero retry values to 1, sets a
' default PLink path and sets which fields are enabled. Shown then locks the connection fields
' and, if auto-connect is ticked, clicks the test button. Closing writes every field back and
' reloads the two retry values into shared variables. Whether the SSH controls are enabled depends
' on chkSSHUse, and the auto-connect checkbox overrides it.
Imports System.IO

Public Class FrmEinstAllgMySQL_org

    Public Sub New()
        InitializeComponent()
        ' The test button's handler is attached here instead of through a Handles clause, so this
        ' line must follow InitializeComponent, which creates the button.
        AddHandler cmdMySQLTest.Click, AddressOf CmdMySQLTest_Click
    End Sub

    ''' <summary>
    ''' The fields are written first and the retry values are read back afterwards, so the shared
    ''' variables get exactly what was just saved. A missing value becomes 0.
    ''' </summary>
    Private Sub FrmEinstMySQL_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing

        'Start Pure.Components
        Pure_Formularfelder_Schreiben(Me, "APPPARAMETER", Nothing, Nothing)
        'Ende Pure.Components

        'MySQLRetryConnectAttempt auslesen
        MySQLRetryConnectAttempt = IntegerNotDBNull(FBGetProgrammParameter("MySQLRetryConnectAttempt", FBProgramParameterType.DOUBLE, "APPPARAMETER", Nothing), 0)

        'MySQLRetryConnectWaitTimeInSeconds auslesen
        MySQLRetryConnectWaitTimeInSeconds = IntegerNotDBNull(FBGetProgrammParameter("MySQLRetryConnectWaitTimeInSeconds", FBProgramParameterType.DOUBLE, "APPPARAMETER", Nothing), 0)

    End Sub

    Private Sub FrmEinstMySQL_Load(sender As Object, e As EventArgs) Handles Me.Load
        'Start Pure.Components
        Pure_Formularfelder_Laden(Me, "APPPARAMETER", Nothing, Nothing)
        'Ende Pure.Components

        Protokoll.WriteEntry("Modul Einstellungen MySQL wurde aufgerufen", 999)

        ' A stored 0 is shown as 1 and saved as 1 on closing, which gives at least one connect
        ' attempt and a wait value of at least 1.
        If NUDMySQLRetryConnectAttempt.Value = 0 Then
            NUDMySQLRetryConnectAttempt.Value = 1
        End If

        If nudMySQLRetryConnectWaitTimeInSeconds.Value = 0 Then
            nudMySQLRetryConnectWaitTimeInSeconds.Value = 1
        End If

        'Application Datenverzeichnis
        If txtPLinkFile.Text.Trim = "" Then
            ' An empty path becomes the PLink subfolder of the common application data folder.
            txtPLinkFile.Text = CommonAppDataFolder + "\PLink\PLink.exe"
        End If

        ' Sets the starting enable state of the SSH fields to match the loaded checkbox.
        If chkSSHUse.Checked = True Then
            txtSSHHostname.Enabled = True
            txtSSHPassword.Enabled = True
            txtSSHPort.Enabled = True
            txtSSHUSERID.Enabled = True
            txtPLinkFile.Enabled = True
            chkSSHDiagnoseprotokoll.Enabled = True
            cmdSSHView.Enabled = True
            txtSSHListenIP.Enabled = True
            txtSSHHostPort.Enabled = True

            ' With SSH on, an empty tunnel host port or listen IP takes the MySQL port and server
            ' IP, which gives a forward to the same address on the remote side.
            If txtSSHHostPort.Text.Trim = "" Then
                txtSSHHostPort.Text = txtMySQLPort.Text
            End If

            If txtSSHListenIP.Text.Trim = "" Then
                txtSSHListenIP.Text = txtMySQLServerIP.Text
            End If


        Else
            txtSSHHostname.Enabled = False
            txtSSHPassword.Enabled = False
            txtSSHPort.Enabled = False
            txtSSHUSERID.Enabled = False
            txtPLinkFile.Enabled = False
            chkSSHDiagnoseprotokoll.Enabled = False
            cmdSSHView.Enabled = False
            txtSSHListenIP.Enabled = False
            txtSSHHostPort.Enabled = False
        End If

        If chkOXIDAutoConnectOnOpenSettings.Checked = True Then
            ' Called directly so that the lock applies to the loaded state whether or not loading
            ' raised CheckedChanged.
            ChkOXIDAutoConnectOnOpenSettings_CheckedChanged(chkOXIDAutoConnectOnOpenSettings, EventArgs.Empty)
        End If
    End Sub

    ''' <summary>
    ''' Locks only the MySQL fields and retry counters. The SSH controls are left to the
    ''' CheckedChanged handler.
    ''' </summary>
    Public Sub CheckAutoConnect()
        txtMySQLDataBase.Enabled = Not chkOXIDAutoConnectOnOpenSettings.Checked
        txtMySQLPassword.Enabled = Not chkOXIDAutoConnectOnOpenSettings.Checked
        txtMySQLPort.Enabled = Not chkOXIDAutoConnectOnOpenSettings.Checked
        txtMySQLServerIP.Enabled = Not chkOXIDAutoConnectOnOpenSettings.Checked
        txtMySQLUserID.Enabled = Not chkOXIDAutoConnectOnOpenSettings.Checked
        NUDMySQLRetryConnectAttempt.Enabled = Not chkOXIDAutoConnectOnOpenSettings.Checked
        nudMySQLRetryConnectWaitTimeInSeconds.Enabled = Not chkOXIDAutoConnectOnOpenSettings.Checked
    End Sub

    'Start Automatisierung VerbindungsRoutinen
    Private Sub ChkOXIDAutoConnectOnOpenSettings_CheckedChanged(sender As Object, e As EventArgs) Handles chkOXIDAutoConnectOnOpenSettings.CheckedChanged
        ' When auto-connect is ticked, every connection and SSH control is frozen so the automatic
        ' test uses the stored values.
        txtMySQLDataBase.Enabled = Not chkOXIDAutoConnectOnOpenSettings.Checked
        txtMySQLPassword.Enabled = Not chkOXIDAutoConnectOnOpenSettings.Checked
        txtMySQLPort.Enabled = Not chkOXIDAutoConnectOnOpenSettings.Checked
        txtMySQLServerIP.Enabled = Not chkOXIDAutoConnectOnOpenSettings.Checked
        txtMySQLUserID.Enabled = Not chkOXIDAutoConnectOnOpenSettings.Checked
        NUDMySQLRetryConnectAttempt.Enabled = Not chkOXIDAutoConnectOnOpenSettings.Checked
        nudMySQLRetryConnectWaitTimeInSeconds.Enabled = Not chkOXIDAutoConnectOnOpenSettings.Checked

        chkSSHUse.Enabled = Not chkOXIDAutoConnectOnOpenSettings.Checked

        If chkOXIDAutoConnectOnOpenSettings.Checked = True Then
            txtSSHHostname.Enabled = False
            txtSSHPassword.Enabled = False
            txtSSHPort.Enabled = False
            txtSSHUSERID.Enabled = False
            txtPLinkFile.Enabled = False
            chkSSHDiagnoseprotokoll.Enabled = False
            chkSSHUse.Enabled = False
            cmdPLinkFile.Enabled = False
            txtSSHListenIP.Enabled = False
            txtSSHHostPort.Enabled = False
            cmdSSHView.Enabled = False
        Else
            chkSSHUse.Enabled = True
            ' Unticking auto-connect lets the SSH fields follow chkSSHUse again, the same state
            ' ChkSSHUse_CheckedChanged would produce.
            txtSSHHostname.Enabled = chkSSHUse.Checked
            txtSSHPassword.Enabled = chkSSHUse.Checked
            txtSSHPort.Enabled = chkSSHUse.Checked
            txtSSHUSERID.Enabled = chkSSHUse.Checked
            txtPLinkFile.Enabled = chkSSHUse.Checked
            chkSSHDiagnoseprotokoll.Enabled = chkSSHUse.Checked
            txtSSHListenIP.Enabled = chkSSHUse.Checked
            txtSSHHostPort.Enabled = chkSSHUse.Checked
            cmdSSHView.Enabled = chkSSHUse.Checked
            cmdPLinkFile.Enabled = chkSSHUse.Checked
        End If
    End Sub

    ''' <summary>
    ''' Runs after Load, so the form is visible before an automatic test starts through the click
    ''' handler wired in the constructor.
    ''' </summary>
    Private Sub FrmEinstAllgMySQL_Shown(sender As Object, e As EventArgs) Handles Me.Shown
        CheckAutoConnect()

        If chkOXIDAutoConnectOnOpenSettings.Checked = True Then
            cmdMySQLTest.PerformClick()
        End If
    End Sub
    'Ende Automatisierung VerbindungsRoutinen

    Private Sub ChkSSHUse_CheckedChanged(sender As Object, e As EventArgs) Handles chkSSHUse.CheckedChanged
        ' Cannot be reached by the user while auto-connect is ticked, because chkSSHUse is
        ' disabled then.
        txtSSHHostname.Enabled = chkSSHUse.Checked
        txtSSHPassword.Enabled = chkSSHUse.Checked
        txtSSHPort.Enabled = chkSSHUse.Checked
        txtSSHUSERID.Enabled = chkSSHUse.Checked
        txtPLinkFile.Enabled = chkSSHUse.Checked
        chkSSHDiagnoseprotokoll.Enabled = chkSSHUse.Checked
        cmdPLinkFile.Enabled = chkSSHUse.Checked
        cmdSSHView.Enabled = chkSSHUse.Checked
        txtSSHListenIP.Enabled = chkSSHUse.Checked
        txtSSHHostPort.Enabled = chkSSHUse.Checked
    End Sub

    Private Sub CmdPLinkFile_Click(sender As Object, e As EventArgs) Handles cmdPLinkFile.Click
        Dim ofdDruckprotokoll As New OpenFileDialog
        ofdDruckprotokoll.DefaultExt = "exe"
        ' An existing file opens the dialog in its own folder.
        If File.Exists(txtPLinkFile.Text) Then    'wenn es die Datei bereits gibt, diese als Ausgangsdatei anbieten
            ofdDruckprotokoll.InitialDirectory = Path.GetDirectoryName(txtPLinkFile.Text)
        Else                                      'ansonsten aus Pfad als Ausgangsdatei anbieten
            Try
                ' Otherwise the folder is the text up to the last backslash. For example,
                ' "D:\Tools\plink.exe" gives "D:\Tools\". Text with no backslash gives InStrRev 0
                ' and therefore an empty folder.
                ofdDruckprotokoll.InitialDirectory = Microsoft.VisualBasic.Left(txtPLinkFile.Text, InStrRev(txtPLinkFile.Text, "\"))
            Catch ex As Exception
                ' Falls back to the root of drive C if building the path throws.
                ofdDruckprotokoll.InitialDirectory = "C:\"
            End Try
        End If
        ofdDruckprotokoll.Filter = "EXE Dateien (*.exe)|*.exe"
        ofdDruckprotokoll.Multiselect = False
        If ofdDruckprotokoll.ShowDialog() = DialogResult.OK Then
            txtPLinkFile.Text = ofdDruckprotokoll.FileName
        End If
    End Sub

    ''' <summary>
    ''' Builds a readable PLink command line with the password masked, logs it, copies it to the
    ''' clipboard and shows it in a message box that closes itself.
    ''' </summary>
    Private Sub CmdSSHView_Click(sender As Object, e As EventArgs) Handles cmdSSHView.Click
        Dim strPLinkProtokollname As String = ""
        Meldung = "Der PLink Aufruf erfolgt mit diesen Parametern:" + vbNewLine + vbNewLine
        Meldung = Meldung + "plink.exe "

        Meldung = Meldung + " -ssh -l " + txtSSHUSERID.Text
        Meldung = Meldung + " -pw ****"
        Meldung = Meldung + " -L " + txtMySQLPort.Text + ":" + txtSSHListenIP.Text + ":" + txtSSHHostPort.Text + " "

        Meldung = Meldung + " " & txtSSHHostname.Text

        Meldung = Meldung + " -P " + txtSSHPort.Text

        'Diagnoseprotokollierung wählen
        If chkSSHDiagnoseprotokoll.Checked = True Then
            'DruckprotokollName aufbauen
            strPLinkProtokollname = "\PROTOKOLL\PLINK_Protokoll"
            ' The time stamp follows the current culture's date and time format.
            strPLinkProtokollname = strPLinkProtokollname + " " + Now.ToString() + ".txt"
            ' Now.ToString() contains ':' in the time and may contain '/' in the date, which Windows
            ' file names do not allow. The replacement runs before CommonAppDataFolder is prefixed,
            ' so the drive colon in the folder path stays intact.
            strPLinkProtokollname = Replace(strPLinkProtokollname, ":", "-")
            strPLinkProtokollname = Replace(strPLinkProtokollname, "/", "-")
            strPLinkProtokollname = CommonAppDataFolder + strPLinkProtokollname
            ' Quoted because the name contains a space before the time stamp. The redirect appends
            ' both standard output and standard error to that file.
            strPLinkProtokollname = Chr(34) + strPLinkProtokollname + Chr(34)
            Meldung = Meldung + " >>" + strPLinkProtokollname + " 2>>&1"
        End If
        Protokoll.WriteEntryProcedure(Meldung, 999)


        ' The clipboard receives the whole message, including the German header line, not only the
        ' command.
        My.Computer.Clipboard.SetText(Meldung)

        ' The message box's properties are set on its default instance before ShowDialog. Its
        ' close time is 10 and it shows only an OK button.
        FrmMessageboxTimer.Messageboxmeldung = Meldung
        FrmMessageboxTimer.MessageboxTitel = "Plink Aufruf"
        FrmMessageboxTimer.Bild = FrmMessageboxTimer.BildEnum.Info
        FrmMessageboxTimer.MessageboxCloseTime = 10
        FrmMessageboxTimer.Btn = FrmMessageboxTimer.ButtonEnum.OKButton
        FrmMessageboxTimer.ShowDialog()

    End Sub

End Class
