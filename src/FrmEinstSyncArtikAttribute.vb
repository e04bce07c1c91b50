' Edits and saves the List & Label formula that builds an article's shop attributes, and shows a
' live preview evaluated against a chosen demo article. On load the form fills the demo combo with
' up to ten articles, shows RTF help, reads the stored formula and two Boolean parameters. When
' the form is shown it counts the shop's extra language columns and restores the last demo article
' number. Typing in the combo restarts a one-second timer. Its tick finds the article, loads
' article and product group variables into List & Label and refreshes the preview. Every formula
' change is saved to Feldzuweisungen before it is evaluated, and closing writes the combo text and
' both checkboxes back as program parameters.
Imports BpNT
Imports combit.ListLabel19
Imports PureComponents.EntrySet.Controls

Public Class FrmEinstSyncArtikAttribute

   Private Sub FrmEinstSyncArtikAttribute_FormClosing(sender As Object, e As FormClosingEventArgs) Handles MyBase.FormClosing

      ' The combo text is stored as typed or picked, upper-cased and possibly still carrying the "
      ' - Suchbeg" suffix; ComboOXVorschauDemoNr_Textchange strips that suffix when it is read
      ' back.
      FBSetProgrammParameter("BPVORSCHAUDEMOARTIKNR", FBProgramParameterType.STRING, ComboBPVorschauDemoArtikNr.Text.ToUpper, "APPPARAMETER", Nothing)

      FBSetProgrammParameter("NoSyncAttributes", FBProgramParameterType.BOOLEAN, Me.chkNoSyncAttributes.Checked, "APPPARAMETER", Nothing)
      FBSetProgrammParameter("NoSyncAttributesLanguages", FBProgramParameterType.BOOLEAN, Me.ChkNoSyncAttributesLanguages.Checked, "APPPARAMETER", Nothing)

   End Sub

   Private Sub FrmEinstSyncArtikAttribute_Load(sender As Object, e As EventArgs) Handles MyBase.Load
      Dim iCount As Integer = 0
      Dim strBez As String

      Protokoll.WriteEntry("Modul: Einstellungen->Artikel Attribute wurde aufgerufen", 999)


      ComboBPVorschauDemoArtikNr.Items.Clear()
      ' bis zu 10 Items in die Combobox einfügen:
      If BPArtikel.IsRanged Then BPArtikel.CancelRange()
      BPArtikel.Indices("Nr").Select()
      BPArtikel.First()
      ' Stops after ten articles or at end of table; an empty table leaves the combo empty.
      While Not BPArtikel.Eof And iCount < 10

         ' Item text is "ArtNr - Suchbeg", e.g. "4711 - SCHRAUBE"; only the part before " - " is
         ' later used as the article number.
         strBez = StringNOTDBNull(BPARTIKEL_ARTNR.Text, "") & " - " & StringNOTDBNull(BPArtikel.Fields("Suchbeg").Text, "")
         ComboBPVorschauDemoArtikNr.Items.Add(strBez)
         iCount += 1
         BPArtikel.Next()

      End While

      Meldung = "{\rtf1\ansi "
      Meldung += "\ul Attribute (Artikelfilter) übernehmen\ul0 \par "
      Meldung += "Die Formatierung des Selektionsfeldes muss wie folgt aussehen: \par " & vbCrLf
      Meldung += "\b ATTRIBUT:EIGENSCHAFT\b0 \par "
      Meldung += "also zunächst das eigentliche Attribut, dann ein Doppelpunkt und dann die Eigenschaft.\par " & vbCrLf
      Meldung += "beispielsweise so:\par "
      Meldung += "\b Bildschirmdiagonale:42 Zoll\b0 \par "
      Meldung += "\b Auflösung:1920x1080 (FullHD)\b0 \par "
      Meldung += "usw.\par "
      Meldung += "Wenn Sie die Attributfelder in mehrere Selektionsfelder hinterlegt haben, dann beachten Sie die Formatierung mit dem Doppelpunkt.\par "
      Meldung += "Wenn Sie Attributfelder mehrsprachig übertragen möchten, dann sieht es so aus:\par "
      Meldung += "\b Größe:55cm:Size:22Inch\b0 \par "
      Meldung += "immer erst deutsch Attribut : Eigenschaft : Attribut in englisch : Eigenschaft in englisch usw.\par "
      Meldung += "Bitte achten Sie darauf, dass das Trennzeichen (der Doppelpunkt) \b NICHT \b0 im Attribut und \b NICHT \b0 in der Eigenschaft enthalten sein darf!\par "
      Meldung += "Das Attribut muss eindeutig sein. Der Shop zeigt sonst immer nur das jeweils erste Attribut an.\par "
      Meldung += "Wollen Sie eine Sortierung, dann geben Sie die Eigenschaft und das Attribut so an:\par "
      Meldung += "\b @20-Auflösung:@30-1920x1080 (FullHD)\b0 \par "
      Meldung += "dabei beschreibt die 20 die Position des Attributes, die @30 die Position der Eigenschaft.\par"
      Meldung += "}"
      rtfArtikAttributeUebernehmen.Rtf = Meldung

      ' Assigning the text fires TextChanged, so SetVorschauAttribut immediately writes this value
      ' back to the table and evaluates it.
      Me.txtArtikAttributeUebernehmen.Text = FBGetOneStringValue("Select Feldzuweisung from Feldzuweisungen where Feldname='artikattributeuebernehmen';", "FEHLERFEHLERFEHLER", Nothing)

      Dim o As Object
      ' Option Strict is off: the returned Object is converted to Boolean implicitly, and Nothing
      ' becomes False.
      o = FBGetProgrammParameter("NoSyncAttributes", FBProgramParameterType.BOOLEAN, "APPPARAMETER", Nothing)
      chkNoSyncAttributes.Checked = o

      o = FBGetProgrammParameter("NoSyncAttributesLanguages", FBProgramParameterType.BOOLEAN, "APPPARAMETER", Nothing)
      ChkNoSyncAttributesLanguages.Checked = o

   End Sub

   Private Sub FrmEinstSyncArtikAttribute_Shown(sender As Object, e As EventArgs) Handles MyBase.Shown
      Dim CSBString As String
      Dim iCount As Integer = 0

      ' Counts consecutive OXVALUE_n columns from 1 up to 30 and stops at the first gap, e.g.
      ' OXVALUE_1 and _2 present, _3 missing gives 2.
      For i As Integer = 1 To 30
         If MySQLFieldExists("oxobject2attribute", "OXVALUE_" & i.ToString) Then iCount = i Else Exit For
      Next

      CSBString = "Im Shop gibt es neben der Standardsprache aktuell noch: " & iCount.ToString & " weitere Felder für weitere Sprachen - diese werden nicht angetastet, wenn der Haken gesetzt ist."
      LblAnzahlSprachen.Text = CSBString

      If BPArtikel.IsRanged Then BPArtikel.CancelRange()
      BPArtikel.Indices("Nr").Select()
      BPArtikel.First()

      If BPArtikel.RecordCount = 0 Then
         Try
            If BPArtikel.RecordCount = 0 Then
               MessageBox.Show("Bitte legen Sie im büro+ einen Artikel an - nur so können Sie die Funktionsweise richtig erkennen.")
            End If
         Catch ex As Exception
         End Try
      End If


      ' Letzte Demo-Artikelnummer lesen und den Vorschautext erzeugen:
      CSBString = StringNOTDBNull(FBGetProgrammParameter("BPVORSCHAUDEMOARTIKNR", FBProgramParameterType.STRING, "APPPARAMETER", Nothing), "").Trim
      ' Setting the text fires TextChanged, which starts the timer, so the article lookup runs
      ' about a second later.
      If CSBString <> "" Then ComboBPVorschauDemoArtikNr.Text = CSBString

      ' Evaluates at once with whatever variables List & Label currently holds; the timer tick
      ' evaluates again once the demo article is loaded.
      SetVorschauAttribut()

   End Sub

   Private Sub ComboBPVorschauDemoArtikNr_TextChanged(sender As Object, e As EventArgs) Handles ComboBPVorschauDemoArtikNr.TextChanged
      ' Each change restarts the timer, so the lookup runs only after one second without further
      ' typing.
      Timer_VorschauDemoNr.Stop()
      Timer_VorschauDemoNr.Interval = 1000
      Timer_VorschauDemoNr.Start()
   End Sub


   Private Sub CmdLL_FX_Referenz_Click(sender As Object, e As EventArgs) Handles cmdLL_FX.Click
      Dim bOut As Boolean
      Dim sBez As String

      LL19.LL.Core.LlSetOption(LlOption.HelpAvailable, 0)
      LL19.LL.Core.LlSetOption(LlOption.SortVariables, 0)

      Dim iFT As LlFieldType = LlFieldType.Text

      Dim s As String = Me.txtArtikAttributeUebernehmen.Text
      sBez = "Feld für Artikelattribute"

      ' Only the field list is cleared; variables loaded for the demo article remain available in
      ' the formula dialog.
      LL19.LL.Fields.Clear()

      bOut = False
      Try
         ' s is passed by reference and holds the edited formula afterwards. The explicit preview
         ' call below also covers the case where the text did not change and TextChanged does not
         ' fire.
         LL19.LL.Core.LlDlgEditLine(Me.Handle, s, iFT, sBez, bOut)
         Me.txtArtikAttributeUebernehmen.Text = s

         SetVorschauAttribut()
      Catch ex As Exception
         Meldung = ex.Message
         Protokoll.WriteErrorEntry("CmdLL_FX_Referenz_Click:" & Meldung)
         MessageBox.Show(Meldung)
      End Try

   End Sub

   Private Sub TxtArtikAttributeUebernehmen_KeyDown(sender As Object, e As KeyEventArgs) Handles txtArtikAttributeUebernehmen.KeyDown

      ' Ctrl+A selects all, whether the sender is an EditBox or a plain TextBox.
      If e.Control And e.KeyCode = Keys.A Then
         If TypeOf sender Is EditBox Then
            CType(sender, EditBox).SelectAll()
         Else
            CType(sender, TextBox).SelectAll()
         End If
      End If
      ' F2 opens the field magnifier with the formula; its text is copied back only when the
      ' dialog returns OK.
      If e.KeyCode = Keys.F2 Then

         If sender.GetType.ToString = "PureComponents.EntrySet.Controls.EditBox" Then
            FrmFeldlupe.txtFeld.Text = CType(sender, EditBox).Text
         Else
            FrmFeldlupe.txtFeld.Text = CType(sender, TextBox).Text
         End If

         If FrmFeldlupe.ShowDialog() = DialogResult.OK Then
            If sender.GetType.ToString = "PureComponents.EntrySet.Controls.EditBox" Then
               CType(sender, EditBox).Text = FrmFeldlupe.txtFeld.Text
            Else
               CType(sender, TextBox).Text = FrmFeldlupe.txtFeld.Text
            End If
         End If

      End If

      ' F3 shows the preview result for reading only; nothing is copied back.
      If e.KeyCode = Keys.F3 Then
         FrmFeldlupe.txtFeld.Text = TxtVorschauAttribute.Text
         FrmFeldlupe.Text = "Dieses Fenster öffnet sich durch Drücken von F3"
         FrmFeldlupe.ShowDialog()
      End If

      ' Runs after every key press, so the next ShowDialog starts from a fresh default instance of
      ' the magnifier form.
      FrmFeldlupe.Dispose()

   End Sub

   Private Sub TxtArtikAttributeUebernehmen_TextChanged(sender As Object, e As EventArgs) Handles txtArtikAttributeUebernehmen.TextChanged
      SetVorschauAttribut()
   End Sub

   Public Sub SetVorschauAttribut()
      Dim StrVorschau As String
      Dim s As String

      s = Me.txtArtikAttributeUebernehmen.Text

      ' Verwendete Identifier ermitteln:
      Try
         Dim sIDList As String
         sIDList = LL19.LL_Get_UsedIdentifierslist(s)
         ' Single quotes are doubled for the SQL literal, e.g. 'A:' becomes ''A:''. A failed
         ' update throws with the message returned in Meldung.
         If Not FBExecuteSQLNonQuery("update Feldzuweisungen set Feldzuweisung='" & Replacestr(s, "'", "''") & "', UsedIdentifiers='" & Replacestr(sIDList, "'", "''") & "' where Feldzuweisungen.feldname='artikattributeuebernehmen';", Nothing, Meldung) Then Throw New Exception(Meldung)
      Catch ex As Exception
         ' A failed save is logged and reported; the preview below is still evaluated.
         Meldung = ex.Message
         Protokoll.WriteErrorEntry("SetVorschauAttribut:" & Meldung)
         MessageBox.Show("Die Formel konnte nicht gespeichert werden: " & Meldung)
      End Try


      Try

         ' Evaluates against the variables loaded for the current demo article; "¶" in the result
         ' becomes a line break. A failed evaluation turns the box pink and leaves the previous
         ' text in place.
         StrVorschau = Replacestr(LL19.LL.EvaluateExpression(s, False), "¶", vbCrLf)
         StrVorschau = Replacestr(StrVorschau, vbCr, vbCrLf)

         TxtVorschauAttribute.Text = StrVorschau
         TxtVorschauAttribute.BackColor = Color.LightGreen

      Catch ex As Exception
         TxtVorschauAttribute.BackColor = Color.Pink
      End Try

   End Sub

   Private Sub Timer_VorschauDemoNr_Tick(sender As Object, e As EventArgs) Handles Timer_VorschauDemoNr.Tick
      ' Stopping first makes the timer fire once per pause rather than repeatedly.
      Timer_VorschauDemoNr.Stop()
      ComboOXVorschauDemoNr_Textchange()
   End Sub

   Public Sub ComboOXVorschauDemoNr_Textchange()
      Dim DemoArtikelNr As String
      Dim bDummyWeitergabe As Boolean = False
      Dim strWgrNr As String = ""

      DemoArtikelNr = ComboBPVorschauDemoArtikNr.Text
      ' Strips the combo suffix, e.g. "4711 - SCHRAUBE" becomes "4711".
      If InStr(DemoArtikelNr, " - ") > 0 Then DemoArtikelNr = Strings.Left(DemoArtikelNr, InStr(DemoArtikelNr, " - ") - 1).Trim
      DemoArtikelNr = Trim(DemoArtikelNr).ToUpper

      If BPArtikel.IsRanged Then BPArtikel.CancelRange
      ' muss so: evtl. wurde schon vorher ein Suchbegriff gesucht oder ein Range gesetzt!!!
      BPArtikel.First()

      BPArtikel.Indices("Nr").Select()
      ' SetKey must come after the index is selected and before the key field is assigned, so
      ' GotoKey searches ARTNR on the "Nr" index.
      BPArtikel.SetKey()
      BPARTIKEL_ARTNR.AsString = DemoArtikelNr

      ' If the article is not found, the box and combo turn pink, the formula editor button is
      ' disabled and no variables are loaded.
      If Not BPArtikel.GotoKey Then
         TxtVorschauAttribute.Text = "<DER DEMO ARTIKEL KANN NICHT GEFUNDEN WERDEN - BITTE GÜLTIGE ARTNR EINTRAGEN>"
         Protokoll.WriteErrorEntry("DemoArtikel: *" & DemoArtikelNr & "* kann nicht gefunden werden.")
         ComboBPVorschauDemoArtikNr.BackColor = Color.LightPink
         TxtVorschauAttribute.BackColor = Color.LightPink
         cmdLL_FX.Enabled = False
         Exit Sub
      End If
      ComboBPVorschauDemoArtikNr.BackColor = Color.LightGreen
      cmdLL_FX.Enabled = True
      TxtVorschauAttribute.BackColor = Color.LightGreen

      TxtVorschauAttribute.Text = ""
      TxtVorschauAttribute.Text = ""

      ' Loads the found article's fields into List & Label as ARTIKEL variables for the formula.
      LL_GetVariables_From_BP("ARTIKEL", "ARTIKEL", True, Nothing, False, CSProgrammLizenz.ModulGeschwindigkeit)
      ' jetzt bei diesem Artikel die Warengruppe ermitteln:

      Try
         strWgrNr = StringNOTDBNull(BPArtikel.Fields("WgrNr").Text, "")
      Catch ex As Exception
      End Try

      ' Dummy data is the default and is switched off only when the article's product group record
      ' is found.
      bDummyWeitergabe = True
      BPWarengruppen.First()
      BPWarengruppen.Indices("Nr").Select()
      BPWarengruppen.SetKey()
      BPWarengruppen.Fields("WgrNr").AsString = strWgrNr
      If BPWarengruppen.GotoKey Then
         bDummyWeitergabe = False
      Else
         Meldung = "Keine gültige Warengruppennummer bei diesem Artikel hinterlegt (" & DemoArtikelNr & ") - Dummy-Daten werden verwendet."
         Protokoll.WriteErrorEntry(Meldung)
      End If


      ' Product group variables come from the found record, or are dummy data when the group
      ' number is empty or unknown.
      LL_GetVariables_From_BP("WARENGRUPPEN", "WARENGRUPPEN", False, Nothing, bDummyWeitergabe, False)

      SetVorschauAttribut()

   End Sub


   Private Sub CmdHelpSelektionsfelder_Click(sender As Object, e As EventArgs) Handles cmdHelpSelektionsfelder.Click
      Meldung = "Kommen die Werte aus unterschiedlichen Selektionsfeldern, dann muss die Zuweisung in etwa so aussehen:" & vbCrLf
      Meldung += "IF(NULLSAFE(ARTIKEL.SELxx)<>'','<Attribut>:' + Artikel.SELxx + CHR$(13) + CHR$(10)) +" & vbCrLf
      Meldung += "IF(NULLSAFE(ARTIKEL.SELxx)<>'','<Attribut>:' + Artikel.SELxx + CHR$(13) + CHR$(10))" & vbCrLf
      Meldung += vbCrLf
      Meldung += "Soll das als Vorgabe übernommen werden?"
      ' The No button is the default. Answering Yes replaces the whole formula with the SELxx
      ' template, which TextChanged then saves and evaluates.
      If MessageBox.Show(Meldung, "Daten aus separaten Selektionsfeldern übernehmen?", MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button2) = DialogResult.Yes Then
         Meldung = "IF(NULLSAFE(ARTIKEL.SELxx)<>'','<Attribut>:' + Artikel.SELxx + CHR$(13) + CHR$(10)) +" & vbCrLf
         Meldung += "IF(NULLSAFE(ARTIKEL.SELxx)<>'','<Attribut>:' + Artikel.SELxx + CHR$(13) + CHR$(10))" & vbCrLf
         txtArtikAttributeUebernehmen.Text = Meldung
      End If
   End Sub

End Class
