' Edits and previews the formula that decides whether article references (cross-selling) are taken
' over during sync. Load fills a demo-article combo with up to ten articles and reads the stored
' formula and two flags. Shown restores the saved demo article; its text change starts a
' one-second timer that finds the article and loads its fields as List & Label variables. Every
' formula change is written straight to the Feldzuweisungen row and then evaluated against those
' variables, with a green or pink result. In the alternative mode the demo article's accessory
' rows are listed and the formula is evaluated against the chosen accessory row. Closing stores
' the demo article and both flags as program parameters.
Option Explicit On
Public Class FrmEinstSyncArtikCross
    ''' <summary>
    ''' Only the demo article and the two flags are saved here; the formula itself is already saved
    ''' by SetVorschauReferenz on every edit.
    ''' </summary>
    Private Sub FrmEinstSyncArtikCross_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        ' The full combo text is stored upper-cased, so a picked entry such as "4711 - SCHRAUBE"
        ' is kept with its search term and is split again after the next Shown.
        FBSetProgrammParameter("BPVORSCHAUDEMOARTIKNR", FBProgramParameterType.STRING, ComboBPVorschauDemoArtikNr.Text.ToUpper, "APPPARAMETER", Nothing)
        FBSetProgrammParameter("NoSyncReference", FBProgramParameterType.BOOLEAN, chkNoSyncReference.Checked, "APPPARAMETER", Nothing)
        FBSetProgrammParameter("CrossSellingNeuesVerfahren", FBProgramParameterType.BOOLEAN, ChkCrossSellingNeuesVerfahren.Checked, "APPPARAMETER", Nothing)
    End Sub

    Private Sub FrmEinstSyncArtikCross_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Dim SQL As String

        Dim lngCount As Integer = 0, Wert As String
        Protokoll.WriteEntry("Modul: Einstellungen->Artikel Cross-Selling wurde aufgerufen", 999)

        ComboBPVorschauDemoArtikNr.Items.Clear()

        comboBPVorschauDemoZubArtikNr.Enabled = False

        ' A range left over from another caller would hide articles, so it is cleared before
        ' walking the "Nr" index from the first record.
        If BPArtikel.IsRanged Then
            BPArtikel.CancelRange()
        End If
        BPArtikel.Indices.Item("Nr").Select()
        BPArtikel.First()

        ' Adds at most ten entries in "Nr" index order, each as "ArtNr - Suchbeg";
        ' ComboBPVorschauDemoNr_Textchange later cuts the text at " - " to get the number back.
        While Not BPArtikel.Eof And lngCount < 10
            Wert = StringNOTDBNull(BPARTIKEL_ARTNR.Text, "") & " - " &
                   StringNOTDBNull(BPArtikel.Fields.Item("Suchbeg").Text, "")
            ComboBPVorschauDemoArtikNr.Items.Add(Wert)
            lngCount += 1
            BPArtikel.Next()
        End While

        SQL = "Select Feldzuweisung from Feldzuweisungen where Feldname='artikreferenzuebernehmen';"
        txtArtikReferenzUebernehmen.Text = FBGetOneStringValue(SQL, "FEHLERFEHLERFEHLER", Nothing)
        ' Setting Checked raises ChkNoSyncReference_CheckedChanged when the value changes, which
        ' enables or disables the formula controls.
        chkNoSyncReference.Checked = CBool(FBGetProgrammParameter("NoSyncReference", FBProgramParameterType.BOOLEAN, "APPPARAMETER", Nothing))

        ' A change here raises ChkCrossSellingNeuesVerfahren_CheckedChanged, which already runs
        ' the demo-article lookup during Load.
        ChkCrossSellingNeuesVerfahren.Checked = CBool(FBGetProgrammParameter("CrossSellingNeuesVerfahren", FBProgramParameterType.BOOLEAN, "APPPARAMETER", Nothing))

    End Sub

    Private Sub FrmEinstSyncArtikCross_Shown(sender As Object, e As EventArgs) Handles Me.Shown
        Dim AnzahlArtikel As String

        ' If the "UseIDCrypto" parameter is missing, null or False, the checkbox is locked and its
        ' caption says the mode needs that setting.
        If BooleanNotDBnull(FBHashGetProgrammParameter("UseIDCrypto", FBProgramParameterType.BOOLEAN), False) = False Then
            ChkCrossSellingNeuesVerfahren.Checked = False
            ChkCrossSellingNeuesVerfahren.Enabled = False
            ChkCrossSellingNeuesVerfahren.Text = "besseres / neues Verfahren verwenden (funktioniert nur, wenn man das CryptoID Verfahren verwendet!"
        End If

        ' The checkbox ends up unchecked and hidden whatever the crypto setting, so the help text
        ' below takes its first branch at show time.
        ChkCrossSellingNeuesVerfahren.Checked = False
        ChkCrossSellingNeuesVerfahren.Visible = False
        lblBPVorschauDemoZubArtikNr.Visible = False
        comboBPVorschauDemoZubArtikNr.Visible = False

        Meldung = "Referenz (Cross-Selling) übernehmen wenn... " & vbNewLine
        If ChkCrossSellingNeuesVerfahren.Checked = False Then
            Meldung &= "geben Sie hier an, welches Feld 'True' ist bzw. welche Bedingung 'True' ist," & vbNewLine
            Meldung &= "damit alle gleichen Referenzartikel übernommen werden. Geben Sie direkt TRUE ein, um immer alle Referenzen zu übernehmen." & vbNewLine & vbNewLine
            Meldung &= "Referenz bedeutet eine Art Gruppierung. Wenn Sie im Referenzfeld eines MP3-Players das Wort 'PLAYER' eintragen, dann" & vbNewLine
            Meldung &= "werden alle Artikel als Referenzartikel bei diesem MP3-Player angezeigt, die ebenfalls den Begriff 'PLAYER' im Referenzfeld haben."
        Else
            Meldung &= "geben Sie hier eine Bedingung an, die 'true' oder 'false' ergibt." & vbNewLine
            Meldung &= "Beispielsweise: if(artikelzusaetze.grpbez='cross',true,false) " & vbNewLine
            Meldung &= "Klammern Sie diese Bedingung beim Hochladen von Zubehör im Gegenzug aus." & vbNewLine & vbNewLine
            Meldung &= "Vorgabe: if(contains(lower$(ARTIKELZUSAETZE.GrpBez),""cross"")=true,true,false)"
        End If

        lblArtikReferenzUebernehmen.Text = Meldung

        If BPArtikel.IsRanged Then
            BPArtikel.CancelRange()
        End If
        BPArtikel.Indices.Item("Nr").Select()
        BPArtikel.First()

        ' The inner test repeats the outer one; the hint only asks the user to create an article
        ' so the preview has data to show.
        If BPArtikel.RecordCount = 0 Then
            Try
                If BPArtikel.RecordCount = 0 Then
                    MessageBox.Show("Bitte legen Sie im büro+ einen Artikel an - nur so können Sie die Funktionsweise richtig erkennen.")
                End If
            Catch ex As Exception

            End Try
        End If

        ' Restoring the saved text raises the combo's TextChanged, so the article lookup runs
        ' about one second later through the timer.
        AnzahlArtikel = StringNOTDBNull(FBGetProgrammParameter("BPVORSCHAUDEMOARTIKNR", FBProgramParameterType.STRING, "APPPARAMETER", Nothing), "").Trim()
        If AnzahlArtikel <> "" Then
            ComboBPVorschauDemoArtikNr.Text = AnzahlArtikel
        End If

        ' Runs the preview at once against whatever List & Label variables are loaded now, before
        ' the timed lookup replaces them.
        SetVorschauReferenz()

    End Sub

    ''' <summary>
    ''' Debounce: each keystroke restarts the one-second timer, so the lookup runs only after typing
    ''' pauses. Typing "4711" quickly causes one lookup, not four.
    ''' </summary>
    Private Sub ComboBPVorschauDemoArtikNr_TextChanged(sender As Object, e As EventArgs) Handles ComboBPVorschauDemoArtikNr.TextChanged
        Timer_VorschauDemoNr.Stop()
        Timer_VorschauDemoNr.Interval = 1000
        Timer_VorschauDemoNr.Start()
    End Sub

    Private Sub CmdLL_FX_Referenz_Click(sender As Object, e As EventArgs) Handles cmdLL_FX.Click
        Dim Feldtyp As combit.ListLabel19.LlFieldType

        ' The field type passed to the formula editor is built from a fixed numeric value.
        Feldtyp = CType(33554432, combit.ListLabel19.LlFieldType)

        LL19.LL.Core.LlSetOption(combit.ListLabel19.LlOption.HelpAvailable, 0)
        LL19.LL.Core.LlSetOption(combit.ListLabel19.LlOption.SortVariables, 0)

        Dim strExpr As String
        Dim strTitle As String
        Dim bHelp As Boolean

        strExpr = txtArtikReferenzUebernehmen.Text
        strTitle = "Referenz / Cross-Selling übernehmen?"
        ' The field list is cleared, so the editor shows no fields left from earlier use.
        LL19.LL.Fields.Clear()
        bHelp = False
        Try
            ' The editor returns the edited expression through strExpr.
            LL19.LL.Core.LlDlgEditLine(Handle, strExpr, Feldtyp, strTitle, bHelp)
            txtArtikReferenzUebernehmen.Text = strExpr
            ' Writing unchanged text raises no TextChanged, so this call makes sure the preview is
            ' refreshed; after a real change the preview runs twice.
            SetVorschauReferenz()
        Catch ex As Exception
            Meldung = ex.Message
            Protokoll.WriteErrorEntry("CmdLL_FX_Referenz_Click:" & Meldung)
            MessageBox.Show(Meldung)
        End Try
    End Sub

    Private Sub TxtArtikReferenzUebernehmen_KeyDown(sender As Object, e As KeyEventArgs) Handles txtArtikReferenzUebernehmen.KeyDown
        ' Ctrl+A selects all text for both the third-party edit box and a plain TextBox.
        If e.Control And e.KeyCode = Keys.A Then
            If TypeOf sender Is PureComponents.EntrySet.Controls.EditBox Then
                DirectCast(sender, PureComponents.EntrySet.Controls.EditBox).SelectAll()
            Else
                DirectCast(sender, TextBox).SelectAll()
            End If
        End If
        If e.KeyCode = Keys.F2 Then
            ' Matches the exact type name only, unlike the TypeOf test above, so a subclass of
            ' EditBox takes the TextBox branch.
            If sender.GetType.ToString = "PureComponents.EntrySet.Controls.EditBox" Then
                FrmFeldlupe.txtFeld.Text = DirectCast(sender, PureComponents.EntrySet.Controls.EditBox).Text
            Else
                FrmFeldlupe.txtFeld.Text = DirectCast(sender, TextBox).Text
            End If
            ' F2 opens a larger editing dialog with the current text; the result is copied back
            ' only on OK, and the dialog is disposed either way.
            If FrmFeldlupe.ShowDialog = Windows.Forms.DialogResult.OK Then
                If sender.GetType.ToString = "PureComponents.EntrySet.Controls.EditBox" Then
                    DirectCast(sender, PureComponents.EntrySet.Controls.EditBox).Text = FrmFeldlupe.txtFeld.Text
                Else
                    DirectCast(sender, TextBox).Text = FrmFeldlupe.txtFeld.Text
                End If
            End If
            FrmFeldlupe.Dispose()
        End If
    End Sub

    ''' <summary>
    ''' Each keystroke writes the formula to the database and evaluates it again.
    ''' </summary>
    Private Sub TxtArtikReferenzUebernehmen_TextChanged(sender As Object, e As EventArgs) Handles txtArtikReferenzUebernehmen.TextChanged
        SetVorschauReferenz()
    End Sub

    Private Sub Timer_VorschauDemoNr_Tick(sender As Object, e As EventArgs) Handles Timer_VorschauDemoNr.Tick
        Timer_VorschauDemoNr.Stop()
        ComboBPVorschauDemoNr_Textchange()
    End Sub

    ''' <summary>
    ''' Writes the formula and its used identifiers to Feldzuweisungen, then evaluates it against
    ''' the current LL variables. A failed save is logged and reported, and the preview still runs.
    ''' </summary>
    Sub SetVorschauReferenz()
        Dim Wert As String, UsedIdent As String, SQL, Current As String
        Wert = txtArtikReferenzUebernehmen.Text
        Try
            ' The list of identifiers used by the formula is saved next to the formula text.
            UsedIdent = LL19.LL_Get_UsedIdentifierslist(Wert)
            ' Single quotes are doubled so that a formula such as lower$(x)='cross' stays inside
            ' the SQL string literal.
            SQL = "update Feldzuweisungen set Feldzuweisung='" & Replacestr(Wert, "'", "''") & "', UsedIdentifiers='" & Replacestr(UsedIdent, "'", "''") & "' where Feldzuweisungen.feldname='artikreferenzuebernehmen';"
            Current = ""
            ' The failure text comes back in Current and is rethrown, so the shared catch logs it
            ' and shows it.
            If Not FBExecuteSQLNonQuery(SQL, Nothing, Current) Then Throw New Exception(Current)
        Catch ex As Exception
            Meldung = ex.Message
            Protokoll.WriteErrorEntry("SetVorschauAttribut:" & Meldung)
            MessageBox.Show("Die Formel konnte nicht gespeichert werden: " & Meldung)
        End Try

        Try
            Dim Vorschautext As String
            ' Evaluation uses the variables loaded last by LL_GetVariables_From_BP, so the result
            ' reflects the current demo article or accessory row.
            Vorschautext = CStr(LL19.LL.EvaluateExpression(Wert, False))
            ' The ¶ mark in the result is turned into real line breaks for the label.
            lblVorschauReferenz.Text = Replacestr(Vorschautext, "¶", vbNewLine)
            lblVorschauReferenz.BackColor = Color.LightGreen
            ' The case-insensitive check means "True" and "TRUE" both get the explanation added;
            ' any other result is shown as is.
            If lblVorschauReferenz.Text.ToUpper = "TRUE" Then
                lblVorschauReferenz.Text &= " (Referenzen würde übernommen werden - Die Formel ist korrekt)"
            End If
            If lblVorschauReferenz.Text.ToUpper = "FALSE" Then
                lblVorschauReferenz.Text &= " (Referenzen würde NICHT übernommen werden - Die Formel ist korrekt)"
            End If

        Catch ex As Exception
            ' Any evaluation error only turns the label pink and keeps its old text.
            lblVorschauReferenz.BackColor = Color.Pink
        End Try

    End Sub

    ''' <summary>
    ''' Finds the demo article named in the combo, optionally lists its accessories, loads the
    ''' matching record as List &amp; Label variables and refreshes the preview.
    ''' </summary>
    Sub ComboBPVorschauDemoNr_Textchange()
        Dim Dummy As String = ""

        Dummy = ComboBPVorschauDemoArtikNr.Text
        ' For "4711 - SCHRAUBE", InStr returns 5 and Left(…, 4) gives "4711"; typed text without "
        ' - " is used whole, trimmed and upper-cased.
        If InStr(Dummy, " - ") > 0 Then
            Dummy = Strings.Left(Dummy, InStr(Dummy, " - ") - 1).Trim
        End If
        Dummy = Trim(Dummy).ToUpper()
        If BPArtikel.IsRanged Then
            BPArtikel.CancelRange()
        End If
        BPArtikel.First()
        BPArtikel.Indices.Item("Nr").Select()
        ' SetKey puts the table into key-entry mode; the number written to the ArtNr field is then
        ' sought with GotoKey.
        BPArtikel.SetKey()
        BPARTIKEL_ARTNR.AsString = Dummy
        ' If the article is not found, the combo and label turn pink, the formula editor button is
        ' disabled and the accessory list is emptied before returning.
        If Not BPArtikel.GotoKey Then
            lblVorschauReferenz.Text = "<DER DEMO ARTIKEL KANN NICHT GEFUNDEN WERDEN - BITTE GÜLTIGE ARTNR EINTRAGEN>"
            Protokoll.WriteErrorEntry("DemoArtikel: *" & Dummy & "* kann nicht gefunden werden.")
            ComboBPVorschauDemoArtikNr.BackColor = Color.LightPink
            lblVorschauReferenz.BackColor = Color.LightPink
            cmdLL_FX.Enabled = False
            comboBPVorschauDemoZubArtikNr.BackColor = Color.LightGreen
            comboBPVorschauDemoZubArtikNr.Items.Clear()


            comboBPVorschauDemoZubArtikNr.Enabled = False
            Exit Sub
        End If
        ComboBPVorschauDemoArtikNr.BackColor = Color.LightGreen

        comboBPVorschauDemoZubArtikNr.Items.Clear()
        comboBPVorschauDemoZubArtikNr.BackColor = Color.White
        cmdLL_FX.Enabled = True

        If ChkCrossSellingNeuesVerfahren.Checked Then
            BPArtikelZusaetze.First()

            If BPArtikelZusaetze.IsRanged Then
                BPArtikelZusaetze.CancelRange()
            End If
            BPArtikelZusaetze.Indices.Item("ZARTNR").Select()
            BPArtikelZusaetze.SetKey()
            BPArtikelZusaetze.Fields.Item("ZARTNR").AsString = Dummy
            ' Only the first key field (ZARTNR) is used, so GotoKey lands on the first accessory
            ' row of this article.
            BPArtikelZusaetze.KeyFieldCount = 1
            If Not BPArtikelZusaetze.GotoKey Then
                lblVorschauReferenz.Text = "<DER DEMO ARTIKEL HAT KEIN ZUBEHÖR>"
                ComboBPVorschauDemoArtikNr.BackColor = Color.LightPink
                lblVorschauReferenz.BackColor = Color.LightPink
                cmdLL_FX.Enabled = False
                comboBPVorschauDemoZubArtikNr.BackColor = Color.LightGreen
                comboBPVorschauDemoZubArtikNr.Items.Clear()

                comboBPVorschauDemoZubArtikNr.Enabled = False
                Exit Sub
            End If

            ' Collects the ArtNr of each following row while ZARTNR still matches; this depends on
            ' the index keeping rows of one article together.
            Do While StringNOTDBNull(BPArtikelZusaetze.Fields.Item("ZARTNR").Text, "") = Dummy And Not BPArtikelZusaetze.Eof
                comboBPVorschauDemoZubArtikNr.Items.Add(StringNOTDBNull(BPArtikelZusaetze.Fields.Item("ArtNr").Text, ""))
                BPArtikelZusaetze.Next()
            Loop

            ' The accessory picker stays disabled while reference sync is switched off.
            If chkNoSyncReference.Checked = False Then comboBPVorschauDemoZubArtikNr.Enabled = True

            ' Selecting an entry raises the accessory combo's TextChanged, which positions on that
            ' accessory row and runs the preview.
            comboBPVorschauDemoZubArtikNr.SelectedIndex = 0
            If comboBPVorschauDemoZubArtikNr.Items.Count = 0 Then
                lblVorschauReferenz.BackColor = Color.LightPink
                lblVorschauReferenz.Text = "<KEIN ZUBEHÖR AUSGEWÄHLT>"
            Else
                lblVorschauReferenz.BackColor = Color.LightGreen
            End If

        End If
        lblVorschauReferenz.BackColor = Color.LightGreen
        lblVorschauReferenz.Text = ""
        lblVorschauReferenz.Text = ""

        ' The classic mode evaluates against article fields; the alternative mode evaluates
        ' against the current ARTIKELZUSAETZE record, which after the selection above is the
        ' chosen accessory row.
        If ChkCrossSellingNeuesVerfahren.Checked = False Then
            LL_GetVariables_From_BP("ARTIKEL", "ARTIKEL", True, Nothing, False, CSProgrammLizenz.ModulGeschwindigkeit)
        Else
            LL_GetVariables_From_BP("ARTIKELZUSAETZE", "ARTIKELZUSAETZE", True, Nothing, False, CSProgrammLizenz.ModulGeschwindigkeit)
        End If
        SetVorschauReferenz()
    End Sub

    ''' <summary>
    ''' The accessory label and picker are shown only in the alternative mode; the help text is
    ''' rebuilt and the demo lookup runs again, so the preview follows the mode.
    ''' </summary>
    Private Sub ChkCrossSellingNeuesVerfahren_CheckedChanged(sender As Object, e As EventArgs) Handles ChkCrossSellingNeuesVerfahren.CheckedChanged
        lblBPVorschauDemoZubArtikNr.Visible = ChkCrossSellingNeuesVerfahren.Checked
        comboBPVorschauDemoZubArtikNr.Visible = ChkCrossSellingNeuesVerfahren.Checked

        Meldung = "Referenz (Cross-Selling) übernehmen wenn... " & vbNewLine
        If ChkCrossSellingNeuesVerfahren.Checked = False Then
            Meldung &= "geben Sie hier an, welches Feld 'True' ist bzw. welche Bedingung 'True' ist," & vbNewLine
            Meldung &= "damit alle gleichen Referenzartikel übernommen werden. Geben Sie direkt TRUE ein, um immer alle Referenzen zu übernehmen." & vbNewLine & vbNewLine
            Meldung &= "Referenz bedeutet eine Art Gruppierung. Wenn Sie im Referenzfeld eines MP3-Players das Wort 'PLAYER' eintragen, dann" & vbNewLine
            Meldung &= "werden alle Artikel als Referenzartikel bei diesem MP3-Player angezeigt, die ebenfalls den Begriff 'PLAYER' im Referenzfeld haben."
        Else
            Meldung &= "geben Sie hier eine Bedingung an, die 'true' oder 'false' ergibt." & vbNewLine
            Meldung &= "Beispielsweise: if(artikelzusaetze.grpbez='cross',true,false) " & vbNewLine
            Meldung &= "Klammern Sie diese Bedingung beim Hochladen von Zubehör im Gegenzug aus." & vbNewLine & vbNewLine
            Meldung &= "Vorgabe: if(contains(lower$(ARTIKELZUSAETZE.GrpBez),""cross"")=true,true,false)"
        End If

        lblArtikReferenzUebernehmen.Text = Meldung

        ComboBPVorschauDemoNr_Textchange()

    End Sub

    ''' <summary>
    ''' Positions ARTIKELZUSAETZE on the row for the pair of main article and chosen accessory,
    ''' loads its fields as variables and refreshes the preview.
    ''' </summary>
    Private Sub ComboBPVorschauDemoZubArtikNr_TextChanged(sender As Object, e As EventArgs) Handles comboBPVorschauDemoZubArtikNr.TextChanged
        Dim Dummy As String = ""

        ' The main article number is taken from the demo combo the same way as in
        ' ComboBPVorschauDemoNr_Textchange.
        Dummy = ComboBPVorschauDemoArtikNr.Text
        If InStr(Dummy, " - ") > 0 Then
            Dummy = Strings.Left(Dummy, InStr(Dummy, " - ") - 1).Trim
        End If
        Dummy = Trim(Dummy).ToUpper
        If BPArtikelZusaetze.IsRanged Then
            BPArtikelZusaetze.CancelRange()
        End If
        BPArtikelZusaetze.First()
        If BPArtikelZusaetze.IsRanged Then
            BPArtikelZusaetze.CancelRange()
        End If
        BPArtikelZusaetze.Indices.Item("ARTNR").Select()
        BPArtikelZusaetze.SetKey()

        ' Both ZARTNR and ARTNR go into the key buffer, so GotoKey looks for this exact pair.
        BPArtikelZusaetze.Fields("ZARTNR").AsString = Dummy
        BPArtikelZusaetze.Fields("ARTNR").AsString = comboBPVorschauDemoZubArtikNr.Text

        ' If the pair is not found, the preview turns pink and the formula editor button is
        ' disabled.
        If Not BPArtikelZusaetze.GotoKey Then
            lblVorschauReferenz.Text = "<DER ZUBEHÖRARTIKEL KANN NICHT GEFUNDEN WERDEN>"
            ComboBPVorschauDemoArtikNr.BackColor = Color.LightPink
            lblVorschauReferenz.BackColor = Color.LightPink
            cmdLL_FX.Enabled = False

            Exit Sub
        End If
        comboBPVorschauDemoZubArtikNr.BackColor = Color.LightGreen

        lblVorschauReferenz.BackColor = Color.LightGreen
        cmdLL_FX.Enabled = True

        LL_GetVariables_From_BP("ARTIKELZUSAETZE", "ARTIKELZUSAETZE", True, Nothing, False, CSProgrammLizenz.ModulGeschwindigkeit)

        SetVorschauReferenz()
    End Sub

    ''' <summary>
    ''' When reference sync is switched off, every control that edits or previews the formula is
    ''' disabled; unchecking enables them again.
    ''' </summary>
    Private Sub ChkNoSyncReference_CheckedChanged(sender As Object, e As EventArgs) Handles chkNoSyncReference.CheckedChanged
        txtArtikReferenzUebernehmen.Enabled = Not chkNoSyncReference.Checked
        cmdLL_FX.Enabled = Not chkNoSyncReference.Checked
        ChkCrossSellingNeuesVerfahren.Enabled = Not chkNoSyncReference.Checked
        comboBPVorschauDemoZubArtikNr.Enabled = Not chkNoSyncReference.Checked
        ComboBPVorschauDemoArtikNr.Enabled = Not chkNoSyncReference.Checked
    End Sub
End Class
