' Prepares the sync form when it opens, keeps two status grids (articles and orders) in step with
' local and shop data, and saves a setting when the form closes. On Shown, all background-worker
' states are reset and DGVEinstellen rebuilds the grids before any status message is written. One
' MySQL availability check then decides which controls are enabled and whether setup stops early.
' Licensed features are checked against the shop schema and switched off in memory when a table or
' field is missing. Intervals and auto-start settings are loaded last, and the timer handler may
' be run once at the end.
Imports BpNT

Imports PureComponents.EntrySet.Lists
Imports PureComponents.EntrySet.Charts
Imports PureComponents.EntrySet.Common
Imports PureComponents.EntrySet.Editors
Imports PureComponents.EntrySet.ComponentModel

Imports System.Threading

Partial Public Class FrmAbgleich
    Inherits System.Windows.Forms.Form

    Private Sub FrmAbgleich_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        ' The checkbox state is saved first, so it is persisted before the main form's background,
        ' menu and status bar are restored.
        FBSetProgrammParameter("MEDIAABARBEITEN", FBProgramParameterType.BOOLEAN, ChkMediaabarbeiten.Checked, "APPPARAMETER", Nothing)
        ' Any error while reloading the background image is swallowed, so the menu and status bar
        ' below are still restored.
        Try
            FrmHauptForm.Hintergrundbild_laden()
        Catch ex As Exception

        End Try

        FrmHauptForm.MenueDarstellung(True, False)
        FrmHauptForm.Statusbar_Eintragen()
    End Sub

    Private Sub FrmAbgleich_Resize(sender As Object, e As EventArgs) Handles Me.Resize
    End Sub


    ''' <summary>
    ''' Runs the whole start-up sequence; the early Exit Sub paths leave the later steps undone,
    ''' including status bar texts, intervals, auto-start and enabling the close menu item.
    ''' </summary>
    Private Sub FrmAbgleich_Shown(sender As Object, e As EventArgs) Handles Me.Shown
        Dim MySQL_Tabelleverfügbar As Boolean

        Dim FTPUseQueue As Boolean

        ' Uses the hash variant of the parameter getter, unlike the FBGetProgrammParameter calls
        ' further down; the value only decides whether the FTP queue controls are shown.
        FTPUseQueue = FBHashGetProgrammParameter("FTPUSEQUEUE", FBProgramParameterType.BOOLEAN)

        Cursor.Current = Cursors.WaitCursor

        ' All ten worker states, four download and six upload, start as AUS every time the form is
        ' shown.
        BGWDown_Bestellungstatus_Status = BGW_Status.AUS
        BGWDown_Versandstatus_Status = BGW_Status.AUS
        BGWDown_Order_Status = BGW_Status.AUS
        BGWDown_Adresse_Status = BGW_Status.AUS

        BGWUP_Adresse_Status = BGW_Status.AUS
        BGWUP_Artikel_Status = BGW_Status.AUS
        BGWUP_Hersteller_Status = BGW_Status.AUS
        BGWUP_IndivPreise_Status = BGW_Status.AUS
        BGWUP_LagerundUmsatz_Status = BGW_Status.AUS
        BGWUP_ArtikelKategorien_Status = BGW_Status.AUS

        ' Grid tables and columns must exist before the first call to Abgleich_DGVStatus_Eintragen
        ' below, and before DGVSync_Status_Setzen writes the status rows.
        DGVEinstellen()

        ' This single check drives the shop count query, the enabled state of five controls, and
        ' the early exit further down.
        MySQL_Tabelleverfügbar = Mysql_CheckTableState()
        If MySQL_Tabelleverfügbar Then
            DGVSync_Status_Setzen(True, True)
        End If
        PBarFortschritt.Value = 0
        LblFortschritt.Enabled = MySQL_Tabelleverfügbar
        ChkZeitautomatikDownload.Enabled = MySQL_Tabelleverfügbar
        ChkZeitautomatikUpload.Enabled = MySQL_Tabelleverfügbar
        CmdSyncBestellungen.Enabled = MySQL_Tabelleverfügbar
        CmdSyncUpload.Enabled = MySQL_Tabelleverfügbar

        ' Two rounds of a 50 ms sleep plus DoEvents give pending UI messages about 100 ms to be
        ' processed before the wait cursor is reset.
        For iny As Integer = 1 To 2
            Thread.Sleep(50)
            Application.DoEvents()
        Next

        Cursor.Current = Cursors.Default

        ' Without the table, a red message goes to both grids and the media checkbox is unticked
        ' and disabled; nothing after this point runs.
        If MySQL_Tabelleverfügbar = False Then
            Call Abgleich_DGVStatus_Eintragen(DGVStatustabelle.BESTELLUNG, "Keine Verbindung zur MySQL Datenbanktabelle", Meldungsfarbe.rot)
            Call Abgleich_DGVStatus_Eintragen(DGVStatustabelle.ARTIKEL, "Keine Verbindung zur MySQL Datenbanktabelle", Meldungsfarbe.rot)
            ChkMediaabarbeiten.Enabled = False
            ChkMediaabarbeiten.Checked = False
            Exit Sub
        End If

        ' Each missing Enterprise table writes a red message to both grids, logs an error and
        ' clears the licence flag for this session. If both tables are missing, two separate
        ' messages appear. The outer condition is evaluated once, so the oxshopid field check
        ' below still runs after the flag has been cleared.
        If CSProgrammLizenz.EnterpriseEdition Then
            'Prüfen ob Tabellen 'oxcategories2shop' und 'oxarticles2shop' vorhanden
            If MySQLExistsTable("oxcategories2shop") = False Then
                Meldung = "Die Lizenz beinhaltet die OXID Enterprise Version - die notwendige Tabelle: oxcategories2shop kann aber nicht gefunden werden. " & _
                          "Die Enterprise Lizenz wird nicht verwendet."
                Call Abgleich_DGVStatus_Eintragen(DGVStatustabelle.BESTELLUNG, Meldung, Meldungsfarbe.rot)
                Call Abgleich_DGVStatus_Eintragen(DGVStatustabelle.ARTIKEL, Meldung, Meldungsfarbe.rot)
                Protokoll.WriteErrorEntry(Meldung)
                CSProgrammLizenz.EnterpriseEdition = False
            End If


            If MySQLExistsTable("oxarticles2shop") = False Then
                Meldung = "Die Lizenz beinhaltet die OXID Enterprise Version - die notwendige Tabelle: oxarticles2shop kann aber nicht gefunden werden. " & _
                          "Die Enterprise Lizenz wird nicht verwendet."
                Call Abgleich_DGVStatus_Eintragen(DGVStatustabelle.BESTELLUNG, Meldung, Meldungsfarbe.rot)
                Call Abgleich_DGVStatus_Eintragen(DGVStatustabelle.ARTIKEL, Meldung, Meldungsfarbe.rot)
                Protokoll.WriteErrorEntry(Meldung)
                CSProgrammLizenz.EnterpriseEdition = False
            End If

            'Prüfen ob Tabellenfeld 'oxobject2category.oxshopid' vorhanden
            ' nicht vorhanden -> normale OXID Shopversion erkannt

            If MySQLFieldExists("oxobject2category", "oxshopid") = False Then
                oxshopid_in_oxobject2category_vorhanden = False
            Else
                oxshopid_in_oxobject2category_vorhanden = True
            End If

        End If 'If CSProgrammLizenz.EnterpriseEdition Then

        'bei Staffelpreise auch andere Kundengruppen
        'Prüfen ob Tabellenfeld 'oxprice2article.netgroupid' vorhanden
        If CSProgrammLizenz.StaffelpreiseKundengruppen Then
            ' Same pattern as the Enterprise checks: when the netgroupid field is missing, a
            ' message goes to both grids, an error is logged and the licence flag is cleared in
            ' memory.
            If MySQLFieldExists("oxprice2article", "netgroupid") = False Then
                Meldung = "Die Lizenz beinhaltet das Modul: 'Staffelpreise auch für weitere Kundengruppen' - das " & _
                          "notwendige Feld 'netgroupid' in der Tabelle 'oxprice2article' wurde aber nicht gefunden. " & _
                          "Die Lizenzerweiterung wird deaktiviert."
                Call Abgleich_DGVStatus_Eintragen(DGVStatustabelle.BESTELLUNG, Meldung, Meldungsfarbe.rot)
                Call Abgleich_DGVStatus_Eintragen(DGVStatustabelle.ARTIKEL, Meldung, Meldungsfarbe.rot)
                Protokoll.WriteErrorEntry(Meldung)
                CSProgrammLizenz.StaffelpreiseKundengruppen = False
            End If
        End If

        Statusleiste_Webshoplink.Text = FBGetProgrammParameter("Shopadresse", FBProgramParameterType.STRING, "APPPARAMETER", Nothing).ToString
        Statusleiste_Webshoplink.Visible = True

        Statusleiste_Programmversion.Text = GetProgrammversion(False)
        Statusleiste_Programmversion.Visible = True

        NoSyncAttributesLanguages = FBGetProgrammParameter("NoSyncAttributesLanguages", FBProgramParameterType.BOOLEAN, "APPPARAMETER", Nothing)

        'Anzahl hinterlegter Sprachen laden --> oxobject2attribute enthält Anzahl + 1
        'Es wird hier "oxobject2attribute" genutzt --> da OXMASTER_ID hier nicht besetzt wird
        For i As Integer = 1 To 30 'bis zu 30 Sprachen prüfen!
            ' Counts consecutive OXVALUE_n fields and stops at the first gap. Example: OXVALUE_1
            ' to OXVALUE_3 exist and OXVALUE_4 does not, giving 3. If OXVALUE_1 is missing, the
            ' variable is not assigned here at all.
            If MySQLFieldExists("oxobject2attribute", "OXVALUE_" & i.ToString) Then
                Anzahl_Sprachen_Im_Shop_Attribute = i
            Else
                Exit For
            End If
        Next

        DublettenButton_Anzeigen()

        DGVBildanzeige(DGVSyncBestellungen, -1)
        DGVBildanzeige(DGVSyncUpload, -1)

        'Datenbanksync korrigierend prüfen/ausführen
        Call DBSyncCheck()
        ' DBSyncCheck always runs first; the dbsync start parameter then additionally triggers the
        ' button's click handler programmatically.
        If ProgrammStartParameter = "dbsync" Then
            CmdDBSync.PerformClick()
        End If

        '----------------------------------------------
        'Status und Interval setzen
        '----------------------------------------------

        IntervallBestellungAbgleich = FBGetProgrammParameter("IntervallBestellungabgleich", FBProgramParameterType.DOUBLE, "APPPARAMETER", Nothing)
        ' An interval of 0 replaces the checkbox text and disables it, overriding the enabled
        ' state set earlier. In both cases the sync state starts as AUS.
        If IntervallBestellungAbgleich = 0 Then
            ChkZeitautomatikDownload.Text = "Abgleichintervall 0 Min hinterlegt - Automatik nicht möglich!"
            ChkZeitautomatikDownload.Enabled = False
        Else
            ChkZeitautomatikDownload.Enabled = True
        End If
        Status_BestellungAbgleich = Abgleich_Status.AUS

        IntervallArtikelAbgleich = FBGetProgrammParameter("IntervallArtikelabgleich", FBProgramParameterType.DOUBLE, "APPPARAMETER", Nothing)
        If IntervallArtikelAbgleich = 0 Then
            ChkZeitautomatikUpload.Text = "Abgleichintervall 0 Min hinterlegt - Automatik nicht möglich!"
            ChkZeitautomatikUpload.Enabled = False
        Else
            ChkZeitautomatikUpload.Enabled = True
        End If
        Status_Artikelabgleich = Abgleich_Status.AUS

        'Protokollierung--------
        If Protokoll_Protokollierstufe = 10 Then
            ToolStripMenuItemMaximaleProtokollierung.Checked = True
        Else
            ToolStripMenuItemMaximaleProtokollierung.Checked = False
        End If
        '----------------------
        'FTP Queue Controls verstecken wenn 'FTPUseQueue' nicht true
        If FTPUseQueue Then
            LblFTPQueue_Count.Visible = True
            ChkMediaabarbeiten.Visible = True
            ' If the queue count cannot be read, the method ends here, so the media checkbox is
            ' not restored, auto-start is not applied and the close menu item is not enabled.
            Try
                LblFTPQueue_Count.Text = "Uploaddateien: " & FTPQueueGetRecordCount().ToString
            Catch ex As Exception
                'Hier wird FBGetProgrammParameter vom Start der Anwendung genutzt
                'Wenn beim ersten Start Änderungen in "FrmSettings" vorgenommen werden, existiert "ShopConnect.mdb" noch nicht
                Exit Sub
            End Try
        Else
            LblFTPQueue_Count.Visible = False
            ChkMediaabarbeiten.Visible = False
        End If
        ' The stored media setting is read with False passed as the fallback value; it is written
        ' back on FormClosing.
        ChkMediaabarbeiten.Checked = BooleanNotDBnull(FBGetProgrammParameter("MEDIAABARBEITEN", FBProgramParameterType.BOOLEAN, "APPPARAMETER", Nothing), False)

        ' The start parameter /noAuto keeps both time automations off; they can be ticked by hand.
        If CBool(FBGetProgrammParameter("AutoStartArtikelabgleich", FBProgramParameterType.BOOLEAN, "APPPARAMETER", Nothing)) = True AndAlso ProgrammStartParameter <> "noauto" Then
            ' WARTEND marks the article sync as pending, for the timer handler to pick up.
            ChkZeitautomatikUpload.Checked = True
            Status_Artikelabgleich = Abgleich_Status.WARTEND 'Wird über den Timer ausgelöst
        End If

        ' Order auto-start additionally requires a positive interval; its state becomes WARTEND,
        ' for the timer handler to pick up.
        If CBool(FBGetProgrammParameter("AutoStartBestellungabgleich", FBProgramParameterType.BOOLEAN, "APPPARAMETER", Nothing)) And (IntervallBestellungAbgleich > 0) AndAlso ProgrammStartParameter <> "noauto" Then
            ChkZeitautomatikDownload.Checked = True
            Status_BestellungAbgleich = Abgleich_Status.WARTEND 'Wird über den Timer ausgelöst
        End If

        ' The close menu item is enabled only when start-up reaches this point.
        ToolStripMenuItemSchliessen.Enabled = True

        ' Calls the timer handler once directly when either automation is ticked, rather than
        ' waiting for the first timer interval.
        If (ChkZeitautomatikUpload.Checked) Or (ChkZeitautomatikDownload.Checked) Then
            'Erst Bestellungen - dann Artikel
            TimerAbgleichen_Tick(Me, New EventArgs)
        End If

    End Sub

    ''' <summary>
    ''' Writes summary counts into the status rows of the two grids; each flag selects one grid, so
    ''' a caller can refresh just one of them.
    ''' </summary>
    Sub DGVSync_Status_Setzen(Optional ArtAnzahl As Boolean = True,
                              Optional BstAnzahl As Boolean = True)

        Dim AnzBest As Integer
        Dim BestSync As Integer
        Dim SQLQuery As String

        If ArtAnzahl = True Then
            ' Any active range on the local article and category tables is cancelled before their
            ' RecordCount is read below.
            If BPArtikel.IsRanged() = True Then
                BPArtikel.CancelRange()
            End If

            If BPArtikelkategorien.IsRanged() = True Then
                BPArtikelkategorien.CancelRange()
            End If

            Try
                ' The shop count comes first and the local count second, for example "120 von 150
                ' Artikel im Shop, 10 von 12 Artikelkategorien im Shop ". A failure in any of the
                ' four counts replaces the whole text with the fixed fallback.
                Meldung = MySQLGetRecordcount("oxarticles", "").ToString & " von " & BPArtikel.RecordCount.ToString & " Artikel im Shop, "
                Meldung += MySQLGetRecordcount("oxcategories", "").ToString & " von " & BPArtikelkategorien.RecordCount.ToString & " Artikelkategorien im Shop "

                DGVSyncUpload.StatusRowText = Meldung

            Catch ex As Exception
                DGVSyncUpload.StatusRowText = "Kann Artikelanzahl im Shop nicht ermitteln."

            End Try
        End If

        If BstAnzahl = True Then
            ' The right outer join keeps every row of oxorder, and the null filter leaves only
            ' orders with no matching oxid in shopconnect; those are counted as not yet
            ' synchronised.
            SQLQuery = "SELECT count(*) as anz, shopconnect.oxid, oxorder.oxid "
            SQLQuery += " FROM shopconnect "
            SQLQuery += " RIGHT OUTER JOIN oxorder ON (shopconnect.oxid = oxorder.oxid)"
            SQLQuery += " WHERE "
            SQLQuery += " shopconnect.oxid is null;"

            Try
                AnzBest = MySQLGetRecordcount("oxorder", "")
                BestSync = MySQLGetLongVALUE(SQLQuery)
                ' Example: 50 orders in oxorder, 45 of them present in shopconnect, gives "50
                ' Bestellungen im Shop, davon sind 5 noch nicht synchronisiert."
                DGVSyncBestellungen.StatusRowText = AnzBest.ToString & " Bestellungen im Shop, davon sind " & BestSync.ToString & " noch nicht synchronisiert."

            Catch ex As Exception
                DGVSyncBestellungen.StatusRowText = "Kann Bestellunganzahl im Shop nicht ermitteln."

            End Try
        End If
    End Sub

    ''' <summary>
    ''' Rebuilds both status tables and both grids' column sets from scratch, so it can be called
    ''' again; each call discards all status rows entered before.
    ''' </summary>
    Sub DGVEinstellen()
        Dim ColumnBestellungen As PureComponents.EntrySet.Lists.LightGridColumn
        Dim ColumnArtikel As PureComponents.EntrySet.Lists.LightGridColumn

        'Tabelleneinstellungen vorab setzen-----------
        '---------------------------------------------
        'Wenn noch Daten drin sind, werden nachher die Spalten doppelt angelegt. Daher:
        If DGVStatusDataset.Tables.Contains("ARTIKEL") Then
            DGVStatusDataset.Tables.Remove("ARTIKEL")
        End If
        If DGVStatusDataset.Tables.Contains("BESTELLUNGEN") Then
            DGVStatusDataset.Tables.Remove("BESTELLUNGEN")
        End If

        ' After the removals above this condition is always true, so both tables are always
        ' recreated with the same four columns.
        If DGVStatusDataset.Tables.Contains("ARTIKEL") = False Then
            DGVStatusDataset.Tables.Add("ARTIKEL")
            Dim ColumnID As DataColumn = DGVStatusDataset.Tables("ARTIKEL").Columns.Add("ID",
                                                                                        GetType(System.Int32))
            ' The auto-increment ID numbers status rows 1, 2, 3 in insertion order; the hidden ID
            ' column sorted ascending keeps the grid showing them in that order.
            ColumnID.AutoIncrement = True
            ColumnID.AutoIncrementSeed = 1
            ColumnID.AutoIncrementStep = 1
            ' Columns added without a type default to String.
            DGVStatusDataset.Tables("ARTIKEL").Columns.Add("UHRZEIT")
            DGVStatusDataset.Tables("ARTIKEL").Columns.Add("EREIGNIS")
            DGVStatusDataset.Tables("ARTIKEL").Columns.Add("FEHLERSTATUS")
        End If

        If DGVStatusDataset.Tables.Contains("BESTELLUNGEN") = False Then
            DGVStatusDataset.Tables.Add("BESTELLUNGEN")
            Dim ColumnID As DataColumn = DGVStatusDataset.Tables("BESTELLUNGEN").Columns.Add("ID",
                                                                                            GetType(System.Int32))
            ColumnID.AutoIncrement = True
            ColumnID.AutoIncrementSeed = 1
            ColumnID.AutoIncrementStep = 1

            DGVStatusDataset.Tables("BESTELLUNGEN").Columns.Add("UHRZEIT")
            DGVStatusDataset.Tables("BESTELLUNGEN").Columns.Add("EREIGNIS")
            DGVStatusDataset.Tables("BESTELLUNGEN").Columns.Add("FEHLERSTATUS")

        End If

        ' Both grids are read-only, select full rows and always show the status row that
        ' DGVSync_Status_Setzen fills.
        DGVSyncUpload.ShowFilterRow = False

        DGVSyncUpload.ShowFxRow = False
        DGVSyncUpload.ShowGridHeader = True
        DGVSyncUpload.ShowTotalRow = False
        DGVSyncUpload.ShowAlternateRows = True
        DGVSyncUpload.ShowInsertRow = False
        DGVSyncUpload.ShowSelectedCellBorder = False
        DGVSyncUpload.ShowStatusRow = True
        DGVSyncUpload.ShowListNavigator = False
        DGVSyncUpload.ShowRowHeader = False

        DGVSyncUpload.AllowColumnWidthChange = True
        DGVSyncUpload.AllowSorting = True
        DGVSyncUpload.AllowRowHeightChange = True
        DGVSyncUpload.AllowFixedColumnChange = False

        DGVSyncUpload.AllowBanding = False
        DGVSyncUpload.AllowEditing = False

        DGVSyncUpload.SelectionMode = LightGridSelectionMode.FullRow
        DGVSyncUpload.Style.ListStyle.TrackingMode = LightGridTrackingMode.RowTracking
        DGVSyncUpload.StatusRowMode = LightGridStatusRowMode.ShowAlways
        DGVSyncUpload.HeaderText = "Artikel"

        DGVSyncUpload.Style.ListStyle.AlternatingRowBackColor = Color.LightYellow
        DGVSyncUpload.Style.ListStyle.RowHeight = 30
        ' Both grids share the same image list, which the FEHLERSTATUS column's ImageIndex refers
        ' to.
        DGVSyncUpload.ImageList = ImageListDGVFarben

        '------------------------------------------------------------
        'DGVBestellungen
        '------------------------------------------------------------
        DGVSyncBestellungen.ShowFilterRow = False
        DGVSyncBestellungen.ShowFxRow = False
        DGVSyncBestellungen.ShowGridHeader = True
        DGVSyncBestellungen.ShowTotalRow = False
        DGVSyncBestellungen.ShowAlternateRows = True
        DGVSyncBestellungen.ShowInsertRow = False
        DGVSyncBestellungen.ShowSelectedCellBorder = False
        DGVSyncBestellungen.ShowStatusRow = True
        DGVSyncBestellungen.ShowListNavigator = False
        DGVSyncBestellungen.ShowRowHeader = False

        DGVSyncBestellungen.AllowColumnWidthChange = True
        DGVSyncBestellungen.AllowSorting = True
        DGVSyncBestellungen.AllowRowHeightChange = True
        DGVSyncBestellungen.AllowFixedColumnChange = False

        DGVSyncBestellungen.AllowBanding = False
        DGVSyncBestellungen.AllowEditing = False

        DGVSyncBestellungen.SelectionMode = LightGridSelectionMode.FullRow
        DGVSyncBestellungen.Style.ListStyle.TrackingMode = LightGridTrackingMode.RowTracking
        DGVSyncBestellungen.StatusRowMode = LightGridStatusRowMode.ShowAlways

        DGVSyncBestellungen.HeaderText = "Bestellungen"

        DGVSyncBestellungen.Style.ListStyle.AlternatingRowBackColor = Color.LightYellow
        DGVSyncBestellungen.Style.ListStyle.RowHeight = 30
        DGVSyncBestellungen.ImageList = ImageListDGVFarben

        '---------------------------------------------
        'Spalten leeren vor Neudefinition - wegen anderer Anzahl an Spalten
        DGVSyncUpload.Columns.Clear()
        DGVSyncBestellungen.Columns.Clear()

        '-----------------------------------------
        'Tabellenspalten einstellen---------------
        '-----------------------------------------
        'DGVArtikel----------------------
        ColumnArtikel = New PureComponents.EntrySet.Lists.LightGridColumn("ID")
        ColumnArtikel.AllowFilterMenu = False
        ColumnArtikel.Width = 1
        ColumnArtikel.DataType = PureComponents.EntrySet.Lists.LightGridColumnDataType.Numeric
        ColumnArtikel.ColumnBinding.ValueMember = "ID"
        ColumnArtikel.ColumnBinding.DisplayMember = "ID"
        ColumnArtikel.Text = "ID"
        ColumnArtikel.IsSorted = True
        ColumnArtikel.Visible = False
        ColumnArtikel.LastSortState = SortDirection.Ascending
        DGVSyncUpload.Columns.Add(ColumnArtikel)

        ColumnArtikel = New PureComponents.EntrySet.Lists.LightGridColumn("UHRZEIT")
        ColumnArtikel.AllowFilterMenu = False
        ColumnArtikel.Width = 60
        ColumnArtikel.DataType = PureComponents.EntrySet.Lists.LightGridColumnDataType.DefaultByName
        ColumnArtikel.ColumnBinding.ValueMember = "UHRZEIT"
        ColumnArtikel.ColumnBinding.DisplayMember = "UHRZEIT"
        ColumnArtikel.Text = "UHRZEIT"
        ColumnArtikel.IsSorted = False
        ColumnArtikel.LastSortState = PureComponents.EntrySet.Lists.SortDirection.Ascending

        DGVSyncUpload.Columns.Add(ColumnArtikel)

        ColumnArtikel = New PureComponents.EntrySet.Lists.LightGridColumn("EREIGNIS")
        ColumnArtikel.AllowFilterMenu = False
        ColumnArtikel.Width = 600
        ColumnArtikel.DataType = PureComponents.EntrySet.Lists.LightGridColumnDataType.DefaultByName
        ColumnArtikel.ColumnBinding.ValueMember = "EREIGNIS"
        ColumnArtikel.ColumnBinding.DisplayMember = "EREIGNIS"
        ColumnArtikel.Text = "EREIGNIS"

        DGVSyncUpload.Columns.Add(ColumnArtikel)

        ' FEHLERSTATUS is hidden but still bound, so the value stays in the row data.
        ColumnArtikel = New PureComponents.EntrySet.Lists.LightGridColumn("FEHLERSTATUS")
        ColumnArtikel.AllowFilterMenu = False
        ColumnArtikel.Width = 10
        ColumnArtikel.DataType = PureComponents.EntrySet.Lists.LightGridColumnDataType.DefaultByName
        ColumnArtikel.ColumnBinding.ValueMember = "FEHLERSTATUS"
        ColumnArtikel.ColumnBinding.DisplayMember = "FEHLERSTATUS"
        ColumnArtikel.Text = "FEHLERSTATUS"
        ColumnArtikel.Visible = False

        ColumnArtikel.ImageIndex = 0 'Ermitteln -- gruen 1 - rot 0
        DGVSyncUpload.Columns.Add(ColumnArtikel)

        'DGVBestellungen-----------------
        ColumnBestellungen = New PureComponents.EntrySet.Lists.LightGridColumn("ID")
        ColumnBestellungen.AllowFilterMenu = False
        ColumnBestellungen.Width = 1
        ColumnBestellungen.DataType = PureComponents.EntrySet.Lists.LightGridColumnDataType.Numeric
        ColumnBestellungen.ColumnBinding.ValueMember = "ID"
        ColumnBestellungen.ColumnBinding.DisplayMember = "ID"
        ColumnBestellungen.Text = "ID"
        ColumnBestellungen.IsSorted = True
        ColumnBestellungen.Visible = False
        ColumnBestellungen.LastSortState = SortDirection.Ascending
        DGVSyncBestellungen.Columns.Add(ColumnBestellungen)

        ColumnBestellungen = New PureComponents.EntrySet.Lists.LightGridColumn("UHRZEIT")
        ColumnBestellungen.AllowFilterMenu = False
        ColumnBestellungen.Width = 60
        ColumnBestellungen.DataType = PureComponents.EntrySet.Lists.LightGridColumnDataType.DefaultByName
        ColumnBestellungen.ColumnBinding.ValueMember = "UHRZEIT"
        ColumnBestellungen.ColumnBinding.DisplayMember = "UHRZEIT"
        ColumnBestellungen.Text = "UHRZEIT"
        ColumnBestellungen.IsSorted = False
        ColumnBestellungen.LastSortState = PureComponents.EntrySet.Lists.SortDirection.Ascending

        DGVSyncBestellungen.Columns.Add(ColumnBestellungen)

        ColumnBestellungen = New PureComponents.EntrySet.Lists.LightGridColumn("EREIGNIS")
        ColumnBestellungen.AllowFilterMenu = False
        ColumnBestellungen.Width = 600
        ColumnBestellungen.DataType = PureComponents.EntrySet.Lists.LightGridColumnDataType.DefaultByName
        ColumnBestellungen.ColumnBinding.ValueMember = "EREIGNIS"
        ColumnBestellungen.ColumnBinding.DisplayMember = "EREIGNIS"
        ColumnBestellungen.Text = "EREIGNIS"

        DGVSyncBestellungen.Columns.Add(ColumnBestellungen)

        ColumnBestellungen = New PureComponents.EntrySet.Lists.LightGridColumn("FEHLERSTATUS")
        ColumnBestellungen.AllowFilterMenu = False
        ColumnBestellungen.Width = 10
        ColumnBestellungen.DataType = PureComponents.EntrySet.Lists.LightGridColumnDataType.DefaultByName
        ColumnBestellungen.ColumnBinding.ValueMember = "FEHLERSTATUS"
        ColumnBestellungen.ColumnBinding.DisplayMember = "FEHLERSTATUS"
        ColumnBestellungen.Text = "FEHLERSTATUS"
        ColumnBestellungen.Visible = False

        ColumnBestellungen.ImageIndex = 0 'Ermitteln -- gruen 1 - rot 0
        DGVSyncBestellungen.Columns.Add(ColumnBestellungen)

        'Datasets zuweisen
        DGVSyncUpload.DataSource = DGVStatusDataset.Tables("ARTIKEL")
        DGVSyncBestellungen.DataSource = DGVStatusDataset.Tables("BESTELLUNGEN")

    End Sub


End Class
