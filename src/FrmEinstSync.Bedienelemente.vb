' Code-behind for the field-assignment settings form, covering grid clicks, lookup lists, ID
' searches and a bulk check of every field. Most actions funnel through DGVFelder_CellClick, which
' loads the selected field's name into LblFeldname and refreshes the editing controls for it.
' Keyboard, mouse-wheel and batch actions call that handler directly instead of relying on a real
' click. ZelleGeklickt and LupenFeldercheck are flags shared between handlers that stop duplicate
' reloads and per-row recolouring. Lookups fill named tables in MySQLDataset through
' MySQLFillDataset and then read them back.
Imports PureComponents.EntrySet.Lists
Imports PureComponents.EntrySet.Controls
Imports System.Windows.Forms


Partial Public Class FrmEinstSync
    Inherits System.Windows.Forms.Form


    ''' <summary>
    ''' Shows a lookup list of valid values for the current field in FrmRelationen, chosen by the
    ''' field name shown in LblFeldname.
    ''' </summary>
    Private Sub CmdRelations_Click(sender As Object, e As EventArgs) Handles CmdRelations.Click
        Dim Sql As String = ""
        Dim Überschrift As String
        Dim Anzahl As Integer


        ' Any open FrmRelationen is closed first so it is reopened with the new table; errors from
        ' closing are ignored.
        Try
            FrmRelationen.Close()
        Catch ex As Exception
        End Try


        ' The field name is compared in upper case, so "land" and "LAND" both select the oxcountry
        ' query.
        Select Case LblFeldname.Text.ToUpper

            Case "AUSLKDEUKZ", "AUSLKDKZ"
                Sql = "Select oxid,oxtitle,oxunnum3, oxisoalpha2 from oxcountry where oxactive<>0;"
                Überschrift = "oxcountry"
            Case "LAND", "USTKAT", "LILAND", "RELAND", "STSCHL"
                Sql = "Select oxid,oxtitle,oxunnum3, oxisoalpha2 from oxcountry where oxactive<>0;"
                Überschrift = "oxcountry"
            ' Only a caption is set here, so Sql keeps its initial empty string when passed to
            ' MySQLFillDataset.
            Case "IKLSTKZ"
                Überschrift = "mögliche Kundengruppen"
            Case "ANR", "LIASPANR", "ANRSB", "LIASPANRSB", "REASPANR", "REASPANRSB", "NA1", "NA2", "NA3", "LINA1", "LINA2", "LINA3", "RENA1", "RENA2", "RENA3"
                Überschrift = "mögliche Anreden"
            Case "ART", "GSPKZ", "GSPINFO", "ZAHLART", "ZAHLBED"
                Sql = "Select oxid,oxdesc,oxactive from oxpayments;"
                Überschrift = "oxpayments"
            Case "OXCOUNTRYID"
                Sql = "Select oxid,oxtitle,oxunnum3, oxisoalpha2 from oxcountry where oxactive<>0;"
                Überschrift = "oxcountry"
            Case "OXSTATEID"
                Sql = "Select oxid,oxtitle,oxactive from oxstates;"
                Überschrift = "oxstates"
            Case "TAX_ID"

                ' hex(id) turns the binary tax id into text and lcase makes it lower case, so ids
                ' appear as readable lowercase hex strings.
                Sql = "Select lcase(hex(id)) as id,name,tax_rate from tax;"
                Überschrift = "Mögliche Steuersätze"
            Case "UNIT_ID"
                Überschrift = "Mögliche Maßeinheiten"
            Case "DELIVERY_TIME_ID"
                Überschrift = "Mögliche Lieferzeiten"
            Case "VSDART"
                Sql = "Select OXID,OXTITLE from oxdeliveryset;"
                Überschrift = "Mögliche Versandarten"

            ' Fields not listed have no lookup, so nothing is opened.
            Case Else
                Exit Sub
        End Select
        ' The previous "Relationen" table is disposed before the refill so the new query result
        ' replaces it.
        If Not IsNothing(MySQLDataset.Tables("Relationen")) Then
            MySQLDataset.Tables("Relationen").Dispose()
        End If
        MySQLFillDataset("Relationen", MySQLDataAdapter_Relationen, "", Sql, "")

        ' Both a missing table and a table with zero rows give the same "no entries" message and
        ' stop before the form is shown.
        If IsNothing(MySQLDataset.Tables("Relationen")) Then
            MessageBox.Show("Kann keine Einträge finden.")
            Exit Sub
        Else
            Try
                Anzahl = MySQLDataset.Tables("Relationen").Rows.Count
            Catch ex As Exception
                Anzahl = 0
            End Try
            If Anzahl = 0 Then
                MessageBox.Show("Kann keine Einträge finden.")
                Exit Sub
            End If
        End If

        ' The list opens at the main form's left edge and 100 pixels below its top; layout errors
        ' are ignored.
        FrmRelationen.Show()
        Try
            FrmRelationen.Left = FrmHauptForm.Left
            FrmRelationen.Top = FrmHauptForm.Top + 100
            ' The caption is only replaced when the chosen case set a non-empty heading.
            If Überschrift.Length > 0 Then
                FrmRelationen.Text = Überschrift
            End If
        Catch ex As Exception

        End Try


    End Sub

    ''' <summary>
    ''' Looks up a record ID from a value the user knows and adds each match to ComboVorschauDemoNr
    ''' as "id - description".
    ''' </summary>
    Private Sub CmdSearchID_Click(sender As Object, e As EventArgs) Handles CmdSearchID.Click
        Dim WertEingabe As String
        Dim Sql As String
        Dim ErgebnisAnzeige As String

        ' EinstFormName sets what is asked for: an order number for orders, order lines and users
        ' without an account, or an e-mail address for users.
        Select Case EinstFormName
            Case EinstFormluarAufrufName.VORGANGDOWNLOAD
                WertEingabe = InputBox("Um die passende ID eines Vorgangs zu erhalten geben Sie hier die bekannte ORDERNUMBER / Bestellnummer ein.", "Ordernumber -> ID = ?")
                ' InputBox returns an empty string when cancelled or left blank, and both cases
                ' end the search.
                If WertEingabe = "" Then
                    Exit Sub
                End If
                WertEingabe = Trim(WertEingabe)
                Sql = "SELECT "
                Sql = Sql & " `oxorder`.`oxid` AS `id`,"
                Sql = Sql & " concat(COALESCE(`oxorder`.`oxbillfname`, ''), ' ', COALESCE(`oxorder`.`oxbilllname`, ''), ' - ', COALESCE(`oxorder`.`oxbillcity`, ''), '-', `oxorder`.`oxorderdate`) AS `Wert1`"
                Sql = Sql & " FROM"
                Sql = Sql & " `oxorder`"
                Sql = Sql & " WHERE"
                ' Backslashes are doubled and single quotes doubled before the value is placed
                ' inside the quoted SQL literal, so an order number like O'1 becomes O''1.
                Sql = Sql & " `oxorder`.`OXORDERNR` = '" & WertEingabe.Replace("\", "\\").Replace("'", "''") & "';"

            Case EinstFormluarAufrufName.VORGANGPOSITIONDOWNLOAD
                WertEingabe = InputBox("Um die passende ID eines Vorgangs zu erhalten geben Sie hier die bekannte ORDERNUMBER / Bestellnummer ein.", "Ordernumber -> ID = ?")
                If WertEingabe = "" Then
                    Exit Sub
                End If
                WertEingabe = Trim(WertEingabe)
                Sql = "Select `oxorderarticles`.`oxid` as `id`,"
                Sql = Sql & " concat(COALESCE(`oxorderarticles`.`oxartnum`,''), ' ',COALESCE(`oxorderarticles`.`oxtitle`,''),' - ', COALESCE(`oxorderarticles`.`oxtimestamp`,'')) As Wert1"
                Sql = Sql & " from oxorderarticles"
                ' Order lines are matched through their parent order, so every article row of the
                ' given order number is returned.
                Sql = Sql & " Left OUTER JOIN `oxorder` ON (`oxorderarticles`.`OXORDERID` = `oxorder`.`OXID`)"
                Sql = Sql & " WHERE"
                Sql = Sql & " `oxorder`.`OXORDERNR` = '" & WertEingabe.Replace("\", "\\").Replace("'", "''") & "';"

            Case EinstFormluarAufrufName.ADRESSEDOWNLOAD
                WertEingabe = InputBox("Um die passende ID einer Adresse zu erhalten geben Sie hier die bekannte e-Mail Adresse des Users ein.", "eMail Adresse -> ID = ?")
                If WertEingabe = "" Then
                    Exit Sub
                Else
                    ' The e-mail is trimmed and upper-cased here, and the query applies
                    ' trim(upper()) to oxusername, so the match ignores case and outer spaces.
                    WertEingabe = Trim(WertEingabe).ToUpper
                End If
                Sql = "Select `oxuser`.`oxid` as id,"
                Sql = Sql & " concat(COALESCE(`oxuser`.`oxfname`,''), ' ',COALESCE(`oxuser`.`oxlname`,''),' - ', COALESCE(`oxuser`.`oxcity`,'')) As Wert1"
                Sql = Sql & " from `oxuser` where"
                Sql = Sql & " trim(upper( `oxuser`.`oxusername`))='" & WertEingabe.Replace("\", "\\").Replace("'", "''") & "';"


            Case EinstFormluarAufrufName.ADRESSEDOWNLOADOHNEKK
                WertEingabe = InputBox("Um die passende ID eines Users ohne Kundenkonto zu erhalten geben Sie hier die bekannte ORDERNUMBER / Bestellnummer ein.", "Ordernumber -> ID = ?")
                If WertEingabe = "" Then
                    Exit Sub
                Else
                    WertEingabe = Trim(WertEingabe)
                End If
                ' For users without an account the ID returned is the order's oxuserid, not the
                ' order's own oxid.
                Sql = "Select `oxorder`.`oxuserid` as id,"
                Sql = Sql & " concat(COALESCE(`oxorder`.`oxbillfname`,''), ' ',COALESCE(`oxorder`.`oxbilllname`,''),' - ', COALESCE(`oxorder`.`oxbillcity`,'')) As Wert1"
                Sql = Sql & " from `oxorder` where"
                Sql = Sql & " `oxorder`.`OXORDERNR` = '" & WertEingabe.Replace("\", "\\").Replace("'", "''") & "';"

            Case Else
                Exit Sub
        End Select

        MySQLFillDataset("oxlimit", MySQLDataAdapter_OXLimit, "", Sql, "")

        ' A missing table and an empty result both end with a message that matches the kind of
        ' search.
        If IsNothing(MySQLDataset.Tables("oxlimit")) Then
            Select Case EinstFormName
                Case EinstFormluarAufrufName.ADRESSEDOWNLOAD
                    MessageBox.Show("User kann nicht gefunden werden.")
                Case EinstFormluarAufrufName.ADRESSEDOWNLOADOHNEKK, EinstFormluarAufrufName.VORGANGDOWNLOAD, EinstFormluarAufrufName.VORGANGPOSITIONDOWNLOAD
                    MessageBox.Show("Ordernumber kann nicht gefunden werden.")
            End Select

            Exit Sub
        Else


            If MySQLDataset.Tables("oxlimit").Rows.Count = 0 Then
                Select Case EinstFormName
                    Case EinstFormluarAufrufName.ADRESSEDOWNLOAD
                        MessageBox.Show("User kann nicht gefunden werden.")
                    Case EinstFormluarAufrufName.ADRESSEDOWNLOADOHNEKK, EinstFormluarAufrufName.VORGANGDOWNLOAD, EinstFormluarAufrufName.VORGANGPOSITIONDOWNLOAD
                        MessageBox.Show("Ordernumber kann nicht gefunden werden.")
                End Select
                Exit Sub
            End If


            ErgebnisAnzeige = ""
            ' Rows are appended without clearing the combo, so results from earlier searches stay
            ' in the list.
            For Each ROWDAT As DataRow In MySQLDataset.Tables("oxlimit").Rows
                ErgebnisAnzeige = StringNOTDBNull(ROWDAT!id, "") & " - " & StringNOTDBNull(ROWDAT!Wert1, "")
                ComboVorschauDemoNr.Items.Add(ErgebnisAnzeige)
            Next
            ' The combo text is set to the last row added, so with several matches the final one
            ' becomes the preview number.
            If ErgebnisAnzeige <> "" Then
                ComboVorschauDemoNr.Text = ErgebnisAnzeige
            End If


        End If

    End Sub

    Private Sub TxtFeldzuweisung_KeyDown(sender As Object, e As KeyEventArgs) Handles TxtFeldzuweisung.KeyDown
        Formular_Lupe(sender, e)
    End Sub


    ''' <summary>
    ''' Runs the cell-click logic for every grid row, collects the fields whose preview turns light
    ''' pink, and stores the result code as a program parameter.
    ''' </summary>
    Private Sub CmdCheckAllForErrors_Click(sender As Object, e As EventArgs) Handles CmdCheckAllForErrors.Click
        Dim Fehlerliste As New List(Of String)
        Dim FehlerText As String
        Dim FB_Feld As String = ""
        Dim Index As Integer
        Dim NewCODE As Integer

        Fehlerliste.Clear()

        ' Both guards stop the check when no valid preview number is selected, because each field
        ' is judged against that preview record.
        If LblVorschau.Text = "<DIE VORSCHAUNUMMER KANN NICHT GEFUNDEN WERDEN - BITTE GÜLTIGE NUMMER EINTRAGEN>" Then
            MessageBox.Show("Keine gültige Vorschaunummer ausgewählt - die Prüfung kann nicht erfolgen.")
            Exit Sub
        End If


        If ComboVorschauDemoNr.BackColor = Color.LightPink Then
            MessageBox.Show("Keine gültige Vorschaunummer ausgewählt - die Prüfung kann nicht erfolgen.")
            Exit Sub
        End If

        Cursor.Current = Cursors.WaitCursor
        ' While LupenFeldercheck is True, LblFeldname_TextChanged skips the grid recolouring it
        ' would otherwise run for every row visited.
        LupenFeldercheck = True

        ' Each row is selected and passed to DGVFelder_CellClick, which updates LblVorschau; a
        ' light pink preview marks that field as failed.
        For Index = 0 To DGVFelder.Rows.Count - 1
            DGVFelder.Rows(Index).Cells(1).Selected = True
            DGVFelder_CellClick(DGVFelder, New PureComponents.EntrySet.Lists.LightGrid.CellClickEventArgs(DGVFelder.Rows(Index).Cells(1)))

            If LblVorschau.BackColor = Color.LightPink Then
                ' A field name is recorded once even if several rows map to it.
                If Not Fehlerliste.Contains(LblFeldname.Text) Then
                    Fehlerliste.Add(LblFeldname.Text)
                End If

            End If
        Next
        ' After the loop the grid is moved to its last row, which matches the last field loaded
        ' into the editor.
        If DGVFelder.Rows.Count > 0 Then
            DGVFelder.ScrollToRow(DGVFelder.Rows.Count - 1)
            DGVFelder.CurrentRow = DGVFelder.Rows(DGVFelder.Rows.Count - 1)
            DGVFelder.Refresh()
        End If

        LupenFeldercheck = False
        Cursor.Current = Cursors.Default

        ' Code 6018 is stored when every field passed and 1000 when at least one failed; the
        ' message lists failed fields in sorted order.
        If Fehlerliste.Count = 0 Then
            Meldung = "Alle Felder konnten zugewiesen werden."
            NewCODE = 6018
        Else
            Fehlerliste.Sort()
            Meldung = "Folgende Felder enthalten Fehler:" & vbNewLine
            For Each FehlerText In Fehlerliste
                Meldung = Meldung & FehlerText & vbNewLine
            Next
            NewCODE = 1000 'Fehler
        End If

        ' Each form type writes to its own parameter name; an unknown type shows a warning and
        ' writes nothing because FB_Feld stays empty.
        Select Case EinstFormName
            Case EinstFormluarAufrufName.ARTIKELUPLOAD : FB_Feld = "LUPENCHECK_ART_UP"
            Case EinstFormluarAufrufName.ARTIKELKATEGORIENUPLOAD : FB_Feld = "LUPENCHECK_KAT_UP"
            Case EinstFormluarAufrufName.HERSTELLERUPLOAD : FB_Feld = "LUPENCHECK_HST_UP"
            Case EinstFormluarAufrufName.ADRESSEDOWNLOAD : FB_Feld = "LUPENCHECK_ADR_DOWN"
            Case EinstFormluarAufrufName.ADRESSEUPLOAD : FB_Feld = "LUPENCHECK_ADR_UP"
            Case EinstFormluarAufrufName.ADRESSEDOWNLOADOHNEKK : FB_Feld = "LUPENCHECK_ADROKK_DOWN"
            Case EinstFormluarAufrufName.VORGANGDOWNLOAD : FB_Feld = "LUPENCHECK_VORG"
            Case EinstFormluarAufrufName.VORGANGPOSITIONDOWNLOAD : FB_Feld = "LUPENCHECK_VORGPOS"

            Case Else
                MessageBox.Show("Kein 'EinstFormName' hinterlegt! (CheckForAllErrors)")
        End Select
        If FB_Feld <> "" Then
            FBSetProgrammParameter(FB_Feld, FBProgramParameterType.INTEGER, NewCODE, "APPPARAMETER", Nothing)
        End If

        ' TopMost is switched off before the result message is shown.
        Me.TopMost = False
        MessageBox.Show(Meldung)

        DGVFelder.Select()

    End Sub

    ''' <summary>
    ''' Mouse-wheel scrolling moves the selection, then reloads the editor for the row returned by
    ''' PureLightGridMouseScroll; a negative result means no row changed.
    ''' </summary>
    Private Sub DGVFelder_MouseWheel(sender As Object, e As MouseEventArgs) Handles DGVFelder.MouseWheel
        Dim ScrollRowNr As Integer

        ScrollRowNr = PureLightGridMouseScroll(e, DGVFelder)
        If ScrollRowNr >= 0 Then
            DGVFelder_CellClick(DGVFelder, New PureComponents.EntrySet.Lists.LightGrid.CellClickEventArgs(DGVFelder.Rows(ScrollRowNr).Cells(1)))
            DGVFelder.Refresh()
        End If
    End Sub

    ''' <summary>
    ''' Leaving any of these four check boxes saves the current field assignment.
    ''' </summary>
    Private Sub Chkinaktiv_LostFocus(sender As Object, e As EventArgs) Handles Chkinaktiv.LostFocus
        FeldzuweisungSpeichern()
    End Sub

    Private Sub ChkHTML_LostFocus(sender As Object, e As EventArgs) Handles ChkHTML.LostFocus
        FeldzuweisungSpeichern()
    End Sub

    Private Sub ChkFeldNoUpdate_LostFocus(sender As Object, e As EventArgs) Handles ChkFeldNoUpdate.LostFocus
        FeldzuweisungSpeichern()
    End Sub

    Private Sub ChkHTML_Schriftart_LostFocus(sender As Object, e As EventArgs) Handles ChkHTML_Schriftart.LostFocus
        FeldzuweisungSpeichern()
    End Sub

    ''' <summary>
    ''' The timer is stopped before the refresh, so each start runs ComboVorschauDemoNr_Textchange
    ''' only once.
    ''' </summary>
    Private Sub Timer_VorschauDemoNr_Tick(sender As Object, e As EventArgs) Handles Timer_VorschauDemoNr.Tick
        Timer_VorschauDemoNr.Stop()
        ComboVorschauDemoNr_Textchange()
    End Sub

    ''' <summary>
    ''' Recolours the grid rows whose field assignment differs from the default each time another
    ''' field is loaded, except during the bulk check.
    ''' </summary>
    Private Sub LblFeldname_TextChanged(sender As Object, e As EventArgs) Handles LblFeldname.TextChanged
        If Not LupenFeldercheck Then
            LightGrid_Unterschiede_einfaerben(DGVFelder, HashSpaltenindex.Item("FELDZUWEISUNG"), HashSpaltenindex.Item("VORGABE"), False)
        End If
    End Sub

    ''' <summary>
    ''' Form-level shortcuts: Escape closes the default-value editor while it is visible, and Ctrl+S
    ''' runs every magic button once Ctrl+C has been pressed earlier.
    ''' </summary>
    Private Sub FrmEinstSync_KeyDown(sender As Object, e As KeyEventArgs) Handles Me.KeyDown
        Dim FoundIt As Boolean = False
        Dim Index As Integer
        If e.KeyCode = Keys.Escape And TxtVorgabe.Visible = True Then
            Formular_cmdVorgabeClose_Click(Me, Nothing)
        End If
        If e.Control And e.KeyCode = Keys.C Then
            Strg_C_gedrückt = True
        End If


        ' Ctrl+S only has this effect after Ctrl+C has set Strg_C_gedrückt, and the question
        ' defaults to No.
        If e.Control And e.KeyCode = Keys.S And Strg_C_gedrückt Then
            If MessageBox.Show("Sicher, dass alle Magicbuttons geklickt werden sollen - die Einstellungen sind dann zu prüfen !", "alle MagicButtons setzen?", MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button2) = Windows.Forms.DialogResult.No Then
                Exit Sub
            End If

            ' After Exit For, Index holds the position of the "Vorgabe" column, and the loop below
            ' reads that column.
            For Index = 0 To DGVFelder.Columns.Count - 1
                If DGVFelder.Columns(Index).Text = "Vorgabe" Then
                    FoundIt = True
                    Exit For
                End If
            Next
            If FoundIt = False Then
                MessageBox.Show("Kann Vorgabespalte nicht finden!")
                Exit Sub
            End If

            For Zeile As Integer = 0 To DGVFelder.Rows.Count - 1
                DGVFelder.ScrollToRow(Zeile)
                DGVFelder.Rows(Zeile).Cells(1).Selected = True
                ' Only rows whose default cell reads "<MAGICBUTTON>" are processed: the row is
                ' loaded into the editor, then CmdMagic is clicked for it.
                If DGVFelder.Rows(Zeile).Cells(Index).Text = "<MAGICBUTTON>" Then
                    Try
                        DGVFelder_CellClick(DGVFelder, New PureComponents.EntrySet.Lists.LightGrid.CellClickEventArgs(DGVFelder.Rows(Zeile).Cells(1)))
                    Catch ex As Exception

                    End Try
                    DGVFelder.Refresh()
                    CmdMagic.PerformClick()
                End If
            Next

            MessageBox.Show("Alle MagicButton wurden geklickt...")

        End If

    End Sub

    Private Sub CmdAssistent_Click(sender As Object, e As EventArgs) Handles CmdAssistent.Click

    End Sub


    Private Sub Chkinaktiv_CheckedChanged(sender As Object, e As EventArgs) Handles Chkinaktiv.CheckedChanged

    End Sub

    Private Sub ChkFeldNoUpdate_CheckedChanged(sender As Object, e As EventArgs) Handles ChkFeldNoUpdate.CheckedChanged

    End Sub

    ''' <summary>
    ''' Central row handler: a negative row index is ignored; otherwise the field name is loaded and
    ''' the editor, relation button and table-field view are refreshed in that order.
    ''' </summary>
    Private Sub DGVFelder_CellClick(source As Object, e As LightGrid.CellClickEventArgs) Handles DGVFelder.CellClick
        If e.Cell.Row.Index < 0 Then
            Exit Sub
        End If
        ' ZelleGeklickt tells DGVFelder_RowSelected that this selection came from a click, so it
        ' does not run this handler a second time.
        ZelleGeklickt = True
        ' The last target field is cleared so a value from the previous row is not carried over.
        Formular_FX_LetztesZielFeld = ""

        LblFeldname.Text = StringNOTDBNull(DGVFelder.Rows(e.Cell.Row.Index).Cells(CInt(HashSpaltenindex.Item("FELDNAME"))).Text, "")
        FelderEinlesen()
        CMDRelationCheck()
        DGVTabellenfelderClick(e)
    End Sub

    ''' <summary>
    ''' A double-click opens the formula editor through CmdLL_FX unless ChkGesperrt is checked.
    ''' </summary>
    Private Sub DGVFelder_CellDoubleClick(source As Object, e As LightGrid.CellDoubleClickEventArgs) Handles DGVFelder.CellDoubleClick
        If ChkGesperrt.Checked Then
            MessageBox.Show("Gesperrt!")
            Exit Sub
        End If
        CmdLL_FX.PerformClick()
    End Sub


    ''' <summary>
    ''' Selections that did not come from a click, such as keyboard moves, are passed on to
    ''' DGVFelder_CellClick; the flag is then reset for the next selection.
    ''' </summary>
    Private Sub DGVFelder_RowSelected(sender As Object, e As LightGrid.RowSelectedEventArgs) Handles DGVFelder.RowSelected
        If Not ZelleGeklickt Then
            Try
                DGVFelder_CellClick(DGVFelder, New PureComponents.EntrySet.Lists.LightGrid.CellClickEventArgs(e.Cell))
            Catch ex As Exception
            End Try
        End If
        ZelleGeklickt = False
    End Sub

    Private Sub FrmEinstSync_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load


    End Sub

    ''' <summary>
    ''' Connects the accept and close buttons of the default-value editor to their handlers, then
    ''' opens that editor.
    ''' </summary>
    Private Sub CmdVorgabe_Click(sender As Object, e As EventArgs) Handles CmdVorgabe.Click
        AddHandler Me.CmdVorgabeUebernehmen.Click, AddressOf Formular_CMDVorgabeUebernehmen_click
        AddHandler Me.CmdVorgabeClose.Click, AddressOf Formular_cmdVorgabeClose_Click
        Formular_VorgabeClick(Me)
    End Sub


End Class
