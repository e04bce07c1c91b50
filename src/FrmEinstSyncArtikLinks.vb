' Lets the user edit six List & Label formulas kept in Feldzuweisungen rows and see their results
' for a demo article: a condition that decides whether an article's media links are taken over, a
' URL formula and four description formulas for oxmediaurls. Load fills the demo article combo
' from BPArtikel, reads the formulas and two program parameters, and attaches the text and button
' handlers. Shown selects the saved demo article. Each change to the combo restarts a one-second
' timer, and its tick looks up the article, loads its fields as List & Label variables and calls
' SetVorschau, which evaluates every formula. FormClosing saves the parameters and writes the
' formulas back.
Imports BpNT
Imports PureComponents.EntrySet

Public Class FrmEinstSyncArtikLinks
    ''' <summary>
    ''' Each of the six UPDATE statements has its own Try, so a failed statement is logged with its
    ''' number (1 to 6, in the order below) and the remaining formulas are still written.
    ''' </summary>
    Private Sub FrmEinstSyncArtikLinks_FormClosing(ByVal sender As Object, ByVal e As FormClosingEventArgs) Handles MyBase.FormClosing
        Dim strwert As String = ""
        Dim strUsedIdentifiers As String = ""
        Dim strHinweis As String = ""

        ' The combo text is stored as it stands, so it can be a full entry such as "4711 -
        ' Schraube"; Shown cuts such a value back to the article number before it searches the
        ' combo.
        FBSetProgrammParameter("BPVORSCHAUDEMOARTIKNR", FBProgramParameterType.STRING, ComboBPVorschauDemoArtikNr.Text, "APPPARAMETER")
        FBSetProgrammParameter("NoSyncDocuments", FBProgramParameterType.BOOLEAN, chkNoSyncDocuments.Checked, "APPPARAMETER")


        '-----------Artikel Links ab Aplha 9565
        If cmdLL_FX_OXDesclink.Enabled OrElse ComboBPVorschauDemoArtikNr.Style.BackColor = Color.LightPink Then
            ' The six rules are written while cmdLL_FX_OXDesclink is enabled, and also after a
            ' failed demo article lookup has disabled it, so edits made before that lookup are
            ' kept on closing. Doubling the single quotes keeps the formula text inside the SQL
            ' string literal.
            strwert = Replacestr(txtArtikLinkUebernehmen.Text, "'", "''")
            Try


                ' The identifier list is built from the text as typed, not from the copy with
                ' doubled quotes, so it matches the formula that List & Label will see.
                strUsedIdentifiers = LL_Get_UsedIdentifierslist(txtArtikLinkUebernehmen.Text)
                Dim strsql As String = "Update Feldzuweisungen set Feldzuweisung='" & strwert & "', UsedIdentifiers='" & strUsedIdentifiers & "' where Feldzuweisungen.feldname='artiklinkuebernehmen' and ZielTabelle='oxmediaurls';"
                strHinweis = ""
                ' strHinweis is emptied before each call, so a note left by one statement cannot
                ' carry over into the next.
                FBExecuteSQLNonQuery(strsql, strHinweis:=strHinweis)
            Catch ex As Exception
                ' Meldung is a shared message field that Load also reuses, so it only holds the
                ' text of the last error; the log entry keeps the numbered tag.
                Meldung = ex.Message
                Protokoll.WriteErrorEntry("ArtikLinksFormClosing_1:" & Meldung)
            End Try


            Try
                strwert = Replacestr(txtoxurllink.Text, "'", "''")
                strUsedIdentifiers = LL_Get_UsedIdentifierslist(txtoxurllink.Text)
                Dim strsql As String = "Update Feldzuweisungen set Feldzuweisung='" & strwert & "', UsedIdentifiers='" & strUsedIdentifiers & "' where Feldzuweisungen.feldname='OXURLLINK' and ZielTabelle='oxmediaurls';"
                strHinweis = ""
                FBExecuteSQLNonQuery(strsql, strHinweis:=strHinweis)
            Catch ex As Exception
                Meldung = ex.Message
                Protokoll.WriteErrorEntry("ArtikLinksFormClosing_2:" & Meldung)
            End Try

            Try
                strwert = Replacestr(txtOXDESClink.Text, "'", "''")
                strUsedIdentifiers = LL_Get_UsedIdentifierslist(txtOXDESClink.Text)
                Dim strsql As String = "Update Feldzuweisungen set Feldzuweisung='" & strwert & "', UsedIdentifiers='" & strUsedIdentifiers & "' where Feldzuweisungen.feldname='OXDESCLINK' and ZielTabelle='oxmediaurls';"
                strHinweis = ""
                FBExecuteSQLNonQuery(strsql, strHinweis:=strHinweis)
            Catch ex As Exception
                Meldung = ex.Message
                Protokoll.WriteErrorEntry("ArtikLinksFormClosing_3:" & Meldung)
            End Try

            Try
                strwert = Replacestr(txtOXDESClink_1.Text, "'", "''")
                strUsedIdentifiers = LL_Get_UsedIdentifierslist(txtOXDESClink_1.Text)
                Dim strsql As String = "Update Feldzuweisungen set Feldzuweisung='" & strwert & "', UsedIdentifiers='" & strUsedIdentifiers & "' where Feldzuweisungen.feldname='OXDESCLINK_1' and ZielTabelle='oxmediaurls';"
                strHinweis = ""
                FBExecuteSQLNonQuery(strsql, strHinweis:=strHinweis)
            Catch ex As Exception
                Meldung = ex.Message
                Protokoll.WriteErrorEntry("ArtikLinksFormClosing_4:" & Meldung)
            End Try

            Try
                strwert = Replacestr(txtOXDESClink_2.Text, "'", "''")
                strUsedIdentifiers = LL_Get_UsedIdentifierslist(txtOXDESClink_2.Text)
                Dim strsql As String = "Update Feldzuweisungen set Feldzuweisung='" & strwert & "', UsedIdentifiers='" & strUsedIdentifiers & "' where Feldzuweisungen.feldname='OXDESCLINK_2' and ZielTabelle='oxmediaurls';"
                strHinweis = ""
                FBExecuteSQLNonQuery(strsql, strHinweis:=strHinweis)
            Catch ex As Exception
                Meldung = ex.Message
                Protokoll.WriteErrorEntry("ArtikLinksFormClosing_5:" & Meldung)
            End Try

            Try
                strwert = Replacestr(txtOXDESClink_3.Text, "'", "''")
                strUsedIdentifiers = LL_Get_UsedIdentifierslist(txtOXDESClink_3.Text)
                Dim strsql As String = "Update Feldzuweisungen set Feldzuweisung='" & strwert & "', UsedIdentifiers='" & strUsedIdentifiers & "' where Feldzuweisungen.feldname='OXDESCLINK_3' and ZielTabelle='oxmediaurls';"
                strHinweis = ""
                FBExecuteSQLNonQuery(strsql, strHinweis:=strHinweis)
            Catch ex As Exception
                Meldung = ex.Message
                Protokoll.WriteErrorEntry("ArtikLinksFormClosing_6:" & Meldung)
            End Try
        End If
    End Sub

    Private Sub FrmEinstSyncArtikLinks_Load(sender As Object, e As EventArgs) Handles Me.Load
        Dim intX As Integer = 0
        Dim strCombo As String = ""
        Dim strwert As String = ""
        Dim strNr As String = ""

        Protokoll.WriteEntry("Modul: Einstellungen->Artikel Links wurde aufgerufen", 999)

        '---------------Kombo befüllen:
        ComboBPVorschauDemoArtikNr.Items.Clear()
        ' The range is cancelled and the Nr index selected, so First/Next walk the whole article
        ' table in article number order.
        If BPArtikel.IsRanged Then BPArtikel.CancelRange()
        BPArtikel.Indices.Item("Nr").Select()
        BPArtikel.First()
        'Der 1. Index aufbauend vom Alphanummerischen 1.Feld.
        Do Until BPArtikel.Eof Or intX > 9
            ' Entries have the form "ArtNr - Suchbeg". ComboBPVorschauDemoNr_Textchange splits on
            ' " - " and Shown on " -" to get the article number back.
            strCombo = StringNOTDBNull(BPARTIKEL_ARTNR.Text) & " - " & StringNOTDBNull(BPArtikel.Fields("Suchbeg").Text)
            ComboBPVorschauDemoArtikNr.Items.Add(strCombo)
            intX += 1
            BPArtikel.Next()
        Loop
        ' Only a non-empty saved value replaces the combo text; Shown later picks the matching
        ' list entry or the first one.
        strNr = StringNOTDBNull(FBGetProgrammParameter("BPVORSCHAUDEMOARTIKNR", FBProgramParameterType.STRING, "APPPARAMETER")).Trim
        If strNr <> "" Then
            ComboBPVorschauDemoArtikNr.Text = strNr
        End If

        ' The help text is put together in the shared Meldung field and then shown in the label
        ' above the condition editor.
        Meldung = "Links übernehmen wenn... " & vbCrLf
        Meldung &= "geben Sie hier an, welches Feld 'True' ist bzw. welche Bedingung 'True' ist," & vbCrLf
        Meldung &= "damit ein Medienlink eines Artikels übernommen wird. Geben Sie direkt True ein, um immer alle Links zu übernehmen." & vbCrLf
        Meldung &= "Links werden in einem 'INFO' Selektionsfeld gespeichert - in jeder Zeile ein separater Link beispielsweise zu einem Youtube Clip."
        lblArtikLinkUebernehmen.Text = Meldung


        '---------------Alle Controls durchlaufen und die Ereignisbehandlungen registrieren:
        For Each ctl As Control In AllControls(Me)
            ' The preview box is excluded because SetVorschau writes its text; a TextChanged
            ' handler on it would call SetVorschau again from inside SetVorschau.
            If ctl.Name.ToUpper.StartsWith("TXT") And ctl.Name.ToLower <> "txtoxurllink_vorschau" Then
                AddHandler ctl.KeyDown, AddressOf Me.TxtKeyDown
                AddHandler ctl.TextChanged, AddressOf Me.Txt_TextChanged
            End If
            ' Only the per-field buttons match this prefix; cmdLL_FX itself has no trailing
            ' underscore and is wired through its own Handles clause to CmdLL_FX_Click.
            If ctl.Name.ToUpper.StartsWith("CMDLL_FX_") Then
                AddHandler ctl.Click, AddressOf Me.CmdLL_FX_Klick
            End If
        Next

        strwert = "Select Feldzuweisung from Feldzuweisungen where Feldname='artiklinkuebernehmen';"
        ' The handlers above are already attached, so each assignment that changes a text box also
        ' runs SetVorschau, which only clears the previews until a demo article has been found.
        txtArtikLinkUebernehmen.Text = FBGetOneStringValue(strwert, "FEHLERFEHLERFEHLER")

        strwert = "Select Feldzuweisung from Feldzuweisungen where Feldname='OXURLLINK' and Zieltabelle='oxmediaurls';"
        txtoxurllink.Text = FBGetOneStringValue(strwert, "FEHLERFEHLERFEHLER")

        strwert = "Select Feldzuweisung from Feldzuweisungen where Feldname='OXDESCLINK' and Zieltabelle='oxmediaurls';"
        txtOXDESClink.Text = FBGetOneStringValue(strwert, "FEHLERFEHLERFEHLER")

        strwert = "Select Feldzuweisung from Feldzuweisungen where Feldname='OXDESCLINK_1' and Zieltabelle='oxmediaurls';"
        txtOXDESClink_1.Text = FBGetOneStringValue(strwert, "FEHLERFEHLERFEHLER")

        strwert = "Select Feldzuweisung from Feldzuweisungen where Feldname='OXDESCLINK_2' and Zieltabelle='oxmediaurls';"
        txtOXDESClink_2.Text = FBGetOneStringValue(strwert, "FEHLERFEHLERFEHLER")

        strwert = "Select Feldzuweisung from Feldzuweisungen where Feldname='OXDESCLINK_3' and Zieltabelle='oxmediaurls';"
        txtOXDESClink_3.Text = FBGetOneStringValue(strwert, "FEHLERFEHLERFEHLER")

        ' The stored value is converted with CBool to set the check box; FormClosing writes it
        ' back.
        chkNoSyncDocuments.Checked = CBool(FBGetProgrammParameter("NoSyncDocuments", FBProgramParameterType.BOOLEAN, "APPPARAMETER"))

    End Sub


    Private Sub FrmEinstSyncArtikLinks_Shown(sender As Object, e As EventArgs) Handles Me.Shown
        Dim strNr As String = ""
        Dim intX As Integer = 0

        ' The table is positioned the same way as in Load before its record count is checked.
        If BPArtikel.IsRanged Then BPArtikel.CancelRange()
        BPArtikel.Indices.Item("Nr").Select()
        BPArtikel.First()

        ' Without any article the previews cannot be evaluated, so the user is asked to create one
        ' in büro+.
        If BPArtikel.RecordCount = 0 Then
            Try
                If BPArtikel.RecordCount = 0 Then
                    MessageBox.Show("Bitte legen Sie im büro+ einen Artikel an - nur so können Sie die Funktionsweise richtig erkennen.")
                End If
            Catch ex As Exception

            End Try

        End If

        'aktuellen Aritkel einstellen:
        strNr = StringNOTDBNull(FBGetProgrammParameter("BPVORSCHAUDEMOARTIKNR", FBProgramParameterType.STRING, "APPPARAMETER")).Trim
        ' With no saved article the first combo entry is chosen; if the combo is empty, setting
        ' index 0 throws, and the exception is ignored.
        If strNr = "" Then
            Try
                ComboBPVorschauDemoArtikNr.SelectedIndex = 0
            Catch ex As Exception
            End Try
        Else
            'Kann vermutlich raus, da inzwischen nur noch die Artikelnummer im Parameter steht.
            If InStr(strNr, " -") > 0 Then
                ' This cuts at the first " -" separator, so "4711 - Schraube" gives "4711".
                strNr = Microsoft.VisualBasic.Left(strNr, InStr(strNr, " -") - 1)
                strNr = Trim(strNr)
            End If
            ' The search matches on "Nr -", so "4711" selects "4711 - Schraube" but not "47110 -
            ' Mutter". If nothing matches, the selection is left as it is.
            For intX = 0 To ComboBPVorschauDemoArtikNr.Items.Count - 1
                If ComboBPVorschauDemoArtikNr.Items(intX).ToString.StartsWith(strNr & " -") Then
                    ComboBPVorschauDemoArtikNr.SelectedIndex = intX
                    Exit For
                End If
            Next
        End If
        ' The preview uses the combo colour as it is now; the article lookup itself runs later
        ' from the timer tick.
        SetVorschau()
    End Sub


    ''' <summary>
    ''' Every change restarts the 1000 ms countdown, so typing a number triggers only one lookup,
    ''' one second after the last keystroke.
    ''' </summary>
    Private Sub ComboBPVorschauDemoArtikNr_TextChanged(sender As Object, e As EventArgs) Handles ComboBPVorschauDemoArtikNr.TextChanged
        Timer_VorschauDemoNr.Stop()
        Timer_VorschauDemoNr.Interval = 1000
        Timer_VorschauDemoNr.Start()
    End Sub


