''' <summary>
''' Einstellungen -> Synchronisation -> Artikel -> Zubehör: ob das Zubehör der Artikel (büro+
''' ARTIKELZUSAETZE) in den Shop (oxaccessoire2article) übertragen wird (NoSyncZubehoer) und die
''' Formel, die für jede Zubehörzeile entscheidet, ob sie übernommen wird (Feldzuweisung
''' oxaccessoire2article.artikzubehoeruebernehmen, gelesen vom Artikelupload in FrmAbgleich.ArtikelUpload und
''' ArtikZubehoerUebertragen). Die Vorschau rechnet die Formel für das Zubehör eines Artikels aus.
''' </summary>
Public Class FrmEinstSyncArtikZubehoer

    Private Const Zieltabelle As String = "oxaccessoire2article"
    Private Const Feldname As String = "artikzubehoeruebernehmen"
    ''' <summary>Übernimmt alles Zubehör außer den Zeilen, aus denen das Cross-Selling gebildet wird.</summary>
    Private Const Vorgabe As String = "if(contains(lower$(ARTIKELZUSAETZE.GrpBez),""cross"")=true,false,true)"

    ''' <summary>
    ''' Load runs in a fixed order. DemoArtikelEinlesen selects the first article, which already
    ''' fires SelectedIndexChanged and a preview while the formula box is still unfilled. Only the
    ''' VorschauBerechnen call at the end sees the formula read from the field assignment.
    ''' </summary>
    Private Sub FrmEinstSyncArtikZubehoer_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Protokoll.WriteEntry("Modul: Einstellungen->Artikel Zubehör wurde aufgerufen", 999)
        DemoArtikelEinlesen()
        Pure_Formularfelder_Laden(Me, "APPPARAMETER", Nothing, Nothing)

        ' Ohne Feldzuweisung bleibt das Feld leer: dann wird wie bisher kein Zubehör übertragen.
        FormelArtikZubehoerUebernehmen.Text = GetFeldzuweisung(Zieltabelle, Feldname, -100, Nothing)

        ' The label shows the Vorgabe constant, so the hint matches the VORGABE value that
        ' FormelSpeichern stores when it creates the row.
        LblFormel.Text = "Zubehör übernehmen, wenn..." & vbNewLine &
                         "geben Sie eine Bedingung an, die für jede Zubehörzeile des Artikels (ARTIKELZUSAETZE) 'true' oder 'false' ergibt. " &
                         "TRUE übernimmt alles Zubehör; FALSE, 0 oder eine leere Formel übernimmt keins." & vbNewLine &
                         "Wird Cross-Selling aus denselben Zeilen gebildet, klammern Sie diese hier aus. Vorgabe: " & Vorgabe
        ' The enabled state is set before the preview, so the controls match the checkbox even
        ' when the preview exits early.
        NoSyncAnzeigen()
        VorschauBerechnen()
    End Sub

    Private Sub FrmEinstSyncArtikZubehoer_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        ' On closing, the parameters are written first and then the formula. The formula is saved
        ' on every close, whether or not it was changed.
        Pure_Formularfelder_Schreiben(Me, "APPPARAMETER", Nothing, Nothing)
        FormelSpeichern()
    End Sub

    ''' <summary>
    ''' Schreibt die Formel mit den darin benutzten Variablen in die Feldzuweisungen; fehlt die
    ''' Zeile, wird sie angelegt.
    ''' </summary>
    Private Sub FormelSpeichern()
        Dim Formel As String = FormelArtikZubehoerUebernehmen.Text
        Dim Benutzt As String = ""
        Try
            ' If List & Label cannot build the identifier list, Benutzt stays empty and the
            ' formula is still stored.
            Benutzt = LL19.LL_Get_UsedIdentifierslist(Formel)
        Catch ex As Exception
            Protokoll.WriteErrorEntry("FrmEinstSyncArtikZubehoer: " & ex.Message)
        End Try

        ' The update matches the row case-insensitively, since both sides are upper-cased. The
        ' insert below stores Zieltabelle and Feldname exactly as the constants spell them.
        Dim Befehl As New FirebirdSql.Data.FirebirdClient.FbCommand("update FELDZUWEISUNGEN set FELDZUWEISUNG=@FELDZUWEISUNG, USEDIDENTIFIERS=@USEDIDENTIFIERS " &
                                                                    "where upper(ZIELTABELLE)=@ZIELTABELLE and upper(FELDNAME)=@FELDNAME")
        Befehl.Parameters.AddWithValue("@FELDZUWEISUNG", Formel)
        Befehl.Parameters.AddWithValue("@USEDIDENTIFIERS", Benutzt)
        Befehl.Parameters.AddWithValue("@ZIELTABELLE", Zieltabelle.ToUpper)
        Befehl.Parameters.AddWithValue("@FELDNAME", Feldname.ToUpper)
        Dim Ergebnis As FBEQWP_Struktur = FBExecuteQueryWithParameter(Befehl, Nothing)
        ' Only an update that succeeded and changed at least one row ends here. A failed update,
        ' or one that matched no row, falls through to the insert.
        If Ergebnis.Result And Ergebnis.AnzahlZeilen > 0 Then Exit Sub

        ' A new row is created as a BOOLEAN upload field ("UP") with ARTIKELZUSAETZE as its
        ' source. It holds the current text, which may be empty, and Vorgabe as its default.
        Dim Werte As New Hashtable
        Werte.Add("FELDNAME", Feldname)
        Werte.Add("ZIELTABELLE", Zieltabelle)
        Werte.Add("QUELLTABELLE", "ARTIKELZUSAETZE")
        Werte.Add("FELDTYP", "BOOLEAN")
        Werte.Add("FELDBESCHREIBUNG", "Zubehör übernehmen, wenn die Formel für die Zubehörzeile true ergibt")
        Werte.Add("UPORDOWN", "UP")
        Werte.Add("VORGABE", Vorgabe)
        Werte.Add("FELDZUWEISUNG", Formel)
        Werte.Add("USEDIDENTIFIERS", Benutzt)
        FBSQL_UpdateOrInsert_Hash(FBSQLUorI_ENUM.INSERT, "FELDZUWEISUNGEN", Werte, "", Nothing)
    End Sub

    ''' <summary>Die Artikel, die in büro+ Zubehör haben (höchstens 50), als "ArtNr - Suchbegriff".</summary>
    Private Sub DemoArtikelEinlesen()
        ' The list is cleared first, so loading it again does not add duplicate entries.
        ComboBPVorschauDemoZubehoerArtikNr.Items.Clear()
        Try
            Dim Zusaetze As BpNT.AutoDataSet = BPDataSetErzeugen("ArtikelZusaetze")
            Dim Artikel As BpNT.AutoDataSet = BPDataSetErzeugen("Artikel")
            ' ZArtNr values are compared case-insensitively and Add returns False for repeats. For
            ' rows A1, A1, a1, B2 the list gets only A1 and B2.
            Dim Gesehen As New HashSet(Of String)(StringComparer.OrdinalIgnoreCase)
            Zusaetze.Indices("ZArtNr").Select()
            Artikel.Indices("Nr").Select()
            Zusaetze.First()
            ' The count is checked before each row, so the loop stops right after the 50th
            ' distinct article is added.
            Do While Not Zusaetze.Eof And Gesehen.Count < 50
                Dim ArtNr As String = StringNOTDBNull(Zusaetze.Fields("ZArtNr").Text, "").Trim
                If ArtNr <> "" AndAlso Gesehen.Add(ArtNr) Then
                    Artikel.SetKey()
                    Artikel.Fields("ArtNr").AsString = ArtNr
                    ' If the article cannot be found by number, its search term is empty and the
                    ' entry reads "ArtNr - ".
                    Dim Suchbegriff As String = If(Artikel.GotoKey, StringNOTDBNull(Artikel.Fields("Suchbeg").Text, ""), "")
                    ComboBPVorschauDemoZubehoerArtikNr.Items.Add(ArtNr & " - " & Suchbegriff)
                End If
                Zusaetze.Next()
            Loop
        Catch ex As Exception
            Protokoll.WriteErrorEntry("FrmEinstSyncArtikZubehoer: Die Artikel mit Zubehör können nicht gelesen werden: " & ex.Message)
        End Try
        ' Setting the index fires SelectedIndexChanged and so a preview. With no articles found,
        ' nothing is selected and the preview asks for an article.
        If ComboBPVorschauDemoZubehoerArtikNr.Items.Count > 0 Then ComboBPVorschauDemoZubehoerArtikNr.SelectedIndex = 0
    End Sub

    ''' <summary>
    ''' Rechnet die Formel für jede Zubehörzeile des Vorschauartikels aus, so wie der Artikelupload
    ''' es tut, und zeigt je Zeile, ob sie übernommen würde.
    ''' </summary>
    Private Sub VorschauBerechnen()
        Dim Formel As String = FormelArtikZubehoerUebernehmen.Text
        Dim ArtNr As String = ComboBPVorschauDemoZubehoerArtikNr.Text
        ' This strips the " - Suchbegriff" part, so "4711 - ABC" becomes "4711". Text typed
        ' without the separator is used whole. It is upper-cased because ZArtNr is compared
        ' upper-cased below.
        If ArtNr.Contains(" - ") Then ArtNr = ArtNr.Substring(0, ArtNr.IndexOf(" - "))
        ArtNr = ArtNr.Trim.ToUpper

        ' The checks run in order: sync switched off, then a formula that can only be false, and
        ' only then a missing article.
        If chkNoSyncZubehoer.Checked Then
            LblVorschau.Text = "Zubehör wird nicht synchronisiert."
            LblVorschau.BackColor = Color.LightGray
            Exit Sub
        End If
        ' Blanks and case are ignored, so " false " counts as well. Every other formula, "TRUE"
        ' included, is evaluated row by row.
        If Formel.Trim = "" Or Formel.Trim.ToUpper = "FALSE" Or Formel.Trim = "0" Then
            LblVorschau.Text = "Es wird kein Zubehör übernommen (die Formel ist leer, FALSE oder 0)."
            LblVorschau.BackColor = Color.LightYellow
            Exit Sub
        End If
        If ArtNr = "" Then
            LblVorschau.Text = "<BITTE EINEN ARTIKEL MIT ZUBEHÖR WÄHLEN>"
            LblVorschau.BackColor = Color.LightPink
            Exit Sub
        End If

        Dim Ergebnis As New System.Text.StringBuilder
        Dim Fehler As Boolean = False
        Try
            ' BPArtikelZusaetze is not declared in this class, so any range left on it is removed
            ' first. Otherwise the key search would stay inside that range.
            If BPArtikelZusaetze.IsRanged Then BPArtikelZusaetze.CancelRange()
            BPArtikelZusaetze.First()
            BPArtikelZusaetze.Indices("ZArtNr").Select()
            BPArtikelZusaetze.SetKey()
            BPArtikelZusaetze.Fields("ZArtNr").AsString = ArtNr
            ' Only the first key field (ZArtNr) is searched, so GotoKey lands on the first
            ' accessory row of that article.
            BPArtikelZusaetze.KeyFieldCount = 1
            If Not BPArtikelZusaetze.GotoKey Then
                LblVorschau.Text = "<DER ARTIKEL " & ArtNr & " HAT KEIN ZUBEHÖR>"
                LblVorschau.BackColor = Color.LightPink
                Exit Sub
            End If
            ' The ZArtNr index keeps an article's rows next to each other. The loop ends at the
            ' first row of another article or at the end of the table.
            Do While StringNOTDBNull(BPArtikelZusaetze.Fields("ZArtNr").Text, "").Trim.ToUpper = ArtNr And Not BPArtikelZusaetze.Eof
                Dim Zubehoer As String = StringNOTDBNull(BPArtikelZusaetze.Fields("ArtNr").Text, "")
                ' The current row's fields are loaded as List & Label variables before each
                ' evaluation. This way ARTIKELZUSAETZE names in the formula refer to this
                ' accessory row.
                LL_GetVariables_From_BP("ARTIKELZUSAETZE", "ARTIKELZUSAETZE", True, Nothing, False, CSProgrammLizenz.ModulGeschwindigkeit)
                Try
                    ' A result that CBool cannot convert throws an error. It is caught for this
                    ' row only, so the remaining rows are still evaluated.
                    If CBool(LL19.LL.EvaluateExpression(Formel, False)) Then
                        Ergebnis.AppendLine(Zubehoer & ": wird übernommen")
                    Else
                        Ergebnis.AppendLine(Zubehoer & ": wird nicht übernommen")
                    End If
                Catch ex As Exception
                    Ergebnis.AppendLine(Zubehoer & ": FEHLER in der Formel - " & ex.Message)
                    Fehler = True
                End Try
                BPArtikelZusaetze.Next()
            Loop
        Catch ex As Exception
            ' A navigation error ends the loop, but the lines collected so far are still shown
            ' after this message.
            Ergebnis.AppendLine("FEHLER: " & ex.Message)
            Fehler = True
        End Try
        LblVorschau.Text = Ergebnis.ToString
        ' The preview turns pink if any row, or the navigation, failed.
        LblVorschau.BackColor = If(Fehler, Color.LightPink, Color.LightGreen)
    End Sub

    Private Sub NoSyncAnzeigen()
        FormelArtikZubehoerUebernehmen.Enabled = Not chkNoSyncZubehoer.Checked
        CmdLL_FX.Enabled = Not chkNoSyncZubehoer.Checked
        ComboBPVorschauDemoZubehoerArtikNr.Enabled = Not chkNoSyncZubehoer.Checked
    End Sub

    Private Sub ChkNoSyncZubehoer_CheckedChanged(sender As Object, e As EventArgs) Handles chkNoSyncZubehoer.CheckedChanged
        NoSyncAnzeigen()
        VorschauBerechnen()
    End Sub

    Private Sub ComboBPVorschauDemoZubehoerArtikNr_SelectedIndexChanged(sender As Object, e As EventArgs) Handles ComboBPVorschauDemoZubehoerArtikNr.SelectedIndexChanged
        VorschauBerechnen()
    End Sub

    ''' <summary>
    ''' The preview is recalculated when the box loses focus, not on every keystroke.
    ''' </summary>
    Private Sub FormelArtikZubehoerUebernehmen_Leave(sender As Object, e As EventArgs) Handles FormelArtikZubehoerUebernehmen.Leave
        VorschauBerechnen()
    End Sub

    ''' <summary>Öffnet den Formeleditor von List &amp; Label für die Zubehörformel.</summary>
    Private Sub CmdLL_FX_Click(sender As Object, e As EventArgs) Handles CmdLL_FX.Click
        Dim Feldtyp As combit.ListLabel19.LlFieldType = CType(33554432, combit.ListLabel19.LlFieldType)
        Dim Formel As String = FormelArtikZubehoerUebernehmen.Text
        Try
            ' Both List & Label options are set before the dialog opens.
            LL19.LL.Core.LlSetOption(combit.ListLabel19.LlOption.HelpAvailable, 0)
            LL19.LL.Core.LlSetOption(combit.ListLabel19.LlOption.SortVariables, 0)
            LL19.LL.Core.LlDlgEditLine(Handle, Formel, Feldtyp, "Zubehör übernehmen?", False)
            ' The text returned by the editor goes back into the box and is saved at once. If the
            ' dialog throws, the box and the stored formula stay unchanged.
            FormelArtikZubehoerUebernehmen.Text = Formel
            FormelSpeichern()
        Catch ex As Exception
            Protokoll.WriteErrorEntry("FrmEinstSyncArtikZubehoer: Formeleditor: " & ex.Message)
        End Try
        ' The preview runs even after an editor error, so it reflects the text currently in the
        ' box.
        VorschauBerechnen()
    End Sub

End Class
