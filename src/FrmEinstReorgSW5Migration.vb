''' <summary>
''' Links shop users that were migrated from Shopware 5 into OXID to existing büro+ contacts
''' (Ansprechpartner). When the form is shown it fills two combo boxes: one with the column names of
''' the MySQL table oxuser, the other with the contact selection fields. The clear button empties
''' the invoice and delivery OXID selection fields on every contact, then deletes the oxuserid links
''' in the shopconnect table. The assign button reads oxid plus the chosen column from oxuser, finds
''' the contact holding that Shopware ID and writes the oxid into the contact. All handlers share
''' the BPAnsprechpartner table cursor, the Meldung text, MySQLDataset and the progress controls.
''' </summary>
Public Class FrmEinstReorgSW5Migration
    Private Sub FrmEinstReorgZeiten_FormClosing(sender As Object, e As FormClosingEventArgs) Handles MyBase.FormClosing

    End Sub

    Private Sub FrmEinstReorgZeiten_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Protokoll.WriteEntry("Modul: Einstellungen->Reorg Wartung / Migration von SW5 wurde aufgerufen", 999)

        ' Only the progress bar is hidden here; the Shown handler also hides the label and text
        ' box.
        pBarFortschritt.Visible = False

    End Sub

    ''' <summary>
    ''' Uses Shown rather than Load so the wait cursor is visible while the column list is fetched
    ''' from MySQL.
    ''' </summary>
    Private Sub FrmEinstReorgZeiten_Shown(sender As Object, e As EventArgs) Handles MyBase.Shown

        Dim strTmp As String
        Cursor.Current = Cursors.WaitCursor
        pBarFortschritt.Visible = False
        LblFortschritt.Visible = False
        TxtAblauf.Visible = False

        'Name des REF_ID Selektionsfeldes Rechnungsanschift
        Dim strBPAnspSelFeld_RE As String = FBGetProgrammParameter("BPAnspSelFeld_RE", FBProgramParameterType.STRING, "APPPARAMETER", Nothing).ToString
        'Name des REF_ID Selektionsfeldes Lieferanschift
        Dim strBPAnspSelFeld_LI As String = FBGetProgrammParameter("BPAnspSelFeld_LI", FBProgramParameterType.STRING, "APPPARAMETER", Nothing).ToString
        ' The two labels only show which selection fields the program parameters name; nothing is
        ' written at this point.
        LblBPAnspSelFeld_Li.Text = "Das Selektionsfeld Ansprechpartner - OXID Liefer ID wird hier nicht gefüllt - es stünde im Selektionsfeld: " & strBPAnspSelFeld_LI
        LblBPAnspSelFeld_RE.Text = "Das Selektionsfeld Ansprechpartner OXUser ID (Rechnung) steht im Selektionsfeld: " & strBPAnspSelFeld_RE


        Meldung = "Wurden die Daten mit einem sep. Tool von Shopware 5 nach OXID migriert, dann kann man hier die Verbindung der neuen OXID Daten mit den Bestandsdaten aus büro+ herstellen." & vbNewLine
        Meldung &= "Bei Kategorien und Artikeln funktioniert das nicht - die werden neu in den Shop hochgeladen, bei Adressen und deren Ansprechpartner kann die Zuweisung hier passieren." & vbNewLine & vbNewLine
        Meldung &= "Alle Schritte werden nochmals erläutert, wenn man hier auf die Buttons klickt!"
        LblHinweis.Text = Meldung

        ' These column names later act as the list the assign handler checks before putting the
        ' chosen column into its SELECT statement.
        Dim allFelder As HashSet(Of String) = MySQLGetFieldnames("oxuser", False, False)
        For Each strTmp In allFelder
            ComboOXUserAlleFelder.Items.Add(strTmp)
        Next

        'Jetzt werden aus der Konstanten die Ansprechpartner Selektionsfelder in ein Feld eingelesen,
        'welches auch vom Druck verwendet wird - aber hier genauso - einfach alle und dann schauen
        'Danach werden wieder die Indices durchlaufen und für jedes ein Eintrag erzeugt
        For Each kvp As DictionaryEntry In mdlBPKonstAnsprechpartner.BPSelFeldAnsprechpartner
            ' BPSelFeld is a variable declared outside this form, and it is overwritten on each
            ' pass.
            BPSelFeld = kvp.Value
            ' The entry format is "SEL<number> - info - type". The assign handler keeps only the
            ' text before the first dash, so this format must stay in step with that parsing.
            strTmp = "SEL" & BPSelFeld.SelNumber & " - " & BPSelFeld.Fieldinfo & " - " & BPSelFeld.Fieldtype.ToString
            ComboSW5_ASPSELFELD.Items.Add(strTmp)
        Next

        Cursor.Current = Cursors.Default
    End Sub

    Private Sub CmdOxUserAlleZuweisungenLöschen_Click(sender As Object, e As EventArgs) Handles CmdOxUserAlleZuweisungenLöschen.Click
        Dim intCounter As Integer

        'Die RE Anschrift Ansprechpartner ID - das ist das Selektionsfeld welches die geladenen SW5 Kunden etc.
        'am Ansprechpartner der jeweiligen Anschrift referenziert. Ist das neu geladene "OXUSER"
        Dim strBPAnspSelFeld_RE As String = FBGetProgrammParameter("BPAnspSelFeld_RE", FBProgramParameterType.STRING, "APPPARAMETER", Nothing).ToString
        'Dasselbe für die Lieferanschrift
        Dim strBPAnspSelFeld_LI As String = FBGetProgrammParameter("BPAnspSelFeld_LI", FBProgramParameterType.STRING, "APPPARAMETER", Nothing).ToString

        Meldung = "Diese Routine macht folgendes:" & vbNewLine
        Meldung &= "im büro+ in der Tabelle Ansprechpartner werden bei allen Ansprechpartnern im jeweiligen Selektionsfeld die Werte geleert." & vbNewLine
        Meldung &= "ebenso wird in der SHOPCONNECT Datenbanktabelle des Shops der Verweis auf diese Adresse gelöscht." & vbNewLine
        Meldung &= "Der einmal gestartete Prozess lässt sich nicht abbrechen. Der Fortschrittsbalken friert möglicherweise ein - ein OK am Ende signalisiert erst den Durchlauf." & vbNewLine
        Meldung &= "Als nicht ungeduldig sein !" & vbNewLine
        Meldung &= "Sollen alle Werte geleert werden?"
        ' The default button is No, so pressing Enter by accident does not start the irreversible
        ' clearing.
        If MessageBox.Show(Meldung, "Alle leeren?", MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button2) = DialogResult.No Then Exit Sub

        pBarFortschritt.Visible = True
        LblFortschritt.Visible = True
        TxtAblauf.Visible = True

        ' Any range is cancelled so that all contacts are visited. After the ID index is selected,
        ' First is called again to start at the beginning of the new order.
        BPAnsprechpartner.First()
        If BPAnsprechpartner.IsRanged Then BPAnsprechpartner.CancelRange()
        BPAnsprechpartner.Indices("ID").Select()
        BPAnsprechpartner.First()

        'Anpassung der Progressbar
        intCounter = 0
        pBarFortschritt.Minimum = 0
        ' The maximum is RecordCount + 1 because the value is only set to multiples of 25 that
        ' never exceed RecordCount.
        pBarFortschritt.Maximum = BPAnsprechpartner.RecordCount + 1
        TxtAblauf.Text = "Es werden bei " & BPAnsprechpartner.RecordCount.ToString & " Ansprechpartnern die bisherigen OXIDs gelöscht."
        Do Until BPAnsprechpartner.Eof
            ' A contact is edited only if at least one of the two fields holds a value. Contacts
            ' with both fields empty or null are skipped without Edit or Post.
            If Not (StringNOTDBNull(BPAnsprechpartner.Fields(strBPAnspSelFeld_RE).Value, "") = "" And StringNOTDBNull(BPAnsprechpartner.Fields(strBPAnspSelFeld_LI).Value, "") = "") Then
                BPAnsprechpartner_Edit()

                ' Both fields are cleared together, even when only one of them was filled.
                BPAnsprechpartner.Fields(strBPAnspSelFeld_RE).Text = ""
                BPAnsprechpartner.Fields(strBPAnspSelFeld_LI).Text = ""

                Meldung = "Bei der Adresse: " & StringNOTDBNull(BPAnsprechpartner.Fields("AdrNr").Text, "") & " bei der Anschrift mit der Nummer: " & IntegerNotDBNull(BPAnsprechpartner.Fields("AnsNr").Value, 0).ToString & " wurden beim Ansprechpartner mit der Nummer: " & IntegerNotDBNull(BPAnsprechpartner.Fields("Aspnr").Value, 0).ToString & " die Selektionsfelder für die OXIDs geleert."
                Protokoll.WriteEntry(Meldung, 999)

                BPAnsprechpartner.Post()
            End If

            'Anpassung der Progressbar
            intCounter += 1
            ' The UI is refreshed and DoEvents is called only every 25th contact. For example,
            ' with 60 contacts the bar shows 25 and then 50, and the last 10 are never displayed
            ' before the bar is hidden.
            If ((intCounter Mod 25) = 0) Then
                pBarFortschritt.Value = intCounter
                LblFortschritt.Text = "Ansprechpartner " & intCounter.ToString & " / " & BPAnsprechpartner.RecordCount
                Application.DoEvents()
            End If

            BPAnsprechpartner.Next()
        Loop
        TxtAblauf.Text = "Bei insgesamt: " & intCounter.ToString & " Ansprechpartner wurden die OXIDs gelöscht. Fertig."

        pBarFortschritt.Visible = False
        LblFortschritt.Visible = False

        ' This runs once after the loop and removes every oxuserid link, whether or not a contact
        ' was changed in the loop.
        Dim sqlCommand As String = "delete from shopconnect where shopconnect.oxreffieldname='oxuserid';"
        MySQLExecuteSQLNonQuery(sqlCommand, False)
        Protokoll.WriteEntry(sqlCommand, 999)
    End Sub

    Private Sub CmdOXUserZuweisen_Click(sender As Object, e As EventArgs) Handles CmdOXUserZuweisen.Click
        Dim strSelect As String
        Dim row As DataRow
        Dim strIndexName As String
        Dim strAdrNr As String
        Dim strBPAnspSelFeld_RE As String = FBGetProgrammParameter("BPAnspSelFeld_RE", FBProgramParameterType.STRING, "APPPARAMETER", Nothing).ToString
        Dim strSW5_ASPSELFELD As String = ComboSW5_ASPSELFELD.Text

        ' The combo text must contain a dash. For example, "SEL3 - info - STRING" has its first
        ' dash at position 6, so Left takes 5 characters and the trimmed field name is "SEL3".
        If Not strSW5_ASPSELFELD.Contains("-") Then
            MessageBox.Show("Das Selektionsfeld, in dem die SW5 ID steht ist nicht ausgefüllt.")
            Exit Sub
        End If

        'Den Namen des REF_ID Feldes "Ansprechpartner des Ansprechpartners Indexnamen herausfinden
        strSW5_ASPSELFELD = Strings.Left(strSW5_ASPSELFELD, (InStr(strSW5_ASPSELFELD, "-") - 1)).Trim

        ' If no index is found for the SWID_RECHNUNGSANSCHRIFT selection, the fixed name
        ' SWID_Rechnungsanschrift is used instead.
        strIndexName = BPGetIndexSelName(BPTabellenname_Auswahl.ANSPRECHPARTNER, "SWID_RECHNUNGSANSCHRIFT")
        If strIndexName = "" Then strIndexName = "SWID_Rechnungsanschrift"
        Protokoll.WriteEntry("Selektionsfeld, in dem die Shopware5 ID beim Ansprechaprtner steht: " & strSW5_ASPSELFELD, 999)
        Protokoll.WriteEntry("Indexname des Showpare 5 Feldes des Ansprechpartners: " & strIndexName, 999)
        Protokoll.WriteEntry("Selektionsfeld, in dem die OXID RE UserID beim Ansprechaprtner steht: " & strBPAnspSelFeld_RE, 999)

        Meldung = "Die Tabelle OXUSER wird gescannt. Das Feld " & ComboOXUserAlleFelder.Text & " wird gezogen. Hier steht die UserID aus dem bisherigen Shopware Shop drin." & vbNewLine
        Meldung &= "Diese UserID wird nun im büro+ im Selektionsfeld eines Ansprechpartners gesucht." & vbNewLine
        Meldung &= "Der neue OXUser wird nun mit diesem Ansprechpartner verbunden." & vbNewLine
        Meldung &= "Einmal gestartet lässt sich der Prozess nicht abbrechen. Möglicherweise erscheint: Reagiert nicht - läuft aber - versprochen." & vbNewLine
        Meldung &= "Starten?"
        If MessageBox.Show(Meldung, "Starten?", MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button2) = DialogResult.No Then Exit Sub

        Protokoll.WriteEntry("Prozess: Übernahme der OXID wurde gestartet.", 999)

        'Nur ein Feldname aus der Liste der OXUSER Felder darf in die Abfrage
        If Not ComboOXUserAlleFelder.Items.Contains(ComboOXUserAlleFelder.Text) Then
            MessageBox.Show("Das Feld " & ComboOXUserAlleFelder.Text & " gibt es in der Tabelle OXUSER nicht.")
            Exit Sub
        End If

        ' The column name is concatenated directly into the SQL. It is accepted only after the
        ' Contains check against the list filled in Shown, which runs after the confirmation
        ' dialog.
        strSelect = "Select oxid," & ComboOXUserAlleFelder.Text & " as sw5id from oxuser;"
        Protokoll.WriteEntry(strSelect, 999)
        MySQLFillDataset("oxuser", MySQLDataAdapter_OXUser, "", strSelect, "")
        ' MySQLFillDataset stores its result as table "oxuser" in the shared MySQLDataset. If that
        ' table is missing, the read is treated as failed.
        If IsNothing(MySQLDataset.Tables("oxuser")) Then
            MessageBox.Show("Es gab einen Fehler beim Versuch die Daten zu lesen: " & strSelect)
            Exit Sub
        End If

        'Anpassung der Progressbar
        pBarFortschritt.Minimum = 0
        ' The value grows by one per row, so Rows.Count + 1 keeps it below the maximum.
        pBarFortschritt.Maximum = MySQLDataset.Tables("oxuser").Rows.Count + 1
        pBarFortschritt.Visible = True
        LblFortschritt.Text = "OXUSER: 0 / " & MySQLDataset.Tables("oxuser").Rows.Count.ToString
        LblFortschritt.Visible = True
        TxtAblauf.Text = "Prozess gestartet..."
        TxtAblauf.Visible = True

        Dim intCounter As Integer = 0
        ' The range is cancelled once for the whole loop. Each row then repositions the cursor and
        ' reselects the index before the key search.
        If BPAnsprechpartner.IsRanged Then BPAnsprechpartner.CancelRange()
        For Each row In MySQLDataset.Tables("oxuser").Rows
            Protokoll.WriteEntry("Datensatz: " & (intCounter + 1).ToString & " von " & MySQLDataset.Tables("oxuser").Rows.Count.ToString & " wird bearbeitet.", 999)
            BPAnsprechpartner.First()
            BPAnsprechpartner.Indices(strIndexName).Select()
            BPAnsprechpartner.SetKey()

            ' Between SetKey and GotoKey, this assignment supplies the search value: the Shopware
            ' ID read from the chosen oxuser column.
            BPAnsprechpartner.Fields(strSW5_ASPSELFELD).AsString = row.Item("sw5id").ToString

            ' If no contact has that Shopware ID, the row is logged and skipped, but it still
            ' counts towards the progress.
            If Not BPAnsprechpartner.GotoKey Then
                Protokoll.WriteEntry("!!! Es kann kein Ansprechpartner für die Shopware ID: " & row.Item("sw5id").ToString & " gefunden werden.", 999)
                GoTo OXIDZugewiesen
            End If

            'Suchen der REF_ID des Ansprechpartners
            strAdrNr = StringNOTDBNull(BPAnsprechpartner.Fields("AdrNr").Text, "")
            ' The address number is needed for the shopconnect link, so a contact without one gets
            ' no oxid and no link.
            If strAdrNr = "" Then
                Protokoll.WriteEntry("!!! Ein Ansprechpartner konnte gefunden werden - Am Datensatz stimmt aber wohl was nicht - da ist keine büro+ Adressnummer hinterlegt!", 999)
                GoTo OXIDZugewiesen
            End If
            Protokoll.WriteEntry("Ein Ansprechpartner der Adresse mit der Nummer: " & strAdrNr & " wird bearbeitet.", 999)
            ' An error from Edit or Post is only logged, and InsertUser_in_ShopConnect_Table below
            ' still runs for this row.
            Try
                'Jetzt kann eine neue büro+ RE ID erzeugt und in den Anspechpartner eingetragen werden
                BPAnsprechpartner.Edit()
                ' Only the invoice selection field receives the oxid; the delivery field is left
                ' unchanged.
                BPAnsprechpartner.Fields(strBPAnspSelFeld_RE).Text = row.Item("oxid").ToString
                BPAnsprechpartner.Post()
            Catch ex As Exception
                Protokoll.WriteEntry("Fehler beim Ansprechpartner der Adresse: " & strAdrNr & " Fehler:" & ex.Message, 999)
            End Try

            'Mit der Adresse der OXUser ID und dem Shopware 5 what ever User_ID (könnte alles sein) wird eine Verknüpfung
            'in der Tabelle SHOPWARE angelegt, damit später Updates aus dem shop nicht auflaufen, da die ID in der OXUSER Tabelle
            'lautlos untergehen, die UserZuweisung vorher gemacht wird usw.
            InsertUser_in_ShopConnect_Table(row.Item("oxid").ToString, strAdrNr)

' Both skip paths jump here, so the counter counts every oxuser row processed, including rows with
' no matching contact.
OXIDZugewiesen:
            intCounter += 1
            LblFortschritt.Text = "OXUSER: " & intCounter.ToString & " / " & MySQLDataset.Tables("oxuser").Rows.Count.ToString
            pBarFortschritt.Value += 1
            If ((intCounter Mod 25) = 0) Then Application.DoEvents()
            ' In test mode the loop stops after 10 oxuser rows, including rows that were skipped.
            If ChkOXUserNur10.Checked And intCounter = 10 Then
                Protokoll.WriteEntry("Für Testzwecke wurden nur 10 Datensätze angepasst.", 999)
                Exit For
            End If
        Next
        ' This message also appears after the test-mode early exit.
        MessageBox.Show("Alles abgearbeitet.")
        ' The completion note is put before the existing text, so the earlier "Prozess
        ' gestartet..." stays visible beneath it.
        TxtAblauf.Text = "Alles abgearbeitet" & vbNewLine & TxtAblauf.Text
        pBarFortschritt.Visible = False
        LblFortschritt.Visible = False
    End Sub

End Class
