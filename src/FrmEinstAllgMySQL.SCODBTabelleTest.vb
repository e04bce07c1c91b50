Partial Class FrmEinstAllgMySQL

    ''' <summary>
    ''' Step 4 "SCO Tabelle prüfen": checks the program's own table shopconnect in the OXID
    ''' database, creates or completes it (OXID_Check_shopconnect_Table) and aligns its collation
    ''' with oxarticles. Success marks the database link as standing and unlocks the settings
    ''' navigator; failure leaves both locked.
    ''' </summary>
    Private Sub Cmd4_SCODBTabelleTest_Click(sender As Object, e As EventArgs)
        Cursor.Current = Cursors.WaitCursor
        TxtSCODBTabelleTest.Text = "Tabelle 'shopconnect' wird geprüft..."
        Me.Refresh()

        Dim TabelleOK As Boolean = False
        Try
            TabelleOK = OXID_Check_shopconnect_Table()
            TabelleOK = TabelleOK AndAlso OXID_Check_shopconnect_Collation()
        Catch ex As Exception
            Protokoll.WriteErrorEntry("Cmd4_SCODBTabelleTest_Click: " & ex.Message)
            TabelleOK = False
        End Try
        Cursor.Current = Cursors.Default

        If TabelleOK Then
            MySQLVerbindungSteht = "JA"
            TxtSCODBTabelleTest.Text = "Die Tabelle 'shopconnect' ist vorhanden und in Ordnung."
            TxtSCODBTabelleTest.BackColor = System.Drawing.Color.LightGreen
            Cmd4_SCODBTabelleTest.BackColor = System.Drawing.Color.LightGreen
            ' Erst jetzt kann der Benutzer das automatische Verbinden einschalten.
            ChkOXIDAutoConnectOnOpenSettings.Enabled = True
            Protokoll.WriteEntry("Die Tabelle 'shopconnect' in der OXID Datenbank wurde geprüft.", 999)
        Else
            ' A failed step ends the auto-connect chain, like the steps before.
            If ChkOXIDAutoConnectOnOpenSettings.Checked Then
                ChkOXIDAutoConnectOnOpenSettings.Checked = False
            End If
            TxtSCODBTabelleTest.Text = "Fehler beim Prüfen / Anlegen der Tabelle 'shopconnect' --> Protokoll!"
            TxtSCODBTabelleTest.BackColor = System.Drawing.Color.LightPink
            Cmd4_SCODBTabelleTest.BackColor = System.Drawing.Color.LightPink
        End If

        ' The settings window shows the state of the shop database and opens its navigator only
        ' when the whole chain has succeeded (see Grundinitialisierung for the reverse).
        For Each ctrl As Control In AllControls(AnzeigeFormular)
            If ctrl.Name.ToUpper = "LBLMYSQLVERBINDUNGSSTATUS" Then
                CType(ctrl, PureComponents.EntrySet.Controls.Label).Text = If(TabelleOK, "OXID-DB verbunden", "OXID-DB getrennt")
                CType(ctrl, PureComponents.EntrySet.Controls.Label).Style.BackColor = If(TabelleOK, Color.LightGreen, Color.LightPink)
            End If
            If ctrl.Name.ToUpper = "NAVIGATOR" Then
                CType(ctrl, PureComponents.ActionSet.Navigators.OutlookNavigator).Enabled = TabelleOK
            End If
        Next
    End Sub
End Class
