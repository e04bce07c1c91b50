' Edits the category sync settings: which category selection field holds the shop OXID, and which
' shop ID all field mappings use. Load restores saved form values from APPPARAMETER and reads the
' ID crypto setting. Shown fills both combo boxes, one from the selection field list and one from
' the MySQL oxshops table, then selects the entries matching the restored hidden text boxes.
' Changing a combo writes its key into its hidden text box. Closing saves those boxes and, without
' ID crypto, updates the OXID mapping in the Firebird Feldzuweisungen table.
Imports FirebirdSql.Data.FirebirdClient

Imports MySql.Data.MySqlClient

Public Class FrmEinstSyncKategorieAllgemein


    ''' <summary>
    ''' Set in Load; when True, closing leaves the OXID mapping rows untouched.
    ''' </summary>
    Dim UseIDCrypto As Boolean

    Private Sub FrmEinstSyncKategorieAllgemein_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing

        Dim xsql, meldung As String

        ' The same OXID mapping row gets one value in three columns, e.g. text "sel3" becomes
        ' "ARTIKELKATEGORIEN.SEL3"; doubling single quotes keeps the SQL literal closed.
        If Not UseIDCrypto Then
            xsql = "Update Feldzuweisungen set " &
                " Feldzuweisung='" & "ARTIKELKATEGORIEN." & txtBPARTKATSelFeld_WSHOPID.Text.ToUpper.Replace("'", "''") & "'" &
                " where Feldzuweisungen.Quelltabelle='ARTIKELKATEGORIEN' and zieltabelle='oxcategories' and Feldname='OXID';"
            meldung = ""
            FBExecuteSQLNonQuery(xsql, Nothing, meldung)

            xsql = "Update Feldzuweisungen set " &
                " Vorgabe='" & "ARTIKELKATEGORIEN." & txtBPARTKATSelFeld_WSHOPID.Text.ToUpper.Replace("'", "''") & "'" &
                " where Feldzuweisungen.Quelltabelle='ARTIKELKATEGORIEN' and zieltabelle='oxcategories' and Feldname='OXID';"
            meldung = ""
            FBExecuteSQLNonQuery(xsql, Nothing, meldung)

            xsql = "Update Feldzuweisungen set " &
                " UsedIdentifiers='" & "ARTIKELKATEGORIEN." & txtBPARTKATSelFeld_WSHOPID.Text.ToUpper.Replace("'", "''") & "'" &
                " where Feldzuweisungen.Quelltabelle='ARTIKELKATEGORIEN' and zieltabelle='oxcategories' and Feldname='OXID';"

            meldung = ""
            FBExecuteSQLNonQuery(xsql, Nothing, meldung)
        End If

        ' Saves all form fields, hidden text boxes included, so the next Load can restore the
        ' chosen keys.
        Pure_Formularfelder_Schreiben(Me, "APPPARAMETER", Nothing, Nothing)

    End Sub

    Private Sub FrmEinstSyncKategorieAllgemein_Load(sender As Object, e As EventArgs) Handles Me.Load

        ' Must run before Shown, because Comboseleintragen matches the combos against the text
        ' restored here.
        Pure_Formularfelder_Laden(Me, "APPPARAMETER", Nothing, Nothing)

        Protokoll.WriteEntry("Modul: Einstellungen->Kategorie Allgemein wurde aufgerufen", 999)

        UseIDCrypto = BooleanNotDBnull(FBGetProgrammParameter("UseIDCrypto", FBProgramParameterType.BOOLEAN, "APPPARAMETER", Nothing), False)

        ' Exits when crypto IDs are on but the crypto ID is not 19 characters long, so the combo's
        ' enabled state and label keep their designer values.
        If StringNOTDBNull(FBGetProgrammParameter("IDCrypto", FBProgramParameterType.STRING, "APPPARAMETER", Nothing), "").Length <> 19 And UseIDCrypto Then
            Meldung = "Hier stimmt was nicht - die ID's sollen aus der büro+ ID generiert werden - die vorangestellte Crypto-ID ist aber nicht 19 Zeichen lang." & vbCrLf
            Meldung = Meldung + "Prüfen Sie die Crypto-ID in den Einstellungen bei 'Automatik' !"
            MessageBox.Show(Meldung)
            Exit Sub
        End If

        If UseIDCrypto Then
            ComboBPARTKATSelFeld_WSHOPID.Enabled = False
            lblBPVPOSelFeld_WSHOPID.Text = "Selektionsfeld der Artikelkategorie, in dem die OXID steht - WIRD NICHT BENÖTIGT, da mit Crypto-ID gearbeitet wird."
        Else
            ComboBPARTKATSelFeld_WSHOPID.Enabled = True
            lblBPVPOSelFeld_WSHOPID.Text = "Selektionsfeld der Artikelkategorie, in dem die OXID steht"
        End If

    End Sub

    Private Sub FrmEinstSyncKategorieAllgemein_Shown(sender As Object, e As EventArgs) Handles Me.Shown

        ' Outside the IDE the text boxes are shrunk to nothing but still hold the values that get
        ' loaded and saved.
        If Not IsIde() Then
            txtBPARTKATSelFeld_WSHOPID.Size = New Size(0, 0)
            txtOXBasisShopID.Size = New Size(0, 0)
        End If

        Dim xsql, LabelText As String

        ComboBPARTKATSelFeld_WSHOPID.Items.Clear()

        For Each BPSel As DictionaryEntry In BPSelFeldArtikelKategorien
            BPSelFeld = BPSel.Value
            ' Builds e.g. "SEL3 - info - type"; the text before the first "-" is the key stored in
            ' the hidden text box.
            LabelText = "SEL" & BPSelFeld.SelNumber & " - " & BPSelFeld.Fieldinfo & " - " & BPSelFeld.Fieldtype.ToString
            ComboBPARTKATSelFeld_WSHOPID.Items.Add(LabelText)
        Next

        ComboOXBasisShopID.Items.Clear()

        xsql = "Select oxid from oxshops;"
        Call MySQLFillDataset("OXSHOPS", MySQLDataAdapter_OXShops, "", xsql, "")

        ' Without the table only the default shop entry is offered.
        If IsNothing(MySQLDataset.Tables("OXSHOPS")) Then
            Protokoll.WriteEntryProcedure("Probleme beim Zugriff auf die Tabelle OXSHOPS.", 999)
            ComboOXBasisShopID.Items.Add("oxbaseshop")

        Else

            For Each myrow As DataRow In MySQLDataset.Tables("OXSHOPS").Rows
                ComboOXBasisShopID.Items.Add(myrow("OXID").ToString)
            Next

            ' Setting index 0 raises SelectedIndexChanged, which copies the first shop ID into
            ' txtOXBasisShopID.
            If txtOXBasisShopID.Text = "" Then
                ComboOXBasisShopID.SelectedIndex = 0
            End If

        End If

        Comboseleintragen()

    End Sub

    Private Sub ComboBPARTSelFeld_WSHOPID_SelectedIndexChanged(sender As Object, e As EventArgs) Handles ComboBPARTKATSelFeld_WSHOPID.SelectedIndexChanged

        txtBPARTKATSelFeld_WSHOPID.Focus()

        ' For "SEL3 - Info - STRING", InStr gives 6, Left takes 5 characters "SEL3 ", and Trim
        ' leaves "SEL3".
        txtBPARTKATSelFeld_WSHOPID.Text = Trim(Strings.Left(ComboBPARTKATSelFeld_WSHOPID.Text, (InStr(ComboBPARTKATSelFeld_WSHOPID.Text, "-") - 1)))

    End Sub

    ''' <summary>
    ''' Selects the combo entries whose keys equal the hidden text boxes; each selection raises
    ''' SelectedIndexChanged, which writes the same key back. With no match the selection stays
    ''' unchanged.
    ''' </summary>
    Public Sub Comboseleintragen()

        Dim Suchstring As String = ""

        Dim i As Integer = 0

        Suchstring = Trim(txtBPARTKATSelFeld_WSHOPID.Text)

        For i = 0 To ComboBPARTKATSelFeld_WSHOPID.Items.Count - 1
            If Trim(Strings.Left(ComboBPARTKATSelFeld_WSHOPID.Items(i).ToString, InStr(ComboBPARTKATSelFeld_WSHOPID.Items(i).ToString, "-") - 1)) = Suchstring Then
                ComboBPARTKATSelFeld_WSHOPID.SelectedIndex = i
                Exit For
            End If
        Next

        Suchstring = Trim(txtOXBasisShopID.Text)

        If Suchstring = "" Then
            Suchstring = "oxbaseshop"
        End If

        For i = 0 To ComboOXBasisShopID.Items.Count - 1
            If ComboOXBasisShopID.Items(i).ToString.Trim = Suchstring Then
                ComboOXBasisShopID.SelectedIndex = i
                Exit For
            End If
        Next

    End Sub

    Private Sub CmdSetAllFeldzuweisungen_Click(sender As Object, e As EventArgs) Handles cmdSetAllFeldzuweisungen.Click

        Dim xsql As String
        Dim meldung As String
        Dim BasisShopID As String

        BasisShopID = ComboOXBasisShopID.Text.Trim
        If BasisShopID = "" Then
            BasisShopID = "oxbaseshop"
        End If

        Cursor.Current = Cursors.WaitCursor

        ' The tripled quotes store the shop ID wrapped in single quotes, e.g. 'oxbaseshop', as a
        ' literal value rather than a field name.
        xsql = "Update Feldzuweisungen set Feldzuweisung='''" & BasisShopID.Replace("'", "''") & "''' where feldname='OXSHOPID';"
        meldung = ""
        FBExecuteSQLNonQuery(xsql, Nothing, meldung)

        xsql = "Update Feldzuweisungen set Vorgabe='''" & BasisShopID.Replace("'", "''") & "''' where feldname='OXSHOPID';"
        meldung = ""
        FBExecuteSQLNonQuery(xsql, Nothing, meldung)

        ' Turns the OXSHOPID mappings on and lets them be updated.
        xsql = "Update Feldzuweisungen set inaktiv='FALSE',Feldnoupdate='FALSE' where feldname='OXSHOPID';"
        meldung = ""
        FBExecuteSQLNonQuery(xsql, Nothing, meldung)

        ' Has no WHERE clause, so every mapping row gets this subshop.
        xsql = "Update Feldzuweisungen set subshop='" & BasisShopID.Replace("'", "''") & "';"
        meldung = ""
        FBExecuteSQLNonQuery(xsql, Nothing, meldung)

        ' Colours the button green once all four statements have run; meldung is not checked.
        cmdSetAllFeldzuweisungen.Style.BackColor = Color.LightGreen

        Cursor.Current = Cursors.Default

    End Sub

    Private Sub ComboOXBasisShopID_SelectedIndexChanged(sender As Object, e As EventArgs) Handles ComboOXBasisShopID.SelectedIndexChanged

        Dim BasisShopID As String

        BasisShopID = ComboOXBasisShopID.Text.Trim
        If BasisShopID = "" Then
            BasisShopID = "oxbaseshop"
        End If

        ' Keeps the hidden text box in step so closing saves the chosen shop ID.
        txtOXBasisShopID.Focus()
        txtOXBasisShopID.Text = BasisShopID

    End Sub

End Class
