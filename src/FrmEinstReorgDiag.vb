''' <summary>
''' Einstellungen -> Wartung -> Diagnose: zeigt, womit das Programm gerade arbeitet (Version,
''' Ordner, Protokoll, Einstellungsdatenbank, büro+, Shop-Datenbank, FTP), schaltet die maximale
''' Protokollierung ein und aus (beim Schließen der Einstellungen übernimmt das Hauptfenster sie in
''' sein Menü), schreibt die Angaben ins Protokoll und sendet das Protokoll per E-Mail.
''' </summary>
Public Class FrmEinstReorgDiag

    Private Sub FrmEinstReorgDiag_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Protokoll.WriteEntry("Modul: Einstellungen->Wartung Diagnose wurde aufgerufen", 999)
        ' Ohne Handler setzen, damit das Laden nichts protokolliert.
        RemoveHandler CheckBoxMaximaleProtokollierung.CheckedChanged, AddressOf CheckBoxMaximaleProtokollierung_CheckedChanged
        ' Only the Max level checks the box; any other level leaves it unchecked.
        CheckBoxMaximaleProtokollierung.Checked = (Protokoll_Protokollierstufe = ProtokollSchalter.Max)
        ' Reattached, so that from now on only user clicks change the level.
        AddHandler CheckBoxMaximaleProtokollierung.CheckedChanged, AddressOf CheckBoxMaximaleProtokollierung_CheckedChanged
        LblErgebnis.Text = ""
        DiagnoseAnzeigen()
    End Sub

    ''' <summary>Die Angaben, die die Seite zeigt und ins Protokoll oder in die E-Mail schreibt.</summary>
    Private Function Diagnosetext() As String
        ' Only the settings database line and the büro+ table counts are wrapped in Try; a failure
        ' there becomes a message line and the rest of the text is still built.
        Dim Text As New System.Text.StringBuilder
        Text.AppendLine("Programm: " & Application.ProductName & " " & GetProgrammversion(True) & If(CSProgrammLizenz.IST_DEMOVERSION, " (Demoversion)", ""))
        Text.AppendLine("Programmdatei: " & Application.ExecutablePath)
        Text.AppendLine("Datenordner: " & CommonAppDataFolder)
        ' Without a log object the line shows "-" and does not fail.
        Text.AppendLine("Protokolldatei: " & If(Protokoll Is Nothing, "-", Protokoll.Dateiname))
        Text.AppendLine("Protokollierung: " & If(Protokoll_Protokollierstufe = ProtokollSchalter.Max, "maximal", "normal"))
        Text.AppendLine("Rechner: " & Environment.MachineName & ", " & Environment.OSVersion.VersionString & ", .NET " & Environment.Version.ToString)

        Try
            ' The connection is checked again each time the text is built, so the line shows the
            ' current state.
            Text.AppendLine("Einstellungsdatenbank: " & FBcsb.DataSource & ":" & FBcsb.Database & " - " & If(ReCheckFBConnection(), "verbunden", "NICHT verbunden"))
        Catch ex As Exception
            Text.AppendLine("Einstellungsdatenbank: " & ex.Message)
        End Try

        ' The login name comes from the program parameters; a missing value gives an empty name in
        ' the brackets.
        Dim Anmeldung As String = StringNOTDBNull(FBGetProgrammParameter("BPAnmeldename", FBProgramParameterType.STRING, "APPPARAMETER", Nothing), "")
        Text.AppendLine(BPProgrammversion & ": " & If(BPapp Is Nothing, "NICHT angemeldet", "angemeldet (" & Anmeldung & ")") &
                        If(BPKundendaten.Version <> "", ", Version " & BPKundendaten.Version, ""))
        If BPapp IsNot Nothing Then
            Try
                ' Three data sets are created just to be counted; if any one fails, the whole line
                ' is replaced by the error message.
                Text.AppendLine(BPProgrammversion & " Artikel: " & BPDataSetErzeugen("Artikel").RecordCount.ToString & ", Adressen: " & BPDataSetErzeugen("Adressen").RecordCount.ToString &
                                ", Vorgänge: " & BPDataSetErzeugen("Vorgang").RecordCount.ToString)
            Catch ex As Exception
                Text.AppendLine(BPProgrammversion & " Tabellen: " & ex.Message)
            End Try
        End If

        ' A missing port parameter falls back to 3306, giving for example "host:3306/database".
        Dim Shop As String = StringNOTDBNull(FBGetProgrammParameter("MySQLServerIP", FBProgramParameterType.STRING, "APPPARAMETER", Nothing), "") & ":" &
                             IntegerNotDBNull(FBGetProgrammParameter("MySQLPort", FBProgramParameterType.INTEGER, "APPPARAMETER", Nothing), 3306).ToString & "/" &
                             StringNOTDBNull(FBGetProgrammParameter("MySQLDataBase", FBProgramParameterType.STRING, "APPPARAMETER", Nothing), "")
        ' AndAlso keeps State from being read when no connection object exists.
        Dim Verbunden As Boolean = MySQLVerbindung IsNot Nothing AndAlso MySQLVerbindung.State = ConnectionState.Open
        Text.AppendLine("Shop-Datenbank: " & Shop & " - " & If(Verbunden, "verbunden", "nicht verbunden") &
                        If(CBool(FBGetProgrammParameter("SSHUse", FBProgramParameterType.BOOLEAN, "APPPARAMETER", Nothing)), " (über SSH Tunnel)", ""))
        Text.AppendLine("OXID Version: " & StringNOTDBNull(FBGetProgrammParameter("OXIDVERSION", FBProgramParameterType.STRING, "APPPARAMETER", Nothing), "-") &
                        ", Shop-ID: " & StringNOTDBNull(FBGetProgrammParameter("OXBASISSHOPID", FBProgramParameterType.STRING, "APPPARAMETER", Nothing), "-"))
        Text.AppendLine("FTP Server: " & StringNOTDBNull(FBGetProgrammParameter("FTPHOSTNAME", FBProgramParameterType.STRING, "APPPARAMETER", Nothing), "-") &
                        ", Warteschlange: " & If(FBExistsTable("FTPQUEUE", Nothing), FBGetRecordcount("FTPQUEUE", "", Nothing).ToString & " Einträge", "nicht angelegt"))
        ' Append instead of AppendLine, so the text ends without a trailing line break.
        Text.Append("Letzter kompletter Abgleich (DBSync): " & FBGetProgrammParameter("DBSYNCDATUM", FBProgramParameterType.DATE, "APPPARAMETER", Nothing).ToString)
        Return Text.ToString
    End Function

    Private Sub DiagnoseAnzeigen()
        ' The wait cursor is shown because building the text queries several databases.
        System.Windows.Forms.Cursor.Current = Cursors.WaitCursor
        TextDiagnose.Text = Diagnosetext()
        System.Windows.Forms.Cursor.Current = Cursors.Default
    End Sub

    Private Sub CheckBoxMaximaleProtokollierung_CheckedChanged(sender As Object, e As EventArgs)
        ' Unchecking always sets Normal, whatever level was set before Max.
        Protokoll_Protokollierstufe = If(CheckBoxMaximaleProtokollierung.Checked, ProtokollSchalter.Max, ProtokollSchalter.Normal)
        Protokoll.WriteEntry("Protokollierstufe: " & Protokoll_Protokollierstufe.ToString, 999)
        ' Refreshing makes the "Protokollierung" line match the new level.
        DiagnoseAnzeigen()
    End Sub

    Private Sub CmdAktualisieren_Click(sender As Object, e As EventArgs) Handles CmdAktualisieren.Click
        DiagnoseAnzeigen()
    End Sub

    Private Sub CmdInsProtokoll_Click(sender As Object, e As EventArgs) Handles CmdInsProtokoll.Click
        ' The text is rebuilt first, so the log receives the current state and not the state from
        ' when the page was opened.
        DiagnoseAnzeigen()
        SysInfo_in_Protokoll()
        Protokoll.WriteEntry("Diagnose:" & vbNewLine & TextDiagnose.Text, 999)
        LblErgebnis.Text = "Die Angaben stehen jetzt im Protokoll."
        LblErgebnis.BackColor = Color.LightGreen
    End Sub

    Private Sub CmdProtokollordner_Click(sender As Object, e As EventArgs) Handles CmdProtokollordner.Click
        Protokollordneröffnen()
    End Sub

    ''' <summary>Sendet das Protokoll mit den Angaben der Seite an den Empfänger der E-Mail-Einstellungen.</summary>
    Private Sub CmdProtokollSenden_Click(sender As Object, e As EventArgs) Handles CmdProtokollSenden.Click
        ' The text is refreshed before sending, so the mail carries current data.
        DiagnoseAnzeigen()
        ' The mail parameters are assembled before the check below, so the check sees the current
        ' settings.
        Email_ProtokollParameter_Zusammenstellen()
        ' If either value is blank, nothing is logged or sent.
        If SMTPProtokollParameter.SMTPServer.Trim = "" Or SMTPProtokollParameter.Mailto.Trim = "" Then
            LblErgebnis.Text = "Bitte tragen Sie zuerst unter Datenbankzugriff -> eMail den SMTP Server und den Empfänger ein."
            LblErgebnis.BackColor = Color.LightPink
            Exit Sub
        End If
        ' The diagnosis is written to the log before the send attempt, so it is logged even if
        ' sending fails.
        Protokoll.WriteEntry("Diagnose:" & vbNewLine & TextDiagnose.Text, 999)
        System.Windows.Forms.Cursor.Current = Cursors.WaitCursor
        Dim Gesendet As Boolean = Protokoll_per_Email_senden("ShopConnectOXID: Protokoll von " & Environment.MachineName, TextDiagnose.Text, True)
        System.Windows.Forms.Cursor.Current = Cursors.Default
        If Gesendet Then
            LblErgebnis.Text = "Das Protokoll wurde an " & SMTPProtokollParameter.Mailto & " gesendet."
            LblErgebnis.BackColor = Color.LightGreen
        Else
            LblErgebnis.Text = "Das Protokoll konnte nicht gesendet werden - der Grund steht im Protokoll."
            LblErgebnis.BackColor = Color.LightPink
        End If
    End Sub

End Class
