''' <summary>
''' Lets the user write and preview the formulas that decide whether an article's document is taken
''' over and how its URL and up to four descriptions are built. Load fills the demo-article combo,
''' reads the six formulas from Feldzuweisungen and wires handlers to controls by name prefix. Edits
''' to the demo combo restart a one-second timer whose tick looks up the article and its documents,
''' enables or disables the editors and loads the variables the formulas are evaluated against.
''' Every formula change runs SetVorschau, which shows results only while both demo combos are
''' LightGreen. Closing stores the settings and writes the formulas back.
''' </summary>
Public Class FrmEinstSyncArtikDokumente

    ''' <summary>
    ''' Settings are always saved. The six formulas are written back while cmdLL_FX_OXDesc is
    ''' enabled, and also after a failed demo lookup has disabled it and turned the combo LightPink,
    ''' so edits made before that lookup are kept.
    ''' </summary>
    Private Sub FrmEinstSyncArtikDokumente_FormClosing(sender As Object, e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing

        Dim strListFields_UsedIdentifiers As String
        Dim SQL As String
        Dim ErrMessage As String
        Dim strCmdSet As String

        ' The combo's full text, such as "4711 - Schraube", is stored, and Shown parses it back to
        ' pick the matching item.
        Call FBSetProgrammParameter("BPVORSCHAUDEMOARTIKNR", FBProgramParameterType.STRING, ComboBPVorschauDemoArtikNr.Text, "APPPARAMETER", Nothing)
        Call FBSetProgrammParameter("NoSyncDocuments", FBProgramParameterType.BOOLEAN, chkNoSyncDocuments.Checked, "APPPARAMETER", Nothing)

        If cmdLL_FX_OXDesc.Enabled = True OrElse ComboBPVorschauDemoArtikNr.BackColor = Color.LightPink Then

            ' Doubling single quotes lets the formula sit inside the single-quoted SQL literal, so
            ' O'Neil becomes O''Neil.
            strCmdSet = Replacestr(txtArtikDokumentUebernehmen.Text, "'", "''")

            ' Felder in Listenvariablen einlesen und gefundene Feldnamen in UsedIdentifiers Feld schreiben,
            ' fals nicht..Feldliste leer...mit Leerstring in Datenbank speichern
            Try
                ' The identifier list is built from the unescaped text, while the escaped copy is
                ' used only inside the statement.
                strListFields_UsedIdentifiers = LL_Get_UsedIdentifierslist(txtArtikDokumentUebernehmen.Text)
                ' Only this row is matched by feldname alone; the other five also require
                ' ZielTabelle='oxmediaurls', matching the queries in Load.
                SQL = "Update Feldzuweisungen set Feldzuweisung='" & strCmdSet & "', UsedIdentifiers='" & strListFields_UsedIdentifiers & "' where Feldzuweisungen.feldname='artikdokumentuebernehmen';"
                ErrMessage = ""
                ' ErrMessage is cleared before each statement, and only thrown exceptions reach
                ' the Catch block below.
                Call FBExecuteSQLNonQuery(SQL, Nothing, ErrMessage)
            Catch ex As System.Exception
                ' Each update has its own Try, so one failure is logged under its own numbered tag
                ' (_1 to _6) and the later updates still run.
                Meldung = ex.Message
                Protokoll.WriteErrorEntry("ArtikDokumentFormClosing_1:" & Meldung)
            End Try

            'OXURL
            Try
                ' The same escape, identifier and update steps are repeated for each of the five
                ' oxmediaurls formulas, each with its own Feldname.
                strCmdSet = Replacestr(txtoxurl.Text, "'", "''")
                strListFields_UsedIdentifiers = LL_Get_UsedIdentifierslist(txtoxurl.Text)
                SQL = "Update Feldzuweisungen set Feldzuweisung='" & strCmdSet & "', UsedIdentifiers='" & strListFields_UsedIdentifiers & "' where Feldzuweisungen.feldname='OXURL' and ZielTabelle='oxmediaurls';"
                ErrMessage = ""
                Call FBExecuteSQLNonQuery(SQL, Nothing, ErrMessage)
            Catch ex As System.Exception
                Meldung = ex.Message
                Protokoll.WriteErrorEntry("ArtikDokumentFormClosing_2:" & Meldung)
            End Try

            'OXDESC
            Try
                strCmdSet = Replacestr(txtOXDESC.Text, "'", "''")
                strListFields_UsedIdentifiers = LL_Get_UsedIdentifierslist(txtOXDESC.Text)
                SQL = "Update Feldzuweisungen set Feldzuweisung='" & strCmdSet & "', UsedIdentifiers='" & strListFields_UsedIdentifiers & "' where Feldzuweisungen.feldname='OXDESC' and ZielTabelle='oxmediaurls';"
                ErrMessage = ""
                Call FBExecuteSQLNonQuery(SQL, Nothing, ErrMessage)
            Catch ex As System.Exception
                Meldung = ex.Message
                Protokoll.WriteErrorEntry("ArtikDokumentFormClosing_3:" & Meldung)
            End Try

            'OXDESC_1
            Try
                strCmdSet = Replacestr(txtOXDESC_1.Text, "'", "''")
                strListFields_UsedIdentifiers = LL_Get_UsedIdentifierslist(txtOXDESC_1.Text)
                SQL = "Update Feldzuweisungen set Feldzuweisung='" & strCmdSet & "', UsedIdentifiers='" & strListFields_UsedIdentifiers & "' where Feldzuweisungen.feldname='OXDESC_1' and ZielTabelle='oxmediaurls';"
                ErrMessage = ""
                Call FBExecuteSQLNonQuery(SQL, Nothing, ErrMessage)
            Catch ex As System.Exception
                Meldung = ex.Message
                Protokoll.WriteErrorEntry("ArtikDokumentFormClosing_4:" & Meldung)
            End Try

            'OXDESC_2
            Try
                strCmdSet = Replacestr(txtOXDESC_2.Text, "'", "''")
                strListFields_UsedIdentifiers = LL_Get_UsedIdentifierslist(txtOXDESC_2.Text)
                SQL = "Update Feldzuweisungen set Feldzuweisung='" & strCmdSet & "', UsedIdentifiers='" & strListFields_UsedIdentifiers & "' where Feldzuweisungen.feldname='OXDESC_2' and ZielTabelle='oxmediaurls';"
                ErrMessage = ""
                Call FBExecuteSQLNonQuery(SQL, Nothing, ErrMessage)
            Catch ex As System.Exception
                Meldung = ex.Message
                Protokoll.WriteErrorEntry("ArtikDokumentFormClosing_5:" & Meldung)
            End Try

            'OXDESC_3
            Try
                strCmdSet = Replacestr(txtOXDESC_3.Text, "'", "''")
                strListFields_UsedIdentifiers = LL_Get_UsedIdentifierslist(txtOXDESC_3.Text)
                SQL = "Update Feldzuweisungen set Feldzuweisung='" & strCmdSet & "', UsedIdentifiers='" & strListFields_UsedIdentifiers & "' where Feldzuweisungen.feldname='OXDESC_3' and ZielTabelle='oxmediaurls';"
                ErrMessage = ""
                Call FBExecuteSQLNonQuery(SQL, Nothing, ErrMessage)
            Catch ex As System.Exception
                Meldung = ex.Message
                Protokoll.WriteErrorEntry("ArtikDokumentFormClosing_6:" & Meldung)
            End Try

        End If

    End Sub

    ''' <summary>
    ''' Lists up to ten articles in Nr order, restores the saved demo article, attaches handlers and
    ''' loads the formulas and the no-sync flag. Setting the combo's Text raises TextChanged, so the
    ''' timed lookup starts from here.
    ''' </summary>
    Private Sub FrmEinstSyncArtikDokumente_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load

        Dim ctrl As System.Windows.Forms.Control
        Dim strSQL As String

        Dim zähl As Integer
        Dim strCombo As String

        ' zähl counts the added entries and caps the list at ten.
        zähl = 0

        Protokoll.WriteEntry("Modul: Einstellungen->Artikel Dokumente wurde aufgerufen", 999)

        ComboBPVorschauDemoArtikNr.Items.Clear()


        ' A leftover range is cancelled so that First and the loop see the whole article table in
        ' Nr order.
        If BPArtikel.IsRanged = True Then
            BPArtikel.CancelRange()
        End If
        BPArtikel.Indices("Nr").Select()
        BPArtikel.First()

        While BPArtikel.Eof = False And zähl < 10

            ' A null Suchbeg gives an entry like "4711 - ". The " - " separator is what Shown, the
            ' timed lookup and the document handler split on.
            strCombo = StringNOTDBNull(BPARTIKEL_ARTNR.Text, "") & " - " & StringNOTDBNull(BPArtikel.Fields("Suchbeg").Text, "")
            ComboBPVorschauDemoArtikNr.Items.Add(strCombo)
            zähl += 1
            BPArtikel.Next()

        End While
        ' strSQL is reused here for the parameter value. An empty value leaves the combo text
        ' alone, and Shown then selects the first item.
        strSQL = StringNOTDBNull(FBGetProgrammParameter("BPVORSCHAUDEMOARTIKNR", FBProgramParameterType.STRING, "APPPARAMETER", Nothing), "").Trim
        If Not strSQL = "" Then ComboBPVorschauDemoArtikNr.Text = strSQL


        Meldung = "Dokument übernehmen wenn... " & vbCrLf
        Meldung &= "geben Sie hier an, welches Feld 'True' ist bzw. welche Bedingung 'True' ist," & vbCrLf
        Meldung &= "damit ein Dokument eines Artikels übernommen wird. Geben Sie direkt True ein, um immer alle Dokumente zu übernehmen." & vbCrLf
        Meldung &= "Eine mögliche Zuweisung wäre auch: DOKUMENTE.WShopKz"
        lblArtikDokumentUebernehmen.Text = Meldung

        ' Name tests are upper-cased, so the match ignores case. cmdLL_FX has no underscore after
        ' FX, so it gets no handler here and is handled only by CmdLL_FX_Click.
        For Each ctrl In AllControls(Me)

            If ctrl.Name.ToUpper.StartsWith("TXT") Then
                ' These handlers are attached before the text boxes are filled below, so each
                ' assignment there already calls SetVorschau, which leaves early unless both demo
                ' combos are LightGreen.
                AddHandler ctrl.KeyDown, AddressOf TxtKeyDown
                AddHandler ctrl.TextChanged, AddressOf Txt_TextChanged
            End If

            If ctrl.Name.ToUpper.StartsWith("CMDLL_FX_") Then
                AddHandler ctrl.Click, AddressOf CmdLL_FX_Klick
            End If
        Next ctrl

        'Übernehme wenn (Active-Form Einstellungs-Dialog)
        strSQL = "Select Feldzuweisung from Feldzuweisungen where Feldname='artikdokumentuebernehmen';"
        ' The second argument is the string FBGetOneStringValue returns in place of a value, and
        ' that string is then shown in the box.
        txtArtikDokumentUebernehmen.Text = FBGetOneStringValue(strSQL, "FEHLERFEHLERFEHLER", Nothing)

        strSQL = "Select Feldzuweisung from Feldzuweisungen where Feldname='OXURL' and Zieltabelle='oxmediaurls';"
        txtoxurl.Text = FBGetOneStringValue(strSQL, "FEHLERFEHLERFEHLER", Nothing)

        strSQL = "Select Feldzuweisung from Feldzuweisungen where Feldname='OXDESC' and Zieltabelle='oxmediaurls';"
        txtOXDESC.Text = FBGetOneStringValue(strSQL, "FEHLERFEHLERFEHLER", Nothing)

        strSQL = "Select Feldzuweisung from Feldzuweisungen where Feldname='OXDESC_1' and Zieltabelle='oxmediaurls';"
        txtOXDESC_1.Text = FBGetOneStringValue(strSQL, "FEHLERFEHLERFEHLER", Nothing)

        strSQL = "Select Feldzuweisung from Feldzuweisungen where Feldname='OXDESC_2' and Zieltabelle='oxmediaurls';"
        txtOXDESC_2.Text = FBGetOneStringValue(strSQL, "FEHLERFEHLERFEHLER", Nothing)

        strSQL = "Select Feldzuweisung from Feldzuweisungen where Feldname='OXDESC_3' and Zieltabelle='oxmediaurls';"
        txtOXDESC_3.Text = FBGetOneStringValue(strSQL, "FEHLERFEHLERFEHLER", Nothing)

        ' The stored parameter is converted with CBool.
        chkNoSyncDocuments.Checked = CBool(FBGetProgrammParameter("NoSyncDocuments", FBProgramParameterType.BOOLEAN, "APPPARAMETER", Nothing))

    End Sub

    ''' <summary>
    ''' Warns when there are no articles, selects the combo item for the saved article, and either
    ''' refreshes the preview or disables all six editors and their buttons.
    ''' </summary>
    Private Sub FrmEinstSyncArtikDokumente_Shown(sender As Object, e As EventArgs) Handles Me.Shown

        Dim strComboBPVorschauDemoArtikNr As String
        Dim i As Integer

        If BPArtikel.IsRanged = True Then
            BPArtikel.CancelRange()
        End If
        BPArtikel.Indices("Nr").Select()
        BPArtikel.First()

        ' With no articles the demo combo stays empty and no preview can work. Any exception from
        ' the count or the message box is swallowed.
        If BPArtikel.RecordCount = 0 Then
            Try
                If BPArtikel.RecordCount = 0 Then
                    MessageBox.Show("Bitte legen Sie im büro+ einen Artikel an - nur so können Sie die Funktionsweise richtig erkennen.")
                End If
            Catch ex As Exception

            End Try
        End If


        strComboBPVorschauDemoArtikNr = StringNOTDBNull(FBGetProgrammParameter("BPVORSCHAUDEMOARTIKNR", FBProgramParameterType.STRING, "APPPARAMETER", Nothing), "").Trim
        ' Index 0 on an empty combo throws, and the empty Catch ignores it. A successful selection
        ' changes Text and so restarts the lookup timer.
        If strComboBPVorschauDemoArtikNr = "" Then
            Try
                ComboBPVorschauDemoArtikNr.SelectedIndex = 0
            Catch ex As Exception

            End Try
        Else
            ' The saved value is the full combo text, e.g. "4711 - Schraube". Everything before
            ' the first " -" is kept, giving "4711", and matched against the items' "4711 -"
            ' prefix.
            If InStr(strComboBPVorschauDemoArtikNr, " -") > 0 Then
                strComboBPVorschauDemoArtikNr = Strings.Left(strComboBPVorschauDemoArtikNr, InStr(strComboBPVorschauDemoArtikNr, " -") - 1)
                strComboBPVorschauDemoArtikNr = Trim(strComboBPVorschauDemoArtikNr)
            End If
            i = 0
            For i = 0 To ComboBPVorschauDemoArtikNr.Items.Count - 1
                ' The trailing " -" keeps a saved "4711" from matching "47110 - Mutter". If no
                ' item matches, the selection is left unchanged.
                If ComboBPVorschauDemoArtikNr.Items.Item(i).ToString.StartsWith(strComboBPVorschauDemoArtikNr & " -") Then
                    ComboBPVorschauDemoArtikNr.SelectedIndex = i
                    Exit For
                End If
            Next
        End If

        ' The document combo gets its items in ComboOXVorschauDemoNr_Textchange. While it is
        ' empty, the Else branch disables the editors until a successful lookup enables them.
        If ComboBPVorschauDemoArtikNr.Items.Count > 0 And ComboBPVorschauDemoDokument.Items.Count > 0 Then

            Call SetVorschau()

        Else

            cmdLL_FX.Enabled = False
            cmdLL_FX_oxurl.Enabled = False
            cmdLL_FX_OXDesc.Enabled = False
            cmdLL_FX_OXDesc1.Enabled = False
            cmdLL_FX_OXDesc2.Enabled = False
            cmdLL_FX_OXDesc3.Enabled = False
            txtoxurl.Enabled = False
            txtOXDESC.Enabled = False
            txtOXDESC_1.Enabled = False
            txtOXDESC_2.Enabled = False
            txtOXDESC_3.Enabled = False
            txtArtikDokumentUebernehmen.Enabled = False

        End If

    End Sub

    ''' <summary>
    ''' Debounce: typing "4711" restarts the countdown four times, so the lookup runs once, 1000 ms
    ''' after the last key.
    ''' </summary>
    Private Sub ComboBPVorschauDemoArtikNr_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ComboBPVorschauDemoArtikNr.TextChanged

        Timer_VorschauDemoNr.Stop()
        Timer_VorschauDemoNr.Interval = 1000
        Timer_VorschauDemoNr.Start()


    End Sub

    ''' <summary>
    ''' Opens the line-edit dialog on the take-over condition. ret is not read afterwards, so the
    ''' box gets whatever strText holds after the call.
    ''' </summary>
    Private Sub CmdLL_FX_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdLL_FX.Click
        Dim strText = txtArtikDokumentUebernehmen.Text
        Dim ret As Boolean
        Dim Beschreibung As String
        Dim Feldtyp As combit.ListLabel19.LlFieldType
        Feldtyp = 33554432 'Listenvariable (Classic)
        LL.Core.LlSetOption(combit.ListLabel19.LlOption.DialogStyle, 0)
        LL.Core.LlSetOption(combit.ListLabel19.LlOption.DialogPreviewStyle, 0)
        Beschreibung = "Dokument übernehmen?"
        ' The fields are cleared before each dialog. The ARTIKEL and DOKUMENTE data come from
        ' LL_GetVariables_From_BP during the demo lookup.
        LL.Fields.Clear()
        ret = False
        Try
            ' If the dialog throws, the error is logged and shown and the text box keeps its old
            ' content.
            LL.Core.LlDlgEditLine(Me.Handle, strText, Feldtyp, Beschreibung, ret)
            ' This assignment also raises TextChanged, so SetVorschau runs once from the handler
            ' and once more on the next line.
            txtArtikDokumentUebernehmen.Text = strText
            Call SetVorschau()
        Catch ex As System.Exception
            Meldung = ex.Message
            Protokoll.WriteErrorEntry("CmdLL_FX_Click:" & Meldung)
            MessageBox.Show(Meldung)
        End Try
    End Sub

    ''' <summary>
    ''' Ctrl+A selects all. F2 opens FrmFeldlupe with the box's text and copies it back only on OK.
    ''' The sender's type is told apart by its full name, and any other sender is cast as a TextBox.
    ''' </summary>
    Private Sub TxtKeyDown(sender As Object, e As KeyEventArgs)

        If e.Control = True And e.KeyCode = Keys.A Then

            If sender.GetType.ToString = "PureComponents.EntrySet.Controls.EditBox" Then
                CType(sender, PureComponents.EntrySet.Controls.EditBox).SelectAll()
            Else
                CType(sender, TextBox).SelectAll()
            End If

        End If

        If e.KeyCode = Keys.F2 Then

            If sender.GetType.ToString = "PureComponents.EntrySet.Controls.EditBox" Then
                FrmFeldlupe.txtFeld.Text = CType(sender, PureComponents.EntrySet.Controls.EditBox).Text
            Else
                FrmFeldlupe.txtFeld.Text = CType(sender, TextBox).Text
            End If

            If FrmFeldlupe.ShowDialog = System.Windows.Forms.DialogResult.OK Then

                If sender.GetType.ToString = "PureComponents.EntrySet.Controls.EditBox" Then
                    CType(sender, PureComponents.EntrySet.Controls.EditBox).Text = FrmFeldlupe.txtFeld.Text
                Else
                    CType(sender, TextBox).Text = FrmFeldlupe.txtFeld.Text

                End If

            End If
            ' The lookup form is disposed after every F2, whether or not OK was chosen.
            FrmFeldlupe.Dispose()
        End If

    End Sub

    Private Sub Txt_TextChanged(sender As Object, e As EventArgs)
        Call SetVorschau()
    End Sub

    ''' <summary>
    ''' Evaluates each formula against the current demo article and document and shows the result
    ''' under its box, with "¶" turned into line breaks. Each formula has its own Try, so a bad one
    ''' blanks or colours only its own label.
    ''' </summary>
    Sub SetVorschau()
        Dim LL_Text, val As String
        Dim normName As String
        Dim extension As List(Of String) = New List(Of String)
        ' CheckExtension starts False on every call and is set only by the OXURL extension test.
        Dim CheckExtension As Boolean = False

        'Bildtypen
        extension.Add(".JPG")
        ' The evaluated name is upper-cased before comparing, so "Handbuch.pdf" becomes
        ' "HANDBUCH.PDF", ends with ".PDF" and hides the hint, while "Handbuch.txt" shows it.
        extension.Add(".GIF")
        extension.Add(".PNG")
        extension.Add(".PDF")
        extension.Add(".MP3")
        extension.Add(".AVI")
        extension.Add(".MPG")
        extension.Add(".MPEG")
        extension.Add(".DOC")
        extension.Add(".XLS")
        extension.Add(".PPT")

        LL_Text = txtArtikDokumentUebernehmen.Text

        ' Both combos turn LightGreen only after a lookup that found the article and at least one
        ' document. Otherwise all previews are blanked.
        If ComboBPVorschauDemoArtikNr.BackColor <> Color.LightGreen Or ComboBPVorschauDemoDokument.BackColor <> Color.LightGreen Then
            lblOxDesc_Vorschau.Text = ""
            lblOxDesc_1_Vorschau.Text = ""
            lblOxDesc_2_Vorschau.Text = ""
            lblOxDesc_3_Vorschau.Text = ""

            lblVorschauDokument.Text = ""
            lbloxurl_vorschau.Text = ""
            Exit Sub
        End If

        'übernehme wenn
        Try
            ' On an exception the label keeps its previous text, and only its colour turns Pink.
            lblVorschauDokument.Text = Replacestr(CStr(LL.EvaluateExpression(LL_Text, False)), "¶", vbCrLf)
            lblVorschauDokument.BackColor = Color.LightGreen
            ' UCase makes "True" and "true" both get the explanatory suffix.
            If UCase(lblVorschauDokument.Text) = "TRUE" Then lblVorschauDokument.Text = lblVorschauDokument.Text & " (Dokument würde übernommen werden - Die Formel ist korrekt)"
            If UCase(lblVorschauDokument.Text) = "FALSE" Then lblVorschauDokument.Text = lblVorschauDokument.Text & " (Dokument würde NICHT übernommen werden - Die Formel ist korrekt)"

        Catch ex As Exception
            lblVorschauDokument.BackColor = Color.Pink
        End Try

        'OXURL
        Try
            ' The label shows the name after BPBildnameKorrektur, and the extension test also runs
            ' on that corrected name, not on the raw result.
            val = Replacestr(CStr(LL.EvaluateExpression(txtoxurl.Text, False)), "¶", vbCrLf)

            normName = BPBildnameKorrektur(val, True)
            lbloxurl_vorschau.Text = normName

            val = UCase(normName)

            For Each ext In extension
                If val.EndsWith(ext) Then
                    CheckExtension = True
                    Exit For
                End If
            Next

            If CheckExtension = False Then
                Meldung = "Der Dateiname ist ungültig - Folgende Dateitypen sind zulässig:" & vbCrLf
                Meldung &= ".jpg, .gif, .png, .pdf, .mp3, .avi, .mpg, .mpeg, .doc, .xls, .ppt"

                LblHinweis.Text = Meldung
                LblHinweis.Visible = True
            Else
                LblHinweis.Visible = False
            End If

        Catch ex As Exception
            ' On an error only the URL label is blanked, and LblHinweis keeps whatever visibility
            ' it had.
            lbloxurl_vorschau.Text = ""
        End Try

        'OXDESC
        Try
            ' Description results are shown as evaluated, with no further check.
            val = Replacestr(CStr(LL.EvaluateExpression(txtOXDESC.Text, False)), "¶", vbCrLf)
            lblOxDesc_Vorschau.Text = val

        Catch ex As Exception
            lblOxDesc_Vorschau.Text = ""
        End Try

        'OXDESC_1
        Try
            val = Replacestr(CStr(LL.EvaluateExpression(txtOXDESC_1.Text, False)), "¶", vbCrLf)
            lblOxDesc_1_Vorschau.Text = val

        Catch ex As Exception
            lblOxDesc_1_Vorschau.Text = ""
        End Try

        'OXDESC_2
        Try
            val = Replacestr(CStr(LL.EvaluateExpression(txtOXDESC_2.Text, False)), "¶", vbCrLf)
            lblOxDesc_2_Vorschau.Text = val

        Catch ex As Exception
            lblOxDesc_2_Vorschau.Text = ""
        End Try

        'OXDESC_3
        Try
            val = Replacestr(CStr(LL.EvaluateExpression(txtOXDESC_3.Text, False)), "¶", vbCrLf)
            lblOxDesc_3_Vorschau.Text = val

        Catch ex As Exception
            lblOxDesc_3_Vorschau.Text = ""
        End Try
    End Sub

    ''' <summary>
    ''' Shared click handler for the buttons whose names start with CMDLL_FX_. The upper-cased
    ''' button name picks which text box is edited, and the same name sends the result back there. A
    ''' name matching no Case opens the dialog with empty text and writes nowhere.
    ''' </summary>
    Private Sub CmdLL_FX_Klick(ByVal sender As Object, ByVal e As System.EventArgs)

        Dim strText As String = ""
        Dim ret As Boolean
        Dim Beschreibung As String = ""
        Dim Feldtyp As combit.ListLabel19.LlFieldType

        Feldtyp = 268435456 'Listenvariable (Classic)
        LL.Core.LlSetOption(combit.ListLabel19.LlOption.DialogStyle, 0)
        LL.Core.LlSetOption(combit.ListLabel19.LlOption.DialogPreviewStyle, 0)


        Dim normName As String = ""

        ' sender is cast to Button, so only buttons may be wired to this handler.
        Select Case CType(sender, Button).Name.ToUpper
            Case "CMDLL_FX_OXURL"
                Beschreibung = "Dateiname "
                normName = txtoxurl.Text
            Case "CMDLL_FX_OXDESC"
                Beschreibung = "Beschreibung "
                normName = txtOXDESC.Text
            Case "CMDLL_FX_OXDESC1"
                Beschreibung = "Beschreibung (weitere Sprache 1)"
                normName = txtOXDESC_1.Text
            Case "CMDLL_FX_OXDESC2"
                Beschreibung = "Beschreibung (weitere Sprache 2)"
                normName = txtOXDESC_2.Text
            Case "CMDLL_FX_OXDESC3"
                Beschreibung = "Beschreibung (weitere Sprache 3)"
                normName = txtOXDESC_3.Text
        End Select
        strText = normName

        LL.Fields.Clear()
        ret = False
        Try
            LL.Core.LlDlgEditLine(Me.Handle, strText, Feldtyp, Beschreibung, ret)

            ' Assigning the text raises TextChanged, so the preview is refreshed before the
            ' explicit call as well.
            Select Case CType(sender, Button).Name.ToUpper
                Case "CMDLL_FX_OXURL"
                    txtoxurl.Text = strText
                Case "CMDLL_FX_OXDESC"
                    txtOXDESC.Text = strText
                Case "CMDLL_FX_OXDESC1"
                    txtOXDESC_1.Text = strText
                Case "CMDLL_FX_OXDESC2"
                    txtOXDESC_2.Text = strText
                Case "CMDLL_FX_OXDESC3"
                    txtOXDESC_3.Text = strText
            End Select

            Call SetVorschau()

        Catch ex As System.Exception
            Meldung = ex.Message
            Protokoll.WriteErrorEntry("CmdLL_FX_Klick:" & Meldung)
            MessageBox.Show(Meldung)
        End Try

    End Sub

    ''' <summary>
    ''' Stopping first makes the lookup run once per pause, not every second.
    ''' </summary>
    Private Sub Timer_VorschauDemoNr_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Timer_VorschauDemoNr.Tick

        Timer_VorschauDemoNr.Stop()
        ComboOXVorschauDemoNr_Textchange()

    End Sub

    ''' <summary>
    ''' Looks up the demo article and its documents, sets the colours and Enabled states that
    ''' SetVorschau and FormClosing depend on, and loads the variables the formulas use.
    ''' </summary>
    Sub ComboOXVorschauDemoNr_Textchange()

        Dim GesuchteArtikelNr As String

        GesuchteArtikelNr = ComboBPVorschauDemoArtikNr.Text

        ' Everything before " - " is taken: "4711 - Schraube" gives "4711". Typed text without the
        ' separator, such as "ab12", is used whole and becomes "AB12".
        If InStr(GesuchteArtikelNr, " - ") > 0 Then
            GesuchteArtikelNr = Strings.Left(GesuchteArtikelNr, InStr(GesuchteArtikelNr, " - ") - 1).Trim
        End If

        GesuchteArtikelNr = Trim(GesuchteArtikelNr).ToUpper

        If BPArtikel.IsRanged = True Then BPArtikel.CancelRange()
        BPArtikel.First()
        BPArtikel.Indices("Nr").Select()

        ' SetKey, assigning the key field and GotoKey search the Nr index for the article.
        BPArtikel.SetKey()
        BPARTIKEL_ARTNR.AsString = GesuchteArtikelNr

        If Not BPArtikel.GotoKey() Then
            lblVorschauDokument.Text = "<DER DEMO ARTIKEL KANN NICHT GEFUNDEN WERDEN - BITTE GÜLTIGE ARTNR EINTRAGEN>"
            Protokoll.WriteErrorEntry("DemoArtikel: *" & GesuchteArtikelNr & "* kann nicht gefunden werden.")

            ' The LightPink combo makes SetVorschau blank the previews, and it also lets
            ' FormClosing write the formulas even though the editors are now disabled.
            ComboBPVorschauDemoArtikNr.BackColor = Color.LightPink
            lblVorschauDokument.BackColor = Color.LightPink

            cmdLL_FX.Enabled = False
            cmdLL_FX_oxurl.Enabled = False
            cmdLL_FX_OXDesc.Enabled = False
            cmdLL_FX_OXDesc1.Enabled = False
            cmdLL_FX_OXDesc2.Enabled = False
            cmdLL_FX_OXDesc3.Enabled = False
            txtoxurl.Enabled = False
            txtOXDESC.Enabled = False
            txtOXDESC_1.Enabled = False
            txtOXDESC_2.Enabled = False
            txtOXDESC_3.Enabled = False
            txtArtikDokumentUebernehmen.Enabled = False
            ' The document combo is cleared but set LightGreen, so the article combo's colour
            ' alone now decides SetVorschau's early exit.
            ComboBPVorschauDemoDokument.BackColor = Color.LightGreen
            ComboBPVorschauDemoDokument.Items.Clear()
            ComboBPVorschauDemoDokument.Enabled = False

            Exit Sub
        End If

        'Teste ob der Artikel Dokumente enthält
        ComboBPVorschauDemoArtikNr.BackColor = Color.LightGreen
        ' The article was found, so its combo turns LightGreen and the document combo is reset
        ' before it is filled.
        ComboBPVorschauDemoDokument.Items.Clear()
        ComboBPVorschauDemoDokument.BackColor = Color.White
        ComboBPVorschauDemoDokument.Enabled = True

        BPDokumente.First()

        If BPDokumente.IsRanged = True Then
            BPDokumente.CancelRange()
        End If

        BPDokumente.Indices("Nr").Select()
        BPDokumente.SetKey()
        BPDokumente_Nr.AsString = GesuchteArtikelNr
        ' With KeyFieldCount 1 only the first key field is compared, so GotoKey lands on a
        ' document of this article.
        BPDokumente.KeyFieldCount = 1
        ' This branch also blanks the preview labels, because SetVorschau is not called on this
        ' path.
        If Not BPDokumente.GotoKey() Then
            lblVorschauDokument.Text = "<DER DEMO ARTIKEL HAT KEINE DOKUMENTE>"
            ComboBPVorschauDemoArtikNr.BackColor = Color.LightPink
            lblVorschauDokument.BackColor = Color.LightPink


            ComboBPVorschauDemoDokument.Text = ""

            cmdLL_FX.Enabled = False
            cmdLL_FX_oxurl.Enabled = False
            cmdLL_FX_OXDesc.Enabled = False
            cmdLL_FX_OXDesc1.Enabled = False
            cmdLL_FX_OXDesc2.Enabled = False
            cmdLL_FX_OXDesc3.Enabled = False
            txtoxurl.Enabled = False
            txtOXDESC.Enabled = False
            txtOXDESC_1.Enabled = False
            txtOXDESC_2.Enabled = False
            txtOXDESC_3.Enabled = False
            lbloxurl_vorschau.Text = ""
            lblOxDesc_Vorschau.Text = ""
            lblOxDesc_1_Vorschau.Text = ""
            lblOxDesc_2_Vorschau.Text = ""
            lblOxDesc_3_Vorschau.Text = ""
            txtArtikDokumentUebernehmen.Enabled = False
            ComboBPVorschauDemoDokument.BackColor = Color.LightGreen
            ComboBPVorschauDemoDokument.Items.Clear()
            ComboBPVorschauDemoDokument.Enabled = False

            Exit Sub
        End If

        ' Reads consecutive records while Nr equals the searched number, which relies on the Nr
        ' index keeping an article's documents together. Duplicate names are all added.
        Do While StringNOTDBNull(BPDokumente_Nr.Text, "") = GesuchteArtikelNr And Not BPDokumente.Eof
            ComboBPVorschauDemoDokument.Items.Add(StringNOTDBNull(BPDokumente.Fields("Na").Text, ""))
            BPDokumente.Next()
        Loop

        lblVorschauDokument.Text = ""
        ComboBPVorschauDemoDokument.Enabled = True

        'Dokument im Dokumente Mandant
        If ComboBPVorschauDemoDokument.Items.Count = 0 Then
            ' Reached when the loop added nothing. The editors keep their previous Enabled state,
            ' and the White document combo keeps SetVorschau from evaluating.
            lblVorschauDokument.BackColor = Color.LightPink
            lblVorschauDokument.Text = "<KEIN DOKUMENT AUSGEWÄHLT>"
            Exit Sub
        End If

        ComboBPVorschauDemoDokument.BackColor = Color.LightGreen
        lblVorschauDokument.BackColor = Color.LightGreen

        cmdLL_FX.Enabled = True
        cmdLL_FX_oxurl.Enabled = True
        cmdLL_FX_OXDesc.Enabled = True
        cmdLL_FX_OXDesc1.Enabled = True
        cmdLL_FX_OXDesc2.Enabled = True
        cmdLL_FX_OXDesc3.Enabled = True
        txtoxurl.Enabled = True
        txtOXDESC.Enabled = True
        txtOXDESC_1.Enabled = True
        txtOXDESC_2.Enabled = True
        txtOXDESC_3.Enabled = True
        txtArtikDokumentUebernehmen.Enabled = True

        'Dok und Artikel wird benötigt
        Call LL_GetVariables_From_BP("ARTIKEL", "ARTIKEL", True, Nothing, False, CSProgrammLizenz.ModulGeschwindigkeit)

        'DokumenteVar wird nicht benötigt - nur im Formular ausgewählt
        Call LL_GetVariables_From_BP("DOKUMENTE", "DOKUMENTE", False, Nothing, False, CSProgrammLizenz.ModulGeschwindigkeit)

        ' The cursor now sits after the article's last document. Selecting index 0 next raises
        ' SelectedIndexChanged, which moves to that document, reloads DOKUMENTE and previews
        ' again.
        Call SetVorschau()

        ComboBPVorschauDemoDokument.SelectedIndex = 0

    End Sub

    ''' <summary>
    ''' Moves BPDokumente to the document named in the combo and reloads the DOKUMENTE variables
    ''' from there, so the previews reflect that document.
    ''' </summary>
    Private Sub ComboBPVorschauDemoDokument_SelectedIndexChanged(sender As Object, e As EventArgs) Handles ComboBPVorschauDemoDokument.SelectedIndexChanged

        Dim GesuchteArtikelNr As String = ComboBPVorschauDemoArtikNr.Text


        If InStr(GesuchteArtikelNr, " - ") > 0 Then
            GesuchteArtikelNr = Strings.Left(GesuchteArtikelNr, InStr(GesuchteArtikelNr, " - ") - 1).Trim
        End If

        GesuchteArtikelNr = Trim(GesuchteArtikelNr).ToUpper

        BPDokumente.First()

        BPDokumente.Indices("Nr").Select()
        BPDokumente.SetKey()
        BPDokumente_Nr.AsString = GesuchteArtikelNr
        BPDokumente.KeyFieldCount = 1
        BPDokumente.GotoKey()

        ' Stops at the first document whose name equals the combo text. If none matches, the
        ' cursor ends after the article's documents or at Eof.
        While Not BPDokumente.Eof And BPDokumente_Nr.AsString = GesuchteArtikelNr
            If StringNOTDBNull(BPDokumente.Fields("Na").Text, "") = ComboBPVorschauDemoDokument.Text Then Exit While
            BPDokumente.Next()
        End While

        ' The variables are taken from wherever the loop stopped, and SetVorschau then evaluates
        ' every formula against them.
        Call LL_GetVariables_From_BP("DOKUMENTE", "DOKUMENTE", False, Nothing, False, CSProgrammLizenz.ModulGeschwindigkeit)

        Call SetVorschau()

    End Sub
End Class
