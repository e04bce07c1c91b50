' Edits the address synchronisation settings. It loads and saves the form fields and the two List
' & Label conditions, one for address upload and one for contact upload, which are stored in the
' Feldzuweisungen table. The user picks a demo address, postal address and contact from the büro+
' tables, and each condition is previewed against those records. Picking runs as a cascade: a
' change in a demo combo restarts a one-second timer, and its tick looks up the number and fills
' the next combo; once the whole chain resolves, the records are loaded as List & Label variables
' and both conditions are evaluated. Combo back colours carry the chain's state: LightGreen marks
' a resolved level and LightPink a failed one, and the preview, the variable load and the save
' path all branch on these colours. The form also holds a sound file picker for duplicate alerts
' and a button that empties the duplicate marker table.
Imports BpNT
Imports combit.ListLabel19

Public Class FrmEinstSyncAdresseAllgemein

   ''' <summary>
   ''' Numbers of the address, postal address and contact whose data Adressdaten_laden last loaded
   ''' into List &amp; Label. It reloads only when a current record number differs from these, so
   ''' setting any of them to an empty string forces the next load.
   ''' </summary>
   Private AktuelleDemoAdrNr As String = "" ' Das ist die letzte BP Adressnummer die ausgefüllte wurde
   Private AktuelleDemoAnsNr As String = "" ' Das ist die letzte BP Anschriftennummer die ausgefüllte wurde
   Private AktuelleDemoAspNr As String = "" ' Das ist die letzte BP Ansprechpartnernummer die ausgefüllte wurde

   ''' <summary>
   ''' Runs on close: saves the form fields, then writes both conditions back into Feldzuweisungen.
   ''' Each UPDATE sits in its own Try, so a failure on the address condition is logged and the
   ''' contact condition is still written.
   ''' </summary>
   Private Sub FrmEinstSyncAdresseAllgemein_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
      Dim UsedIdentifiers As String
      Dim UpdateString As String
      Dim Build_FeldzuweisungText As String
      Dim SilentEditor As Boolean = False

      ' Form fields are written first, so the upload mode and the other settings are stored even
      ' when the condition updates below fail.
      Pure_Formularfelder_Schreiben(Me, "APPPARAMETER", Nothing, Nothing)

      ' A LightPink demo combo means the preview chain did not resolve, so the formulas could not
      ' be checked. SilentEditor then switches to saving only the formula text, without asking for
      ' the identifier list.
      If ComboBPVorschauDemoAdrNr.BackColor = Color.LightPink Or ComboBPVorschauDemoAnsNr.BackColor = Color.LightPink _
                                                              Or ComboBPVorschauDemoAspNr.BackColor = Color.LightPink Then
         SilentEditor = True ' Es sind hier keine gültigen Adressdaten ausgewählt worden.
         Meldung = "Sie haben keine gültigen Adressdaten rechts oben ausgewählt - daher kann nicht geprüft werden, ob die Formeln plausibel sind. " &
                   "Die Werte wurden gespeichert. " &
                   "Es wird empfohlen das Formular erneut aufzurufen und gültige Werte einzutragen!"
         Protokoll.WriteErrorEntry(Meldung)
         System.Windows.Forms.MessageBox.Show(Meldung, "ACHTUNG !!!", System.Windows.Forms.MessageBoxButtons.OK, System.Windows.Forms.MessageBoxIcon.Error)
      End If

      ' Single quotes are doubled because the text goes inside a quoted SQL literal; for example
      ' Name='X' is stored through the statement as Name=''X''.
      Build_FeldzuweisungText = mdlAllgemein.Replacestr(Me.TxtAdresse_Upload_Bedingung.Text, "'", "''")
      Try
         If SilentEditor = False Then
            ' The used identifiers are requested only on the checked path; the list is quoted the
            ' same way and stored next to the formula.
            UsedIdentifiers = mdlAllgemein.Replacestr(LL19.LL_Get_UsedIdentifierslist(TxtAdresse_Upload_Bedingung.Text), "'", "''")
            UpdateString = "Update Feldzuweisungen set Feldzuweisung='" & Build_FeldzuweisungText & "', " &
                           "UsedIdentifiers='" & UsedIdentifiers & "' where Feldzuweisungen.feldname='adresse_upload_bedingung';"
         Else
            ' On the unchecked path only Feldzuweisung is set, so the UsedIdentifiers column keeps
            ' whatever it held before.
            UpdateString = "Update Feldzuweisungen set Feldzuweisung='" & Build_FeldzuweisungText & "' where Feldzuweisungen.feldname='adresse_upload_bedingung';"
         End If
         Dim msg As String = ""
         mdlFBDatenbank.FBExecuteSQLNonQuery(UpdateString, Nothing, msg)
      Catch ex As Exception
         Protokoll.WriteErrorEntry("AdresseAllgemein Close Adresse (Adresse_Upload_Bedingung):" & ex.Message)
      End Try
      ' Same save sequence for the contact condition, keyed by the feldname
      ' ansprechpartner_upload_bedingung.
      Build_FeldzuweisungText = mdlAllgemein.Replacestr(Me.txtAnsprechpartner_Upload_Bedingung.Text, "'", "''")
      Try
         If SilentEditor = False Then
            UsedIdentifiers = mdlAllgemein.Replacestr(LL19.LL_Get_UsedIdentifierslist(Me.txtAnsprechpartner_Upload_Bedingung.Text), "'", "''")
            UpdateString = "Update Feldzuweisungen set Feldzuweisung='" & Build_FeldzuweisungText & "', " &
                           "UsedIdentifiers='" & UsedIdentifiers & "' where Feldzuweisungen.feldname='ansprechpartner_upload_bedingung';"
         Else
            UpdateString = "Update Feldzuweisungen set Feldzuweisung='" & Build_FeldzuweisungText & "' where Feldzuweisungen.feldname='ansprechpartner_upload_bedingung';"
         End If
         Dim msg As String = ""
         mdlFBDatenbank.FBExecuteSQLNonQuery(UpdateString, Nothing, msg)
      Catch ex As Exception
         Protokoll.WriteErrorEntry("AdresseAllgemein Close Ansprechpartner (Ansprechpartner_Upload_Bedingung):" & ex.Message)
      End Try

   End Sub

   ''' <summary>
   ''' Runs before the form is shown. It loads the stored form fields, resets the loaded-record
   ''' cache and offers up to ten büro+ addresses as demo candidates, then reads both conditions
   ''' from Feldzuweisungen.
   ''' </summary>
   Private Sub FrmEinstSyncAdresseAllgemein_Load(sender As Object, e As EventArgs) Handles Me.Load
      Dim Index As Integer = 0
      Dim indexstring As String

      ' Formularfelder aus der Datenbank lesen (Tag ist das Tabellenfeld in der Tabelle Formularfelder)
      Pure_Formularfelder_Laden(Me, "APPPARAMETER", Nothing, Nothing)
      Protokoll.WriteEntry("Modul: Einstellungen->Adresse Allgemein wurde aufgerufen", 999)
      ' Clearing the cache makes the first Adressdaten_laden call of this form load the variables
      ' whichever record is current.
      AktuelleDemoAdrNr = ""
      AktuelleDemoAnsNr = ""
      AktuelleDemoAspNr = ""
      ComboBPVorschauDemoAdrNr.Items.Clear()

      ' Nun wird die Auswahl der Testadresse (Vorschaudaten) vorbereitet
      If BPAdressen.IsRanged Then BPAdressen.CancelRange()
      ' The range is cancelled first so the walk starts at the first record of the whole table
      ' rather than of an earlier filter.
      BPAdressen.First
      ' Index caps the list at ten entries, so on a large table only the first ten records in the
      ' current order appear. Each entry reads 'AdrNr - Suchbeg', which the lookup later cuts at '
      ' - '.
      Do Until BPAdressen.Eof Or Index >= 10
         indexstring = StringNOTDBNull(BPAdressen_AdrNr.Text, "") & " - " & StringNOTDBNull(BPAdressen_Suchbeg.Text, "")
         Me.ComboBPVorschauDemoAdrNr.Items.Add(indexstring)
         Index = Index + 1
         BPAdressen.NEXT
      Loop

      Try
         ' Selecting the first entry when nothing is shown raises SelectedIndexChanged, which
         ' starts the one-second lookup timer for that address.
         If ComboBPVorschauDemoAdrNr.Text = "" And ComboBPVorschauDemoAdrNr.Items.Count > 0 Then
            ComboBPVorschauDemoAdrNr.SelectedIndex = 0
         End If
      Catch ex As Exception
         ' do nothing
      End Try

      Dim SQLString As String
      SQLString = "Select Feldzuweisung from Feldzuweisungen where Feldname='adresse_upload_bedingung';"
      ' The sentinel default comes back when no row exists. For the address condition it is shown
      ' as it stands, while for the contact condition below it causes the row to be created.
      Me.TxtAdresse_Upload_Bedingung.Text = mdlFBDatenbank.FBGetOneStringValue(SQLString, "FEHLERFEHLERFEHLER", Nothing)

      SQLString = "Select Feldzuweisung from Feldzuweisungen where Feldname='ansprechpartner_upload_bedingung';"
      Dim retString As String = mdlFBDatenbank.FBGetOneStringValue(SQLString, "FEHLERFEHLERFEHLER", Nothing)
      ' When the contact condition row is missing, a row is inserted with Feldzuweisung 'True' and
      ' the text box shows True, so by default every contact passes.
      If retString = "FEHLERFEHLERFEHLER" Then
         ' DIESE FELDER SIND AUCH NEU NACHZULEGEN
         SQLString = "Insert into Feldzuweisungen (Feldname,Feldtyp,Feldbeschreibung,"
         SQLString = SQLString & " Zieltabelle,Feldzuweisung,VORGABE,"
         SQLString = SQLString & " Vorgabebez,Feldnoupdate,HTML,"
         SQLString = SQLString & " HTML_SCHRIFTART, Pflicht,UpOrDown,"
         SQLString = SQLString & "  inaktiv,Feldlaenge,Gesperrt, "
         SQLString = SQLString & " Protokollstufe,History,Invisible) values "
         SQLString = SQLString & "('ansprechpartner_upload_bedingung','BOOLEAN','Ansprechpartner in den Shop synchronisieren?',"
         SQLString = SQLString & " 'allgemein','True','True',"
         SQLString = SQLString & " 'True bedeutet alle übertragen','FALSE','FALSE',"
         SQLString = SQLString & " 'FALSE','FALSE','UP',"
         SQLString = SQLString & " 'FALSE',1,'FALSE',"
         SQLString = SQLString & " 0,'FALSE',0);"
         Dim msg As String = ""
         mdlFBDatenbank.FBExecuteSQLNonQuery(SQLString, Nothing, msg)
         retString = "True"
      End If

      Me.txtAnsprechpartner_Upload_Bedingung.Text = retString

      ' Outside IsIde() the two selection text boxes shrink to zero size; they still hold the SEL
      ' keys that Comboseleintragen matches against.
      If Not IsIde() Then
         txtBPAnspSelFeld_LI.Size = New Size(0, 0)
         txtBPAnspSelFeld_RE.Size = New Size(0, 0)
      End If

   End Sub

   ''' <summary>
   ''' Runs once the form is visible. It mirrors the stored upload mode onto the radio buttons,
   ''' warns if büro+ has no addresses and restores the saved demo address. It then fills the
   ''' contact selection combos and starts the contact preview.
   ''' </summary>
   Private Sub FrmEinstSyncAdresseAllgemein_Shown(sender As Object, e As EventArgs) Handles Me.Shown
      Dim BPDemoAdrNr As String
      Dim indexstring As String

      ' The text box holds the stored value and the radios only mirror it; an unknown or empty
      ' value leaves the radios as designed.
      Select Case txtAdrUploadVorgabe.Text
         ' Dabei werden die Adressen mit Ihren Anschriften etc. in den Shop synchronisiert
         Case "NEVER"
            radAdrUploadNever.Checked = True
            radAdrUploadOnce.Checked = False
            radAdrUploadAlways.Checked = False
         Case "ALWAYS"
            radAdrUploadNever.Checked = False
            radAdrUploadOnce.Checked = False
            radAdrUploadAlways.Checked = True
         Case "ONCE"
            radAdrUploadNever.Checked = False
            radAdrUploadOnce.Checked = True
            radAdrUploadAlways.Checked = False
      End Select

      If Not IsIde() Then
         txtAdrUploadVorgabe.Size = New Size(0, 0)
      End If

      ' Überprüfen, ob es überhaupt Demoadressen im BP gibt
      If BPAdressen.IsRanged Then BPAdressen.CancelRange()
      BPAdressen.First
      ' The message is only a hint; setup continues after it either way.
      If BPAdressen.RecordCount = 0 Then
         Try
            If BPAdressen.RecordCount = 0 Then MessageBox.Show("Bitte legen Sie im büro+ eine Adresse an - nur so können Sie die Funktionsweise richtig erkennen.")
         Catch ex As Exception
            ' Do nothing
         End Try
      End If

      ' Als nächstes wird versucht, die BP Demo Adresse zu bestimmen. Dann die evtl. zugewiesene Anschriftennummer anzuzeigen
      BPDemoAdrNr = StringNOTDBNull(mdlFBDatenbank.FBGetProgrammParameter("BPVORSCHAUDEMOADRNR", FBProgramParameterType.STRING, "APPPARAMETER", Nothing), "").Trim
      ' Setting the combo text raises TextChanged, which restarts the lookup timer, so the stored
      ' demo address is resolved just like a manual pick. With an empty parameter the entry chosen
      ' in Load stays.
      If BPDemoAdrNr <> "" Then
         ' das ist das erste Mal hier ..
         ' alles auf Text Change übergeben wie bei einem Klick
         Me.ComboBPVorschauDemoAdrNr.Text = BPDemoAdrNr
      End If

      ' Sind überhaupt Adressen vorhanden?
      If Me.ComboBPVorschauDemoAdrNr.Items.Count <= 0 Then
         ' Without any candidate address the address formula editor stays disabled.
         Me.cmdLL_FX_Adresse.Enabled = False
      End If
      ' Nun wird nur noch die Auswahl des Ansprechpartners gemacht.
      ComboBPAnspSelFeld_LI.Items.Clear()
      ComboBPAnspSelFeld_RE.Items.Clear()
      ' Each selection field of the contact table yields an entry 'SEL<n> - info - type' in both
      ' combos. BPSelFeld is not declared in this method, so each pass overwrites that outer
      ' variable.
      For Each SelFeldEintrag As System.Collections.DictionaryEntry In BPSelFeldAnsprechpartner
         BPSelFeld = CType(SelFeldEintrag.Value, BPSelFeldStruct)
         indexstring = "SEL" & BPSelFeld.SelNumber & " - " & BPSelFeld.Fieldinfo & " - " & BPSelFeld.Fieldtype.ToString
         ComboBPAnspSelFeld_RE.Items.Add(indexstring)
         ComboBPAnspSelFeld_LI.Items.Add(indexstring)
      Next
      ' Comboseleintragen selects the entries that match the keys held in the hidden text boxes.
      ' The contact preview is then started directly rather than through its timer.
      Comboseleintragen()

      ComboBPVorschauDemoASP_Textchange() ' Nun durchsuchen wir die Datenbank und laden den Ansprechpartner

   End Sub

   ''' <summary>
   ''' Each radio click writes the mode into txtAdrUploadVorgabe, the value that gets saved, and
   ''' sets all three buttons so exactly one is checked.
   ''' </summary>
   Private Sub RadAdrUploadNever_click(sender As Object, e As EventArgs) Handles radAdrUploadNever.Click
      txtAdrUploadVorgabe.Text = "NEVER"
      radAdrUploadNever.Checked = True
      radAdrUploadOnce.Checked = False
      radAdrUploadAlways.Checked = False
   End Sub

   Private Sub RadAdrUploadOnce_Click(sender As Object, e As EventArgs) Handles radAdrUploadOnce.Click
      txtAdrUploadVorgabe.Text = "ONCE"
      radAdrUploadNever.Checked = False
      radAdrUploadOnce.Checked = True
      radAdrUploadAlways.Checked = False
   End Sub

   Private Sub RadAdrUploadAlways_Click(sender As Object, e As EventArgs) Handles radAdrUploadAlways.Click
      txtAdrUploadVorgabe.Text = "ALWAYS"
      radAdrUploadNever.Checked = False
      radAdrUploadOnce.Checked = False
      radAdrUploadAlways.Checked = True
   End Sub

   ''' <summary>
   ''' Selecting and typing both restart a 1000 ms timer, so the lookup runs once, one second after
   ''' the last change, rather than on every keystroke.
   ''' </summary>
   Private Sub ComboBPVorschauDemoAdrNr_SelectedIndexChanged(sender As Object, e As EventArgs) Handles ComboBPVorschauDemoAdrNr.SelectedIndexChanged
      Timer_VorschauDemoAdrNr.Stop()
      Timer_VorschauDemoAdrNr.Interval = 1000
      Timer_VorschauDemoAdrNr.Start()
   End Sub

   Private Sub ComboBPVorschauDemoAdrNr_TextChanged(sender As Object, e As EventArgs) Handles ComboBPVorschauDemoAdrNr.TextChanged
      Timer_VorschauDemoAdrNr.Stop()
      Timer_VorschauDemoAdrNr.Interval = 1000
      Timer_VorschauDemoAdrNr.Start()
   End Sub

   ''' <summary>
   ''' Opens the List &amp; Label formula editor for the address condition as a Boolean expression,
   ''' writes the edited formula back and re-evaluates the preview.
   ''' </summary>
   Private Sub CmdLL_FX_Adresse_Click(sender As Object, e As EventArgs) Handles cmdLL_FX_Adresse.Click
      Dim Feldtyp As LlFieldType = LlFieldType.Boolean
      Dim EditString As String
      Dim Titel As String
      Dim EditAppendices As Boolean

      ' Help and variable sorting are switched off for the dialog and the field list is cleared;
      ' the variables registered by Adressdaten_laden are not cleared here.
      LL19.LL.Core.LlSetOption(LlOption.HelpAvailable, 0)
      LL19.LL.Core.LlSetOption(LlOption.SortVariables, 0)
      EditString = TxtAdresse_Upload_Bedingung.Text
      Titel = "Adresse übernehmen?"
      LL19.LL.Fields.Clear()
      EditAppendices = False

      Try
         ' Der LL Formeleditor
         LL19.LL.Core.LlDlgEditLine(Me.Handle, EditString, Feldtyp, Titel, EditAppendices)
         TxtAdresse_Upload_Bedingung.Text = EditString
         SetVorschauAdresse()
      Catch ex As Exception
         Meldung = ex.Message
         Protokoll.WriteErrorEntry("CmdLL_FX_Adresse_Click:" & Meldung)
         MessageBox.Show(Meldung)
      End Try
   End Sub

   ''' <summary>
   ''' Evaluates the address condition against the loaded demo record and shows the result. A True
   ''' result enables the contact condition controls, and a False result or an evaluation error
   ''' disables them.
   ''' </summary>
   Public Sub SetVorschauAdresse()
      Dim ev As String ' Eval Variable
      ev = TxtAdresse_Upload_Bedingung.Text
      ' Nachfolgend erfolgt ein Check, ob die Bedingung Sinn machen kann.
      If (ComboBPVorschauDemoAdrNr.BackColor <> Color.LightGreen Or
          ComboBPVorschauDemoAnsNr.BackColor <> Color.LightGreen Or
          ComboBPVorschauDemoAspNr.BackColor <> Color.LightGreen) Then
         ' Unless all three demo combos are LightGreen no complete record is loaded, so the
         ' preview is blanked and the contact controls keep their state.
         LblAdresse_Upload_Bedingung_Vorschau.Text = ""
         Exit Sub
      End If
      ' Die LL Formel verwendet, um auf Büro+ bzw. CRM bzw. Internet zuzugreifen, die Identifier <ADRESSEN>, <ADRESSEN_LI_ANSCHRIFT> , <ADRESSEN_LI_ANSCHRIFT_ASP>
      If ev.ToUpper.Contains("ADRESSEN_ANSCHRIFT") Then
         ' The address condition may use only ADRESSEN variables. The case-insensitive match on
         ' the raw text also hits ADRESSEN_ANSCHRIFT_ASP, the prefix that Adressdaten_laden gives
         ' to contact variables.
         LblAdresse_Upload_Bedingung_Vorschau.BackColor = Color.Pink
         LblAdresse_Upload_Bedingung_Vorschau.Text = "<ADRESSEN_ANSCHRIFT> nicht zugelassen - nur ADRESSEN Variablen!"
         Exit Sub
      End If
      ' The LI and RE variants are rejected the same way; the first test that matches sets the
      ' message and ends the method.
      If ev.ToUpper.Contains("ADRESSEN_LI_ANSCHRIFT") Then
         LblAdresse_Upload_Bedingung_Vorschau.BackColor = Color.Pink
         LblAdresse_Upload_Bedingung_Vorschau.Text = "<ADRESSEN_LI_ANSCHRIFT> nicht zugelassen - nur ADRESSEN Variablen!"
         Exit Sub
      End If
      If ev.ToUpper.Contains("ADRESSEN_RE_ANSCHRIFT") Then
         LblAdresse_Upload_Bedingung_Vorschau.BackColor = Color.Pink
         LblAdresse_Upload_Bedingung_Vorschau.Text = "<ADRESSEN_RE_ANSCHRIFT> nicht zugelassen - nur ADRESSEN Variablen!"
         Exit Sub
      End If
      If ev.ToUpper.Contains("ADRESSEN_LI_ANSCHRIFT_ASP") Then
         LblAdresse_Upload_Bedingung_Vorschau.BackColor = Color.Pink
         LblAdresse_Upload_Bedingung_Vorschau.Text = "<ADRESSEN_LI_ANSCHRIFT_ASP> nicht zugelassen - nur ADRESSEN Variablen!"
         Exit Sub
      End If
      If ev.ToUpper.Contains("ADRESSEN_RE_ANSCHRIFT_ASP") Then
         LblAdresse_Upload_Bedingung_Vorschau.BackColor = Color.Pink
         LblAdresse_Upload_Bedingung_Vorschau.Text = "<ADRESSEN_RE_ANSCHRIFT_ASP> nicht zugelassen - nur ADRESSEN Variablen!"
         Exit Sub
      End If
      ' EvaluateExpression returns the formula's value, and '¶' in the result becomes a line break
      ' for the label. For example, a result of True turns into 'True (Adresse würde übernommen
      ' werden ...)' and enables the contact condition.
      Try
         LblAdresse_Upload_Bedingung_Vorschau.Text = Replacestr(CStr(LL19.LL.EvaluateExpression(ev, False)), "¶", vbNewLine)
         LblAdresse_Upload_Bedingung_Vorschau.BackColor = Color.LightGreen
         ' Only the exact texts TRUE and FALSE, ignoring case, toggle the contact controls; any
         ' other result stays green and leaves those controls as they were.
         If LblAdresse_Upload_Bedingung_Vorschau.Text.ToUpper = "TRUE" Then
            LblAdresse_Upload_Bedingung_Vorschau.Text += " (Adresse würde übernommen werden - Die Formel ist korrekt)"
            lblAnsprechpartner_Upload_Bedingung.Enabled = True
            txtAnsprechpartner_Upload_Bedingung.Enabled = True
            cmdLL_FX_Ansprechpartner.Enabled = True
            LblAnsprechpartner_Upload_Bedingung_Vorschau.Enabled = True
         End If
         If LblAdresse_Upload_Bedingung_Vorschau.Text.ToUpper = "FALSE" Then
            LblAdresse_Upload_Bedingung_Vorschau.Text += " (Adresse würde NICHT übernommen werden - Die Formel ist korrekt)"
            lblAnsprechpartner_Upload_Bedingung.Enabled = False
            txtAnsprechpartner_Upload_Bedingung.Enabled = False
            cmdLL_FX_Ansprechpartner.Enabled = False
            LblAnsprechpartner_Upload_Bedingung_Vorschau.Enabled = False
         End If
      Catch ex As Exception
         ' An evaluation exception marks the formula as broken and disables the contact condition,
         ' the same as a False result.
         LblAdresse_Upload_Bedingung_Vorschau.Text = "<FEHLER!>"
         LblAdresse_Upload_Bedingung_Vorschau.BackColor = Color.Pink
         Protokoll.WriteEntryProcedure("Fehler in der Bedingung: " & ex.Message, 999)
         lblAnsprechpartner_Upload_Bedingung.Enabled = False
         txtAnsprechpartner_Upload_Bedingung.Enabled = False
         cmdLL_FX_Ansprechpartner.Enabled = False
         LblAnsprechpartner_Upload_Bedingung_Vorschau.Enabled = False
      End Try
   End Sub

   Private Sub ComboBPAnspSelFeld_RE_SelectedIndexChanged(sender As Object, e As EventArgs) Handles ComboBPAnspSelFeld_RE.SelectedIndexChanged
      txtBPAnspSelFeld_RE.Focus()
      Try
         ' Copies the SEL key, the text before the first '-', into the hidden text box; for 'SEL3
         ' - Info - String' that is SEL3. Without a '-', InStr returns 0 and Left gets -1, which
         ' throws and is ignored here.
         txtBPAnspSelFeld_RE.Text = Trim(Strings.Left(ComboBPAnspSelFeld_RE.Text, InStr(ComboBPAnspSelFeld_RE.Text, "-") - 1))
      Catch ex As Exception
         ' No text selected
      End Try
   End Sub

   ''' <summary>
   ''' Same as the RE handler, for the LI selection field.
   ''' </summary>
   Private Sub ComboBPAnspSelFeld_LI_SelectedIndexChanged(sender As Object, e As EventArgs) Handles ComboBPAnspSelFeld_LI.SelectedIndexChanged
      txtBPAnspSelFeld_LI.Focus()
      Try
         txtBPAnspSelFeld_LI.Text = Trim(Strings.Left(ComboBPAnspSelFeld_LI.Text, InStr(ComboBPAnspSelFeld_LI.Text, "-") - 1))
      Catch ex As Exception
         ' No text selected
      End Try
   End Sub

   ''' <summary>
   ''' Works in reverse of the two SelectedIndexChanged handlers: in each combo it selects the first
   ''' entry whose text before the first '-' equals the stored key. With no match the selection
   ''' stays unchanged. The entries built in Shown always contain ' - ', so Left always gets a
   ''' non-negative length.
   ''' </summary>
   Public Sub Comboseleintragen()
      Dim Suchstring As String = ""
      Dim i As Integer = 0

      Suchstring = Trim(txtBPAnspSelFeld_RE.Text)
      For i = 0 To ComboBPAnspSelFeld_RE.Items.Count - 1
         If Trim(Strings.Left(ComboBPAnspSelFeld_RE.Items.Item(i).ToString, InStr(ComboBPAnspSelFeld_RE.Items.Item(i).ToString, "-") - 1)) = Suchstring Then
            ComboBPAnspSelFeld_RE.SelectedIndex = i
            Exit For
         End If
      Next i

      Suchstring = Trim(txtBPAnspSelFeld_LI.Text)
      For i = 0 To ComboBPAnspSelFeld_LI.Items.Count - 1
         If Trim(Strings.Left(ComboBPAnspSelFeld_LI.Items.Item(i).ToString, InStr(ComboBPAnspSelFeld_LI.Items.Item(i).ToString, "-") - 1)) = Suchstring Then
            ComboBPAnspSelFeld_LI.SelectedIndex = i
            Exit For
         End If
      Next i
   End Sub

   ''' <summary>
   ''' Lets the user choose a WAV file for the duplicate alert, starting in the Audio folder below
   ''' CommonAppDataFolder; on cancel the path stays unchanged.
   ''' </summary>
   Private Sub CmdDubletten_OpenFile_Click(sender As Object, e As EventArgs) Handles cmdDubletten_OpenFile.Click
      Dim FileDial As New OpenFileDialog()

      ' Show open file dialog box
      FileDial.DefaultExt = ".WAV"
      FileDial.Filter = "WAV Dateien|*.wav"
      FileDial.InitialDirectory = mdlAllgemein.CommonAppDataFolder + "\Audio"
      FileDial.Title = ("Geben Sie die Klangdatei an.")
      ' Process open file dialog box results     
      If (FileDial.ShowDialog() = System.Windows.Forms.DialogResult.OK) Then
         Me.txtDublettenKlangdatei.Text = FileDial.FileName
      End If
   End Sub

   ''' <summary>
   ''' Plays the chosen file in the background so the form stays responsive; a missing file is
   ''' logged and reported instead.
   ''' </summary>
   Private Sub CmdDubletten_PlaySound_Click(sender As Object, e As EventArgs) Handles cmdDubletten_PlaySound.Click
      If System.IO.File.Exists(Me.txtDublettenKlangdatei.Text) Then
         My.Computer.Audio.Play(Me.txtDublettenKlangdatei.Text, AudioPlayMode.Background)
      Else
         Meldung = "Kann die angegebene Klangdatei nicht finden."
         Protokoll.WriteEntryProcedure(Meldung, 999)
         MessageBox.Show(Meldung, "FEHLER", MessageBoxButtons.OK, MessageBoxIcon.Error, MessageBoxDefaultButton.Button1, CType(0, MessageBoxOptions), False)
      End If
   End Sub

   ''' <summary>
   ''' The tick disables the timer first, so the lookup runs once per burst of changes.
   ''' </summary>
   Private Sub Timer_VorschauDemoAdrNr_Tick(sender As Object, e As EventArgs) Handles Timer_VorschauDemoAdrNr.Tick
      Timer_VorschauDemoAdrNr.Enabled = False
      ComboOXVorschauDemoAdrNr_Textchange()
   End Sub

   ''' <summary>
   ''' Resolves the demo address number from the combo, positions BPAdressen on it and lists that
   ''' address's postal addresses. On success the address combo turns LightGreen and control passes
   ''' on to the postal address lookup. On failure the combo turns LightPink and every level below
   ''' it is disabled.
   ''' </summary>
   Public Sub ComboOXVorschauDemoAdrNr_Textchange()
      Dim BP_Adressnummer As String = ""

      ' In dieses Feature geht Zeit. Daher den User drauf aufmerkasam machen:
      System.Windows.Forms.Cursor.Current = Cursors.WaitCursor

      ' adressNR ohne Suchbegriff im Suchbegriff-Feld bestimmen:
      BP_Adressnummer = ComboBPVorschauDemoAdrNr.Text
      ' The number is the text before ' - ', so '10023 - MUELLER' yields 10023; a typed number
      ' without the separator is used as it stands.
      If InStr(BP_Adressnummer, " - ") > 0 Then
         BP_Adressnummer = Strings.Left(BP_Adressnummer, InStr(BP_Adressnummer, " - ") - 1).Trim
      End If
      BP_Adressnummer = Trim(BP_Adressnummer)
      ' Anzeige des Ergebnisses:
      If BPAdressen.IsRanged Then BPAdressen.CancelRange()
      BPAdressen.First
      ' The key is set on the Nr index and GotoKey seeks it; a False result means no record has
      ' this number.
      BPAdressen.Indices("Nr").Select()
      BPAdressen.SetKey()
      BPAdressen_AdrNr.AsString = BP_Adressnummer
      If Not BPAdressen.GotoKey Then
         ' Anweisung "<DIE DEMO ADRESSE KANN NICHT GEFUNDEN WERDEN - BITTE GÜLTIGE ADRNR EINTRAGEN>"
         Me.LblAdresse_Upload_Bedingung_Vorschau.Text = "<DIE DEMO ADRESSE KANN NICHT GEFUNDEN WERDEN - BITTE GÜLTIGE ADRNR EINTRAGEN>"
         Protokoll.WriteErrorEntry("DemoAdresse: *" & BP_Adressnummer & "* kann nicht gefunden werden.")

         ComboBPVorschauDemoAdrNr.BackColor = Color.LightPink
         LblAdresse_Upload_Bedingung_Vorschau.BackColor = Color.LightPink
         ' Die DemoAdr wurde nicht gefunden
         cmdLL_FX_Adresse.Enabled = False
         ' The dependent combos are cleared and disabled so that no stale postal address or
         ' contact stays selectable for an address that does not exist.
         ComboBPVorschauDemoAnsNr.Items.Clear()
         ComboBPVorschauDemoAnsNr.Enabled = False
         ComboBPVorschauDemoAspNr.Items.Clear()
         ComboBPVorschauDemoAspNr.Enabled = False
         ' Alles was damit zusammen hängt, muss natürlich auch disabled werden.
         lblAnsprechpartner_Upload_Bedingung.Enabled = False
         txtAnsprechpartner_Upload_Bedingung.Enabled = False
         cmdLL_FX_Ansprechpartner.Enabled = False
         LblAnsprechpartner_Upload_Bedingung_Vorschau.Enabled = False
      Else
         ' Die DemoAdr wurde gefunden
         LblAdresse_Upload_Bedingung_Vorschau.Text = ""
         ComboBPVorschauDemoAdrNr.BackColor = Color.LightGreen
         ComboBPVorschauDemoAnsNr.Items.Clear()
         ' The postal address combo starts LightPink and turns green only once
         ' ComboBPVorschauDemoAnsNr_Textchange resolves a postal address.
         ComboBPVorschauDemoAnsNr.BackColor = Color.LightPink
         ComboBPVorschauDemoAnsNr.Enabled = True
         BPAnschriften.First
         If BPAnschriften.IsRanged Then BPAnschriften.CancelRange()
         BPAnschriften.Indices("AdrNrAnsNr").Select()
         BPAnschriften.SetKey()
         BPAnschriften.Fields.Item("AdrNr").AsString = BP_Adressnummer
         ' KeyFieldCount 1 makes GotoKey match on AdrNr alone within the AdrNr+AnsNr index, so it
         ' lands on this address's first postal address.
         BPAnschriften.KeyFieldCount = 1
         ' Clearing the cached number forces the next Adressdaten_laden call to reload.
         AktuelleDemoAnsNr = ""
         If Not BPAnschriften.GotoKey Then
            ' Ooops, es gibt keine Anschriften. Dann sollte die Adresse nicht zur Demo missbraucht werden ...
            LblAdresse_Upload_Bedingung_Vorschau.Text = "<DIE DEMO ANSCHRIFT KANN NICHT GEFUNDEN WERDEN - BITTE GÜLTIGE ANSCHRIFT EINTRAGEN>"
            ComboBPVorschauDemoAnsNr.BackColor = Color.LightPink
            LblAdresse_Upload_Bedingung_Vorschau.BackColor = Color.LightPink
            ' Without any postal address the address itself is marked LightPink, so the chain
            ' cannot reach all green.
            ComboBPVorschauDemoAdrNr.BackColor = Color.LightPink
            ComboBPVorschauDemoAnsNr.Text = ""
            ComboBPVorschauDemoAspNr.Enabled = False
            ComboBPVorschauDemoAspNr.Enabled = False
            cmdLL_FX_Adresse.Enabled = False
            lblAnsprechpartner_Upload_Bedingung.Enabled = False
            txtAnsprechpartner_Upload_Bedingung.Enabled = False
            cmdLL_FX_Ansprechpartner.Enabled = False
            LblAnsprechpartner_Upload_Bedingung_Vorschau.Enabled = False
         Else
            ' The loop reads forward while AdrNr still matches and stops at the first record of
            ' the next address; each entry reads 'AnsNr - Na2 - Ort'.
            Do While Not BPAnschriften.Eof And BPAnschriften_AdrNr.Text = BP_Adressnummer
               Dim indexstring As String = BPAnschriften_AnsNr.Text & " - " & StringNOTDBNull(BPAnschriften.Fields.Item("Na2").Text, "") & " - " & StringNOTDBNull(BPAnschriften.Fields.Item("Ort").Text, "")
               ComboBPVorschauDemoAnsNr.Items.Add(indexstring)
               BPAnschriften.NEXT
            Loop
            ' So, dann haben wir alle gelesen:
            ' Dann muss die gelesen AnsNr noch überprüft werden
            ' Überprüfen, ob überhaupt Anschriften gefunden wurden ..
            If ComboBPVorschauDemoAnsNr.Items.Count = 0 Then
               ComboBPVorschauDemoAnsNr.Enabled = False
               ComboBPVorschauDemoAnsNr.Text = "<KEINE ANSCHRIFT>"
               ComboBPVorschauDemoAspNr.Enabled = False
               cmdLL_FX_Adresse.Enabled = False
               lblAnsprechpartner_Upload_Bedingung.Enabled = False
               txtAnsprechpartner_Upload_Bedingung.Enabled = False
               cmdLL_FX_Ansprechpartner.Enabled = False
               LblAnsprechpartner_Upload_Bedingung_Vorschau.Enabled = False
            Else
               ' Es gibt mindestens eine Anschrift und damit mindestens einen Asp  .. 
               If ComboBPVorschauDemoAnsNr.Text.Length > 0 Then
                  ' Das ist die erste Adresse ... deswegen manuell die Ansprechpartner rauslesen ..
                  ComboBPVorschauDemoAnsNr_Textchange()
               End If
               ' Adressdaten_laden loads only if the postal address lookup just above has turned
               ' all three combos LightGreen; otherwise it changes nothing.
               Adressdaten_laden()
               ComboBPVorschauDemoAdrNr.BackColor = Color.LightGreen
            End If
         End If
      End If
      ' Wieder Default - Ansicht Cursor:
      System.Windows.Forms.Cursor.Current = Cursors.Default
   End Sub

   ''' <summary>
   ''' Empties USER_DUBLETTE after confirmation. The default button is No, so pressing Enter does
   ''' not delete.
   ''' </summary>
   Private Sub CmdDublettenMerkerLöschen_Click(sender As Object, e As EventArgs) Handles CmdDublettenMerkerLöschen.Click
      Dim Anweisung As String
      Dim MStr As String
      ' Es geht darum die Tabelle USER_DUBLETTE zu leeren.
      If MessageBox.Show("Durch Tests etc. kann es vorkommen, dass es dutzende Dubletten gibt, die alle zugewiesen werden wollen." & vbCrLf &
                         "Hier kann die Liste der Dubletten, die noch zugewiesen werden wollen geleert werden." & vbCrLf &
                         "Sollen wirklich alle Einträge in der Dublettensuche geleert werden?" & vbCrLf &
                         "Dadurch werden die dazugehörenden Bestellungen NICHT reingeladen !",
         "Alle Dublettenmarkierungen löschen?", MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button2, CType(0, MessageBoxOptions), False) = DialogResult.No Then
         ' Nope
      Else
         Anweisung = "Delete from USER_DUBLETTE;"
         MStr = ""
         mdlFBDatenbank.FBExecuteSQLNonQuery(Anweisung, Nothing, MStr)
      End If
   End Sub

   ''' <summary>
   ''' Leaving the address formula box re-evaluates its preview, whereas the contact formula is
   ''' re-evaluated on every text change.
   ''' </summary>
   Private Sub TxtAdresse_Upload_Bedingung_LostFocus(sender As Object, e As EventArgs) Handles TxtAdresse_Upload_Bedingung.LostFocus
      SetVorschauAdresse()
   End Sub

   Private Sub TxtAnsprechpartner_Upload_Bedingung_TextChanged(sender As Object, e As EventArgs) Handles txtAnsprechpartner_Upload_Bedingung.TextChanged
      SetVorschauAnsprechpartner()
   End Sub

   ''' <summary>
   ''' Same one-second debounce as for the address combo, here for the postal address.
   ''' </summary>
   Private Sub ComboBPVorschauDemoAnsNr_SelectedIndexChanged(sender As Object, e As EventArgs) Handles ComboBPVorschauDemoAnsNr.SelectedIndexChanged
      Timer_VorschauDemoAnsNr.Stop()
      Timer_VorschauDemoAnsNr.Interval = 1000
      Timer_VorschauDemoAnsNr.Start()
   End Sub

   Private Sub ComboBPVorschauDemoAnsNr_TextChanged(sender As Object, e As EventArgs) Handles ComboBPVorschauDemoAnsNr.TextChanged
      Timer_VorschauDemoAnsNr.Stop()
      Timer_VorschauDemoAnsNr.Interval = 1000
      Timer_VorschauDemoAnsNr.Start()
   End Sub

   Private Sub Timer_VorschauDemoAnsNr_Tick(sender As Object, e As EventArgs) Handles Timer_VorschauDemoAnsNr.Tick
      Timer_VorschauDemoAnsNr.Stop()
      ComboBPVorschauDemoAnsNr_Textchange()
   End Sub

   ''' <summary>
   ''' Resolves the postal address from the address and postal address combos, then lists its
   ''' contacts. When contacts exist, the first one is selected and resolved directly, followed by a
   ''' variable load. A failure at either level turns the combos LightPink and disables the address
   ''' formula editor.
   ''' </summary>
   Public Sub ComboBPVorschauDemoAnsNr_Textchange()
      Dim BPAdrNr As String = ""
      Dim BPAnsNr As String = ""
      Dim BPAspNr As String = ""
      ' In dieses Feature geht Zeit. Daher den User drauf aufmerkasam machen:
      System.Windows.Forms.Cursor.Current = Cursors.WaitCursor
      ' Als erstes die Adressnummer bestimmen:
      BPAdrNr = ComboBPVorschauDemoAdrNr.Text
      If InStr(BPAdrNr, " - ") > 0 Then
         Try
            BPAdrNr = Strings.Left(BPAdrNr, InStr(BPAdrNr, " - ") - 1).Trim
         Catch ex As Exception

         End Try

      End If
      BPAdrNr = Trim(BPAdrNr)
      ' AnsNr ohne Suchbegriff im Suchbegriff-Feld bestimmen:
      BPAnsNr = ComboBPVorschauDemoAnsNr.Text
      If InStr(BPAnsNr, " - ") > 0 Then ' Entfernen, falls Suchfeld mit aktuell
         Try
            BPAnsNr = Strings.Left(BPAnsNr, InStr(BPAnsNr, " - ") - 1).Trim
         Catch ex As Exception

         End Try
      End If
      BPAnsNr = Trim(BPAnsNr)
      ' An empty postal address number is searched as 0.
      If BPAnsNr = "" Then
         BPAnsNr = "0"
      End If
      If BPAnschriften.IsRanged Then BPAnschriften.CancelRange()
      ' Setzen des Suchstring
      BPAnschriften.Indices("AdrNrAnsNr").Select()
      BPAnschriften.SetKey()
      BPAnschriften_AdrNr.AsString = BPAdrNr
      ' TryParse guards the integer key. A non-numeric entry such as <KEINE ANSCHRIFT> takes the
      ' not-found branch, and OrElse keeps GotoKey from being called.
      Dim AnsNrGueltig As Boolean = Integer.TryParse(BPAnsNr, Nothing)
      If AnsNrGueltig Then BPAnschriften_AnsNr.AsInteger = CInt(BPAnsNr)
      AktuelleDemoAnsNr = ""
      If Not AnsNrGueltig OrElse Not BPAnschriften.GotoKey Then ' Scharf anwenden des Suchstrings
         ' Wenn keine Ansnr gefunden wird, dann bitte auf jeden Fall alles disablen.
         LblAdresse_Upload_Bedingung_Vorschau.Text = "<DIE DEMO ANSCHRIFT KANN NICHT GEFUNDEN WERDEN - BITTE GÜLTIGE ANSCHRIFT EINTRAGEN>"
         LblAdresse_Upload_Bedingung_Vorschau.BackColor = Color.LightPink
         LblAnsprechpartner_Upload_Bedingung_Vorschau.Text = "<DIE DEMO ANSCHRIFT KANN NICHT GEFUNDEN WERDEN - BITTE GÜLTIGE ANSCHRIFT EINTRAGEN>"
         LblAnsprechpartner_Upload_Bedingung_Vorschau.BackColor = Color.LightPink
         ComboBPVorschauDemoAspNr.Text = "KEINER GEFUNDEN"
         ComboBPVorschauDemoAspNr.Enabled = False
         ComboBPVorschauDemoAspNr.BackColor = Color.LightPink
         ComboBPVorschauDemoAnsNr.BackColor = Color.LightPink
         cmdLL_FX_Adresse.Enabled = False
      Else
         ' Nun müssen die Ansprechpartner zur Auswahl gestellt werden, damit doch mal ein ASp ausgesucht werden kann.
         If BPAnsprechpartner.IsRanged Then BPAnsprechpartner.CancelRange()
         ComboBPVorschauDemoAspNr.Items.Clear()
         BPAnsprechpartner.First()
         BPAnsprechpartner.Indices("AdrNrAnsNrAspNr").Select()
         BPAnsprechpartner.SetKey()
         BPAnsprechpartner_AdrNr.AsString = BPAdrNr
         BPAnsprechpartner_AnsNr.Value = CInt(BPAnsNr)
         ' KeyFieldCount 2 seeks on AdrNr and AnsNr only, so it lands on the first contact of this
         ' postal address.
         BPAnsprechpartner.KeyFieldCount = 2
         AktuelleDemoAspNr = ""
         ' No contact for this postal address leads to the same LightPink state as a missing
         ' postal address, with the contact message instead.
         If Not BPAnsprechpartner.GotoKey Then ' Scharf anwenden des Suchstrings
            LblAdresse_Upload_Bedingung_Vorschau.Text = "<DER DEMO ANSPRECHPARTNER KANN NICHT GEFUNDEN WERDEN - BITTE GÜLTIGEN ASP EINTRAGEN>"
            LblAdresse_Upload_Bedingung_Vorschau.BackColor = Color.LightPink
            LblAnsprechpartner_Upload_Bedingung_Vorschau.Text = "<DER DEMO ANSPRECHPARTNER KANN NICHT GEFUNDEN WERDEN - BITTE GÜLTIGEN ASP EINTRAGEN>"
            LblAnsprechpartner_Upload_Bedingung_Vorschau.BackColor = Color.LightPink
            ComboBPVorschauDemoAspNr.Text = "KEINER GEFUNDEN"
            ComboBPVorschauDemoAspNr.Enabled = False
            ComboBPVorschauDemoAspNr.BackColor = Color.LightPink
            ComboBPVorschauDemoAnsNr.BackColor = Color.LightPink
            cmdLL_FX_Adresse.Enabled = False
         Else
            ' Alles gut .. nun kann der Asp ausgelesen werden.
            ComboBPVorschauDemoAspNr.Items.Clear()
            ' A placeholder left from an earlier failed lookup is cleared so that it does not show
            ' next to valid entries.
            If ComboBPVorschauDemoAspNr.Text = "KEINER GEFUNDEN" Then
               ComboBPVorschauDemoAspNr.Text = ""
            End If
            ' Contacts are read while both key parts still match; each entry reads 'AspNr - VNA
            ' NNa'.
            Do While Not BPAnsprechpartner.Eof And BPAnsprechpartner_AdrNr.AsString = BPAdrNr And CInt(BPAnsprechpartner_AnsNr.Value) = CInt(BPAnsNr)
               BPAspNr = BPAnsprechpartner_AspNr.Text & " - " & StringNOTDBNull(BPAnsprechpartner.Fields.Item("VNA").Text, "") & " " & StringNOTDBNull(BPAnsprechpartner.Fields.Item("NNa").Text, "")
               ComboBPVorschauDemoAspNr.Items.Add(BPAspNr)
               BPAnsprechpartner.NEXT
            Loop
            ' In der BP Listbox fehlt ein Eintrag, wenn ein ungültiger AspEntrag dank Suchfeld gefunden wurde
            ' Daher ist hier eine Sonderlocke anzubringen:
            ComboBPVorschauDemoAnsNr.BackColor = Color.LightGreen
            ComboBPVorschauDemoAspNr.Enabled = True
            ' Überprüfen, ob überhaupt Ansprechpartner gefunden wurden ..
            If ComboBPVorschauDemoAspNr.Items.Count = 0 Then
               ' An empty contact list leaves the contact combo LightPink, which keeps
               ' Adressdaten_laden and both previews blocked for this postal address.
               ComboBPVorschauDemoAspNr.Text = "<KEIN Ansprechpartner>"
               ComboBPVorschauDemoAspNr.BackColor = Color.LightPink
               ComboBPVorschauDemoAspNr.Enabled = False
               LblAnsprechpartner_Upload_Bedingung_Vorschau.Text = "<DER DEMO ANSPRECHPARTNER KANN NICHT GEFUNDEN WERDEN - BITTE GÜLTIGEN ASP EINTRAGEN>"
               LblAnsprechpartner_Upload_Bedingung_Vorschau.BackColor = Color.LightPink
            Else
               ' Setting SelectedIndex to 0 also restarts the contact timer. The direct call below
               ' resolves the contact at once, and the timer runs the contact lookup again a
               ' second later.
               ComboBPVorschauDemoAspNr.SelectedIndex = 0
               If ComboBPVorschauDemoAspNr.Text.Length > 0 Then
                  ' Wenn kein gültiger Asp gewählt wurde, wird auch kein Vorschautext erstellt.
                  If (ComboBPVorschauDemoAspNr.Text <> "KEINER GEFUNDEN") Then
                     ComboBPVorschauDemoASP_Textchange()
                  End If
               End If
               Adressdaten_laden()
               ComboBPVorschauDemoAnsNr.BackColor = Color.LightGreen
            End If
         End If
      End If
      ' Wieder Default - Ansicht Cursor:
      System.Windows.Forms.Cursor.Current = Cursors.Default
   End Sub

   Private Sub ComboBPVorschauDemoAspNr_SelectedIndexChanged(sender As Object, e As EventArgs) Handles ComboBPVorschauDemoAspNr.SelectedIndexChanged
      Timer_VorschauDemoAspNr.Stop()
      Timer_VorschauDemoAspNr.Interval = 1000
      Timer_VorschauDemoAspNr.Start()
   End Sub

   Private Sub ComboBPVorschauDemoAspNr_TextChanged(sender As Object, e As EventArgs) Handles ComboBPVorschauDemoAspNr.TextChanged
      Timer_VorschauDemoAspNr.Stop()
      Timer_VorschauDemoAspNr.Interval = 1000
      Timer_VorschauDemoAspNr.Start()
   End Sub

   Private Sub Timer_VorschauDemoAspNr_Tick(sender As Object, e As EventArgs) Handles Timer_VorschauDemoAspNr.Tick
      Timer_VorschauDemoAspNr.Stop()
      ComboBPVorschauDemoASP_Textchange()
   End Sub

   ''' <summary>
   ''' Resolves the full key of address, postal address and contact. Only when the contact is found
   ''' does the contact combo turn LightGreen and the address formula editor become enabled. The
   ''' variables are then loaded and both conditions previewed.
   ''' </summary>
   Public Sub ComboBPVorschauDemoASP_Textchange()
      Dim BPAdrNr As String = ""
      Dim BPAnsNr As String = ""
      Dim BPAspNr As String = ""
      ' In dieses Feature geht Zeit. Daher den User drauf aufmerkasam machen:
      System.Windows.Forms.Cursor.Current = Cursors.WaitCursor
      ' A disabled contact combo means an upper level failed, so nothing is looked up.
      If ComboBPVorschauDemoAspNr.Enabled = True Then
         ' Als erstes die Adressnummer bestimmen:
         BPAdrNr = ComboBPVorschauDemoAdrNr.Text
         If InStr(BPAdrNr, " - ") > 0 Then
            Try
               BPAdrNr = Strings.Left(BPAdrNr, InStr(BPAdrNr, " - ") - 1).Trim
            Catch ex As Exception

            End Try

         End If
         BPAdrNr = Trim(BPAdrNr)
         ' AnsNr ohne Suchbegriff im Suchbegriff-Feld bestimmen:
         BPAnsNr = ComboBPVorschauDemoAnsNr.Text
         If InStr(BPAnsNr, " - ") > 0 Then ' Entfernen, falls Suchfeld mit aktuell
            Try
               BPAnsNr = Strings.Left(BPAnsNr, InStr(BPAnsNr, " - ") - 1).Trim
            Catch ex As Exception

            End Try
         End If
         BPAnsNr = Trim(BPAnsNr)
         BPAspNr = ComboBPVorschauDemoAspNr.Text
         If InStr(BPAspNr, " - ") > 0 Then
            Try
               BPAspNr = Strings.Left(BPAspNr, InStr(BPAspNr, " - ") - 1).Trim
            Catch ex As Exception

            End Try
         End If
         BPAspNr = Trim(BPAspNr)
         If BPAnsprechpartner.IsRanged Then BPAnsprechpartner.CancelRange()

         ' An empty selection or the placeholder text is skipped, leaving colours and previews
         ' untouched.
         If BPAspNr <> "" And BPAspNr <> "KEINER GEFUNDEN" Then
            BPAnsprechpartner.First()
            BPAnsprechpartner.Indices("AdrNrAnsNrAspNr").Select()
            BPAnsprechpartner.SetKey()
            BPAnsprechpartner_AdrNr.AsString = BPAdrNr
            ' All three key parts are set, so GotoKey needs an exact match.
            BPAnsprechpartner_AnsNr.Value = CInt(BPAnsNr)
            BPAnsprechpartner_AspNr.Value = CInt(BPAspNr)
            ' Clearing the cached contact number makes Adressdaten_laden reload even when the same
            ' contact is chosen again.
            AktuelleDemoAspNr = ""
            If Not BPAnsprechpartner.GotoKey Then ' Scharf anwenden des Suchstrings
               LblAdresse_Upload_Bedingung_Vorschau.Text = "<DER DEMO ANSPRECHPARTER KANN NICHT GEFUNDEN WERDEN - BITTE GÜLTIGEN ASP EINTRAGEN>"
               LblAdresse_Upload_Bedingung_Vorschau.BackColor = Color.LightPink
               LblAnsprechpartner_Upload_Bedingung_Vorschau.Text = "<DER DEMO ANSPRECHPARTER KANN NICHT GEFUNDEN WERDEN - BITTE GÜLTIGEN ASP EINTRAGEN>"
               LblAnsprechpartner_Upload_Bedingung_Vorschau.BackColor = Color.LightPink
               ComboBPVorschauDemoAspNr.BackColor = Color.LightPink
               cmdLL_FX_Adresse.Enabled = False
            Else
               ComboBPVorschauDemoAspNr.BackColor = Color.LightGreen
               cmdLL_FX_Adresse.Enabled = True
               ' Alles ist ausgefüllt. Das Setzen der Vorschau wird komplett erledigt.
               If Adressdaten_laden() = True Then
                  ' The previews are refreshed only when Adressdaten_laden reports a load, which
                  ' requires all three combos to be LightGreen.
                  SetVorschauAdresse()
                  SetVorschauAnsprechpartner()
               End If
            End If
         End If
      End If
      ' Wieder Default - Ansicht Cursor:
      System.Windows.Forms.Cursor.Current = Cursors.Default
   End Sub

   ''' <summary>
   ''' Same editor flow as for the address condition, here for the contact condition.
   ''' </summary>
   Private Sub CmdLL_FX_Ansprechpartner_Click(sender As Object, e As EventArgs) Handles cmdLL_FX_Ansprechpartner.Click
      Dim Feldtyp As LlFieldType = LlFieldType.Boolean
      Dim EditString As String
      Dim Titel As String
      Dim EditAppendices As Boolean

      LL19.LL.Core.LlSetOption(LlOption.HelpAvailable, 0)
      LL19.LL.Core.LlSetOption(LlOption.SortVariables, 0)
      EditString = txtAnsprechpartner_Upload_Bedingung.Text
      Titel = "Ansprechpartner übernehmen?"
      LL19.LL.Fields.Clear()
      EditAppendices = False

      Try
         ' Der LL Formeleditor
         LL19.LL.Core.LlDlgEditLine(Me.Handle, EditString, Feldtyp, Titel, EditAppendices)
         txtAnsprechpartner_Upload_Bedingung.Text = EditString
         SetVorschauAnsprechpartner()
      Catch ex As Exception
         Meldung = ex.Message
         Protokoll.WriteErrorEntry("CmdLL_FX_Ansprechpartner_Click:" & Meldung)
         MessageBox.Show(Meldung)
      End Try
   End Sub

   ''' <summary>
   ''' Evaluates the contact condition in the same way as the address condition, but only when all
   ''' three demo combos are LightGreen; otherwise the label keeps its text. Unlike the address
   ''' preview, it checks no identifiers and changes no other controls.
   ''' </summary>
   Public Sub SetVorschauAnsprechpartner()
      Dim ev As String ' Eval Variable

      ev = txtAnsprechpartner_Upload_Bedingung.Text
      If ComboBPVorschauDemoAdrNr.BackColor = Color.LightGreen And
         ComboBPVorschauDemoAnsNr.BackColor = Color.LightGreen And
         ComboBPVorschauDemoAspNr.BackColor = Color.LightGreen Then
         Try
            LblAnsprechpartner_Upload_Bedingung_Vorschau.Text = Replacestr(CStr(LL19.LL.EvaluateExpression(ev, False)), "¶", vbNewLine)
            LblAnsprechpartner_Upload_Bedingung_Vorschau.BackColor = Color.LightGreen
            If LblAnsprechpartner_Upload_Bedingung_Vorschau.Text.ToUpper = "TRUE" Then LblAnsprechpartner_Upload_Bedingung_Vorschau.Text += " (Ansprechpartner würde übernommen werden - Die Formel ist korrekt)"
            If LblAnsprechpartner_Upload_Bedingung_Vorschau.Text.ToUpper = "FALSE" Then LblAnsprechpartner_Upload_Bedingung_Vorschau.Text += " (Ansprechpartner würde NICHT übernommen werden - Die Formel ist korrekt)"
         Catch ex As Exception
            LblAnsprechpartner_Upload_Bedingung_Vorschau.Text = "<FEHLER!>"
            LblAnsprechpartner_Upload_Bedingung_Vorschau.BackColor = Color.Pink
            Protokoll.WriteEntryProcedure("Fehler in der Bedingung: " & ex.Message, 999)
         End Try
      End If
   End Sub

   ''' <summary>
   ''' Registers the current büro+ address, postal address and contact records as List &amp; Label
   ''' variables under the prefixes ADRESSEN, ADRESSEN_ANSCHRIFT and ADRESSEN_ANSCHRIFT_ASP, which
   ''' the preview formulas refer to. It loads only when all three demo combos are LightGreen and at
   ''' least one current record number differs from the cached one. It returns True only when it
   ''' loaded.
   ''' </summary>
   Public Function Adressdaten_laden() As Boolean
      Dim Geladen As Boolean = False
      ' Es wird als erstes davon ausgegangen, dass die .. demoliste ordnungsgemäß ausgefüllt wurde. .. daher kann geladen werden.
      ' Geladen wird nur dann, wenn etwas geändert wurde.
      If ComboBPVorschauDemoAdrNr.BackColor = Color.LightGreen And
         ComboBPVorschauDemoAnsNr.BackColor = Color.LightGreen And
         ComboBPVorschauDemoAspNr.BackColor = Color.LightGreen Then
         ' The comparison reads the record each table currently stands on, so the lookups must
         ' already have positioned BPAdressen, BPAnschriften and BPAnsprechpartner on the demo
         ' records.
         If BPAdressen.Fields.Item("AdrNr").Text <> AktuelleDemoAdrNr Or
                     BPAnschriften.Fields.Item("AnsNr").Text <> AktuelleDemoAnsNr Or
                     BPAnsprechpartner.Fields.Item("AspNr").Text <> AktuelleDemoAspNr Then
            mdlBP_LL_Felder.LL_GetVariables_From_BP("ADRESSEN", "ADRESSEN", True, Nothing, False, True)
            mdlBP_LL_Felder.LL_GetVariables_From_BP("ANSCHRIFTEN", "ADRESSEN_ANSCHRIFT", False, Nothing, False, True)
            mdlBP_LL_Felder.LL_GetVariables_From_BP("ANSPRECHPARTNER", "ADRESSEN_ANSCHRIFT_ASP", False, Nothing, False, True)
            Geladen = True

            ' The cache is updated after the load, so a later call with the same records returns
            ' False.
            AktuelleDemoAdrNr = BPAdressen.Fields.Item("AdrNr").Text
            AktuelleDemoAnsNr = BPAnschriften.Fields.Item("AnsNr").Text
            AktuelleDemoAspNr = BPAnsprechpartner.Fields.Item("AspNr").Text
         End If
      End If
      Return Geladen
   End Function
End Class
