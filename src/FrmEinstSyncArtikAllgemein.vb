' Settings form for general article synchronisation that works around one text box holding the
' article selection field (such as SEL5) where the shop OXID is kept. On load the form fields are
' filled from APPPARAMETER. On show, the combo box is filled with the selection fields, or
' disabled in crypto-ID mode, and the text box value is matched back to a combo entry. Choosing a
' combo entry writes its prefix into the text box. On closing, that value is written into the OXID
' field mappings before the form fields are saved back to APPPARAMETER.
Imports PureComponents.EntrySet
Imports ShopConnectOXID.mdlFBDatenbank
Imports ShopConnectOXID.mdlPureComponentsFB

Public Class FrmEinstSyncArtikAllgemein
    Private Sub FrmEinstSyncArtikelAllgemein_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        ' Runs only without a 19-character crypto ID and with a field set. It points the OXID mapping rows for oxarticles and
        ' oxartextends (Feldzuweisung, UsedIdentifiers and Vorgabe) at the chosen field. Example:
        ' "sel5" is stored as 'ARTIKEL.SEL5'. Single quotes are doubled so the text stays inside
        ' the SQL literal.
        If Not (BooleanNotDBnull(FBGetProgrammParameter("UseIDCrypto", FBProgramParameterType.BOOLEAN, "APPPARAMETER", Nothing), False) = True And Len(StringNOTDBNull(FBGetProgrammParameter("IDCrypto", FBProgramParameterType.STRING, "APPPARAMETER", Nothing), "")) = 19) And Trim(txtBPARTSelFeld_WSHOPID.Text) <> "" Then
            ' Feldzuweisung schreiben

            Dim Updatestm As String = "Update Feldzuweisungen set " &
                                      " Feldzuweisung='ARTIKEL." & txtBPARTSelFeld_WSHOPID.Text.ToUpper.Replace("'", "''") & "'" &
                                      " where Feldzuweisungen.Quelltabelle='ARTIKEL' and zieltabelle='oxarticles' " &
                                      "and Feldname='OXID';"

            ' FBExecuteSQLNonQuery puts any error text in fehler. It is reset before each call but
            ' not checked here, so a failed update does not stop the later updates or the
            ' parameter save.
            Dim fehler As String = ""

            FBExecuteSQLNonQuery(Updatestm, Nothing, fehler)

            ' This targets the same oxarticles OXID row as the first update and stores the same
            ' field reference in its UsedIdentifiers column.
            Updatestm = "Update Feldzuweisungen set " &
                                      " UsedIdentifiers='ARTIKEL." & txtBPARTSelFeld_WSHOPID.Text.ToUpper.Replace("'", "''") & "'" &
                                      " where Feldzuweisungen.Quelltabelle='ARTIKEL' and zieltabelle='oxarticles' " &
                                      "and Feldname='OXID';"
            fehler = ""

            FBExecuteSQLNonQuery(Updatestm, Nothing, fehler)

            Updatestm = "Update Feldzuweisungen set " &
                                      " Vorgabe='ARTIKEL." & txtBPARTSelFeld_WSHOPID.Text.ToUpper.Replace("'", "''") & "'" &
                                      " where Feldzuweisungen.Quelltabelle='ARTIKEL' and zieltabelle='oxarticles' " &
                                      "and Feldname='OXID';"

            fehler = ""

            FBExecuteSQLNonQuery(Updatestm, Nothing, fehler)


            ' The three updates are repeated for the oxartextends target, so both tables' OXID
            ' mappings name the same source field.
            Updatestm = "Update Feldzuweisungen set " &
                                      " Feldzuweisung='ARTIKEL." & txtBPARTSelFeld_WSHOPID.Text.ToUpper.Replace("'", "''") & "'" &
                                      " where Feldzuweisungen.Quelltabelle='ARTIKEL' and zieltabelle='oxartextends' " &
                                      "and Feldname='OXID';"

            fehler = ""

            FBExecuteSQLNonQuery(Updatestm, Nothing, fehler)

            Updatestm = "Update Feldzuweisungen set " &
                                      " UsedIdentifiers='ARTIKEL." & txtBPARTSelFeld_WSHOPID.Text.ToUpper.Replace("'", "''") & "'" &
                                      " where Feldzuweisungen.Quelltabelle='ARTIKEL' and zieltabelle='oxartextends' " &
                                      "and Feldname='OXID';"

            fehler = ""

            FBExecuteSQLNonQuery(Updatestm, Nothing, fehler)

            Updatestm = "Update Feldzuweisungen set " &
                                      " Vorgabe='ARTIKEL." & txtBPARTSelFeld_WSHOPID.Text.ToUpper.Replace("'", "''") & "'" &
                                      " where Feldzuweisungen.Quelltabelle='ARTIKEL' and zieltabelle='oxartextends' " &
                                      "and Feldname='OXID';"

            fehler = ""

            FBExecuteSQLNonQuery(Updatestm, Nothing, fehler)

        End If

        ' This runs on every close, whichever branch ran above. The mapping updates read the text
        ' box directly, so they do not depend on this save.
        Pure_Formularfelder_Schreiben(Me, "APPPARAMETER", Nothing, Nothing)

    End Sub
    Private Sub FrmEinstSyncArtikelAllgemein_Load(sender As Object, e As EventArgs) Handles Me.Load

        ' Load comes before Shown, so the text box already holds the stored field name when
        ' Comboseleintragen searches for it.
        Pure_Formularfelder_Laden(Me, "APPPARAMETER", Nothing, Nothing)



        Protokoll.WriteEntry("Modul: Einstellungen->Artikel Allgemein wurde aufgerufen", Meldungsart.gering)

    End Sub

    Private Sub FrmEinstSyncArtikelAllgemein_Shown(sender As Object, e As EventArgs) Handles Me.Shown
        Dim Combostring As String
        Dim Idcrypto As String = StringNOTDBNull(FBGetProgrammParameter("IDCrypto", FBProgramParameterType.STRING, "APPPARAMETER", Nothing), "")
        Dim UseIDCrypto As Boolean = BooleanNotDBnull(FBGetProgrammParameter("UseIDCrypto", FBProgramParameterType.BOOLEAN, "APPPARAMETER", Nothing), False)

        ' Outside the IDE and at logging level 0, the text box is shrunk to zero size. It stays on
        ' the form and keeps the value that the closing handler and Comboseleintragen use.
        If Not IsIde() And Protokoll_Protokollierstufe = 0 Then
            txtBPARTSelFeld_WSHOPID.Size = New Size(0, 0)

        End If

        ComboBPARTSelFeld_WSHOPID.Items.Clear()

        ' Combobox mit den Vorbelegungen aus dem BP befüllen.
        If UseIDCrypto = True And Len(Idcrypto) = 19 Then
            ' Crypto mode also needs an IDCrypto exactly 19 characters long. The closing handler
            ' checks the same.
            ComboBPARTSelFeld_WSHOPID.Enabled = False
            lblBPARTSelFeld_WSHOPID.Text = "Selektionsfeld des Artikels, in dem die OXID steht - WIRD NICHT BENÖTIGT, da mit Crypto-ID gearbeitet wird."
            ComboBPARTSelFeld_WSHOPID.Text = "CRYPTOID"
        Else

            ' Each entry is built as "SEL<number> - <info> - <type>". For example, SelNumber 5
            ' gives "SEL5 - ...". The text before the first hyphen is the key the other methods
            ' take back out. BPSelFeld is assigned here but declared outside this class.
            For Each BPSel As DictionaryEntry In BPSelFeldArtikel
                BPSelFeld = CType(BPSel.Value, BPSelFeldStruct)
                Combostring = "SEL" & BPSelFeld.SelNumber & " - " & BPSelFeld.Fieldinfo & " - " & BPSelFeld.Fieldtype.ToString()


                ComboBPARTSelFeld_WSHOPID.Items.Add(Combostring)

            Next

            ' The match has to run after the list is filled, because before that there are no
            ' entries to compare.
            Comboseleintragen()
        End If

        ' When the table is missing, the checkbox is also cleared, so a later save stores it as
        ' unchecked.
        If Not MySQLExistsTable("b2bcustomprices") Then
            ChkKundenspezifischePreiseÜbertragen.Text = "Tabelle 'b2bcustomprices' nicht gefunden - keine kundenspezifischen Preise möglich!"
            ChkKundenspezifischePreiseÜbertragen.Checked = False
            GrpBoxKundenspezifischePreiseÜbertragen.Enabled = False
            ChkKundenspezifischePreiseÜbertragen.Enabled = False
            chkNoKundenspezifische0EuroPreise.Enabled = False
        Else
            ChkKundenspezifischePreiseÜbertragen.Text = "Kundenspezifische Preise übertragen?"
            GrpBoxKundenspezifischePreiseÜbertragen.Enabled = True
            ChkKundenspezifischePreiseÜbertragen.Enabled = True
            chkNoKundenspezifische0EuroPreise.Enabled = True
        End If


    End Sub

    Private Sub ComboBPARTSelFeld_WSHOPID_SelectedIndexChanged(sender As Object, e As EventArgs) Handles ComboBPARTSelFeld_WSHOPID.SelectedIndexChanged
        txtBPARTSelFeld_WSHOPID.Focus()
        ' InStr gives the 1-based position of the first hyphen, and Left takes the characters
        ' before it. For "SEL5 - Info - String", InStr returns 6, Left keeps 5 characters, and
        ' Trim gives "SEL5".
        txtBPARTSelFeld_WSHOPID.Text = Trim(Microsoft.VisualBasic.Left(ComboBPARTSelFeld_WSHOPID.Text, InStr(ComboBPARTSelFeld_WSHOPID.Text, "-") - 1))

    End Sub
    ''' <summary>
    ''' Scans the entries in order and compares each prefix before its first hyphen with the trimmed
    ''' text box. Selecting a match raises SelectedIndexChanged, which writes the same prefix back
    ''' into the text box. If nothing matches, the selection stays as it was.
    ''' </summary>
    Public Sub Comboseleintragen()
        Dim i As Integer = 0
        Dim suchstring As String = Trim(txtBPARTSelFeld_WSHOPID.Text)

        For i = 0 To ComboBPARTSelFeld_WSHOPID.Items.Count - 1
            If Trim(Microsoft.VisualBasic.Left(ComboBPARTSelFeld_WSHOPID.Items(i).ToString, InStr(ComboBPARTSelFeld_WSHOPID.Items(i).ToString, "-") - 1)) = suchstring Then
                ComboBPARTSelFeld_WSHOPID.SelectedIndex = i
                ' Next then increments i past Count - 1, so the loop ends and the first matching
                ' entry is the one kept.
                i = ComboBPARTSelFeld_WSHOPID.Items.Count
            End If
        Next

    End Sub


End Class
