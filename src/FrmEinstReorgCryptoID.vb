' Prepares the switch of shop record IDs in the MySQL shop tables to new IDs built from BP record
' IDs and a configured 19-character crypto prefix, for categories, articles and manufacturers. The
' main step handlers first back up the shop table to CSV, then fill the shared map OXIDShopID_BPID
' (old shop ID to IDStruktur_Definition) from a BP table, then write a raw mapping file, a blank
' update template, a file of update statements and a file of check queries, all with one timestamp
' in the chosen folder. The writers only read that map, so one of the map builders must fill it
' right before them. Apart from one delete in CmdSchritt6, the form reads the shop database and
' writes files; the generated statements are run by hand.
Imports System.IO

Public Class FrmEinstReorgCryptoID

    ''' <summary>
    ''' Crypto prefix loaded in the Shown handler and used by the map builders (via
    ''' GenerateIDfromBPID) and the check-query writers. It stays Nothing when UseIDCrypto is off.
    ''' It is also assigned when the length check fails, but then CmdSchritt1 and CmdSchritt2, the
    ''' buttons that lead to its use, are disabled.
    ''' </summary>
    Private IDCrypto As String
    ''' <summary>
    ''' Shared map from an old shop ID (key) to the BP ID, a type letter and the new ID. A Hashtable
    ''' enumerates in no defined order, so entries in the generated files follow hash order, not BP
    ''' ID order. IDStruktur_Definition is a value type, so each Add stores its own copy, and the
    ''' builders can reuse one local variable for every record.
    ''' </summary>
    Private ReadOnly OXIDShopID_BPID As New Hashtable

    Private Sub FrmEinstReorgCryptoID_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ' Load only writes a protocol entry. The parameter checks are in Shown, which runs after
        ' the form is first displayed, so their message boxes appear with the form already on
        ' screen.
        Protokoll.WriteEntry("Modul: Einstellungen->Reorg CraptoID wurde aufgerufen", 999)
    End Sub

    ''' <summary>
    ''' Two gates must pass: UseIDCrypto must be True, and IDCrypto must be exactly 19 characters
    ''' long. A missing IDCrypto becomes "" through StringNOTDBNull and fails with length 0. On
    ''' either failure the folder box shows "-----" and the four main buttons are disabled before
    ''' the handler returns.
    ''' </summary>
    Private Sub FrmEinstReorgCryptoID_Shown(sender As Object, e As EventArgs) Handles MyBase.Shown
        'Zunächst einmal prüfen, ob der Programmparameter entsprechend gesetzt ist.
        If BooleanNotDBnull(FBGetProgrammParameter("UseIDCrypto", FBProgramParameterType.BOOLEAN, "APPPARAMETER", Nothing), False) = False Then
            'Das war es auch schon.
            TxtZielordner.Text = "-----"
            CmdSchritt1.Enabled = False
            CmdSchritt2.Enabled = False
            CmdZielordner.Enabled = False
            CmdZielordnerOeffnen.Enabled = False
            MessageBox.Show("Es soll nicht mit dem neuen Verfahren der Crypto-ID's gearbeitet werden. Hier wird abgebrochen.")
            Exit Sub
        End If

        'Die IDCRYPTO anschauen. Die Länge muss 19 sein.
        IDCrypto = StringNOTDBNull(FBGetProgrammParameter("IDCrypto", FBProgramParameterType.STRING, "APPPARAMETER", Nothing), "")
        ' Exactly 19 is required because every check query compares LEFT(id,19) with this value.
        ' An 18- or 20-character prefix would never match a whole 19-character slice, so every row
        ' would be reported as unconverted.
        If IDCrypto.Length <> 19 Then
            TxtZielordner.Text = "-----"
            CmdSchritt1.Enabled = False
            CmdSchritt2.Enabled = False
            CmdZielordner.Enabled = False
            CmdZielordnerOeffnen.Enabled = False
            MessageBox.Show("Die hinterlegte Crypto-ID hat nicht die erwartete Länge von 19 Zeichen. Hier wird abgebrochen.")
            Exit Sub
        End If

        'Alles vorhanden - weiter.
        CmdSchritt1.Enabled = True
        CmdSchritt2.Enabled = True
        CmdZielordner.Enabled = True
        CmdZielordnerOeffnen.Enabled = True

        ' Default target folder; the user can change it with CmdZielordner before starting a step.
        TxtZielordner.Text = CommonAppDataFolder


    End Sub

    ''' <summary>
    ''' In der ersten Instanz sollen die Daten der Tabelle oxcategories als Ausweg exportiert werden.
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub CmdSchritt1_Click(sender As Object, e As EventArgs) Handles CmdSchritt1.Click
        ' Category run. Each step needs the one before it to succeed, and any failure jumps to
        ' Abschluss. Files already written by earlier steps stay in the folder. A single timestamp
        ' string is built once and used in all five file names, so the files of one run share a
        ' suffix and sort together. Because its resolution is one second, two runs in the same
        ' second reuse the same names.
        Dim Zielfolder As String
        Dim Zieldateiname As String
        Dim TSDateinummer As String
        Dim AnzahlDS As Integer

        'Ziel prüfen
        Zielfolder = TxtZielordner.Text.Trim
        ' Removes one trailing backslash, because the file names below add their own. Example:
        ' "Export\" becomes "Export", and the backup file becomes
        ' "Export\Kategorien_Schritt1_...csv" with no doubled separator.
        If Zielfolder.EndsWith("\") Or Zielfolder.EndsWith("\") Then
            'Das \ entfernen
            Zielfolder = Strings.Left(Zielfolder, Zielfolder.Length - 1)
        End If

        ' Tested after trimming, so a box holding only spaces counts as empty.
        If Zielfolder.Length = 0 Then
            MessageBox.Show("Kein Zielordner angegeben.")
            GoTo Abschluss
        End If
        ' Existence is tested on the stripped path, while the message repeats the text as typed in
        ' the box.
        If Directory.Exists(Zielfolder) = False Then
            MessageBox.Show("Den Zielordner: " & TxtZielordner.Text & " gibt es nicht.")
            GoTo Abschluss
        End If

        'Der Dateiname
        TSDateinummer = Format(Now, "yyyyMMdd") & "_" & Format(Now, "HH_mm_ss")



        'Die Prozesse sichtbar machen.
        PBarFortschritt.Visible = True

        'Sicherung der Tabelle oxcategories
        Zieldateiname = Zielfolder & "\Kategorien_Schritt1_oxcategories_Originaltabelle_" & TSDateinummer & ".csv"
        'Trennlinie schreiben, wenn im Ablauf schon etwas steht.
        If TxtAblauf.Text.Trim.Length > 10 Then
            ' The separator block is prepended only when the log already holds more than 10
            ' characters after trimming, so the first run starts without one. Every log line in
            ' this handler is prepended, so the newest text is at the top of TxtAblauf.
            Meldung = ("####################################################" & vbNewLine)
            Meldung &= ("####################################################" & vbNewLine)
            Meldung &= ("####################################################" & vbNewLine)
            Meldung &= vbNewLine & vbNewLine
            TxtAblauf.Text = Meldung & vbNewLine & TxtAblauf.Text
        End If
        ' Numbering in these log texts is independent of the file names: log step 3 writes the
        ' Schritt2 file, log step 4 writes the Schritt3 file, and so on.
        Meldung = "1. Schritt Kategorien: OXCategories wird zunächst gesichert..."
        TxtAblauf.Text = Meldung & vbNewLine & TxtAblauf.Text

        ' Full backup of oxcategories before anything else is generated. AnzahlDS is the exported
        ' row count, or -1 when the CSV write fails.
        AnzahlDS = ExportSchritt1(Zieldateiname, "oxcategories")
        ' Only -1 counts as failure, so an empty table (count 0) still lets the run continue.
        If AnzahlDS = -1 Then
            'Es gab einen Fehler beim Export - abbrechen
            Meldung = "Fehler beim Export der Tabelle oxcategories - hier wird abgebrochen."
            TxtAblauf.Text = Meldung & vbNewLine & TxtAblauf.Text
            MessageBox.Show(Meldung)
            GoTo Abschluss
        End If
        Meldung = "Tabelle: oxcategories wurde korrekt exportiert." & vbNewLine
        Meldung &= AnzahlDS.ToString & " Datensätze wurden exportiert" & vbNewLine
        Meldung &= "------------------------------------------------------------"
        TxtAblauf.Text = Meldung & vbNewLine & TxtAblauf.Text

        ' ####################################################################################

        'Die OXIDs aus den Selektionsfeldern der Artikelkategorien aus büro+ sichern.

        Meldung = "2. Schritt Kategorien: OXIDs aus dem Selektionsfelder der Artikelkategorien aus büro+ werden geladen..."
        ' ExportKatSchritt2 below clears OXIDShopID_BPID and refills it from BPArtikelkategorien.
        ' The raw file, template and statement writers that follow read only that map, so this
        ' step must succeed before them.
        TxtAblauf.Text = Meldung & vbNewLine & TxtAblauf.Text
        'Diese Routine liest alle OXIds mit BPID aus büro+ ein.
        If ExportKatSchritt2() = False Then
            'Es gab einen Fehler beim Export - abbrechen
            Meldung = "Fehler beim Versuch aus büro+ die OXID der Kategorien zu bekommen - hier wird abgebrochen."
            TxtAblauf.Text = Meldung & vbNewLine & TxtAblauf.Text
            GoTo Abschluss
        End If

        Meldung = "büro+ Artikelkategorien Tabelle wurde gescannt..." & vbNewLine
        ' The map count is the number of distinct usable old IDs, not the number of BP records.
        ' Empty values, values starting with "!" and repeated values are not added.
        Meldung &= OXIDShopID_BPID.Count.ToString & " Datensätze aus büro+ gescannt." & vbNewLine
        Meldung &= "------------------------------------------------------------"
        TxtAblauf.Text = Meldung & vbNewLine & TxtAblauf.Text


        ' From here on, every file is built from the same map content, so all of them list the
        ' same set of old IDs.
        Meldung = "3. Schritt Kategorien: Rohdatentabelle für eigene SQL Statements wird generiert."
        TxtAblauf.Text = Meldung & vbNewLine & TxtAblauf.Text

        ' Raw mapping file: one tab-separated line per map entry, for building further statements
        ' outside this program.
        Zieldateiname = Zielfolder & "\Kategorien_Schritt2_Rohdaten_" & TSDateinummer & ".csv"

        ' ExportSchritt3 shows its own message box on failure, so here only the log is updated
        ' before the jump.
        If ExportSchritt3(Zieldateiname) = False Then
            'Es gab einen Fehler beim Export - abbrechen
            Meldung = "Fehler beim Versuch aus büro+ die OXID der Kategorien zu bekommen - hier wird abgebrochen."
            TxtAblauf.Text = Meldung & vbNewLine & TxtAblauf.Text
            GoTo Abschluss
        End If

        Meldung = "Rohdatentabelle wurde erzeugt." & vbNewLine
        Meldung &= "------------------------------------------------------------"
        TxtAblauf.Text = Meldung & vbNewLine & TxtAblauf.Text

        ' ####################################################################################
        Meldung = "3a. Schritt Kategorien: Blankotabelle für eigene SQL Statements wird generiert."
        ' The blank template repeats the raw mapping as update lines, using placeholder table and
        ' column names.
        TxtAblauf.Text = Meldung & vbNewLine & TxtAblauf.Text

        ' Same map and timestamp, different file name suffix, so the run's files stay side by
        ' side.
        Zieldateiname = Zielfolder & "\Kategorien_Schritt2a_Blanko_" & TSDateinummer & ".csv"

        If ExportSchritt3a(Zieldateiname) = False Then
            'Es gab einen Fehler beim Export - abbrechen
            Meldung = "Fehler beim Versuch aus büro+ die OXID der Kategorien zu bekommen - hier wird abgebrochen."
            TxtAblauf.Text = Meldung & vbNewLine & TxtAblauf.Text
            GoTo Abschluss
        End If

        Meldung = "Blankotabelle wurde erzeugt." & vbNewLine
        Meldung &= "------------------------------------------------------------"
        TxtAblauf.Text = Meldung & vbNewLine & TxtAblauf.Text


        ' ####################################################################################

        Meldung = "4. Schritt Kategorien: SQL Befehle werden erzeugt"
        ' The statement file is the one meant to be executed against the shop database, possibly
        ' in batches.
        TxtAblauf.Text = Meldung & vbNewLine & TxtAblauf.Text

        Zieldateiname = Zielfolder & "\Kategorien_Schritt3_SQLBefehle_" & TSDateinummer & ".csv"

        ' AnzahlDS is reused. It now holds the number of map entries written to the statement
        ' file, and -1 on failure.
        AnzahlDS = ExportSchritt4(Zieldateiname)
        ' Tested with < 0 because 0 is a valid result for an empty map.
        If AnzahlDS < 0 Then
            'Es gab einen Fehler beim Export - abbrechen
            Meldung = "Fehler beim Versuch die SQL Befehlszeilen zu erportieren."
            TxtAblauf.Text = Meldung & vbNewLine & TxtAblauf.Text
            GoTo Abschluss
        End If

        Meldung = "Kategorien SQLBefehle wurden erzeugt" & vbNewLine
        Meldung &= "------------------------------------------------------------"
        TxtAblauf.Text = Meldung & vbNewLine & TxtAblauf.Text

        ' ####################################################################################

        Meldung = "5. Schritt Kategorien: Gegenprobescriptbefehle werden erzeugt."
        ' The check queries do not depend on the map; they only use IDCrypto.
        TxtAblauf.Text = Meldung & vbNewLine & TxtAblauf.Text

        ' The check file lists rows whose IDs still do not begin with the prefix. Run before and
        ' after the statements, it shows how many rows were switched.
        Zieldateiname = Zielfolder & "\Kategorien_Schritt4_Gegenprobe_" & TSDateinummer & ".csv"

        If ExportKatSchritt5(Zieldateiname) = False Then
            'Es gab einen Fehler beim Export - abbrechen
            Meldung = "Fehler beim Versuch die SQL Gegenprobebefehle zu exportieren."
            TxtAblauf.Text = Meldung & vbNewLine & TxtAblauf.Text
            GoTo Abschluss
        End If

        Meldung = "Kategorien Gegenprobebefehle wurden erzeugt" & vbNewLine
        Meldung &= "------------------------------------------------------------"
        ' The two newlines go after the existing log text, not after the new message, which adds
        ' space below the older entries.
        TxtAblauf.Text = Meldung & vbNewLine & TxtAblauf.Text & vbNewLine & vbNewLine

        ' ####################################################################################

        Meldung = "Der weitere Ablauf ist wie folgt:" & vbNewLine
        ' These lines are user instructions only; nothing in this form runs the generated
        ' statements.
        Meldung &= "Aus der Datei der Gegenprobebefehle die SQL Statements laufen lassen und die Anzahl an gefunden Datensätzen notieren - für alle 3 SQL Befehle." & vbNewLine
        Meldung &= "Die SQL Befehle ausführen lassen - es empfiehlt sich immer nur maximal 10.000 Datensätze zu verarbeiten - gegebenenfalls die CSV Datei mit den SQL Befehlen splitten." & vbNewLine
        Meldung &= "Im Anschluß nochmals die Gegenprobebefehle laufen lassen - evtl. nicht umgeswitchte Datensätze von Hand begutachten. Das sind dann Daten, die NICHT aus büro+ stammen - die können nicht abgeändert werden." & vbNewLine
        Meldung &= "Solche Daten würden beim nächsten Sync gelöscht werden - die richtigen Daten dann übernommen werden - also OBACHT, was man tut !" & vbNewLine
        Meldung &= "DBSync laufen lassen!" & vbNewLine
        TxtAblauf.Text = Meldung & vbNewLine & TxtAblauf.Text

' Common exit for success and for every failure jump; the progress bar is hidden again in each
' case.
Abschluss:
        PBarFortschritt.Visible = False

    End Sub

    ''' <summary>
    ''' Folder picker preset with the current box text. The box changes only when the dialog returns
    ''' OK, and the dialog is disposed afterwards.
    ''' </summary>
    Private Sub CmdZielordner_Click(sender As Object, e As EventArgs) Handles CmdZielordner.Click

        Dim objfolderdlg As New System.Windows.Forms.FolderBrowserDialog
        objfolderdlg.ShowNewFolderButton = True
        If Len(TxtZielordner.Text) > 0 Then
            Try
                ' Any error from assigning SelectedPath is ignored, so a malformed path in the box
                ' still lets the dialog open, just not preset.
                objfolderdlg.SelectedPath = TxtZielordner.Text
            Catch ex As Exception
            End Try

        End If
        If objfolderdlg.ShowDialog() = DialogResult.OK Then
            TxtZielordner.Text = objfolderdlg.SelectedPath
        End If
        objfolderdlg.Dispose()
    End Sub

    ''' <summary>
    ''' Shared by two buttons. The folder path is handed to the shell, which opens it in a file
    ''' window. Any exception is swallowed without a message; with an empty box, for example,
    ''' Process.Start fails and nothing visible happens.
    ''' </summary>
    Private Sub CmdZielordnerOeffnen_Click(sender As Object, e As EventArgs) Handles CmdZielordnerOeffnen.Click, CmdZielordnerOeffnen2.Click
        Dim FI As New ProcessStartInfo
        FI.FileName = TxtZielordner.Text
        FI.WindowStyle = ProcessWindowStyle.Normal
        Try
            Process.Start(FI)
        Catch ex As Exception
        End Try
    End Sub

#Region "Datenexporte"

    ''' <summary>
    ''' Einfacher Export einer MySQL Datenbanktabelle ohne Filter / Zugriff für die Datensicherung
    ''' </summary>
    ''' <param name="Zieldateiname">Der Name der Ziel CSV Datei für die Speicherung</param>
    ''' <param name="Tabellenname">Der Name der zu sichernden Tabelle</param>
    ''' <returns>-1 = Fehler, sonst Anzahl an Datensätzen</returns>
    ''' <remarks></remarks>
    Public Function ExportSchritt1(ByVal Zieldateiname As String, ByVal Tabellenname As String) As Integer
        ' The table name is concatenated into the query text, so callers must pass a plain table
        ' name; the callers pass fixed names. The filled DataTable in MySQLDataset is looked up
        ' under that same name, both for the CSV export and for the row count returned.
        Dim Sql As String

        'Tabelle holen - ohne Filter.
        Sql = "Select * from " & Tabellenname & ";"
        ' The arguments 533 and the empty strings are passed to the fill routine unchanged; the
        ' select has no filter, so the whole table is read into memory before export.
        MySQLFillDataset(Tabellenname, 533, "", Sql, "")
        'Export
        If ExportDataSet2CSV(MySQLDataset, Tabellenname, ";", Zieldateiname, True) = False Then
            Return -1
        End If
        ' Row count of the DataTable that was just filled and exported, returned only after the
        ' export reported success.
        Return MySQLDataset.Tables(Tabellenname).Rows.Count
    End Function

    ''' <summary>
    ''' Export der BPIDs mit aktueller Crypto ID 
    ''' aus der Zuordnungs- / Konstantentabelle von büro+ 
    ''' in die Zuordnungsliste OXIDShopID_BPID.
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function ExportKatSchritt2() As Boolean

        ' Builds the category map. For each BP category record it reads the old shop ID from the
        ' field whose name is stored in the BPARTKATSelFeld_WSHOPID parameter, and derives the new
        ' ID from the record's BP ID and IDCrypto. It returns False only when something inside the
        ' loop throws; the parameter lookup above the loop is outside the Try.
        Dim aktID As IDStruktur_Definition

        ' Holds a field name, not a value: it selects which BP field carries the shop ID.
        Dim WSHOPID As String
        Dim BPRecID As String

        ' IDs aus der Zuordnungstabelle von büro+ holen.
        'Sinn macht eigentlich NUR das Feld WSHOPID
        WSHOPID = FBGetProgrammParameter("BPARTKATSelFeld_WSHOPID", FBProgramParameterType.STRING, "APPPARAMETER", Nothing).ToString

        'Index wählen und aufsetzen. Primär von der Businesslogik her immer die ID.
        BPArtikelkategorien.Indices("ID").Select()
        ' Any active range is removed, so the scan covers every record of the table in ID index
        ' order.
        If BPArtikelkategorien.IsRanged Then
            BPArtikelkategorien.CancelRange()
        End If
        ' The scan starts at the first record; First and the Next call at the end of the loop
        ' together visit each record once until Eof.
        BPArtikelkategorien.First()

        ' The map is shared by every step, so it is emptied first. Entries from an earlier article
        ' or manufacturer run would otherwise be written into this run's category files.
        OXIDShopID_BPID.Clear()

        'Alle erfassten Daten holen
        PBarFortschritt.Minimum = 0
        ' Maximum starts one above the record count. The bump inside the loop handles a record
        ' count that turns out larger.
        PBarFortschritt.Maximum = BPArtikelkategorien.RecordCount + 1
        PBarFortschritt.Value = 0
        Try
            Do Until BPArtikelkategorien.Eof = True
                ' A null ID becomes 0, so that record's new ID is generated from BP ID 0.
                aktID.BPID = IntegerNotDBNull(BPArtikelkategorien.Fields("ID").Value, 0)
                'Neu wird die Crypto ID sein.
                BPRecID = StringNOTDBNull(BPArtikelkategorien.Fields(WSHOPID).Text, "").Trim
                ' Three cases add nothing: an empty value (no shop link), a value starting with
                ' "!", and an old ID already in the map. With duplicates, the record met first in
                ' ID order keeps the entry and later ones are silently dropped.
                If BPRecID = "" Then
                ElseIf BPRecID.StartsWith("!") Then
                ElseIf OXIDShopID_BPID.ContainsKey(BPRecID) = False Then
                    ' The table selector, BP ID, prefix and the constant 1 are passed to
                    ' GenerateIDfromBPID. The returned string is the target ID in every statement
                    ' written for this key.
                    aktID.ShopNeuID = GenerateIDfromBPID(BPTabellenname_Auswahl.ARTIKELKATEGORIEN, aktID.BPID, IDCrypto, 1)
                    ' "K" marks a category. ExportSchritt4 picks its category update block by this
                    ' letter, and ExportSchritt3 and ExportSchritt3a write only K, A and M
                    ' entries.
                    aktID.BPTabelle = "K"
                    ' The map key is the trimmed field text, so leading or trailing spaces in the
                    ' BP field do not create separate keys.
                    OXIDShopID_BPID.Add(BPRecID, aktID)
                End If
                BPArtikelkategorien.Next()
                ' Keeps Value from passing Maximum. Example: RecordCount 5 gives Maximum 6. After
                ' six increments Value is 6, so Maximum becomes 7 before the seventh increment.
                If PBarFortschritt.Maximum = PBarFortschritt.Value Then PBarFortschritt.Maximum += 1
                PBarFortschritt.Value += 1
            Loop
            ' True only after Eof is reached; an empty BP table also returns True, with an empty
            ' map.
            Return (True)
        Catch ex As Exception
            ' Any exception ends the scan. The entries added up to that point stay in the map, but
            ' the caller stops on False and writes no files.
            MessageBox.Show("Es gab einen Fehler beim Versuch die OXID der Kategorien zu bekommen." & "- Richtiges Selektionsfeld des Artikels? " & WSHOPID & vbNewLine & ex.Message)
            Return (False)
        End Try

    End Function

    ''' <summary>
    ''' Export der BPIDs mit aktueller Crypto ID für die Artikel.
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function ExportArtSchritt2() As Boolean

        ' Same procedure as ExportKatSchritt2, but it scans BPArtikel, uses the field named by
        ' BPARTSelFeld_WSHOPID, and marks entries with "A".
        Dim aktID As IDStruktur_Definition

        Dim WSHOPID As String
        Dim BPRecID As String

        ' IDs aus der Zuordnungstabelle von büro+ holen - Artikeltabelle
        'Sinn macht eigentlich NUR das Feld WSHOPID
        WSHOPID = FBGetProgrammParameter("BPARTSelFeld_WSHOPID", FBProgramParameterType.STRING, "APPPARAMETER", Nothing).ToString

        'Index wählen und aufsetzen. Primär von der Businesslogik her immer die ID.
        BPArtikel.Indices("ID").Select()
        ' Range is cleared so that every article, not only the last filtered subset, is scanned.
        If BPArtikel.IsRanged Then
            BPArtikel.CancelRange()
        End If
        BPArtikel.First()

        ' Emptying the shared map here drops any category entries from an earlier run in the same
        ' form session.
        OXIDShopID_BPID.Clear()

        'Alle erfassten Daten holen
        PBarFortschritt.Minimum = 0
        ' Maximum follows BPArtikel's record count, one higher, as in the category scan.
        PBarFortschritt.Maximum = BPArtikel.RecordCount + 1
        PBarFortschritt.Value = 0
        Try
            Do Until BPArtikel.Eof = True
                aktID.BPID = IntegerNotDBNull(BPArtikel.Fields("ID").Value, 0)
                'Neu wird die Crypto ID sein.

                BPRecID = StringNOTDBNull(BPArtikel.Fields(WSHOPID).Text, "").Trim
                ' Same three skip rules as for categories: empty, "!"-prefixed and already-mapped
                ' old IDs are not added.
                If BPRecID = "" Then
                ElseIf BPRecID.StartsWith("!") Then
                ElseIf OXIDShopID_BPID.ContainsKey(BPRecID) = False Then
                    ' Table selector ARTIKEL is used here, so the generated target ID belongs to
                    ' the article record of this BP ID.
                    aktID.ShopNeuID = GenerateIDfromBPID(BPTabellenname_Auswahl.ARTIKEL, aktID.BPID, IDCrypto, 1)
                    ' "A" selects the article block in ExportSchritt4. That block also re-points
                    ' variants through oxparentid, so variant rows follow their parent's new ID.
                    aktID.BPTabelle = "A"
                    OXIDShopID_BPID.Add(BPRecID, aktID)
                End If
                BPArtikel.Next()
                If PBarFortschritt.Maximum = PBarFortschritt.Value Then PBarFortschritt.Maximum += 1
                PBarFortschritt.Value += 1
            Loop
            Return (True)
        Catch ex As Exception
            MessageBox.Show("Es gab einen Fehler beim Versuch die OXID der Artikel zu bekommen. " & "- Richtiges Selektionsfeld des Artikels? " & WSHOPID & vbNewLine & ex.Message)
            Return (False)
        End Try

    End Function


    ''' <summary>
    ''' Export der BPIDs für die Crypto ID für die Hersteller. 
    ''' In büro+ sind die Hersteller Adressen, im Shop sind es die OXMANUFACTURERS
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function ExportHstSchritt2() As Boolean

        ' Same procedure over BPAdressen, with the field named by BPHSTADRSelFeld_WSHOPID and the
        ' letter "M". Every address with a filled field is taken, so only that field decides which
        ' addresses count as manufacturers.
        Dim aktID As IDStruktur_Definition

        Dim WSHOPID As String
        Dim BPRecID As String


        ' IDs aus der Zuordnungstabelle von büro+ holen - Adressen / Hersteller
        WSHOPID = FBGetProgrammParameter("BPHSTADRSelFeld_WSHOPID", FBProgramParameterType.STRING, "APPPARAMETER", Nothing).ToString

        'Index wählen und aufsetzen. Primär von der Businesslogik her immer die ID.
        BPAdressen.Indices("ID").Select()
        ' Range is cleared so that the whole address table is scanned.
        If BPAdressen.IsRanged Then
            BPAdressen.CancelRange()
        End If
        BPAdressen.First()

        ' The shared map is emptied before manufacturer entries are added.
        OXIDShopID_BPID.Clear()

        'Alle erfassten Daten holen
        PBarFortschritt.Minimum = 0
        ' The starting Maximum is taken from BPArtikelkategorien.RecordCount. The per-record bump
        ' in the loop raises it as needed, so the bar stays in range whatever the address count
        ' is.
        PBarFortschritt.Maximum = BPArtikelkategorien.RecordCount + 1
        PBarFortschritt.Value = 0
        Try
            Do Until BPAdressen.Eof = True
                aktID.BPID = IntegerNotDBNull(BPAdressen.Fields("ID").Value, 0)
                'Neu wird die Crypto ID sein.
                BPRecID = StringNOTDBNull(BPAdressen.Fields(WSHOPID).Text, "").Trim
                ' Skip rules match the other two scans: empty, "!"-prefixed and duplicate values
                ' are not added.
                If BPRecID = "" Then
                ElseIf BPRecID.StartsWith("!") Then
                ElseIf OXIDShopID_BPID.ContainsKey(BPRecID) = False Then
                    ' Selector HERSTELLER is used with the address's BP ID; CmdSchritt6 uses the
                    ' same selector to list target IDs for all addresses.
                    aktID.ShopNeuID = GenerateIDfromBPID(BPTabellenname_Auswahl.HERSTELLER, aktID.BPID, IDCrypto, 1)
                    ' "M" selects the manufacturer block in ExportSchritt4, which updates
                    ' oxmanufacturers and the article references to it.
                    aktID.BPTabelle = "M"
                    OXIDShopID_BPID.Add(BPRecID, aktID)
                End If
                BPAdressen.Next()
                If PBarFortschritt.Maximum = PBarFortschritt.Value Then PBarFortschritt.Maximum += 1
                PBarFortschritt.Value += 1
            Loop
            Return (True)
        Catch ex As Exception
            MessageBox.Show("Es gab einen Fehler beim Versuch die OXID der Hersteller zu bekommen. " & "- Richtiges Selektionsfeld der Adresse? " & WSHOPID & vbNewLine & ex.Message)
            Return (False)
        End Try

    End Function

#End Region

#Region "Script Erstellung"
    ''' <summary>
    ''' Hier wird eine klassische Roh ID Tabelle erzeugt: alte Shop-ID, büro+ ID, neue Shop-ID
    ''' </summary>
    ''' <param name="Zieldateiname">Der Zielname der Tabelle. Gemeint ist der vollständige Pfad und Dateiname</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function ExportSchritt3(ByVal Zieldateiname As String) As Boolean

        ' Raw mapping export. The file is first truncated, then a comment header is appended, then
        ' one line per map entry is appended. It returns False when the file cannot be created or
        ' when an entry write throws; the header write itself is outside any Try.
        Dim STR As String
        Dim aktIDID As IDStruktur_Definition

        'Jeweils für die Kategorie, den Artikel und den Hersteller.
        'Kategorie hat als Vorgabe einen Cryptolock: "K"
        'Artikel hat als Vorgabe einen Cryptolock: "A"
        'Hersteller hat als Vorgabe einen Cryptolock: "M"

        'Neue Datei - die alte löschen
        Try
            ' Append set to False creates or empties the file, so an older file of the same name
            ' is replaced rather than extended.
            My.Computer.FileSystem.WriteAllText(Zieldateiname, "", False)
        Catch ex As Exception
            Meldung = "Es gab einen Fehler beim Versuch die Datei: " & Zieldateiname & " zu erzeugen: " & ex.Message
            MessageBox.Show(Meldung)
            Return (False)
        End Try

        ' Header lines begin with an apostrophe; the column description names the placeholder
        ' markers used in every data line.
        STR = ("'Zunächst einmal eine Liste aus der man mit Excel jegliches SQL Statement zaubern könnte." & vbNewLine)
        STR &= ("'<Platzhalter für einfaches Ersetzen>   <bisherige OXID>    <Platzhalter für einfaches Ersetzen>   <Büro+ ID>  <Platzhalter für einfaches Ersetzen>    <neue OXID>" & vbNewLine)
        STR &= ("Die Daten sind mit Tabulator getrennt - Excel liest die aber so erst mal nicht ein, weil hier am Anfang Kommentarzeilen stehen.")
        STR &= ("' " & vbNewLine)
        STR &= ("' " & vbNewLine)
        ' Each WriteAllText call with append True opens, appends and closes the file.
        My.Computer.FileSystem.WriteAllText(Zieldateiname, STR, True)

        ' The progress range here is based on the map size, since the loop walks the map and not a
        ' BP table.
        PBarFortschritt.Minimum = 0
        PBarFortschritt.Value = 0
        PBarFortschritt.Maximum = OXIDShopID_BPID.Count + 1

        Try
            ' Hashtable enumeration order is not defined, so lines are not sorted by old ID or BP
            ' ID.
            Dim [ENUM] As IDictionaryEnumerator = OXIDShopID_BPID.GetEnumerator()
            While [ENUM].MoveNext()
                ' Each entry yields the old shop ID as Key and the IDStruktur_Definition copy as
                ' Value.
                Dim IDREC As DictionaryEntry = CType([ENUM].Current, DictionaryEntry)
                aktIDID = IDREC.Value

                'Formatieren.
                If aktIDID.BPTabelle = "K" Or aktIDID.BPTabelle = "A" Or aktIDID.BPTabelle = "M" Then
                    ' Tab-separated column layout: marker 11111111, old shop ID, marker 22222222,
                    ' BP ID, marker 33333333, new ID, marker 44444444. The fixed markers serve as
                    ' search-and-replace anchors when the lines are turned into statements in a
                    ' spreadsheet.
                    STR = " 11111111 " & vbTab & IDREC.Key.ToString & vbTab & " 22222222 " & vbTab & "" & aktIDID.BPID & vbTab & " 33333333 " & vbTab & "" & aktIDID.ShopNeuID & vbTab & " 44444444 " & vbNewLine
                    ' One append per entry, so a map of n entries means n separate file writes
                    ' after the header.
                    My.Computer.FileSystem.WriteAllText(Zieldateiname, STR, True)
                End If

                If PBarFortschritt.Maximum = PBarFortschritt.Value Then PBarFortschritt.Maximum += 1
                PBarFortschritt.Value += 1
            End While

        Catch ex As Exception
            ' The message box is shown here, so callers only log their own text on False.
            MessageBox.Show("Beim Versuch die Rohdaten zu exportieren gab es einen Fehler: " & ex.Message)
            Return (False)
        End Try
        Return (True)
    End Function


    ''' <summary>
    ''' Hier wird eine Blankotabelle mit Update-Vorlagen erzeugt: alte Shop-ID, neue Shop-ID
    ''' </summary>
    ''' <param name="Zieldateiname">Der Zielname der Tabelle. Gemeint ist der vollständige Pfad und Dateiname</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function ExportSchritt3a(ByVal Zieldateiname As String) As Boolean

        ' Writes the blank update template. It has the same truncate, header and per-entry flow as
        ' ExportSchritt3, and returns False when the file cannot be created or an entry write
        ' fails.
        Dim STR As String
        Dim aktIDID As IDStruktur_Definition


        'Neue Datei - die alte löschen
        Try
            ' Truncates or creates the file, so repeated calls with the same name never mix old
            ' and new lines.
            My.Computer.FileSystem.WriteAllText(Zieldateiname, "", False)
        Catch ex As Exception
            Meldung = "Es gab einen Fehler beim Versuch die Datei: " & Zieldateiname & " zu erzeugen: " & ex.Message
            MessageBox.Show(Meldung)
            Return (False)
        End Try

        ' Header lines begin with an apostrophe and must be removed before the updates are run as
        ' a script.
        STR = "'Vorgabedatei für individuelle Anpassungen." & vbNewLine
        STR &= "' " & vbNewLine
        STR &= "' " & vbNewLine
        ' The header is appended after the truncating write above.
        My.Computer.FileSystem.WriteAllText(Zieldateiname, STR, True)

        PBarFortschritt.Minimum = 0
        PBarFortschritt.Value = 0
        ' One above the map size, adjusted upward in the loop when needed.
        PBarFortschritt.Maximum = OXIDShopID_BPID.Count + 1

        Try
            Dim [ENUM] As IDictionaryEnumerator = OXIDShopID_BPID.GetEnumerator()
            While [ENUM].MoveNext()
                Dim IDREC As DictionaryEntry = CType([ENUM].Current, DictionaryEntry)
                aktIDID = IDREC.Value

                'Formatieren.
                If aktIDID.BPTabelle = "K" Or aktIDID.BPTabelle = "A" Or aktIDID.BPTabelle = "M" Then
                    ' Example: key OLD with new ID NEW gives "Update TABELLE set
                    ' TABELLE.FELD='NEW' where TABELLE.FELD='OLD';". TABELLE and FELD are literal
                    ' text that the user replaces with a real table and column.
                    STR = "Update TABELLE set TABELLE.FELD='" & aktIDID.ShopNeuID & "' where TABELLE.FELD='" & IDREC.Key.ToString & "';" & vbNewLine
                    My.Computer.FileSystem.WriteAllText(Zieldateiname, STR, True)
                End If

                If PBarFortschritt.Maximum = PBarFortschritt.Value Then PBarFortschritt.Maximum += 1
                PBarFortschritt.Value += 1
            End While

        Catch ex As Exception
            MessageBox.Show("Beim Versuch die Blankodaten zu exportieren gab es einen Fehler: " & ex.Message)
            Return (False)
        End Try
        Return (True)
    End Function





    ''' <summary>
    ''' Diese Routine exportiert die SqlBefehle zum Umswitchen.
    ''' </summary>
    ''' <param name="Zieldateiname">Der Zielname der Tabelle. Gemeint ist der vollständige Pfad und Dateiname</param>
    ''' <returns>Anzahl an Datensätzen</returns>
    ''' <remarks></remarks>
    Public Function ExportSchritt4(ByVal Zieldateiname As String) As Integer

        ' Writes the executable statement file. For each map entry it writes a numbered comment
        ' line, then the type-specific updates chosen by BPTabelle, then a block written for every
        ' entry, all in one append. It returns the number of entries written, or -1 when the file
        ' cannot be created or a write throws.
        Dim STR As String
        Dim aktIDID As IDStruktur_Definition

        ' Starts at 1 and is incremented after each entry, so Schleifenzaehler - 1 equals the
        ' entry count. Three entries leave it at 4 and return 3; an empty map returns 0, and the
        ' file then holds only the final newline.
        Dim Schleifenzaehler As Integer = 1

        'Jeweils für die Kategorie, den Artikel und den Hersteller.
        'Kategorie hat als Vorgabe einen Cryptolock: "K"
        'Artikel hat als Vorgabe einen Cryptolock: "A"
        'Hersteller hat als Vorgabe einen Cryptolock: "M"

        'Neue Datei - die alte löschen
        Try
            ' Creates or empties the file; unlike the raw and blank files, no header is written.
            My.Computer.FileSystem.WriteAllText(Zieldateiname, "", False)
        Catch ex As Exception
            Meldung = "Es gab einen Fehler beim Versuch die Datei: " & Zieldateiname & " zu erzeugen: " & ex.Message
            MessageBox.Show(Meldung)
            Return (-1)
        End Try


        PBarFortschritt.Minimum = 0
        PBarFortschritt.Value = 0
        ' The progress range follows the map size.
        PBarFortschritt.Maximum = OXIDShopID_BPID.Count + 1

        Try
            Dim [ENUM] As IDictionaryEnumerator = OXIDShopID_BPID.GetEnumerator()
            ' Entries come in hash order; the statements do not depend on that order.
            While [ENUM].MoveNext()
                Dim IDREC As DictionaryEntry = CType([ENUM].Current, DictionaryEntry)
                aktIDID = IDREC.Value

                'Formatieren.
                STR = "# " & Schleifenzaehler.ToString & vbNewLine
                ' The "# n" line written just before gives each entry a number, which helps split
                ' the file into batches as the run instructions advise. The plain updates match on
                ' the old ID only, so once an entry has been applied, running its updates again
                ' changes no rows.
                Select Case aktIDID.BPTabelle
                    ' Manufacturers: the row's own ID, then the article column that refers to it.
                    Case "M"
                        STR &= "update oxmanufacturers set oxmanufacturers.oxid='" & aktIDID.ShopNeuID & "' where oxmanufacturers.oxid='" & IDREC.Key.ToString & "';" & vbNewLine
                        STR &= "update oxarticles set oxarticles.OXMANUFACTURERID='" & aktIDID.ShopNeuID & "' where oxarticles.OXMANUFACTURERID='" & IDREC.Key.ToString & "';" & vbNewLine
                    ' Categories: the row's own ID, the parent and root references inside
                    ' oxcategories, attribute and article assignments, and both ID columns of
                    ' shopconnect.
                    Case "K"
                        'OXCATEGORIES
                        STR &= "update oxcategories set oxcategories.oxid='" & aktIDID.ShopNeuID & "' where oxcategories.oxid='" & IDREC.Key.ToString & "';" & vbNewLine
                        ' Parent and root references are separate statements keyed on the old ID.
                        ' Children are re-pointed by their parent's own entry, whichever entry
                        ' runs first.
                        STR &= "update oxcategories set oxcategories.oxparentid='" & aktIDID.ShopNeuID & "' where oxcategories.oxparentid='" & IDREC.Key.ToString & "';" & vbNewLine
                        STR &= "update oxcategories set oxcategories.oxrootid='" & aktIDID.ShopNeuID & "' where oxcategories.oxrootid='" & IDREC.Key.ToString & "';" & vbNewLine
                        STR &= "update oxcategory2attribute set oxcategory2attribute.oxobjectid='" & aktIDID.ShopNeuID & "' where oxcategory2attribute.oxobjectid='" & IDREC.Key.ToString & "';" & vbNewLine
                        STR &= "update oxobject2category set oxobject2category.oxcatnid='" & aktIDID.ShopNeuID & "' where oxobject2category.oxcatnid='" & IDREC.Key.ToString & "';" & vbNewLine
                        ' Both shopconnect columns are updated, so a link is switched whether the
                        ' old ID is held as oxid or as oxrefid.
                        STR &= "update shopconnect set shopconnect.oxid='" & aktIDID.ShopNeuID & "' where shopconnect.oxid='" & IDREC.Key.ToString & "';" & vbNewLine
                        STR &= "update shopconnect set shopconnect.oxrefid='" & aktIDID.ShopNeuID & "' where shopconnect.oxrefid='" & IDREC.Key.ToString & "';" & vbNewLine
                    ' Articles: the row's own ID, the parent link of variants, and every listed
                    ' table that stores the article ID in the named column.
                    Case "A"

                        'Den Hauptartikel umstellen; die Variantenartikel werden über die oxparentid mitgezogen.

                        'aber auch Shopconnect und andere Querverweise
                        STR &= "update oxarticles set oxarticles.oxid='" & aktIDID.ShopNeuID & "' where oxarticles.oxid='" & IDREC.Key.ToString & "';" & vbNewLine
                        'MUSS der Parent artikel selbst sein - wenn der Parent stimmt, dann alle Kinder - also eine Hierarchie !
                        STR &= "update oxarticles set oxarticles.oxparentid='" & aktIDID.ShopNeuID & "' where oxarticles.oxparentid='" & IDREC.Key.ToString & "';" & vbNewLine
                        ' Accessory links hold article IDs on both sides, so both columns are
                        ' switched.
                        STR &= "update oxaccessoire2article set oxaccessoire2article.oxobjectid='" & aktIDID.ShopNeuID & "' where oxaccessoire2article.oxobjectid='" & IDREC.Key.ToString & "';" & vbNewLine
                        STR &= "update oxaccessoire2article set oxaccessoire2article.oxarticlenid='" & aktIDID.ShopNeuID & "' where oxaccessoire2article.oxarticlenid='" & IDREC.Key.ToString & "';" & vbNewLine
                        STR &= "update oxactions2article set oxactions2article.oxartid='" & aktIDID.ShopNeuID & "' where oxactions2article.oxartid='" & IDREC.Key.ToString & "';" & vbNewLine
                        ' oxartextends holds the article ID in its own oxid column, so it is
                        ' switched the same way as oxarticles.
                        STR &= "update oxartextends set oxartextends.oxid='" & aktIDID.ShopNeuID & "' where oxartextends.oxid='" & IDREC.Key.ToString & "';" & vbNewLine
                        STR &= "update oxfiles set oxfiles.oxartid='" & aktIDID.ShopNeuID & "' where oxfiles.oxartid='" & IDREC.Key.ToString & "';" & vbNewLine
                        'Im Standard derzeit nicht benutzt.
                        STR &= "update oxmediaurls set oxmediaurls.oxobjectid='" & aktIDID.ShopNeuID & "' where oxmediaurls.oxobjectid='" & IDREC.Key.ToString & "';" & vbNewLine
                        'oxobject2action wird nicht mehr benutzt. Ist aber immer noch vorhanden, insb, damit man ein Datenmigration durchführen kann.
                        STR &= "update oxobject2action set oxobject2action.oxobjectid='" & aktIDID.ShopNeuID & "' where oxobject2action.oxobjectid='" & IDREC.Key.ToString & "';" & vbNewLine
                        ' Cross-selling links also hold article IDs on both sides, hence two
                        ' statements.
                        STR &= "update oxobject2article set oxobject2article.oxobjectid='" & aktIDID.ShopNeuID & "' where oxobject2article.oxobjectid='" & IDREC.Key.ToString & "';" & vbNewLine
                        STR &= "update oxobject2article set oxobject2article.oxarticlenid='" & aktIDID.ShopNeuID & "' where oxobject2article.oxarticlenid='" & IDREC.Key.ToString & "';" & vbNewLine
                        STR &= "update oxobject2category set oxobject2category.oxobjectid='" & aktIDID.ShopNeuID & "' where oxobject2category.oxobjectid='" & IDREC.Key.ToString & "';" & vbNewLine
                        ' Order lines keep the old article ID unless switched here.
                        STR &= "update oxorderarticles set oxorderarticles.oxartid='" & aktIDID.ShopNeuID & "' where oxorderarticles.oxartid='" & IDREC.Key.ToString & "';" & vbNewLine
                        ' oxorderarticleid is matched against the old article ID, like the other
                        ' article columns.
                        STR &= "update oxorderfiles set oxorderfiles.oxorderarticleid='" & aktIDID.ShopNeuID & "' where oxorderfiles.oxorderarticleid='" & IDREC.Key.ToString & "';" & vbNewLine
                        ' Scale prices refer to the article through oxartid.
                        STR &= "update oxprice2article set oxprice2article.oxartid='" & aktIDID.ShopNeuID & "' where oxprice2article.oxartid='" & IDREC.Key.ToString & "';" & vbNewLine
                        'Im Standard derzeit nicht benutzt.
                        STR &= "update oxpricealarm set oxpricealarm.oxartid='" & aktIDID.ShopNeuID & "' where oxpricealarm.oxartid='" & IDREC.Key.ToString & "';" & vbNewLine
                        ' Ratings and reviews refer to the article through oxobjectid.
                        STR &= "update oxratings set oxratings.oxobjectid='" & aktIDID.ShopNeuID & "' where oxratings.oxobjectid='" & IDREC.Key.ToString & "';" & vbNewLine
                        STR &= "update oxreviews set oxreviews.oxobjectid='" & aktIDID.ShopNeuID & "' where oxreviews.oxobjectid='" & IDREC.Key.ToString & "';" & vbNewLine
                        STR &= "update oxuserbasketitems set oxuserbasketitems.oxartid='" & aktIDID.ShopNeuID & "' where oxuserbasketitems.oxartid='" & IDREC.Key.ToString & "';" & vbNewLine


                        'aber auch Shopconnect und andere Querverweise
                        STR &= "update shopconnect set shopconnect.oxid='" & aktIDID.ShopNeuID & "' where shopconnect.oxid='" & IDREC.Key.ToString & "';" & vbNewLine
                        STR &= "update shopconnect set shopconnect.oxrefid='" & aktIDID.ShopNeuID & "' where shopconnect.oxrefid='" & IDREC.Key.ToString & "';" & vbNewLine
                    ' Any other letter adds no table-specific statements; the entry still gets the
                    ' common block below.
                    Case Else
                End Select


                'Für ALLE !
                STR &= "update oxobject2action set oxobject2action.oxobjectid='" & aktIDID.ShopNeuID & "' where oxobject2action.oxobjectid='" & IDREC.Key.ToString & "';" & vbNewLine
                ' The common block is written for K, A and M alike, since these link tables hold
                ' object IDs of several kinds in one oxobjectid column. For articles,
                ' oxobject2action is written twice; the second statement then matches no row.
                STR &= "update oxobject2attribute set oxobject2attribute.oxobjectid='" & aktIDID.ShopNeuID & "' where oxobject2attribute.oxobjectid='" & IDREC.Key.ToString & "';" & vbNewLine
                STR &= "update oxobject2delivery set oxobject2delivery.oxobjectid='" & aktIDID.ShopNeuID & "' where oxobject2delivery.oxobjectid='" & IDREC.Key.ToString & "';" & vbNewLine
                STR &= "update oxobject2discount set oxobject2discount.oxobjectid='" & aktIDID.ShopNeuID & "' where oxobject2discount.oxobjectid='" & IDREC.Key.ToString & "';" & vbNewLine
                STR &= "update oxobject2group set oxobject2group.oxobjectid='" & aktIDID.ShopNeuID & "' where oxobject2group.oxobjectid='" & IDREC.Key.ToString & "';" & vbNewLine
                STR &= "update oxobject2list set oxobject2list.oxobjectid='" & aktIDID.ShopNeuID & "' where oxobject2list.oxobjectid='" & IDREC.Key.ToString & "';" & vbNewLine
                STR &= "update oxobject2payment set oxobject2payment.oxobjectid='" & aktIDID.ShopNeuID & "' where oxobject2payment.oxobjectid='" & IDREC.Key.ToString & "';" & vbNewLine
                STR &= "update oxobject2selectlist set oxobject2selectlist.oxobjectid='" & aktIDID.ShopNeuID & "' where oxobject2selectlist.oxobjectid='" & IDREC.Key.ToString & "';" & vbNewLine
                STR &= "update oxobject2seodata set oxobject2seodata.oxobjectid='" & aktIDID.ShopNeuID & "' where oxobject2seodata.oxobjectid='" & IDREC.Key.ToString & "';" & vbNewLine
                'OXSEO-Einträge.
                STR &= "update oxseo set oxseo.oxobjectid='" & aktIDID.ShopNeuID & "' where oxseo.oxobjectid='" & IDREC.Key.ToString & "';" & vbNewLine
                ' oxparams is compared as a whole value. The Replace just below has no WHERE
                ' clause and runs on every oxseo row: with old ID 12 and new ID X, every "12"
                ' inside any standard URL becomes "X", including text that only happens to contain
                ' 12.
                STR &= "update oxseo set oxseo.oxparams='" & aktIDID.ShopNeuID & "' where oxseo.oxparams='" & IDREC.Key.ToString & "';" & vbNewLine
                'Für die OXSEOURL muss es ein Replace sein - sehr gefährlich bei kleinen IDs
                STR &= "update oxseo set oxseo.oxstdurl=Replace(oxstdurl,'" & IDREC.Key.ToString & "','" & aktIDID.ShopNeuID & "');" & vbNewLine
                'History-Einträge:
                STR &= "update oxseohistory set oxseohistory.oxobjectid='" & aktIDID.ShopNeuID & "' where oxseohistory.oxobjectid='" & IDREC.Key.ToString & "';" & vbNewLine
                ' All statements of one entry are appended together in one write.
                My.Computer.FileSystem.WriteAllText(Zieldateiname, STR, True)
                Schleifenzaehler += 1
                If PBarFortschritt.Maximum = PBarFortschritt.Value Then PBarFortschritt.Maximum += 1
                PBarFortschritt.Value += 1
            End While

        Catch ex As Exception
            ' Returns -1 in this case as well, which matches the < 0 test used by every caller.
            MessageBox.Show("Beim Versuch die Rohdaten zu exportieren gab es einen Fehler: " & ex.Message)
            Return (-1)
        End Try
        ' The closing newline is written only after a successful loop.
        STR = vbNewLine
        My.Computer.FileSystem.WriteAllText(Zieldateiname, STR, True)
        ' Callers use this value only to tell success from failure (>= 0).
        Return (Schleifenzaehler - 1)

    End Function

    ''' <summary>
    ''' Writes the category check queries: rows of oxcategories, oxcategory2attribute and
    ''' oxobject2seodata whose ID columns do not begin with IDCrypto. With a 19-character prefix,
    ''' LEFT(...,19) compares exactly the prefix, so an ID built with the prefix drops out of the
    ''' result. It returns False only when the file cannot be created.
    ''' </summary>
    Public Function ExportKatSchritt5(ByVal Zieldateiname As String) As Boolean

        Dim STR As String

        'Im fünften Schritt gegenproben.
        'Alle Datensätze, die nicht die ID Crypt haben. Das sind Daten, die hier nichts zu suchen haben.
        'Nach der Ausführung des Scriptes sollten diese eliminiert sein. So normalerweise nur Fehler im Shop / Sync-Betrieb - weil ja nicht NEU aufgesetzt wird.

        'Neue Datei - die alte löschen
        Try
            My.Computer.FileSystem.WriteAllText(Zieldateiname, "", False)
        Catch ex As Exception
            Meldung = "Es gab einen Fehler beim Versuch die Datei: " & Zieldateiname & " zu erzeugen: " & ex.Message
            MessageBox.Show(Meldung)
            Return (False)
        End Try

        ' The first query lists every category whose own ID has not been switched.
        STR = "Select * from oxcategories where LEFT(oxcategories.oxid,19)<>'" & IDCrypto & "';" & vbNewLine & vbNewLine
        ' Top-level categories carry the literal parent value 'oxrootid', which never starts with
        ' the prefix, so they are excluded from the parent check.
        STR &= "Select * from oxcategories where LEFT(oxcategories.oxparentid,19)<>'" & IDCrypto & "' and oxcategories.oxparentid<>'oxrootid';" & vbNewLine & vbNewLine
        ' Empty root IDs are excluded, so only filled references that are not yet switched are
        ' listed.
        STR &= "Select * from oxcategories where left(oxcategories.oxrootid,19)<>'" & IDCrypto & "' and oxcategories.oxrootid<>'';" & vbNewLine
        ' Empty object IDs are excluded, as in the root query.
        STR &= "Select * from oxcategory2attribute where LEFT(oxcategory2attribute.oxobjectid,19)<>'" & IDCrypto & "' and oxobjectid<>'';" & vbNewLine & vbNewLine
        ' This query covers all oxobject2seodata rows, not only category ones, so non-category
        ' objects without the prefix also appear.
        STR &= "Select * from oxobject2seodata where LEFT(oxobject2seodata.oxobjectid,19)<>'" & IDCrypto & "' and oxobjectid<>'';" & vbNewLine & vbNewLine
        My.Computer.FileSystem.WriteAllText(Zieldateiname, STR, True)
        Return (True)

    End Function

    ''' <summary>
    ''' Writes the manufacturer check queries: manufacturers whose ID lacks the prefix, and articles
    ''' whose manufacturer reference lacks it. It returns False only when the file cannot be
    ''' created.
    ''' </summary>
    Public Function ExportHstSchritt5(ByVal Zieldateiname As String) As Boolean

        Dim STR As String

        'Im fünften Schritt gegenproben.
        'Alle Datensätze, die nicht die ID Crypt haben. Das sind Daten, die hier nichts zu suchen haben.
        'Nach der Ausführung des Scriptes sollten diese eliminiert sein. So normalerweise nur Fehler im Shop / Sync-Betrieb - weil ja nicht NEU aufgesetzt wird.

        'Neue Datei - die alte löschen
        Try
            My.Computer.FileSystem.WriteAllText(Zieldateiname, "", False)
        Catch ex As Exception
            Meldung = "Es gab einen Fehler beim Versuch die Datei: " & Zieldateiname & " zu erzeugen: " & ex.Message
            MessageBox.Show(Meldung)
            Return (False)
        End Try

        ' Lists every manufacturer whose own ID does not start with IDCrypto.
        STR = "Select * from oxmanufacturers where LEFT(oxmanufacturers.oxid,19)<>'" & IDCrypto & "';" & vbNewLine & vbNewLine
        ' No empty-value filter is used here: LEFT('',19) differs from the prefix, so articles
        ' with an empty OXMANUFACTURERID are listed as well.
        STR &= "Select * from oxarticles where LEFT(oxarticles.OXMANUFACTURERID,19)<>'" & IDCrypto & "';" & vbNewLine & vbNewLine
        My.Computer.FileSystem.WriteAllText(Zieldateiname, STR, True)
        Return (True)

    End Function

    ''' <summary>
    ''' Writes a single check query listing articles whose ID does not start with the prefix. It
    ''' uses the same truncate-then-append pattern as the other check writers.
    ''' </summary>
    Public Function ExportArtSchritt5(ByVal Zieldateiname As String) As Boolean

        Dim STR As String

        'Im fünften Schritt gegenproben.
        'Alle Datensätze, die nicht die ID Crypt haben. Das sind Daten, die hier nichts zu suchen haben.
        'Nach der Ausführung des Scriptes sollten diese eliminiert sein. So normalerweise nur Fehler im Shop / Sync-Betrieb - weil ja nicht NEU aufgesetzt wird.

        'Neue Datei - die alte löschen
        Try
            My.Computer.FileSystem.WriteAllText(Zieldateiname, "", False)
        Catch ex As Exception
            Meldung = "Es gab einen Fehler beim Versuch die Datei: " & Zieldateiname & " zu erzeugen: " & ex.Message
            MessageBox.Show(Meldung)
            Return (False)
        End Try

        ' The query covers parent articles and variants alike, since both live in oxarticles.
        STR = "Select * from oxarticles where LEFT(oxarticles.oxid,19)<>'" & IDCrypto & "';" & vbNewLine & vbNewLine
        My.Computer.FileSystem.WriteAllText(Zieldateiname, STR, True)
        Return (True)

    End Function


#End Region

    ''' <summary>
    ''' Article run, in the same order as the category run: backup of oxarticles, map from BPArtikel
    ''' via ExportArtSchritt2, raw file, blank template, statement file and check query, all with
    ''' one timestamp. Any failure jumps to Abschluss.
    ''' </summary>
    Private Sub CmdSchritt2_Click(sender As Object, e As EventArgs) Handles CmdSchritt2.Click
        'Die Dinge, die aufgrund des Exportes für die Kategorien anliegen, auf die Artikel anwenden.

        Dim Zielfolder As String
        Dim Zieldateiname As String
        Dim TSDateinummer As String
        Dim AnzahlDS As Integer

        'Ziel prüfen
        Zielfolder = TxtZielordner.Text.Trim
        ' Same backslash stripping as in the category run, so the file names get a single
        ' separator.
        If Zielfolder.EndsWith("\") Or Zielfolder.EndsWith("\") Then
            'Das \ entfernen
            Zielfolder = Strings.Left(Zielfolder, Zielfolder.Length - 1)
        End If

        If Zielfolder.Length = 0 Then
            MessageBox.Show("Kein Zielordner angegeben.")
            GoTo Abschluss
        End If
        ' The run stops before any file is written when the folder is missing.
        If Directory.Exists(Zielfolder) = False Then
            MessageBox.Show("Den Zielordner: " & TxtZielordner.Text & " gibt es nicht.")
            GoTo Abschluss
        End If

        'Die Prozesse sichtbar machen.
        PBarFortschritt.Visible = True

        'Der Dateiname. Muss bei der zweiten Instanz nochmals übergeben werden.
        TSDateinummer = Format(Now, "yyyyMMdd") & "_" & Format(Now, "HH_mm_ss")

        'Backup der originalen Tabellen in einem Backupverzeichnis
        'Backup der Tabelle durchführen. Hier den Dateinamen neu generieren.
        Zieldateiname = Zielfolder & "\Artikel_Schritt1_oxarticles_Originaltabelle_" & TSDateinummer & ".csv"

        'Trennlinie schreiben, wenn im Ablauf schon etwas steht.
        If TxtAblauf.Text.Trim.Length > 10 Then
            ' Separator block only when the log already has more than 10 characters, as in the
            ' category run.
            Meldung = ("####################################################" & vbNewLine)
            Meldung &= ("####################################################" & vbNewLine)
            Meldung &= ("####################################################" & vbNewLine)
            Meldung &= vbNewLine & vbNewLine
            TxtAblauf.Text = Meldung & vbNewLine & TxtAblauf.Text
        End If
        Meldung = "1. Schritt Artikel: OXArticles wird zunächst gesichert..."
        TxtAblauf.Text = Meldung & vbNewLine & TxtAblauf.Text

        ' The oxarticles backup must succeed before any statement file is produced; only -1
        ' aborts.
        AnzahlDS = ExportSchritt1(Zieldateiname, "oxarticles")
        If AnzahlDS = -1 Then
            'Es gab einen Fehler beim Export - abbrechen
            Meldung = "Fehler beim Export der Tabelle oxarticles - hier wird abgebrochen."
            TxtAblauf.Text = Meldung & vbNewLine & TxtAblauf.Text
            MessageBox.Show(Meldung)
            GoTo Abschluss
        End If
        Meldung = "Tabelle: oxarticles wurde korrekt exportiert." & vbNewLine
        Meldung &= AnzahlDS.ToString & " Datensätze wurden exportiert" & vbNewLine
        Meldung &= "------------------------------------------------------------"
        TxtAblauf.Text = Meldung & vbNewLine & TxtAblauf.Text

        ' ####################################################################################

        'Die OXIDs aus den Selektionsfeldern der Artikel aus büro+ sichern.

        Meldung = "2. Schritt Artikel: OXIDs aus dem Selektionsfelder der Artikel aus büro+ werden geladen..."
        ' ExportArtSchritt2 replaces any category entries in the shared map with article entries.
        TxtAblauf.Text = Meldung & vbNewLine & TxtAblauf.Text
        'Diese Routine liest alle OXIds mit BPID aus büro+ ein. 
        If ExportArtSchritt2() = False Then
            'Es gab einen Fehler beim Export - abbrechen
            Meldung = "Fehler beim Versuch aus büro+ die OXID der Artikel zu bekommen - hier wird abgebrochen."
            TxtAblauf.Text = Meldung & vbNewLine & TxtAblauf.Text
            GoTo Abschluss
        End If

        ' Reports the number of distinct old article IDs found in the BP article table.
        Meldung = "büro+ Artikel Tabelle wurde gescannt..." & vbNewLine
        Meldung &= OXIDShopID_BPID.Count.ToString & " Datensätze aus büro+ gescannt." & vbNewLine
        Meldung &= "------------------------------------------------------------"
        TxtAblauf.Text = Meldung & vbNewLine & TxtAblauf.Text

        Meldung = "3. Schritt Artikel: Rohdatentabelle für eigene SQL Statements wird generiert."
        TxtAblauf.Text = Meldung & vbNewLine & TxtAblauf.Text

        ' The raw file lists every old and new article ID together with the BP ID.
        Zieldateiname = Zielfolder & "\Artikel_Schritt2_Rohdaten_" & TSDateinummer & ".csv"

        If ExportSchritt3(Zieldateiname) = False Then
            'Es gab einen Fehler beim Export - abbrechen
            Meldung = "Fehler beim Versuch aus büro+ die OXID der Artikel zu bekommen - hier wird abgebrochen."
            TxtAblauf.Text = Meldung & vbNewLine & TxtAblauf.Text
            GoTo Abschluss
        End If

        Meldung = "Rohdatentabelle wurde erzeugt." & vbNewLine
        Meldung &= "------------------------------------------------------------"
        TxtAblauf.Text = Meldung & vbNewLine & TxtAblauf.Text

        ' ####################################################################################
        Meldung = "3a. Schritt Artikel: Blankotabelle für eigene SQL Statements wird generiert."
        TxtAblauf.Text = Meldung & vbNewLine & TxtAblauf.Text

        ' The blank template uses the same map as the raw file just written.
        Zieldateiname = Zielfolder & "\Artikel_Schritt2a_Blanko_" & TSDateinummer & ".csv"

        If ExportSchritt3a(Zieldateiname) = False Then
            'Es gab einen Fehler beim Export - abbrechen
            Meldung = "Fehler beim Versuch aus büro+ die OXID der Artikel zu bekommen - hier wird abgebrochen."
            TxtAblauf.Text = Meldung & vbNewLine & TxtAblauf.Text
            GoTo Abschluss
        End If

        Meldung = "Blankotabelle wurde erzeugt." & vbNewLine
        Meldung &= "------------------------------------------------------------"
        TxtAblauf.Text = Meldung & vbNewLine & TxtAblauf.Text

        ' ####################################################################################

        Meldung = "4. Schritt Artikel: SQL Befehle werden erzeugt"
        TxtAblauf.Text = Meldung & vbNewLine & TxtAblauf.Text

        Zieldateiname = Zielfolder & "\Artikel_Schritt3_SQLBefehle_" & TSDateinummer & ".csv"

        ' AnzahlDS again receives the number of map entries written, or -1.
        AnzahlDS = ExportSchritt4(Zieldateiname)
        If AnzahlDS < 0 Then
            'Es gab einen Fehler beim Export - abbrechen
            Meldung = "Fehler beim Versuch die SQL Befehlszeilen zu erportieren."
            TxtAblauf.Text = Meldung & vbNewLine & TxtAblauf.Text
            GoTo Abschluss
        End If

        Meldung = "Artikel SQLBefehle wurden erzeugt" & vbNewLine
        Meldung &= "------------------------------------------------------------"
        TxtAblauf.Text = Meldung & vbNewLine & TxtAblauf.Text

        ' ####################################################################################

        Meldung = "5. Schritt Artikel: Gegenprobescriptbefehle werden erzeugt."
        TxtAblauf.Text = Meldung & vbNewLine & TxtAblauf.Text

        ' The article check file holds only one query, since ExportArtSchritt5 checks oxarticles
        ' alone.
        Zieldateiname = Zielfolder & "\Artikel_Schritt4_Gegenprobe_" & TSDateinummer & ".csv"

        If ExportArtSchritt5(Zieldateiname) = False Then
            'Es gab einen Fehler beim Export - abbrechen
            Meldung = "Fehler beim Versuch die SQL Gegenprobebefehle zu exportieren."
            TxtAblauf.Text = Meldung & vbNewLine & TxtAblauf.Text
            GoTo Abschluss
        End If

        Meldung = "Artikel Gegenprobebefehle wurden erzeugt" & vbNewLine
        Meldung &= "------------------------------------------------------------"
        ' Two newlines are added after the older log text, separating it from this run's block.
        TxtAblauf.Text = Meldung & vbNewLine & TxtAblauf.Text & vbNewLine & vbNewLine

        ' ####################################################################################

        Meldung = "Der weitere Ablauf ist wie folgt:" & vbNewLine
        ' The instructions add a manual search for plugin tables, because ExportSchritt4 covers
        ' only its fixed list of tables. IDs held in other tables must be switched with separate
        ' statements built from the raw file.
        Meldung &= "Haben Sie Plugins im Shop, die vielleicht weitere Tabellen verwenden als die, die im Standard sind?" & vbNewLine
        Meldung &= "Nehmen Sie exemplarisch eine OXID eines Artikels und geben unter Reorganisation --> MySQL auf suchen - durchsuchen Sie alle Tabellen nach diesem Wert." & vbNewLine
        Meldung &= "Evtl. gefundene Tabellen / Felder müssen mit sep. SQL Befehlen umgeswitcht werden - Anhand der Rohdaten sollte das klappen." & vbNewLine
        Meldung &= "Aus der Datei der Gegenprobebefehle die SQL Statements laufen lassen und die Anzahl an gefunden Datensätzen notieren - für alle 3 SQL Befehle." & vbNewLine
        Meldung &= "Die SQL Befehle ausführen lassen - es empfiehlt sich immer nur maximal 10.000 Datensätze zu verarbeiten - gegebenenfalls die CSV Datei mit den SQL Befehlen splitten." & vbNewLine
        Meldung &= "Im Anschluß nochmals die Gegenprobebefehle laufen lassen - evtl. nicht umgeswitchte Datensätze von Hand begutachten. Das sind dann Daten, die NICHT aus büro+ stammen - die können nicht abgeändert werden." & vbNewLine
        Meldung &= "Solche Daten würden beim nächsten Sync gelöscht werden - die richtigen Daten dann übernommen werden - also OBACHT, was man tut !" & vbNewLine
        Meldung &= "DBSync laufen lassen!" & vbNewLine
        TxtAblauf.Text = Meldung & vbNewLine & TxtAblauf.Text

' Common exit; hides the progress bar after success or any failure.
Abschluss:
        PBarFortschritt.Visible = False

    End Sub


    ''' <summary>
    ''' Erzeugt für jede Kategorie des Shops, die man NICHT kennt einen entsprechenden Eintrag in den SQL Tabellen aus BPID /SHOPID.
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub CmdSchritt4_Click(sender As Object, e As EventArgs) Handles CmdSchritt4.Click
        'Jetzt geht es darum die Gegenprobe vorzunehmen - welche Kategorien finden wir im Shop, die von denen, die wir von büro+ kennen abweichen.
        'Die müssen angepasst werden.
        'Zunächst also die "alten" Kategorien laden
        Dim SQL As String
        ' Category follow-up pass that matches by category path instead of a stored shop ID. Paths
        ' from BPArtikelkategorien.Bazpath are collected with their BP IDs; then each shop
        ' category whose ID lacks the prefix has its path rebuilt and looked up. Matches go into
        ' the shared map under the shop OXID, and the map is written with ExportSchritt4 and
        ' ExportSchritt3.
        Dim aktOXCATSatz As DataRow
        Dim Pfad As String
        ' Maps path text to BP ID. Path strings from both sides must be built the same way for any
        ' lookup to succeed.
        Dim NewIDCatPath As New Hashtable                         'Katpfad - BPID 
        Dim katPath As String
        Dim aktID As IDStruktur_Definition

        ' Local copy read fresh from the parameters; it hides the form field for the rest of this
        ' handler, so this pass does not depend on Shown.
        Dim IDCrypto As String
        ' Set on duplicate BP paths or on shop paths with no BP match. It only adds a final
        ' warning line and never stops the run.
        Dim FehlerVorhanden As Boolean = False

        Dim Zielfolder As String
        Dim Zieldateiname As String
        Dim TSDateinummer As String


        'Die Crypto ID
        IDCrypto = StringNOTDBNull(FBGetProgrammParameter("IDCrypto", FBProgramParameterType.STRING, "APPPARAMETER", Nothing), "")

        'Ziel prüfen
        Zielfolder = TxtZielordner.Text.Trim
        If Zielfolder.EndsWith("\") Or Zielfolder.EndsWith("\") Then
            'Das \ entfernen
            Zielfolder = Strings.Left(Zielfolder, Zielfolder.Length - 1)
        End If

        ' These checks return directly; the progress bar is made visible only further down.
        If Zielfolder.Length = 0 Then
            MessageBox.Show("Kein Zielordner angegeben.")
            Exit Sub
        End If
        If Directory.Exists(Zielfolder) = False Then
            MessageBox.Show("Den Zielordner: " & TxtZielordner.Text & " gibt es nicht.")
            Exit Sub
        End If
        'Der Dateiname. Muss bei der zweiten Instanz nochmals übergeben werden.
        TSDateinummer = Format(Now, "yyyyMMdd") & "_" & Format(Now, "HH_mm_ss")

        'Index wählen und aufsetzen. 
        If BPArtikelkategorien.IsRanged Then
            BPArtikelkategorien.CancelRange()
        End If
        ' The range is cleared, then the ID index is selected and First called, so the scan covers
        ' every category record.
        BPArtikelkategorien.Indices("ID").Select()
        BPArtikelkategorien.First()

        NewIDCatPath.Clear()
        PBarFortschritt.Minimum = 0
        PBarFortschritt.Value = 0
        ' One above the BP category count, bumped in the loop when needed.
        PBarFortschritt.Maximum = BPArtikelkategorien.RecordCount + 1
        PBarFortschritt.Visible = True

        ' Log lines are prepended, as in the main runs, so the newest line stays on top.
        TxtAblauf.Text = "Kategorien aus büro+ werden eingelesen." & vbNewLine & TxtAblauf.Text
        Do Until BPArtikelkategorien.Eof = True
            'Pfad aus büro+ bekommen
            katPath = StringNOTDBNull(BPArtikelkategorien.Fields("Bazpath").Text, "")
            ' A repeated path keeps the first BP ID, shows a message box for each repeat, and sets
            ' the error flag. With two BP categories on one path, every shop category on that path
            ' maps to the first of them.
            If NewIDCatPath.ContainsKey(katPath) = False Then
                ' Stores the raw field value; it is converted only when read back below.
                NewIDCatPath.Add(katPath, BPArtikelkategorien.Fields("ID").Value)
            Else
                Meldung = "Den Kategoriepfad: " & katPath & " gibt es schon - eigentlich kann und darf das nicht sein !!!"
                Protokoll.WriteErrorEntry(Meldung)
                MessageBox.Show(Meldung)
                FehlerVorhanden = True
            End If

            ' Progress is advanced before Next here, unlike in the map builders; the order has no
            ' effect on the result.
            If PBarFortschritt.Maximum = PBarFortschritt.Value Then PBarFortschritt.Maximum += 1
            PBarFortschritt.Value += 1
            BPArtikelkategorien.Next()
        Loop
        ' The second phase reads the shop side.
        TxtAblauf.Text = "Kategorien aus dem Shop werden eingelesen." & vbNewLine & TxtAblauf.Text

        'Prüfung durchführen. 
        'Zunächst die Kategorien in der Liste laden
        SQL = "Select OXID from oxcategories where left(oxcategories.oxid,19)<>'" & IDCrypto & "';"
        ' Loads only shop categories whose ID does not yet start with the prefix, using the
        ' category adapter; the rows are then read from MySQLDataset.Tables("oxcategories").
        MySQLFillDataset("oxcategories", MySQLDataAdapter_OXCategories, "", SQL, "")

        PBarFortschritt.Minimum = 0
        PBarFortschritt.Value = 0
        ' The progress range is reset to the number of shop rows just loaded.
        PBarFortschritt.Maximum = MySQLDataset.Tables("oxcategories").Rows.Count + 1

        ' The shared map is cleared, so after this handler it holds only path-matched categories.
        OXIDShopID_BPID.Clear()
        For Each aktOXCATSatz In MySQLDataset.Tables("oxcategories").Rows
            ' Rebuilds the full title path of this shop category; the "oxrootid" argument is
            ' passed through unchanged.
            Pfad = GetFullPathOXCATEGORIESTitle_SQL(aktOXCATSatz("OXID").ToString, "oxrootid")
            ' Only an exact string match counts; any difference in separators, spacing or case
            ' leaves the category unmatched.
            If NewIDCatPath.ContainsKey(Pfad) = True Then
                Protokoll.WriteEntry("Der Pfad: " & Pfad & " wurde im büro+ mit der ID: " & NewIDCatPath.Item(Pfad).ToString & " gefunden.", 999)
                ' The stored value is turned into text and then converted again on assignment to
                ' the Integer field BPID.
                aktID.BPID = NewIDCatPath.Item(Pfad).ToString
                ' Keys are the shop OXIDs, so a repeated OXID is not added a second time.
                If OXIDShopID_BPID.ContainsKey(aktOXCATSatz("OXID").ToString) = False Then
                    aktID.ShopNeuID = GenerateIDfromBPID(BPTabellenname_Auswahl.ARTIKELKATEGORIEN, aktID.BPID, IDCrypto, 1)
                    aktID.BPTabelle = "K"
                    OXIDShopID_BPID.Add(aktOXCATSatz("OXID").ToString, aktID)
                End If
            Else
                ' Unmatched categories are only reported; they get no statements and remain for
                ' the check queries or manual handling.
                Meldung = "Der Pfad: " & Pfad & " kann im büro+ in den Artikelkategorien nicht erkannt werden."
                Protokoll.WriteErrorEntry(Meldung)
                FehlerVorhanden = True
                TxtAblauf.Text = Meldung & vbNewLine & TxtAblauf.Text
            End If
            If PBarFortschritt.Maximum = PBarFortschritt.Value Then PBarFortschritt.Maximum += 1
            PBarFortschritt.Value += 1
        Next

        'es sollte dann die Liste erfasst sein.
        ' ####################################################################################

        Meldung = "4. Schritt Kategorien: SQL Befehle werden erzeugt"
        TxtAblauf.Text = Meldung & vbNewLine & TxtAblauf.Text

        ' This pass writes only the statement file and the raw file; no backup, blank template or
        ' check queries are made.
        Zieldateiname = Zielfolder & "\Kategorien_Schritt5_SQLBefehle_Vorhandene_Shopkategorien_" & TSDateinummer & ".csv"
        ' The entry count is not logged here; only failure is tested.
        If ExportSchritt4(Zieldateiname) < 0 Then
            'Es gab einen Fehler beim Export - abbrechen
            Meldung = "Fehler beim Versuch die SQL Befehlszeilen zu erportieren."
            TxtAblauf.Text = Meldung & vbNewLine & TxtAblauf.Text
            Exit Sub
        End If

        ' ####################################################################################

        Meldung = "4a. Schritt Kategorie: Rohdatentabelle für eigene SQL Statements wird generiert."
        TxtAblauf.Text = Meldung & vbNewLine & TxtAblauf.Text

        ' The raw file here covers only the path-matched categories now in the map.
        Zieldateiname = Zielfolder & "\Kategorien_Schritt5a_SQLBefehle_Vorhandene_ShopkategorienRohdaten_" & TSDateinummer & ".csv"

        ' ExportSchritt3 reads the same map that ExportSchritt4 just used.
        If ExportSchritt3(Zieldateiname) = False Then
            'Es gab einen Fehler beim Export - abbrechen
            Meldung = "Rohdatendatei konnte nicht erzeugt werden."
            TxtAblauf.Text = Meldung & vbNewLine & TxtAblauf.Text
            Exit Sub
        End If

        Meldung = "Rohdatentabelle für Datensätze, die bislang nicht zugewiesen waren wurde erzeugt." & vbNewLine
        Meldung &= "------------------------------------------------------------"
        TxtAblauf.Text = Meldung & vbNewLine & TxtAblauf.Text

        Meldung = "Kategorien SQLBefehle wurden erzeugt" & vbNewLine
        Meldung &= "------------------------------------------------------------"
        TxtAblauf.Text = Meldung & vbNewLine & TxtAblauf.Text

        ' A single warning line is shown at the top when any duplicate or unmatched path was seen;
        ' details are in the protocol.
        If FehlerVorhanden = True Then
            TxtAblauf.Text = "Es gab Fehler !!! Schauen Sie in das Protokoll !!!" & vbNewLine & TxtAblauf.Text
        End If

    End Sub

    ''' <summary>
    ''' Article counterpart of CmdSchritt4, matching by article number instead of path. Each shop
    ''' article whose ID lacks the prefix and has a non-empty oxartnum is looked up in BPArtikel by
    ''' number. A hit adds an entry under the shop OXID with a new ID derived from that BP record's
    ''' ID; a miss is logged as an error. The map is then written with ExportSchritt4 and
    ''' ExportSchritt3.
    ''' </summary>
    Private Sub CmdSchritt5_Click(sender As Object, e As EventArgs) Handles CmdSchritt5.Click
        'Jetzt geht es darum die Gegenprobe vorzunehmen - welche Artikel finden wir im Shop, die von denen, die wir von büro+ kennen abweichen.
        'Die müssen angepasst werden.
        'Zunächst also die "alten" Artikel laden
        Dim SQL As String
        Dim aktMYSQLSatz As DataRow
        Dim aktID As IDStruktur_Definition

        ' Local copy read fresh, hiding the form field, as in CmdSchritt4.
        Dim IDCrypto As String
        Dim FehlerVorhanden As Boolean = False

        Dim Zielfolder As String
        Dim Zieldateiname As String
        Dim TSDateinummer As String

        Dim aktArtNr As String


        'Die Crypto ID
        IDCrypto = StringNOTDBNull(FBGetProgrammParameter("IDCrypto", FBProgramParameterType.STRING, "APPPARAMETER", Nothing), "")

        'Ziel prüfen
        Zielfolder = TxtZielordner.Text.Trim
        If Zielfolder.EndsWith("\") Or Zielfolder.EndsWith("\") Then
            'Das \ entfernen
            Zielfolder = Strings.Left(Zielfolder, Zielfolder.Length - 1)
        End If

        If Zielfolder.Length = 0 Then
            MessageBox.Show("Kein Zielordner angegeben.")
            Exit Sub
        End If
        If Directory.Exists(Zielfolder) = False Then
            MessageBox.Show("Den Zielordner: " & TxtZielordner.Text & " gibt es nicht.")
            Exit Sub
        End If

        'Der Dateiname. Muss bei der zweiten Instanz nochmals übergeben werden.
        TSDateinummer = Format(Now, "yyyyMMdd") & "_" & Format(Now, "HH_mm_ss")

        'Prüfung durchführen. 
        'Zunächst die Artikel in der Liste laden
        TxtAblauf.Text = "Artikel aus dem Shop werden eingelesen." & vbNewLine & TxtAblauf.Text
        ' Only ID and article number are read, and only for rows not yet on the prefix.
        SQL = "Select OXID,oxartnum from oxarticles where left(oxarticles.oxid,19)<>'" & IDCrypto & "';"

        ' The rows are read back from MySQLDataset.Tables("oxarticles") below.
        MySQLFillDataset("oxarticles", MySQLDataAdapter_OXArticles, "", SQL, "")

        PBarFortschritt.Minimum = 0
        PBarFortschritt.Value = 0
        PBarFortschritt.Maximum = MySQLDataset.Tables("oxarticles").Rows.Count + 1

        ' The shared map is cleared, so it holds only number-matched articles afterwards.
        OXIDShopID_BPID.Clear()
        For Each aktMYSQLSatz In MySQLDataset.Tables("oxarticles").Rows
            ' A blank or null article number skips the row with no log entry and no error flag.
            aktArtNr = StringNOTDBNull(aktMYSQLSatz("OXARTNUM").ToString, "").Trim
            If aktArtNr <> "" Then
                'Den OXARTNUM in büro+ suchen.
                If BPArtikel.IsRanged = True Then
                    BPArtikel.CancelRange()
                End If
                ' For each article the range is cleared and First called, then the Nr index is
                ' selected; SetKey, assigning ArtNr and GotoKey perform a keyed search on that
                ' index.
                BPArtikel.First()
                ' The lookup depends on the Nr index being active before SetKey; the ID index used
                ' elsewhere would not match an article number.
                BPArtikel.Indices("Nr").Select()
                BPArtikel.SetKey()
                BPArtikel.Fields("ArtNr").AsString = aktArtNr
                ' True is taken as found, and the record pointer then sits on the BP article whose
                ' ID is read below.
                If BPArtikel.GotoKey() = True Then
                    Meldung = "Die Artikelnummer: " & aktArtNr & " wurde im büro+ gefunden - und wird mit neuer ID erfasst."
                    Protokoll.WriteEntry(Meldung, 999)

                    ' A null BP ID becomes 0, as in the map builders.
                    aktID.BPID = IntegerNotDBNull(BPArtikel.Fields("ID").Value, 0)
                    aktID.ShopNeuID = GenerateIDfromBPID(BPTabellenname_Auswahl.ARTIKEL, aktID.BPID, IDCrypto, 1)
                    aktID.BPTabelle = "A"
                    ' The key is the shop's current OXID, so the generated statements move exactly
                    ' that row and its references to the new ID.
                    OXIDShopID_BPID.Add(aktMYSQLSatz("OXID").ToString, aktID)
                Else
                    ' Articles present only in the shop are reported and left out of the map.
                    Meldung = "Die Artikelnummer: " & aktArtNr & " gibt es im Shop - nicht aber in büro+"
                    Protokoll.WriteErrorEntry(Meldung)
                    FehlerVorhanden = True
                    TxtAblauf.Text = Meldung & vbNewLine & TxtAblauf.Text
                End If
            End If
        Next

        'es sollte dann die Liste erfasst sein.
        ' ####################################################################################

        Meldung = "5. Schritt Artikel: SQL Befehle werden erzeugt"
        TxtAblauf.Text = Meldung & vbNewLine & TxtAblauf.Text

        ' The statement file is written from the number-matched map.
        Zieldateiname = Zielfolder & "\Artikel_Schritt5_SQLBefehle_Vorhandene_Shopartikel_" & TSDateinummer & ".csv"
        ' Only failure is tested; the entry count is not shown.
        If ExportSchritt4(Zieldateiname) < 0 Then
            'Es gab einen Fehler beim Export - abbrechen
            Meldung = "Fehler beim Versuch die SQL Befehlszeilen zu erportieren."
            TxtAblauf.Text = Meldung & vbNewLine & TxtAblauf.Text
            Exit Sub
        End If

        ' ####################################################################################

        Meldung = "5a. Schritt Artikel: Rohdatentabelle für eigene SQL Statements wird generiert."
        TxtAblauf.Text = Meldung & vbNewLine & TxtAblauf.Text

        ' Raw file for the same number-matched entries; the Artikel_ prefix marks it as an article
        ' file.
        Zieldateiname = Zielfolder & "\Artikel_Schritt5a_SQLBefehle_Vorhandene_ShopkategorienRohdaten_" & TSDateinummer & ".csv"

        If ExportSchritt3(Zieldateiname) = False Then
            'Es gab einen Fehler beim Export - abbrechen
            Meldung = "Rohdatendatei konnte nicht erzeugt werden."
            TxtAblauf.Text = Meldung & vbNewLine & TxtAblauf.Text
            Exit Sub
        End If

        Meldung = "Rohdatentabelle für Datensätze, die bislang nicht zugewiesen waren wurde erzeugt." & vbNewLine
        Meldung &= "------------------------------------------------------------"
        TxtAblauf.Text = Meldung & vbNewLine & TxtAblauf.Text


        Meldung = "Artikel SQLBefehle wurden erzeugt" & vbNewLine
        Meldung &= "------------------------------------------------------------"
        TxtAblauf.Text = Meldung & vbNewLine & TxtAblauf.Text

        ' The warning line appears when any shop article number was not found in BPArtikel.
        If FehlerVorhanden = True Then
            TxtAblauf.Text = "Es gab Fehler !!! Schauen Sie in das Protokoll !!!" & vbNewLine & TxtAblauf.Text
        End If

    End Sub

    'Hier der Schritt für die Hersteller, aufgebaut wie die Schritte oben.
    Private Sub CmdSchritt3_Click(sender As Object, e As EventArgs) Handles CmdSchritt3.Click

        ' Manufacturer run, in the same order as the category and article runs: backup of
        ' oxmanufacturers, map from BPAdressen via ExportHstSchritt2, raw file, blank template,
        ' statement file using the "M" block, and check queries. Any failure jumps to Abschluss.
        Dim Zielfolder As String
        Dim Zieldateiname As String
        Dim TSDateinummer As String
        Dim AnzahlDS As Integer

        'Ziel prüfen
        Zielfolder = TxtZielordner.Text.Trim
        ' Same folder normalisation and checks as the other runs.
        If Zielfolder.EndsWith("\") Or Zielfolder.EndsWith("\") Then
            'Das \ entfernen
            Zielfolder = Strings.Left(Zielfolder, Zielfolder.Length - 1)
        End If

        If Zielfolder.Length = 0 Then
            MessageBox.Show("Kein Zielordner angegeben.")
            GoTo Abschluss
        End If
        If Directory.Exists(Zielfolder) = False Then
            MessageBox.Show("Den Zielordner: " & TxtZielordner.Text & " gibt es nicht.")
            GoTo Abschluss
        End If

        'Der Dateiname. Muss bei der zweiten Instanz nochmals übergeben werden.
        TSDateinummer = Format(Now, "yyyyMMdd") & "_" & Format(Now, "HH_mm_ss")

        'Die Prozesse sichtbar machen.
        PBarFortschritt.Visible = True

        'Backup der originalen Tabellen in einem Backupverzeichnis
        'Backup der Tabelle durchführen. Hier den Dateinamen neu generieren.
        Zieldateiname = Zielfolder & "\Hersteller_Schritt1_oxmanufacturers_Originaltabelle_" & TSDateinummer & ".csv"

        'Trennlinie schreiben, wenn im Ablauf schon etwas steht.
        If TxtAblauf.Text.Trim.Length > 10 Then
            Meldung = ("####################################################" & vbNewLine)
            Meldung &= ("####################################################" & vbNewLine)
            Meldung &= ("####################################################" & vbNewLine)
            Meldung &= vbNewLine & vbNewLine
            TxtAblauf.Text = Meldung & vbNewLine & TxtAblauf.Text
        End If
        Meldung = "1. Schritt Hersteller: OXManufacturers wird zunächst gesichert..."
        TxtAblauf.Text = Meldung & vbNewLine & TxtAblauf.Text

        ' Backs up the full manufacturer table first; only -1 aborts.
        AnzahlDS = ExportSchritt1(Zieldateiname, "oxmanufacturers")
        If AnzahlDS = -1 Then
            'Es gab einen Fehler beim Export - abbrechen
            Meldung = "Fehler beim Export der Tabelle oxmanufacturers - hier wird abgebrochen."
            TxtAblauf.Text = Meldung & vbNewLine & TxtAblauf.Text
            MessageBox.Show(Meldung)
            GoTo Abschluss
        End If
        Meldung = "Tabelle: oxmanufacturers wurde korrekt exportiert." & vbNewLine
        Meldung &= AnzahlDS.ToString & " Datensätze wurden exportiert" & vbNewLine
        Meldung &= "------------------------------------------------------------"
        TxtAblauf.Text = Meldung & vbNewLine & TxtAblauf.Text

        ' ####################################################################################

        'Die OXIDs aus den Selektionsfeldern der Adressen aus büro+ sichern.

        Meldung = "2. Schritt Hersteller: OXIDs aus dem Selektionsfelder der Adressen aus büro+ werden geladen..."
        ' ExportHstSchritt2 replaces the map content with address-based entries marked "M".
        TxtAblauf.Text = Meldung & vbNewLine & TxtAblauf.Text
        'Diese Routine liest alle OXIds mit BPID aus büro+ ein. 
        If ExportHstSchritt2() = False Then
            'Es gab einen Fehler beim Export - abbrechen
            Meldung = "Fehler beim Versuch aus büro+ die OXID der Hersteller zu bekommen - hier wird abgebrochen."
            TxtAblauf.Text = Meldung & vbNewLine & TxtAblauf.Text
            GoTo Abschluss
        End If

        Meldung = "büro+ Hersteller Tabelle wurde gescannt..." & vbNewLine
        ' Counts distinct old manufacturer IDs found in the configured address field.
        Meldung &= OXIDShopID_BPID.Count.ToString & " Datensätze aus büro+ gescannt." & vbNewLine
        Meldung &= "------------------------------------------------------------"
        TxtAblauf.Text = Meldung & vbNewLine & TxtAblauf.Text

        Meldung = "3. Schritt Hersteller: Rohdatentabelle für eigene SQL Statements wird generiert."
        TxtAblauf.Text = Meldung & vbNewLine & TxtAblauf.Text

        ' The raw file lists old ID, address BP ID and new ID for each manufacturer.
        Zieldateiname = Zielfolder & "\Hersteller_Schritt2_Rohdaten_" & TSDateinummer & ".csv"

        If ExportSchritt3(Zieldateiname) = False Then
            'Es gab einen Fehler beim Export - abbrechen
            Meldung = "Fehler beim Versuch aus büro+ die OXID der Hersteller bekommen - hier wird abgebrochen."
            TxtAblauf.Text = Meldung & vbNewLine & TxtAblauf.Text
            GoTo Abschluss
        End If

        Meldung = "Rohdatentabelle wurde erzeugt." & vbNewLine
        Meldung &= "------------------------------------------------------------"
        TxtAblauf.Text = Meldung & vbNewLine & TxtAblauf.Text

        ' ####################################################################################
        Meldung = "3a. Schritt Hersteller: Blankotabelle für eigene SQL Statements wird generiert."
        TxtAblauf.Text = Meldung & vbNewLine & TxtAblauf.Text

        Zieldateiname = Zielfolder & "\Hersteller_Schritt2a_Blanko_" & TSDateinummer & ".csv"

        If ExportSchritt3a(Zieldateiname) = False Then
            'Es gab einen Fehler beim Export - abbrechen
            Meldung = "Fehler beim Versuch aus büro+ die OXID der Kategorien zu bekommen - hier wird abgebrochen."
            TxtAblauf.Text = Meldung & vbNewLine & TxtAblauf.Text
            GoTo Abschluss
        End If

        Meldung = "Blankotabelle wurde erzeugt." & vbNewLine
        Meldung &= "------------------------------------------------------------"
        TxtAblauf.Text = Meldung & vbNewLine & TxtAblauf.Text

        ' ####################################################################################

        Meldung = "4. Schritt Hersteller: SQL Befehle werden erzeugt"
        TxtAblauf.Text = Meldung & vbNewLine & TxtAblauf.Text

        ' The statement file for "M" entries holds the manufacturer and article-reference updates
        ' plus the common link-table block.
        Zieldateiname = Zielfolder & "\Hersteller_Schritt3_SQLBefehle_" & TSDateinummer & ".csv"

        ' AnzahlDS receives the entry count, or -1.
        AnzahlDS = ExportSchritt4(Zieldateiname)
        If AnzahlDS < 0 Then
            'Es gab einen Fehler beim Export - abbrechen
            Meldung = "Fehler beim Versuch die SQL Befehlszeilen zu erportieren."
            TxtAblauf.Text = Meldung & vbNewLine & TxtAblauf.Text
            GoTo Abschluss
        End If

        Meldung = "Kategorien SQLBefehle wurden erzeugt" & vbNewLine
        Meldung &= "------------------------------------------------------------"
        TxtAblauf.Text = Meldung & vbNewLine & TxtAblauf.Text

        ' ####################################################################################

        Meldung = "5. Schritt Hersteller: Gegenprobescriptbefehle werden erzeugt."
        TxtAblauf.Text = Meldung & vbNewLine & TxtAblauf.Text

        ' The check file holds the two manufacturer queries from ExportHstSchritt5.
        Zieldateiname = Zielfolder & "\Hersteller_Schritt4_Gegenprobe_" & TSDateinummer & ".csv"

        If ExportHstSchritt5(Zieldateiname) = False Then
            'Es gab einen Fehler beim Export - abbrechen
            Meldung = "Fehler beim Versuch die SQL Gegenprobebefehle zu exportieren."
            TxtAblauf.Text = Meldung & vbNewLine & TxtAblauf.Text
            GoTo Abschluss
        End If

        Meldung = "Hersteller Gegenprobebefehle wurden erzeugt" & vbNewLine
        Meldung &= "------------------------------------------------------------"
        TxtAblauf.Text = Meldung & vbNewLine & TxtAblauf.Text & vbNewLine & vbNewLine

        ' ####################################################################################

        Meldung = "Der weitere Ablauf ist wie folgt:" & vbNewLine
        ' The instructions match the category run, including batching of the statement file.
        Meldung &= "Aus der Datei der Gegenprobebefehle die SQL Statements laufen lassen und die Anzahl an gefunden Datensätzen notieren - für alle 3 SQL Befehle." & vbNewLine
        Meldung &= "Die SQL Befehle ausführen lassen - es empfiehlt sich immer nur maximal 10.000 Datensätze zu verarbeiten - gegebenenfalls die CSV Datei mit den SQL Befehlen splitten." & vbNewLine
        Meldung &= "Im Anschluß nochmals die Gegenprobebefehle laufen lassen - evtl. nicht umgeswitchte Datensätze von Hand begutachten. Das sind dann Daten, die NICHT aus büro+ stammen - die können nicht abgeändert werden." & vbNewLine
        Meldung &= "Solche Daten würden beim nächsten Sync gelöscht werden - die richtigen Daten dann übernommen werden - also OBACHT, was man tut !" & vbNewLine
        Meldung &= "DBSync laufen lassen!" & vbNewLine
        TxtAblauf.Text = Meldung & vbNewLine & TxtAblauf.Text

' Common exit; hides the progress bar.
Abschluss:
        PBarFortschritt.Visible = False

    End Sub

    ''' <summary>
    ''' Danach geht es darum die Gegenprobe der Hersteller vorzunehmen - welche Hersteller finden wir im Shop, die nicht von büro+ stammen (können). Alle anderen sind OK.
    ''' Allerdings sind diese Daten dann nicht verlinkt, ggf. auch aus Handarbeit geändert (Sie wurden z.B. überschrieben, Objekte anders angelegt...). 
    ''' Diese Daten werden von BPSync ignoriert. Hier prüfen, welche Daten es genau sind und eventuell anpassen (wobei man dann keinen Sync mehr daraus erzeugen kann / sollte) 
    ''' oder löschen.
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub CmdSchritt6_Click(sender As Object, e As EventArgs) Handles CmdSchritt6.Click
        'Jetzt geht es darum die Gegenprobe vorzunehmen - welche Hersteller finden wir im Shop, die von denen, die wir von büro+ kennen abweichen.
        'Die müssen angepasst werden.
        'Zunächst also die "alten" Hersteller laden
        Dim SQL As String
        ' Produces two files for manual manufacturer cleanup. The first lists shop manufacturers
        ' whose ID lacks the prefix, each with template updates. The second lists every BP address
        ' with its generated target ID, so the right target can be chosen by hand. Before that it
        ' deletes manufacturers with an empty ID directly in the shop database, the only statement
        ' in this form that changes shop data.
        Dim aktMYSQLSatz As DataRow                     'Hersteller

        ' Local copy read fresh from the parameters, as in the other follow-up handlers.
        Dim IDCrypto As String
        Dim FehlerVorhanden As Boolean = False

        Dim Zielfolder As String
        Dim Zieldateiname As String
        Dim TSDateinummer As String

        ' Starts empty and then collects each file's whole text before a single write.
        Dim STR As String = ""
        'Die Crypto ID
        IDCrypto = StringNOTDBNull(FBGetProgrammParameter("IDCrypto", FBProgramParameterType.STRING, "APPPARAMETER", Nothing), "")

        'Ziel prüfen
        Zielfolder = TxtZielordner.Text.Trim
        If Zielfolder.EndsWith("\") Or Zielfolder.EndsWith("\") Then
            'Das \ entfernen
            Zielfolder = Strings.Left(Zielfolder, Zielfolder.Length - 1)
        End If

        If Zielfolder.Length = 0 Then
            MessageBox.Show("Kein Zielordner angegeben.")
            Exit Sub
        End If
        If Directory.Exists(Zielfolder) = False Then
            MessageBox.Show("Den Zielordner: " & TxtZielordner.Text & " gibt es nicht.")
            Exit Sub
        End If

        'Der Dateiname. Muss bei der zweiten Instanz nochmals übergeben werden.
        TSDateinummer = Format(Now, "yyyyMMdd") & "_" & Format(Now, "HH_mm_ss")

        'Prüfung durchführen. 
        'Zunächst die Hersteller in der Liste laden
        TxtAblauf.Text = "Hersteller aus dem Shop werden eingelesen." & vbNewLine & TxtAblauf.Text
        'Zunächst einmal die Null raus.
        SQL = "Delete from oxmanufacturers where oxmanufacturers.oxid='';"
        ' Runs immediately against the shop, before the listing query, so rows with an empty oxid
        ' never appear in the list.
        MySQLExecuteSQLNonQuery(SQL, False)

        ' The title is read along with the ID, so each list entry can be recognised by name.
        SQL = "Select OXID,oxtitle from oxmanufacturers where left(oxmanufacturers.oxid,19)<>'" & IDCrypto & "';"

        MySQLFillDataset("oxmanufacturers", MySQLDataAdapter_oxmanufacturers, "", SQL, "")

        PBarFortschritt.Minimum = 0
        PBarFortschritt.Value = 0
        PBarFortschritt.Maximum = MySQLDataset.Tables("oxmanufacturers").Rows.Count + 1

        ' The map is emptied and not refilled here; this handler writes its files directly from
        ' the query rows and the BP addresses.
        OXIDShopID_BPID.Clear()

        'Liste zur visuellen manuellen Prüfung bauen
        Zieldateiname = Zielfolder & "\Schritt6_Hersteller_prüfen_" & TSDateinummer & ".csv"
        ' Header line of the review list.
        STR = "In dieser Liste sind alle Hersteller aufgelistet, deren ID nicht mit der Crypto-ID anfängt..." & vbNewLine
        ' Numbering starts at 1, matching the "# n" entry lines of ExportSchritt4.
        Dim schleifenzaehler As Integer = 1
        For Each aktMYSQLSatz In MySQLDataset.Tables("oxmanufacturers").Rows
            ' Per manufacturer: a numbered line, a line with ID and title, and two update lines.
            ' The target in both updates is the same fixed literal 'aaaaaaaa' in every entry, so
            ' these lines are templates to be edited with the right target from the address list,
            ' not ready-to-run updates.
            STR &= "# " & schleifenzaehler.ToString & vbNewLine
            STR &= "#   " & aktMYSQLSatz("oxid").ToString & ", " & aktMYSQLSatz("oxtitle").ToString & vbNewLine
            ' Like the "M" block of ExportSchritt4, the manufacturer row and the article
            ' references are switched as a pair.
            STR &= "update oxmanufacturers set oxid='aaaaaaaa' where oxid='" & aktMYSQLSatz("oxid").ToString & "';" & vbNewLine
            STR &= "update oxarticles set oxmanufacturerid='aaaaaaaa' where oxmanufacturerid='" & aktMYSQLSatz("oxid").ToString & "';" & vbNewLine
            schleifenzaehler += 1
        Next
        STR &= vbNewLine
        ' Written with append True: if a file with this name already exists, the text goes to its
        ' end instead of replacing it.
        My.Computer.FileSystem.WriteAllText(Zieldateiname, STR, True)

        'Alternative: Anhand der büro+ Adresstabelle eine Liste füllen mit ID, AdrNr, Suchbegriff sowie der Ziel-ID
        'Mehrdeutigkeiten können hier beachtet werden.
        BPAdressen.CancelRange()
        If BPAdressen.IsRanged = True Then
        End If
        ' The loop below reads address records from the current position until Eof.
        BPAdressen.First()
        BPAdressen.Indices("Nr").Select()

        'Dateiname
        Zieldateiname = Zielfolder & "\Schritt6_Hersteller_Büro+Adressen_ID_" & TSDateinummer & ".csv"
        ' Comma-separated header. No filter is applied, so the file holds every address record,
        ' not only manufacturers.
        STR = "ID,AdrNr,SuchBeg,Zielid" & vbNewLine
        Do Until BPAdressen.Eof = True
            ' For each address: ID, AdrNr, Suchbeg and the ID that GenerateIDfromBPID returns for
            ' it, using the same HERSTELLER selector and constant 1 as ExportHstSchritt2. CLng
            ' converts the field value for the call.
            STR &= StringNOTDBNull(BPAdressen.Fields("ID").Value, "") & "," & StringNOTDBNull(BPAdressen.Fields("AdrNr").Text, "") & "," & StringNOTDBNull(BPAdressen.Fields("Suchbeg").Text, "") & "," & GenerateIDfromBPID(BPTabellenname_Auswahl.HERSTELLER, CLng(BPAdressen.Fields("ID").Value), IDCrypto, 1) & vbNewLine
            BPAdressen.Next()
        Loop
        STR &= vbNewLine
        ' Also appended, with the same effect on an existing file as the review list above.
        My.Computer.FileSystem.WriteAllText(Zieldateiname, STR, True)

        ' The log entry is written after both files exist.
        Meldung = "Hersteller Korrektur SQLBefehle wurden erzeugt" & vbNewLine
        Meldung &= "------------------------------------------------------------"
        TxtAblauf.Text = Meldung & vbNewLine & TxtAblauf.Text

        If FehlerVorhanden = True Then
            TxtAblauf.Text = "Es gab Fehler !!! Schauen Sie in das Protokoll !!!" & vbNewLine & TxtAblauf.Text
        End If

    End Sub

    ''' <summary>
    ''' One map value. BPID is the BP record ID that the new ID is derived from; BPTabelle is one
    ''' letter, "K", "A" or "M" as set by the map builders, which the exports use to choose
    ''' statement blocks and filter lines; ShopNeuID is the generated target ID. The old shop ID is
    ''' the map key, not part of this structure.
    ''' </summary>
    Public Structure IDStruktur_Definition
        ''' <summary>
        ''' Filled from the BP ID field, or 0 when that field is null; CmdSchritt4 assigns it from a
        ''' path lookup value converted to Integer.
        ''' </summary>
        Public BPID As Integer
        ''' <summary>
        ''' Any value other than "K", "A" or "M" is skipped by ExportSchritt3 and ExportSchritt3a
        ''' and gets only the common block in ExportSchritt4.
        ''' </summary>
        Public BPTabelle As String
        ''' <summary>
        ''' The value written as the new ID in every generated statement and file line for this
        ''' entry.
        ''' </summary>
        Public ShopNeuID As String
    End Structure

End Class
