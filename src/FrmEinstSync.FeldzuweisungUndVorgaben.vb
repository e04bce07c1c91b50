' Runs the field-assignment editor of the sync settings form. Clicking a row in the field grid
' first saves the row shown before it, then loads the clicked row into labels, checkboxes and text
' boxes. Saving writes the assignment text and four flags to the Feldzuweisungen table through a
' parameterized Firebird update, then copies them into the cached DataSet row. LblID holds the ID
' of the row being shown and is the only key used for saving. Feldliste_Vorgaben_Anpassen rewrites
' the default assignments for one target table with fixed SQL and inserts a SCO_ZIELSHOP row if it
' is missing.
Imports FirebirdSql.Data.FirebirdClient

Partial Public Class FrmEinstSync
    Inherits System.Windows.Forms.Form

	''' <summary>
	''' Loads the clicked grid row into the edit controls. Each column is found by name through
	''' HashSpaltenindex, and empty cells fall back to "" or False.
	''' </summary>
	Public Sub DGVTabellenfelderClick(Zelle As PureComponents.EntrySet.Lists.LightGrid.CellClickEventArgs)
		Dim GesperrteFelder(2) As String
		' Holds True so that the Select Case below splits mandatory fields from optional ones.
		Dim UrsprünglicherZustand As Boolean = True
		' LblID still holds the previous row's ID here, so the pending edits are saved before the
		' labels are overwritten. An empty label or the placeholder "ID" means no row was shown
		' yet. In Lupen mode nothing is saved.
		If LupenFeldercheck = False And (LblID.Text <> "" And LblID.Text <> "ID") Then FeldzuweisungSpeichern()
        ' These handlers are detached so that setting the controls below does not run their save
        ' and preview logic on half-loaded values. ChkHTML_Schriftart.CheckedChanged and
        ' TxtFeldzuweisung.TextChanged stay attached and still fire while the row loads.
        RemoveHandler ChkFeldNoUpdate.LostFocus, AddressOf ChkFeldNoUpdate_LostFocus
        RemoveHandler ChkHTML.CheckedChanged, AddressOf ChkHTML_CheckedChanged
        RemoveHandler ChkHTML.LostFocus, AddressOf ChkHTML_LostFocus
        RemoveHandler Chkinaktiv.LostFocus, AddressOf Chkinaktiv_LostFocus

        Feldzuweisung_Ist_Pflichtfeld = BooleanNotDBnull(DGVFelder.Rows(Zelle.Cell.Row.Index).Cells(HashSpaltenindex("PFLICHT")).Text, False)
		LblPossibleValues.Text = StringNOTDBNull(DGVFelder.Rows(Zelle.Cell.Row.Index).Cells(HashSpaltenindex("POSSIBLEVALUES")).Text, "")
		LblFeldname.Text = StringNOTDBNull(DGVFelder.Rows(Zelle.Cell.Row.Index).Cells(HashSpaltenindex("FELDNAME")).Text, "")
		' From this point the new ID is the key that the next FeldzuweisungSpeichern call updates.
		LblID.Text = StringNOTDBNull(DGVFelder.Rows(Zelle.Cell.Row.Index).Cells(HashSpaltenindex("ID")).Text, "")
		LblZielTabelle.Text = StringNOTDBNull(DGVFelder.Rows(Zelle.Cell.Row.Index).Cells(HashSpaltenindex("ZIELTABELLE")).Text, "")
		LblFeldbeschreibung.Text = StringNOTDBNull(DGVFelder.Rows(Zelle.Cell.Row.Index).Cells(HashSpaltenindex("FELDBESCHREIBUNG")).Text, "")

		ChkFeldNoUpdate.Checked = BooleanNotDBnull(DGVFelder.Rows(Zelle.Cell.Row.Index).Cells(HashSpaltenindex("FELDNOUPDATE")).Text, False)
		ChkHTML.Checked = BooleanNotDBnull(DGVFelder.Rows(Zelle.Cell.Row.Index).Cells(HashSpaltenindex("HTML")).Text, False)
		ChkHTML_Schriftart.Checked = BooleanNotDBnull(DGVFelder.Rows(Zelle.Cell.Row.Index).Cells(HashSpaltenindex("HTML_SCHRIFTART")).Text, False)
		Chkinaktiv.Checked = BooleanNotDBnull(DGVFelder.Rows(Zelle.Cell.Row.Index).Cells(HashSpaltenindex("INAKTIV")).Text, False)
		LblFeldTyp.Text = StringNOTDBNull(DGVFelder.Rows(Zelle.Cell.Row.Index).Cells(HashSpaltenindex("FELDTYP")).Text, "")
		TxtVorgabe.Text = StringNOTDBNull(DGVFelder.Rows(Zelle.Cell.Row.Index).Cells(HashSpaltenindex("VORGABE")).Text, "")
		ChkGesperrt.Checked = BooleanNotDBnull(DGVFelder.Rows(Zelle.Cell.Row.Index).Cells(HashSpaltenindex("GESPERRT")).Text, False)
		TxtFeldzuweisung.Text = StringNOTDBNull(DGVFelder.Rows(Zelle.Cell.Row.Index).Cells(HashSpaltenindex("FELDZUWEISUNG")).Text, "")

		' Field length as an integer; an empty cell gives 0.
		Dim aktzelle = IntegerNotDBNull(DGVFelder.Rows(Zelle.Cell.Row.Index).Cells(HashSpaltenindex("FELDLAENGE")).Text, 0)
		Dim Status As String
		Status = LblFeldname.Text & " - " & LblFeldTyp.Text
		' Example: a STRING field NAME with length 40 gives "NAME - STRING(40) : description" and
		' hides the HTML options. A DOUBLE field always gets parentheses, such as "(0)". Only
		' fields with length 0 that are not DOUBLE can use HTML.
		If aktzelle > 0 Or LblFeldTyp.Text.ToUpper = "DOUBLE" Then
			Status &= "(" & aktzelle.ToString & ")"
			' The checkboxes are also cleared so that hidden HTML flags are saved as False.
			ChkHTML.Visible = False : ChkHTML_Schriftart.Visible = False : ChkHTML.Checked = False : ChkHTML_Schriftart.Checked = False
		Else
			ChkHTML.Visible = True : ChkHTML_Schriftart.Visible = True
		End If
		Status &= " : " & LblFeldbeschreibung.Text
		If ChkGesperrt.Checked = True Then Status &= " Das Feld ist gesperrt - eine andere Zuweisung zu hinterlegen ist nicht möglich!"
		' If the assignment is empty, a mandatory field shows a pink error and an optional field
		' shows an empty green preview. If the assignment is not empty, LblVorschau is left as it
		' is.
		Select Case Feldzuweisung_Ist_Pflichtfeld
			Case UrsprünglicherZustand
				If TxtFeldzuweisung.Text.Trim = "" Then
					LblVorschau.Text = "FEHLER: Pflichtfeld nicht gefüllt"
					LblVorschau.BackColor = Drawing.Color.LightPink
				End If
			Case Else
				If TxtFeldzuweisung.Text.Trim = "" Then
					LblVorschau.Text = ""
					LblVorschau.BackColor = Drawing.Color.LightGreen
				End If
		End Select
		' The same status text goes to both the status row and the header.
		DGVFelder.StatusRowText = Status
		DGVFelder.HeaderText = Status
		If LupenFeldercheck = False Then Formular_CheckGesperrt()
        ' Reattaches exactly the four handlers that were removed at the start.
        AddHandler ChkFeldNoUpdate.LostFocus, AddressOf ChkFeldNoUpdate_LostFocus
        AddHandler ChkHTML.CheckedChanged, AddressOf ChkHTML_CheckedChanged
        AddHandler ChkHTML.LostFocus, AddressOf ChkHTML_LostFocus
        AddHandler Chkinaktiv.LostFocus, AddressOf Chkinaktiv_LostFocus
        TxtFeldzuweisung.AllowDrop = True
	End Sub

	''' <summary>
	''' Writes the current control values for the row in LblID to the database, then to the cached
	''' FELDZUWEISUNGEN table.
	''' </summary>
	Public Sub FeldzuweisungSpeichern()
		Dim FBCommand As FbCommand
		Dim sqlstring As String
		' No row is loaded, so there is nothing to update.
		If LblID.Text.Trim = "" Or LblID.Text.Trim = "ID" Then Exit Sub
		sqlstring = "Update Feldzuweisungen set "
		sqlstring &= " Feldzuweisung=@Feldzuweisung,FeldNoUpdate=@FeldNoUpdate,HTML=@HTML,HTML_SCHRIFTART=@HTML_SCHRIFTART,INAKTIV=@INAKTIV "
		sqlstring &= " where id=@id;"

		FBCommand = New FbCommand(sqlstring)
		FBCommand.Parameters.AddWithValue("@Feldzuweisung", TxtFeldzuweisung.Text)
		' Flags are stored as the text "True" or "False", not as numbers.
		FBCommand.Parameters.AddWithValue("@FeldNoUpdate", ChkFeldNoUpdate.Checked.ToString)
		FBCommand.Parameters.AddWithValue("@HTML", ChkHTML.Checked.ToString)
		FBCommand.Parameters.AddWithValue("@HTML_SCHRIFTART", ChkHTML_Schriftart.Checked.ToString)
		FBCommand.Parameters.AddWithValue("@INAKTIV", Chkinaktiv.Checked.ToString)
		' CInt needs LblID to hold a number; the guard above only rules out empty text and the
		' placeholder.
		FBCommand.Parameters.AddWithValue("@ID", CInt(LblID.Text))
		' If the database update fails, the cached row is left unchanged.
		If FBExecuteQueryWithParameter(FBCommand).Result = False Then FBCommand.Dispose() : Exit Sub
		FBCommand.Dispose()
		Dim RECORD As DataRow
		' Suche des Datensatzes mit Find
		RECORD = FBDataset.Tables("FELDZUWEISUNGEN").Rows.Find(CInt(LblID.Text))
		' Prüfen ob Datensatz vorhanden ist.
		If IsNothing(RECORD) = False Then
			' Rows.Find needs the table's primary key to be the ID. BeginEdit and EndEdit apply
			' the field changes as one edit.
			RECORD.BeginEdit()
			' DS Felder mit Werten füllen
			RECORD("FELDZUWEISUNG") = TxtFeldzuweisung.Text
			RECORD("FeldNoUpdate") = ChkFeldNoUpdate.Checked.ToString
			RECORD("HTML") = ChkHTML.Checked.ToString
			RECORD("HTML_SCHRIFTART") = ChkHTML_Schriftart.Checked.ToString
			RECORD("INAKTIV") = Chkinaktiv.Checked.ToString
			' CHANGETIME is set only on the cached row; it is not a parameter of the update above.
			RECORD("CHANGETIME") = Now
			' Änderung des Datensatzes beenden
			RECORD.EndEdit()
		End If
	End Sub

	Private Sub CmdLL_FX_Click(sender As Object, e As EventArgs) Handles CmdLL_FX.Click
		' Passes this form and an empty string to the shared FX handler.
		Formular_LL_FX_Click(Me, "")
	End Sub

	Private Sub TxtFeldzuweisung_TextChanged(sender As Object, e As EventArgs) Handles TxtFeldzuweisung.TextChanged
		Feldzuweisung_Textchange()
	End Sub

	''' <summary>
	''' Debounce: each text change restarts the 1000 ms timer, so its Tick fires only after typing
	''' pauses for a second.
	''' </summary>
	Private Sub ComboVorschauDemoNr_TextChanged(sender As Object, e As EventArgs) Handles ComboVorschauDemoNr.TextChanged
		Timer_VorschauDemoNr.Stop()
		Timer_VorschauDemoNr.Interval = 1000
		Timer_VorschauDemoNr.Start()
	End Sub

	Private Sub ChkHTML_CheckedChanged(sender As Object, e As EventArgs) Handles ChkHTML.CheckedChanged
		Feldzuweisung_Textchange()
	End Sub

	Private Sub ChkHTML_Schriftart_CheckedChanged(sender As Object, e As EventArgs) Handles ChkHTML_Schriftart.CheckedChanged
		Feldzuweisung_Textchange()
	End Sub

	''' <summary>
	''' Picking an entry from the list refreshes the preview at once, without the timer delay.
	''' </summary>
	Private Sub ComboVorschauDemoNr_SelectedIndexChanged(sender As Object, e As EventArgs) Handles ComboVorschauDemoNr.SelectedIndexChanged
		Feldzuweisung_Textchange()
	End Sub

	''' <summary>
	''' Defines the report fields for the current target field. The table prefix depends on
	''' EinstFormName; for example, ADRESSEUPLOAD with field NAME gives "ADRESSEN.NAME". The last
	''' field is remembered, so picking the same field again does nothing.
	''' </summary>
	Private Sub FelderEinlesen()
		If LblFeldname.Text <> Formular_FX_LetztesZielFeld Then
			' This is updated before the Select, so an unknown form name shows the message only
			' once per field.
			Formular_FX_LetztesZielFeld = LblFeldname.Text
			Select Case EinstFormName
				Case EinstFormluarAufrufName.ARTIKELUPLOAD
					LL_Define_Fields("ARTIKEL." & LblFeldname.Text, True)
				Case EinstFormluarAufrufName.ARTIKELKATEGORIENUPLOAD
					LL_Define_Fields("ARTIKELKATEGORIEN." & LblFeldname.Text, True)
				' Manufacturer and address uploads both use the ADRESSEN prefix, and both address
				' downloads use CUSTOMER.
				Case EinstFormluarAufrufName.HERSTELLERUPLOAD
					LL_Define_Fields("ADRESSEN." & LblFeldname.Text, True)
				Case EinstFormluarAufrufName.ADRESSEUPLOAD
					LL_Define_Fields("ADRESSEN." & LblFeldname.Text, True)
				Case EinstFormluarAufrufName.ADRESSEDOWNLOAD
					LL_Define_Fields("CUSTOMER." & LblFeldname.Text, True)
				Case EinstFormluarAufrufName.ADRESSEDOWNLOADOHNEKK
					LL_Define_Fields("CUSTOMER." & LblFeldname.Text, True)
				Case EinstFormluarAufrufName.VORGANGDOWNLOAD
					LL_Define_Fields("VORGANG." & LblFeldname.Text, True)
				Case EinstFormluarAufrufName.VORGANGPOSITIONDOWNLOAD
					LL_Define_Fields("VORGANGPOSITION." & LblFeldname.Text, True)
				Case Else
					MessageBox.Show("Kein 'EinstFormName' hinterlegt! (Feldereinlesen)")
			End Select
		End If
	End Sub

	''' <summary>
	''' Applies fixed default assignments for one target table as a series of separate SQL
	''' statements. A table name with no matching Case changes nothing.
	''' </summary>
	Public Function Feldliste_Vorgaben_Anpassen(Tabellenname As String) As Boolean
		Dim sqlstring As String

		' UseIDCrypto decides whether OXID comes from a configured selection field or from
		' CRYPTOID.
		Dim IDCryptoberechnen As Boolean = BooleanNotDBnull(FBGetProgrammParameter("UseIDCrypto", FBProgramParameterType.BOOLEAN, "APPPARAMETER", Nothing), False)
		' Single quotes are doubled because these values are pasted into SQL string literals; for
		' example, O'X becomes O''X.
		Dim Artikelselektionsfeld As String = FBGetProgrammParameter("BPARTSelFeld_WSHOPID", FBProgramParameterType.STRING, "APPPARAMETER", Nothing).ToString.Replace("'", "''")
		Dim ArtikelKategorieselektionsfeld As String = FBGetProgrammParameter("BPARTKATSelFeld_WSHOPID", FBProgramParameterType.STRING, "APPPARAMETER", Nothing).ToString.Replace("'", "''")

		' Matches exact, upper-case table names.
		Select Case Tabellenname
			Case "ARTIKELKATEGORIEN"
				' Locks OXMAPID to the category ID and marks it as locked (GESPERRT), so it cannot
				' be assigned anything else in the editor.
				sqlstring = "Update Feldzuweisungen set Feldzuweisung='ARTIKELKATEGORIEN.ID',Feldbeschreibung='Shop Map ID',Vorgabe='ARTIKELKATEGORIEN.ID',GESPERRT='TRUE' where Feldzuweisungen.Feldname='OXMAPID' and Feldzuweisungen.Zieltabelle='oxcategories';"
				FBExecuteSQLNonQuery(sqlstring, Nothing, "")
				' Example: if the category selection field is KATNR, Feldzuweisung, Vorgabe and
				' UsedIdentifiers all become ARTIKELKATEGORIEN.KATNR.
				If IDCryptoberechnen = False Then
					sqlstring = "Update Feldzuweisungen set "
					sqlstring &= " Feldzuweisung='ARTIKELKATEGORIEN." & ArtikelKategorieselektionsfeld & "',Vorgabe='ARTIKELKATEGORIEN." & ArtikelKategorieselektionsfeld & "',UsedIdentifiers='ARTIKELKATEGORIEN." & ArtikelKategorieselektionsfeld & "'"
					sqlstring &= " where Feldzuweisungen.Quelltabelle='ARTIKELKATEGORIEN' and zieltabelle='oxcategories' and Feldname='OXID';"
				Else
					sqlstring = "Update Feldzuweisungen set "
					sqlstring &= " Feldzuweisung='CRYPTOID',Vorgabe='CRYPTOID',UsedIdentifiers=''"
					sqlstring &= " where Feldzuweisungen.Quelltabelle='ARTIKELKATEGORIEN' and zieltabelle='oxcategories' and Feldname='OXID';"
				End If
				FBExecuteSQLNonQuery(sqlstring, Nothing, "")
				' An ID of 0 means no SCO_ZIELSHOP row exists yet. Because of this check, calling
				' the method again does not insert a duplicate.
				If FBGetLongVALUE("Select id from Feldzuweisungen where Feldzuweisungen.Feldname='SCO_ZIELSHOP' and Feldzuweisungen.Zieltabelle='oxcategories';", Nothing) = 0 Then
					sqlstring = "Insert into Feldzuweisungen (Feldname,Feldtyp,Feldbeschreibung,Quelltabelle,Zieltabelle,Feldlaenge,Feldzuweisung,"
					sqlstring &= " Vorgabe,Vorgabebez,"
					sqlstring &= "Feldnoupdate,html,html_schriftart,pflicht,upordown,inaktiv,gesperrt,protokollstufe,history,invisible) values"
					sqlstring &= "( 'SCO_ZIELSHOP','STRING','Zielshop','ARTIKELKATEGORIEN','oxcategories',0,'',"
					' Default value for the category's target shop.
					sqlstring &= " 'ARTIKELKATEGORIENSHOP:Shop1',"
					sqlstring &= "'bestimmt die Zuweisung dieser Kategorie zu einem Shop - Ausführliche Infos, welche Optionen es gibt finden sich in der Anleitung',"
					sqlstring &= "'FALSE','FALSE','FALSE','FALSE','UP','FALSE','FALSE',0,'FALSE',0);"
					FBExecuteSQLNonQuery(sqlstring, Nothing, "")
				End If
			Case "ARTIKEL"
				' Sets the article number field and then locks it, as two separate statements.
				sqlstring = "update Feldzuweisungen set Feldzuweisung='ARTIKEL.ARTNR' where Feldzuweisungen.Feldname='OXARTNUM' and Feldzuweisungen.Zieltabelle='oxarticles';"
				FBExecuteSQLNonQuery(sqlstring, Nothing, "")
				sqlstring = "update Feldzuweisungen set gesperrt='True' where Feldzuweisungen.Feldname='OXARTNUM' and Feldzuweisungen.Zieltabelle='oxarticles';"
				FBExecuteSQLNonQuery(sqlstring, Nothing, "")
				sqlstring = "update Feldzuweisungen set Feldbeschreibung='versteckt ?' where Feldzuweisungen.Feldname='OXHIDDEN' and Feldzuweisungen.Zieltabelle='oxarticles'"
				FBExecuteSQLNonQuery(sqlstring, Nothing, "")
				sqlstring = "update Feldzuweisungen set VorgabeBez='kein Artikel ist bei uns versteckt - wäre sonst ein Selektionsfeld' where Feldzuweisungen.Feldname='OXHIDDEN' and Feldzuweisungen.Zieltabelle='oxarticles'"
				FBExecuteSQLNonQuery(sqlstring, Nothing, "")
				sqlstring = "update Feldzuweisungen set Vorgabe='0' where Feldzuweisungen.Feldname='OXHIDDEN' and Feldzuweisungen.Zieltabelle='oxarticles'"
				FBExecuteSQLNonQuery(sqlstring, Nothing, "")
				sqlstring = "update Feldzuweisungen set Feldbeschreibung='AGB bestätigen ?' where Feldzuweisungen.Feldname='OXSHOWCUSTOMAGREEMENT' and Feldzuweisungen.Zieltabelle='oxarticles'"
				FBExecuteSQLNonQuery(sqlstring, Nothing, "")
				sqlstring = "update Feldzuweisungen set VorgabeBez='Bei allen Artikeln muss die AGB bestätigt werden - daher hier immer eine 1 - wäre sonst ein Selektionsfeld' where Feldzuweisungen.Feldname='OXSHOWCUSTOMAGREEMENT' and Feldzuweisungen.Zieltabelle='oxarticles'"
				FBExecuteSQLNonQuery(sqlstring, Nothing, "")
				sqlstring = "update Feldzuweisungen set Vorgabe='1' where Feldzuweisungen.Feldname='OXSHOWCUSTOMAGREEMENT' and Feldzuweisungen.Zieltabelle='oxarticles'"
				FBExecuteSQLNonQuery(sqlstring, Nothing, "")
				sqlstring = "Update Feldzuweisungen set Feldzuweisung='ARTIKEL.ID',Feldbeschreibung='Shop Map ID',Vorgabe='ARTIKEL.ID',GESPERRT='TRUE' where Feldzuweisungen.Feldname='OXMAPID' and Feldzuweisungen.Zieltabelle='oxarticles';"
				FBExecuteSQLNonQuery(sqlstring, Nothing, "")
				' This where clause, unlike the category one, does not filter on the target table.
				' It matches every OXID row whose source is ARTIKEL.
				If IDCryptoberechnen = False Then
					sqlstring = "Update Feldzuweisungen set "
					sqlstring &= " Feldzuweisung='ARTIKEL." & Artikelselektionsfeld & "',Vorgabe='ARTIKEL." & Artikelselektionsfeld & "',UsedIdentifiers='ARTIKEL." & Artikelselektionsfeld & "'"
					sqlstring &= " where Feldzuweisungen.Quelltabelle='ARTIKEL' and Feldname='OXID';"
					FBExecuteSQLNonQuery(sqlstring, Nothing, "")
				Else
					sqlstring = "Update Feldzuweisungen set "
					sqlstring &= " Feldzuweisung='CRYPTOID',Vorgabe='CRYPTOID',UsedIdentifiers=''"
					sqlstring &= " where Feldzuweisungen.Quelltabelle='ARTIKEL' and Feldname='OXID';"
					FBExecuteSQLNonQuery(sqlstring, Nothing, "")
				End If
				' The doubled quotes are stored as single quotes. The default becomes
				' if(nullsafe(ARTIKEL_BESTELLEINGANG.LiefDat,'01.01.2200')='01.01.2200',null
				' (),ARTIKEL_BESTELLEINGANG.LiefDat), so the date 01.01.2200 or a missing date
				' gives null.
				sqlstring = "Update Feldzuweisungen set Vorgabe='if(nullsafe(ARTIKEL_BESTELLEINGANG.LiefDat,''01.01.2200'')=''01.01.2200'',null (),ARTIKEL_BESTELLEINGANG.LiefDat)' where feldzuweisungen.feldname='OXDELIVERY' and Feldzuweisungen.Zieltabelle='oxarticles';"
				FBExecuteSQLNonQuery(sqlstring, Nothing, "")
				If FBGetLongVALUE("Select id from Feldzuweisungen where Feldzuweisungen.Feldname='SCO_ZIELSHOP' and Feldzuweisungen.Zieltabelle='oxarticles';", Nothing) = 0 Then
					sqlstring = "Insert into Feldzuweisungen (Feldname,Feldtyp,Feldbeschreibung,Quelltabelle,Zieltabelle,Feldlaenge,Feldzuweisung,"
					sqlstring &= " Vorgabe,Vorgabebez,"
					sqlstring &= "Feldnoupdate,html,html_schriftart,pflicht,upordown,inaktiv,gesperrt,protokollstufe,history,invisible) values"
					sqlstring &= "( 'SCO_ZIELSHOP','STRING','Zielshop','ARTIKEL','oxarticles',0,'',"
					' Empty default: as the description says, the category then decides the shop.
					sqlstring &= " '',"
					sqlstring &= "'Empfehlung: leer lassen: wenn leer, dann bestimmt die Kategoriezugehörigkeit den zu verwendenden Shop, ansonsten muss die Shop-Nummer (oder bei mehreren Shops mit Komma getrennt) als Zahl eingetragen werden. Die Zahl kann auch aus den FX-Feldern kommen. In der Anleitung ist notiert, wie man aus einem MultiSelect Feld die Daten ziehen kann.',"
					sqlstring &= "'FALSE','FALSE','FALSE','FALSE','UP','FALSE','FALSE',0,'FALSE',0);"
					FBExecuteSQLNonQuery(sqlstring, Nothing, "")
				End If
			Case "HERSTELLER"
				' Manufacturers are only changed when IDs are computed; otherwise OXID is left as
				' it is.
				If IDCryptoberechnen = True Then
					sqlstring = "Update Feldzuweisungen set "
					sqlstring &= " Feldzuweisung='CRYPTOID',Vorgabe='CRYPTOID',UsedIdentifiers=''"
					sqlstring &= " where Feldzuweisungen.Quelltabelle='HERSTELLER' and zieltabelle='oxmanufacturers' and Feldname='OXID';"
					FBExecuteSQLNonQuery(sqlstring, Nothing, "")
				End If
				sqlstring = "Update Feldzuweisungen set Feldzuweisung='ADRESSEN.ID',Feldbeschreibung='Shop Map ID',Vorgabe='ADRESSEN.ID',GESPERRT='TRUE',USEDIDENTIFIERS='ADRESSEN.ID' where Feldzuweisungen.Feldname='OXMAPID' and Feldzuweisungen.Zieltabelle='oxmanufacturers';"
				FBExecuteSQLNonQuery(sqlstring, Nothing, "")
				' The SCO_ZIELSHOP row for manufacturers is only added in the Enterprise edition.
				If CSProgrammLizenz.EnterpriseEdition = True Then
					If FBGetLongVALUE("Select id from Feldzuweisungen where Feldzuweisungen.Feldname='SCO_ZIELSHOP' and Feldzuweisungen.Zieltabelle='oxmanufacturers';", Nothing) = 0 Then
						sqlstring = "Insert into Feldzuweisungen (Feldname,Feldtyp,Feldbeschreibung,Quelltabelle,Zieltabelle,Feldlaenge,Feldzuweisung,"
						sqlstring &= " Vorgabe,Vorgabebez,"
						sqlstring &= "Feldnoupdate,html,html_schriftart,pflicht,upordown,inaktiv,gesperrt,protokollstufe,history,invisible) values"
						sqlstring &= "('SCO_ZIELSHOP','STRING','Zielshop','HERSTELLER','oxmanufacturers',0,'',"
						sqlstring &= " 'ADRESSEN:Shop1',"
						sqlstring &= "'bestimmt die Zuweisung dieses Herstellers zu einem Shop - leer lassen, dann landet der Hersteller in allen Shops',"
						sqlstring &= "'FALSE','FALSE','FALSE','FALSE','UP','FALSE','FALSE',0,'FALSE',0);"
						FBExecuteSQLNonQuery(sqlstring, Nothing, "")
					End If
				End If
			Case "VORGANG"
				' Sets the <MAGICBUTTON> marker as the default for the three tax and
				' foreign-country fields.
				sqlstring = "Update Feldzuweisungen set Vorgabe='<MAGICBUTTON>' where Feldzuweisungen.Feldname='USTKAT' and zieltabelle='VORGANG';"
				FBExecuteSQLNonQuery(sqlstring, Nothing, "")
				sqlstring = "Update Feldzuweisungen set Vorgabe='<MAGICBUTTON>' where Feldzuweisungen.Feldname='AUSLKDEUKZ' and zieltabelle='VORGANG';"
				FBExecuteSQLNonQuery(sqlstring, Nothing, "")
				sqlstring = "Update Feldzuweisungen set Vorgabe='<MAGICBUTTON>' where Feldzuweisungen.Feldname='AUSLKDKZ' and zieltabelle='VORGANG';"
				FBExecuteSQLNonQuery(sqlstring, Nothing, "")
				sqlstring = "Update Feldzuweisungen set Vorgabe='False',Vorgabebez='Keine Zuweisung - Inaktiv und nicht aktualisieren ist ausgewählt' where Feldzuweisungen.Feldname='GSPKZ' and Zieltabelle='VORGANG';"
				FBExecuteSQLNonQuery(sqlstring, Nothing, "")
				sqlstring = "Update Feldzuweisungen set Vorgabe='val(oxorder.oxcountry_OXUNNUM3_RE)' where Feldzuweisungen.Feldname='RELAND' and Zieltabelle='VORGANG';"
				FBExecuteSQLNonQuery(sqlstring, Nothing, "")
				' Uses the delivery country when its numeric value is not 0, and the billing
				' country otherwise.
				sqlstring = "Update Feldzuweisungen set Vorgabe='if(val(oxorder.oxcountry_OXUNNUM3_LI)<>0,val(oxorder.oxcountry_OXUNNUM3_LI),val(oxorder.oxcountry_OXUNNUM3_RE))' where Feldzuweisungen.Feldname='LILAND' and Zieltabelle='VORGANG';"
				FBExecuteSQLNonQuery(sqlstring, Nothing, "")
				' VB turns "" into " and SQL turns '' into ', so the stored default is
				' 'Shopbestellung vom: ' + locdate$(date(oxorder.oxorder_OXORDERDATE),"de-de") + "
				' " + loctime$(...) + ' Bestellnummer: ' + str$(oxorder.oxorder_OXORDERNR,0,0).
				sqlstring = "Update Feldzuweisungen set Vorgabe='''Shopbestellung vom: '' + locdate$(date(oxorder.oxorder_OXORDERDATE),""de-de"") + "" "" + loctime$(date(oxorder.oxorder_OXORDERDATE),""de-de"") + '' Bestellnummer: '' + str$(oxorder.oxorder_OXORDERNR,0,0)' where feldzuweisungen.feldname='BEZ' and Zieltabelle='VORGANG';"
				FBExecuteSQLNonQuery(sqlstring, Nothing, "")
			Case "VORGANGPOSITION"
				' PREIS takes the order line's OXBPRICE and PRNT takes its OXNPRICE.
				sqlstring = "Update Feldzuweisungen set Vorgabe='oxorderarticles.oxorderarticles_OXBPRICE' where Feldzuweisungen.Feldname='PREIS' and zieltabelle='VORGANGPOSITION';"
				FBExecuteSQLNonQuery(sqlstring, Nothing, "")
				sqlstring = "Update Feldzuweisungen set Vorgabe='oxorderarticles.oxorderarticles_OXNPRICE' where Feldzuweisungen.Feldname='PRNT' and zieltabelle='VORGANGPOSITION';"
				FBExecuteSQLNonQuery(sqlstring, Nothing, "")
		End Select
	End Function

End Class