#Region "Functionshelper"

    ''' <summary>
    ''' Opens the List &amp; Label line editor for the take-over condition, using a different field
    ''' type value from the per-field editors in CmdLL_FX_Klick.
    ''' </summary>
    Private Sub CmdLL_FX_Click(sender As Object, e As EventArgs) Handles cmdLL_FX.Click
        Dim strRef As String
        Dim intType As combit.ListLabel19.LlFieldType
        Dim blnTest As Boolean = False
        Dim strHinweis As String = ""

        intType = CType(33554432, combit.ListLabel19.LlFieldType)
        LL.Core.LlSetOption(combit.ListLabel19.LlOption.HelpAvailable, 0)
        LL.Core.LlSetOption(combit.ListLabel19.LlOption.SortVariables, 0)

        strRef = txtArtikLinkUebernehmen.Text

        strHinweis = "Links übernehmen?"
        ' The field list is cleared before the dialog opens, so only the variables loaded by
        ' LL_GetVariables_From_BP remain for the editor.
        LL.Fields.Clear()
        blnTest = False
        Try
            ' strRef is passed in and read back, so the edited formula comes back in it. Setting
            ' the box also calls SetVorschau through TextChanged, but the explicit call still
            ' refreshes the preview when the text did not change.
            LL.Core.LlDlgEditLine(Handle, strRef, intType, strHinweis, blnTest)
            txtArtikLinkUebernehmen.Text = strRef
            SetVorschau()
        Catch ex As Exception
            Meldung = ex.Message
            Protokoll.WriteErrorEntry("CmdLL_FX_Click:" & Meldung)
            MessageBox.Show(Meldung)
        End Try

    End Sub

    ''' <summary>
    ''' Shared key handler for all TXT controls: Ctrl+A selects all the text, and F2 opens the
    ''' FrmFeldlupe dialog on the control's text.
    ''' </summary>
    Private Sub TxtKeyDown(sender As Object, e As KeyEventArgs)
        'Wird verwendet von allen Textboxen, sofern sie im Namen TXT enthalten:
        If e.Control And e.KeyCode = Keys.A Then
            DirectCast(sender, Global.PureComponents.EntrySet.Controls.EditBox).SelectAll()
        End If
        If e.KeyCode = Keys.F2 Then
            'Setzt die Feldlupe ein:
            If sender.GetType.ToString = "PureComponents.EntrySet.Controls.EditBox" Then
                FrmFeldlupe.txtFeld.Text = DirectCast(sender, Global.PureComponents.EntrySet.Controls.EditBox).Text
            Else
                FrmFeldlupe.txtFeld.Text = DirectCast(sender, TextBox).Text
            End If
            ' The text is copied back only when the dialog returns OK. The default instance is
            ' then disposed, so the next F2 gets a new form.
            If FrmFeldlupe.ShowDialog = DialogResult.OK Then
                If sender.GetType.ToString = "PureComponents.EntrySet.Controls.EditBox" Then
                    DirectCast(sender, Global.PureComponents.EntrySet.Controls.EditBox).Text = FrmFeldlupe.txtFeld.Text
                Else
                    DirectCast(sender, TextBox).Text = FrmFeldlupe.txtFeld.Text
                End If
            End If
            FrmFeldlupe.Dispose()

        End If
    End Sub


    Private Sub Txt_TextChanged(sender As Object, e As EventArgs)
        SetVorschau()
    End Sub

    ''' <summary>
    ''' Evaluates every formula with LL.EvaluateExpression against the article variables loaded in
    ''' ComboBPVorschauDemoNr_Textchange. It only does so while the combo is light green, which
    ''' marks a successful lookup; any other colour clears all previews.
    ''' </summary>
    Public Sub SetVorschau()
        Dim strFormula As String
        Dim strValue As String
        Dim lstLinkUebernehmen As New List(Of String)

        'Nur wenn die ArtNR gefunden ist....
        strFormula = txtArtikLinkUebernehmen.Text
        If ComboBPVorschauDemoArtikNr.Style.BackColor <> Color.LightGreen Then
            lblVorschauLink.Text = ""
            txtoxurllink_vorschau.Text = ""
            lblOxDesclink_Vorschau.Text = ""
            lblOxDesclink_1_Vorschau.Text = ""
            lblOxDesclink_2_Vorschau.Text = ""
            lblOxDesclink_3_Vorschau.Text = ""
            Exit Sub
        End If

        Try
            ' Paragraph marks in the result are turned into line breaks. An exception marks the
            ' condition preview pink, while the other previews are simply emptied.
            lblVorschauLink.Text = Replacestr(CStr(LL.EvaluateExpression(strFormula, False)), "¶", vbCrLf)
            lblVorschauLink.Style.BackColor = Color.LightGreen
            ' The check ignores case, so a result of "true" or "TRUE" gets the note that the links
            ' would be taken over, and "false" gets the opposite note.
            If lblVorschauLink.Text.ToUpper = "TRUE" Then lblVorschauLink.Text &= " (Link(s) würde übernommen werden - Die Formel ist korrekt)"
            If lblVorschauLink.Text.ToUpper = "FALSE" Then lblVorschauLink.Text &= " (Link(s) würde NICHT übernommen werden - Die Formel ist korrekt)"
        Catch ex As Exception
            lblVorschauLink.Style.BackColor = Color.Pink
        End Try


        Try
            ' Empty or blank formulas are not evaluated, and their previews are just cleared.
            If txtoxurllink.Text.Trim = "" Then
                txtoxurllink_vorschau.Text = ""
            Else
                strValue = Replacestr(CStr(LL.EvaluateExpression(txtoxurllink.Text, False)), "¶", vbCrLf)
                ' Carriage returns are also replaced by CR LF, so line breaks in the result show
                ' as line breaks in the text box.
                strValue = Replacestr(strValue, vbCr, vbCrLf)
                txtoxurllink_vorschau.Text = strValue
            End If
        Catch ex As Exception
            txtoxurllink_vorschau.Text = ""
        End Try

        ' Each description formula has its own Try, so an error in one of them empties only its
        ' own preview.
        Try
            If txtOXDESClink.Text.Trim = "" Then
                lblOxDesclink_Vorschau.Text = ""
            Else
                lblOxDesclink_Vorschau.Text = Replacestr(CStr(LL.EvaluateExpression(txtOXDESClink.Text, False)), "¶", vbCrLf)
            End If
        Catch ex As Exception
            lblOxDesclink_Vorschau.Text = ""
        End Try

        Try
            If txtOXDESClink_1.Text.Trim = "" Then
                lblOxDesclink_1_Vorschau.Text = ""
            Else
                lblOxDesclink_1_Vorschau.Text = Replacestr(CStr(LL.EvaluateExpression(txtOXDESClink_1.Text, False)), "¶", vbCrLf)
            End If
        Catch ex As Exception
            lblOxDesclink_1_Vorschau.Text = ""
        End Try

        Try
            If txtOXDESClink_2.Text.Trim = "" Then
                lblOxDesclink_2_Vorschau.Text = ""
            Else
                lblOxDesclink_2_Vorschau.Text = Replacestr(CStr(LL.EvaluateExpression(txtOXDESClink_2.Text, False)), "¶", vbCrLf)
            End If
        Catch ex As Exception
            lblOxDesclink_2_Vorschau.Text = ""
        End Try

        Try
            If txtOXDESClink_3.Text.Trim = "" Then
                lblOxDesclink_3_Vorschau.Text = ""
            Else
                lblOxDesclink_3_Vorschau.Text = Replacestr(CStr(LL.EvaluateExpression(txtOXDESClink_3.Text, False)), "¶", vbCrLf)
            End If
        Catch ex As Exception
            lblOxDesclink_3_Vorschau.Text = ""
        End Try

    End Sub


    ''' <summary>
    ''' Shared Click handler for the CMDLL_FX_ buttons. The upper-cased button name picks the dialog
    ''' caption and the formula to edit, and the second Select writes the result back to the same
    ''' box. A name with no matching Case opens the editor on an empty text and writes nothing back.
    ''' </summary>
    Private Sub CmdLL_FX_Klick(sender As Object, e As EventArgs)
        Dim intType As combit.ListLabel19.LlFieldType
        Dim strBez As String = ""
        Dim blnTest As Boolean = False
        Dim strHinweis As String = ""
        Dim strDatenfeld As String = ""

        ' This field type value differs from the one in CmdLL_FX_Click; the options below turn off
        ' help and variable sorting for this dialog.
        intType = CType(268435456, combit.ListLabel19.LlFieldType)
        LL.Core.LlSetOption(combit.ListLabel19.LlOption.HelpAvailable, 0)
        LL.Core.LlSetOption(combit.ListLabel19.LlOption.SortVariables, 0)

        Select Case DirectCast(sender, Global.PureComponents.EntrySet.Controls.Button).Name.ToUpper
            Case "CMDLL_FX_OXURLLINK"
                strBez = "Link "
                strDatenfeld = txtoxurllink.Text
            Case "CMDLL_FX_OXDESCLINK"
                strBez = "Beschreibung "
                strDatenfeld = txtOXDESClink.Text
            Case "CMDLL_FX_OXDESCLINK1"
                strBez = "Beschreibung (weitere Sprache 1)"
                strDatenfeld = txtOXDESClink_1.Text
            Case "CMDLL_FX_OXDESCLINK2"
                strBez = "Beschreibung (weitere Sprache 2)"
                strDatenfeld = txtOXDESClink_2.Text
            Case "CMDLL_FX_OXDESCLINK3"
                strBez = "Beschreibung (weitere Sprache 3)"
                strDatenfeld = txtOXDESClink_3.Text
        End Select


        LL.Fields.Clear()
        blnTest = False
        Try
            ' strDatenfeld comes back holding the edited formula; on an exception nothing is
            ' written back, and the message is logged and shown.
            LL.Core.LlDlgEditLine(Handle, strDatenfeld, intType, strBez, blnTest)

            Select Case DirectCast(sender, Global.PureComponents.EntrySet.Controls.Button).Name.ToUpper
                Case "CMDLL_FX_OXURLLINK"
                    txtoxurllink.Text = strDatenfeld
                Case "CMDLL_FX_OXDESCLINK"
                    txtOXDESClink.Text = strDatenfeld
                Case "CMDLL_FX_OXDESCLINK1"
                    txtOXDESClink_1.Text = strDatenfeld
                Case "CMDLL_FX_OXDESCLINK2"
                    txtOXDESClink_2.Text = strDatenfeld
                Case "CMDLL_FX_OXDESCLINK3"
                    txtOXDESClink_3.Text = strDatenfeld
            End Select

            SetVorschau()
        Catch ex As Exception
            Meldung = ex.Message
            Protokoll.WriteErrorEntry("CmdLL_FX_Klick:" & Meldung)
            MessageBox.Show(Meldung)
        End Try
    End Sub

