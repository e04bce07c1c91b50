''' <summary>
''' Edits application settings stored under APPPARAMETER. On Shown, the controls are filled through
''' Pure_Formularfelder_Laden, and on closing they are handed to Pure_Formularfelder_Schreiben with
''' the same section. The crypto-ID checkbox handler is detached during loading and reattached
''' afterwards, and the checkbox controls whether the generate button is enabled. Generating
''' replaces the crypto-ID text box value with a shortened GUID after one or two Yes/No
''' confirmations.
''' </summary>
Public Class FrmEinstAllgAutomatik
    Private Sub FrmEinstAllgAutomatik_FormClosing(sender As Object, e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        ' Runs on every close, so the control values, including a crypto ID generated in this
        ' session, are passed on without a separate save step.
        Pure_Formularfelder_Schreiben(Me, "APPPARAMETER", Nothing, Nothing)
    End Sub

    Private Sub CmdIDCryptoGenerieren_Click(sender As System.Object, e As System.EventArgs) Handles CmdIDCryptoGenerieren.Click
        ' The first warning appears only when a crypto ID already exists. The second confirmation
        ' below is asked every time, and choosing No in either one leaves the text box unchanged.
        If Not TxtIDCrypto.Text.Trim = "" Then
            'bereits vorhanden - Sicherheitsabfrage
            Meldung = "ACHTUNG !" & vbNewLine
            Meldung = Meldung + "Wenn Sie die CryptoID neu generieren, dann verlieren alle Datensätze, die durch ShopConnectFlex im OXID Shop angelegt wurden ihren Bezug." & vbNewLine
            Meldung = Meldung + "Das betrifft Adressen, Artikel, Kategorien und alles, was irgend wie synchronisiert wurde." & vbNewLine
            Meldung = Meldung + "Sind Sie sicher, dass die Crypto-ID neu generiert werden soll?"
            If MessageBox.Show(Meldung, "ACHTUNG", MessageBoxButtons.YesNo, MessageBoxIcon.Warning, MessageBoxDefaultButton.Button2) = Windows.Forms.DialogResult.No Then Exit Sub
        End If

        Meldung = "Nochmals die Sicherheitsabfrage!" & vbNewLine
        Meldung = Meldung + "Sind Sie wirklich sicher, dass Sie die Crypto-ID ändern wollen?"
        If MessageBox.Show(Meldung, "ACHTUNG", MessageBoxButtons.YesNo, MessageBoxIcon.Warning, MessageBoxDefaultButton.Button2) = Windows.Forms.DialogResult.No Then Exit Sub

        Dim g1 As Guid
        Dim gs As String

        g1 = Guid.NewGuid()
        gs = g1.ToString()
        gs = gs.Replace("-", "")
        ' Removing the hyphens leaves 32 hex digits, and only the first 19 are kept; for example,
        ' 1a2b3c4d-5e6f-7081-92a3-b4c5d6e7f809 becomes 1a2b3c4d5e6f708192a.
        gs = Strings.Left(gs, 19)
        gs = gs.ToLower

        TxtIDCrypto.Text = gs
        TxtIDCrypto.Enabled = False
    End Sub

    Private Sub FrmEinstAllgAutomatik_Shown(sender As Object, e As System.EventArgs) Handles Me.Shown
        ' Detached while the stored values are loaded, so setting the checkbox from saved data
        ' does not show the change warning. It is attached again right after loading.
        RemoveHandler ChkUseIDCrypto.CheckedChanged, AddressOf ChkUseIDCrypto_CheckedChanged

        Pure_Formularfelder_Laden(Me, "APPPARAMETER", Nothing, Nothing)
        Protokoll.WriteEntry("Modul Einstellungen Automatik wurde aufgerufen", 999)

        AddHandler ChkUseIDCrypto.CheckedChanged, AddressOf ChkUseIDCrypto_CheckedChanged
        lblDBSyncLetzterGueltigerAbgleich.Text = "Der letzte komplette Abgleich war am: " + FBGetProgrammParameter("DBSYNCDATUM", FBProgramParameterType.DATE, "APPPARAMETER", Nothing).ToString

        'comboUhrzeitProgrammBeenden füllen
        ComboUhrzeitProgrammBeenden.Items.Clear()
        Dim szTemp As String
        For iSchleife As Integer = 0 To 23
            szTemp = iSchleife.ToString
            ' Pads single-digit hours, so 7 gives 07:00. The list holds the 24 entries 00:00 to
            ' 23:00.
            If Len(szTemp) = 1 Then szTemp = "0" & szTemp
            ComboUhrzeitProgrammBeenden.Items.Add(szTemp & ":00")
        Next

        LblIDCrypto.Text = "Die eindeutigen ID's, die der Shop für Artikel, Kategorien etc. erfordert werden aus den ID's von büro+ gebildet." & vbNewLine
        LblIDCrypto.Text += "Damit das funktioniert wird eine kryptische Zahlen- / Buchstabenkombination vor die ID gesetzt." & vbNewLine
        LblIDCrypto.Text += "Diese zusammengesetzte ID wird als ID im Shop verwendet." & vbNewLine
        LblIDCrypto.Text += "Hier können Sie die Crypto-ID festlegen - aber ACHTUNG: wenn bereits einmal Daten zum Shop synchronisiert wurden," & vbNewLine
        LblIDCrypto.Text += "dann darf diese ID unter keinen Umständen mehr verändert werden - ansonsten würden alle Datensätze als 'neu' in den Shop gelangen und alle bestehenden Datensätze im Shop gelöscht werden!" & vbNewLine
        LblIDCrypto.Text += "Der Wechsel zwischen dem altem Verfahren, wo in jeweiligen Selektionsfeldern ID's hinterlegt wurden und dem neuen Verfahren kann über den Punkt 'Wartung' gemacht werden."

        ' Needed here because the handler that normally keeps the button in step was detached
        ' while the checkbox was loaded.
        CmdIDCryptoGenerieren.Enabled = ChkUseIDCrypto.Checked
    End Sub

    Private Sub ChkUseIDCrypto_CheckedChanged(sender As System.Object, e As System.EventArgs) Handles ChkUseIDCrypto.CheckedChanged
        MessageBox.Show("ACHTUNG - das Ändern dieser Einstellung hat gravierende Folgen auf alle Artikel / Kategorien etc. Datensätze in einem vorhandenen Shop.")
        CmdIDCryptoGenerieren.Enabled = ChkUseIDCrypto.Checked
    End Sub
End Class