#End Region

    Private Sub Timer_VorschauDemoNr_Tick(sender As Object, e As EventArgs) Handles Timer_VorschauDemoNr.Tick
        ' Stopping the timer first makes each burst of combo changes produce a single lookup.
        Timer_VorschauDemoNr.Stop()
        ComboBPVorschauDemoNr_Textchange()
    End Sub

    ''' <summary>
    ''' Looks up the demo article and switches the form between an editable state and a locked one.
    ''' It is called from the timer tick.
    ''' </summary>
    Public Sub ComboBPVorschauDemoNr_Textchange()
        Dim strArtnr As String = ""

        strArtnr = ComboBPVorschauDemoArtikNr.Text
        ' Only the part before " - " is kept, so "4711 - Schraube" becomes "4711"; plain input
        ' such as "4711" is used as typed.
        If InStr(strArtnr, " - ") > 0 Then strArtnr = Microsoft.VisualBasic.Left(strArtnr, InStr(strArtnr, " - ") - 1).Trim

        ' The key is trimmed and upper-cased before the search, so "4711a" is looked up as
        ' "4711A".
        strArtnr = Trim(strArtnr).ToUpper
        ' The range is cleared and the Nr index selected; SetKey must come before the key field is
        ' assigned, and GotoKey then searches for that value.
        If BPArtikel.IsRanged Then BPArtikel.CancelRange()
        BPArtikel.First()
        BPArtikel.Indices.Item("Nr").Select()
        BPArtikel.SetKey()


        BPARTIKEL_ARTNR.AsString = strArtnr
        ' On failure every editor and formula button is disabled.
        If Not BPArtikel.GotoKey() Then
            lblVorschauLink.Text = "<DER DEMO ARTIKEL KANN NICHT GEFUNDEN WERDEN - BITTE GÜLTIGE ARTNR EINTRAGEN>"
            Protokoll.WriteErrorEntry("DemoArtikel: *" & strArtnr & "* kann nicht gefunden werden.")
            ComboBPVorschauDemoArtikNr.Style.BackColor = Color.LightPink
            lblVorschauLink.Style.BackColor = Color.LightPink
            cmdLL_FX.Enabled = False
            cmdLL_FX_oxurllink.Enabled = False
            cmdLL_FX_OXDesclink.Enabled = False
            cmdLL_FX_OXDesclink1.Enabled = False
            cmdLL_FX_OXDesclink2.Enabled = False
            cmdLL_FX_OXDesclink3.Enabled = False
            txtoxurllink.Enabled = False
            txtOXDESClink.Enabled = False
            txtOXDESClink_1.Enabled = False
            txtOXDESClink_2.Enabled = False
            txtOXDESClink_3.Enabled = False
            txtArtikLinkUebernehmen.Enabled = False
            Exit Sub
        End If

        ' On success the combo turns light green, which lets SetVorschau evaluate, and every
        ' editor and formula button is enabled again.
        ComboBPVorschauDemoArtikNr.Style.BackColor = Color.LightGreen
        lblVorschauLink.Text = ""
        lblVorschauLink.Style.BackColor = Color.LightGreen
        cmdLL_FX.Enabled = True
        cmdLL_FX_oxurllink.Enabled = True
        cmdLL_FX_OXDesclink.Enabled = True
        cmdLL_FX_OXDesclink1.Enabled = True
        cmdLL_FX_OXDesclink2.Enabled = True
        cmdLL_FX_OXDesclink3.Enabled = True
        txtoxurllink.Enabled = True
        txtOXDESClink.Enabled = True
        txtOXDESClink_1.Enabled = True
        txtOXDESClink_2.Enabled = True
        txtOXDESClink_3.Enabled = True
        txtArtikLinkUebernehmen.Enabled = True

        ' The found article's fields are loaded as List & Label variables. This must happen before
        ' SetVorschau, because the formulas are evaluated against these variables.
        LL_GetVariables_From_BP("ARTIKEL", "ARTIKEL", True, Nothing, False, mdlVerschlüsselung.CSProgrammLizenz.ModulGeschwindigkeit)

        SetVorschau()

    End Sub

End Class
