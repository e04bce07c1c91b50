' Loads the record picked in ComboVorschauDemoNr as sample data for a preview, choosing the source
' by EinstFormName. The shop download cases build one SQL statement over the oxuser, oxorder or
' oxorderarticles tables and their joins and read its first row from MySQLDataset. The upload
' cases seek rows in BP* cursor objects by key and pass each row on through
' LL_GetVariables_From_BP. Each call pairs a source with a variable prefix and a flag that is True
' when no matching related row was found. Formular_Felddarstellung(False) and LL.Variables.Clear()
' run before the case. Only a case that finishes runs the closing block:
' Formular_Felddarstellung(True), the green combo colour, enabling CmdLL_FX and calling
' Feldzuweisung_Textchange.
Imports MySql.Data.MySqlClient

Partial Public Class FrmEinstSync
    Inherits Form


    ''' <summary>
    ''' Every lookup in every case uses the single value str_VorschaudemoNr. Depending on the case
    ''' it serves as an oxuser id, an oxorder user id or order id, an oxorderarticles id, an address
    ''' number, a category number or an article number.
    ''' </summary>
    Public Sub ComboVorschauDemoNr_Textchange()

        Dim str_VorschaudemoNr As String
        ' Despite its name this flag is reused for every related lookup below. It is set afresh
        ' before each lookup, is True when the seek or scan ends without a matching row, and goes
        ' in as the fifth argument of the following LL_GetVariables_From_BP call.
        Dim foundAnsprechpartner As Boolean
        Dim strSQL As String
        Dim boolnolagerfeldzuweisung As Boolean
        ' Read once up front, although only the article case consults it: when it is True, the
        ' per-warehouse lookups in that case are skipped entirely.
        boolnolagerfeldzuweisung = FBGetProgrammParameter("NoLagerFeldzuweisung", FBProgramParameterType.BOOLEAN, "APPPARAMETER", Nothing)
        ' Holds the AnsNr of the default billing or delivery address once it is found. It stays 0
        ' when none is found, and that 0 then becomes part of the contact-person key.
        Dim intAnschriftAdrnr As Integer


        ' The wait cursor is set back only at the jump_Feldzuweisung_Textchange label at the end
        ' of the method.
        Cursor.Current = Cursors.WaitCursor

        str_VorschaudemoNr = ComboVorschauDemoNr.Text
        ' Combo entries may carry a description after " - ". For "12345 - Sample", InStr finds " -
        ' " at position 6 and Left keeps the first 5 characters, giving "12345". Text without the
        ' separator is only trimmed.
        If InStr(str_VorschaudemoNr, " - ") > 0 Then
            str_VorschaudemoNr = Strings.Left(str_VorschaudemoNr, InStr(str_VorschaudemoNr, " - ") - 1).Trim
        End If
        str_VorschaudemoNr = Trim(str_VorschaudemoNr)

        Protokoll.WriteEntry("------------ Demo Vorschaunummer: " & str_VorschaudemoNr & " ------------", 999)



        ' Called with False before the variables are rebuilt, and with True only after a case
        ' succeeds. On the failure paths this False call is the last one made.
        Call Formular_Felddarstellung(False) ' 13.11.2014 Fenster sicherheitshalber nicht updaten

        ' 23.11.2022
        LL.Variables.Clear()

        ''''''''''''''''''''''''''''''''''''
        ' zuerst die aktuelle Vorschaunummer setzen
        Select Case EinstFormName
            ' Builds one SELECT over oxuser with its address, stored payments, both country joins
            ' and orders. The column lists are read from the database on every call, so columns
            ' added to these tables appear in the query without changes here.
            Case EinstFormluarAufrufName.ADRESSEDOWNLOAD

                ' Each field list is emptied and then replaced by a fresh result before use. These
                ' lists are not local to this method and are filled again by the other shop cases.
                OXuserFeldnamenListe.Clear()
                OXuserFeldnamenListe = MySQLGetFieldnames("oxuser", False, False)

                OXuserpaymentsFeldnamenListe.Clear()
                OXuserpaymentsFeldnamenListe = MySQLGetFieldnames("oxuserpayments", False, False)

                OXaddressfeldnamenListe.Clear()
                OXaddressfeldnamenListe = MySQLGetFieldnames("oxaddress", False, False)

                OXorderFeldnamenListe.Clear()
                OXorderFeldnamenListe = MySQLGetFieldnames("oxorder", False, False)

                OXCountryFeldnamenListe.Clear()
                OXCountryFeldnamenListe = MySQLGetFieldnames("oxcountry", False, False)
                ' Each column gets an alias made of table, column and suffix. For example,
                ' oxuser.OXID becomes oxuser_OXID_RE and oxaddress.OXID becomes oxaddress_OXID_LI,
                ' so equal column names from different tables stay apart in the result row.
                strSQL = "Select " & vbCrLf

                For Each strExp As String In OXuserFeldnamenListe
                    strSQL &= " `oxuser`.`" & strExp & "` as oxuser_" & strExp & "_RE," & vbCrLf
                Next

                strSQL &= " `oxuserpayments`.`OXID` AS `oxuserpayments_PAYMENTOXID_RE`," & vbCrLf
                ' The statement groups by oxuser.OXID, so the payment value is aggregated with
                ' MAX. The stored value passes through DECODE with a fixed key string and CONVERT
                ' ... using utf8 to come back as text.
                strSQL &= " MAX(CONVERT(DECODE(`oxuserpayments`.`OXVALUE`, 'YOUR_OXID_CONFIG_KEY') using utf8)) AS `oxuserpayments_PAYMENTVALUE_RE`," & vbCrLf
                For Each strExp As String In OXuserpaymentsFeldnamenListe
                    strSQL &= " `oxuserpayments`.`" & strExp & "` as oxuserpayments_" & strExp & "_RE," & vbCrLf
                Next

                For Each strExp As String In OXaddressfeldnamenListe
                    strSQL &= " `oxaddress`.`" & strExp & "` as oxaddress_" & strExp & "_LI," & vbCrLf
                Next

                ' oxcountry is joined twice, as oxcountry_RE and oxcountry_LI. The same field list
                ' is therefore emitted once per alias, each time with its own suffix.
                For Each strExp As String In OXCountryFeldnamenListe
                    strSQL &= " `oxcountry_RE`.`" & strExp & "` as oxcountry_" & strExp & "_RE," & vbCrLf
                Next
                For Each strExp As String In OXCountryFeldnamenListe
                    strSQL &= " `oxcountry_LI`.`" & strExp & "` as oxcountry_" & strExp & "_LI," & vbCrLf
                Next

                ' 20.04.2016
                strSQL &= "  MIN(`oxorder`.`OXORDERDATE`) as oxorder_OXFIRSTORDERDATE " & vbCrLf

                strSQL &= " FROM"
                strSQL &= " `oxuser`" & vbCrLf
                strSQL &= " LEFT OUTER JOIN `oxaddress` ON (`oxuser`.`OXID` = `oxaddress`.`OXUSERID`)" & vbCrLf
                strSQL &= " LEFT OUTER JOIN `oxuserpayments` ON (`oxuser`.`OXID` = `oxuserpayments`.`OXUSERID`)" & vbCrLf
                ' oxcountry_RE follows the country of oxuser and oxcountry_LI the country of
                ' oxaddress. If the user has no oxaddress row, the outer join returns the LI
                ' columns as NULL.
                strSQL &= " LEFT OUTER JOIN `oxcountry` `oxcountry_RE` ON (`oxuser`.`OXCOUNTRYID` = `oxcountry_RE`.`OXID`)" & vbCrLf
                strSQL &= " LEFT OUTER JOIN `oxcountry` `oxcountry_LI` ON (`oxaddress`.`OXCOUNTRYID` = `oxcountry_LI`.`OXID`)" & vbCrLf

                ' Joining oxorder yields one row per order of the user. GROUP BY collapses these
                ' rows again, and MIN picks the earliest order date across them.
                strSQL &= " LEFT OUTER JOIN `oxorder` ON (`oxuser`.`OXID` = `oxorder`.`OXUSERID`)" & vbCrLf

                strSQL &= " Where "
                ' MySqlHelper.EscapeString escapes quote characters, so the demo number can sit
                ' inside the single-quoted literal.
                strSQL &= " oxuser.oxid='" & MySqlHelper.EscapeString(str_VorschaudemoNr) & "'"
                strSQL &= " GROUP BY `oxuser`.`OXID`"
                ' Filtering on one oxid and grouping on it leaves at most one row. Rows(0) below
                ' is the only row that is read.
                strSQL &= " Limit 1;"

                ' The filled table is read back as MySQLDataset.Tables("oxuser"), so the first
                ' argument here and that table name must match.
                Call MySQLFillDataset("oxuser", MySQLDataAdapter_OXUser, "", strSQL, "")

                ' There are two separate guards: the table may be missing altogether, or present
                ' with zero rows. Either way the not-found text is shown, CmdLL_FX is disabled and
                ' the GoTo skips the closing block.
                If IsNothing(MySQLDataset.Tables("oxuser")) Then
                    LblVorschau.Text = "<DIE DEMO OXIDADRESSE KANN NICHT GEFUNDEN WERDEN - BITTE GÜLTIGE ADRNR EINTRAGEN>"
                    ComboVorschauDemoNr.BackColor = Color.LightPink
                    LblVorschau.BackColor = Color.LightPink
                    CmdLL_FX.Enabled = False
                    GoTo jump_Feldzuweisung_Textchange


                End If

                If Not MySQLDataset.Tables("oxuser").Rows.Count > 0 Then
                    LblVorschau.Text = "<DIE DEMO OXIDADRESSE KANN NICHT GEFUNDEN WERDEN - BITTE GÜLTIGE ADRNR EINTRAGEN>"
                    ComboVorschauDemoNr.BackColor = Color.LightPink
                    LblVorschau.BackColor = Color.LightPink
                    CmdLL_FX.Enabled = False
                    GoTo jump_Feldzuweisung_Textchange

                End If
                ' Clearing the label removes a not-found text that may still be showing from a
                ' number entered earlier.
                LblVorschau.Text = ""
                ' Only the first row is handed over, and its column names are the aliases built
                ' into the SELECT above.
                LL.Variables.AddFromDataRow(MySQLDataset.Tables("oxuser").Rows(0))

            ' Without a customer account the data comes from the oxorder rows of the given
            ' oxuserid. Payments and both countries are joined through fields of the order itself
            ' rather than of oxuser.
            Case EinstFormluarAufrufName.ADRESSEDOWNLOADOHNEKK

                OXorderFeldnamenListe.Clear()
                OXorderFeldnamenListe = MySQLGetFieldnames("oxorder", False, False)

                OXpaymentsFeldnamenListe.Clear()
                OXpaymentsFeldnamenListe = MySQLGetFieldnames("oxpayments", False, False)


                OXuserpaymentsFeldnamenListe.Clear()
                OXuserpaymentsFeldnamenListe = MySQLGetFieldnames("oxuserpayments", False, False)


                OXCountryFeldnamenListe.Clear()
                OXCountryFeldnamenListe = MySQLGetFieldnames("oxcountry", False, False)

                strSQL = " SELECT " & vbCrLf


                For Each strExp As String In OXorderFeldnamenListe
                    strSQL &= " `oxorder`.`" & strExp & "` as oxorder_" & strExp & "," & vbCrLf
                Next

                For Each strExp As String In OXpaymentsFeldnamenListe
                    strSQL &= " `oxpayments`.`" & strExp & "` as oxpayments_" & strExp & "," & vbCrLf
                Next

                For Each strExp As String In OXuserpaymentsFeldnamenListe
                    strSQL &= " `oxuserpayments`.`" & strExp & "` as oxuserpayments_" & strExp & "," & vbCrLf
                Next

                ' This alias has no table prefix, unlike the matching item in the customer-account
                ' query. Like every item in this list it ends with a comma, so the list is trimmed
                ' afterwards.
                strSQL &= "  MAX(CONVERT(DECODE(`oxuserpayments`.`OXVALUE`, 'YOUR_OXID_CONFIG_KEY') using utf8)) AS `PAYMENTVALUE_RE`," & vbCrLf

                For Each strExp As String In OXCountryFeldnamenListe
                    strSQL &= " `oxcountry_RE`.`" & strExp & "` as oxcountry_" & strExp & "_RE," & vbCrLf
                Next
                For Each strExp As String In OXCountryFeldnamenListe
                    strSQL &= " `oxcountry_LI`.`" & strExp & "` as oxcountry_" & strExp & "_LI," & vbCrLf
                Next


                ' Every item ends with a comma plus vbCrLf, which is three characters. Dropping
                ' three characters removes the last comma and line break, and one vbCrLf is added
                ' back. If the country list is empty, the payment-value item is last and is cut
                ' the same way.
                strSQL = Strings.Left(strSQL, strSQL.Length - 3)
                strSQL &= vbCrLf


                strSQL &= " FROM " & vbCrLf
                strSQL &= " `oxorder`" & vbCrLf
                ' Billing and delivery countries come from the order's OXBILLCOUNTRYID and
                ' OXDELCOUNTRYID, so they describe that order rather than the user's current data.
                strSQL &= " LEFT OUTER JOIN `oxcountry` `oxcountry_RE` ON (`oxorder`.`OXBILLCOUNTRYID` = `oxcountry_RE`.`OXID`)" & vbCrLf
                strSQL &= " LEFT OUTER JOIN `oxcountry` `oxcountry_LI` ON (`oxorder`.`OXDELCOUNTRYID` = `oxcountry_LI`.`OXID`)" & vbCrLf
                ' oxpayments is matched on the order's payment type, while oxuserpayments is
                ' matched on the order's payment id.
                strSQL &= " LEFT OUTER JOIN `oxpayments` ON (`oxorder`.`OXPAYMENTTYPE` = `oxpayments`.`OXID`)" & vbCrLf
                strSQL &= " LEFT OUTER JOIN `oxuserpayments` ON (`oxorder`.`OXPAYMENTID` = `oxuserpayments`.`OXID`)" & vbCrLf

                strSQL &= " Where "
                strSQL &= " oxorder.oxuserid='" & MySqlHelper.EscapeString(str_VorschaudemoNr) & "'"
                ' Grouping on the order id together with Limit 1 returns a single order of that
                ' user. There is no ORDER BY, so which order comes back is left to the database.
                strSQL &= " GROUP BY `oxorder`.`OXID`"
                strSQL &= " Limit 1;"

                ' The dataset table name oxorder is the same one the order download case below
                ' fills and reads.
                Call MySQLFillDataset("oxorder", MySQLDataAdapter_OXOrder, "", strSQL, "")

                If IsNothing(MySQLDataset.Tables("oxorder")) Then
                    LblVorschau.Text = "<DIE DEMO OXIDADRESSE KANN NICHT GEFUNDEN WERDEN - BITTE GÜLTIGE ADRNR EINTRAGEN>"
                    ComboVorschauDemoNr.BackColor = Color.LightPink
                    LblVorschau.BackColor = Color.LightPink
                    CmdLL_FX.Enabled = False
                    GoTo jump_Feldzuweisung_Textchange


                End If

                If Not MySQLDataset.Tables("oxorder").Rows.Count > 0 Then
                    LblVorschau.Text = "<DIE DEMO OXIDADRESSE KANN NICHT GEFUNDEN WERDEN - BITTE GÜLTIGE ADRNR EINTRAGEN>"
                    ComboVorschauDemoNr.BackColor = Color.LightPink
                    LblVorschau.BackColor = Color.LightPink
                    CmdLL_FX.Enabled = False
                    GoTo jump_Feldzuweisung_Textchange

                End If

                LblVorschau.Text = ""
                LL.Variables.AddFromDataRow(MySQLDataset.Tables("oxorder").Rows(0))

            ' Every cursor below uses the same seek pattern: cancel any active range, select an
            ' index, call SetKey, assign the key field values, then call GotoKey. A False result
            ' from GotoKey is handled as not found.
            Case EinstFormluarAufrufName.ADRESSEUPLOAD
                If BPAdressen.IsRanged Then BPAdressen.CancelRange()
                BPAdressen.First()
                BPAdressen.Indices("Nr").Select()
                BPAdressen.SetKey()
                BPAdressen_AdrNr.AsString = str_VorschaudemoNr
                ' A miss writes an error log entry with the number between asterisks and leaves
                ' the method with Exit Sub.
                If Not BPAdressen.GotoKey() Then
                    LblVorschau.Text = "<DIE Büro+ ADRESSE KANN NICHT GEFUNDEN WERDEN - BITTE GÜLTIGE ADRNR EINTRAGEN>"
                    Protokoll.WriteErrorEntry("DemoAdresse: *" & str_VorschaudemoNr & "* kann nicht gefunden werden.")
                    ComboVorschauDemoNr.BackColor = Color.LightPink
                    LblVorschau.BackColor = Color.LightPink
                    CmdLL_FX.Enabled = False
                    Exit Sub
                End If
                LblVorschau.Text = "" ' 08.05.2019 hinzugefügt

                ' The third argument is True only for each case's main record; all related records
                ' below pass False.
                Call LL_GetVariables_From_BP("ADRESSEN", "ADRESSEN", True, Nothing, False, False)

                ' Scans BPAdressen_Ums from First to Eof for a row whose Jahr equals the current
                ' year, with NULL Jahr counting as 0. If the current year is Y, the three scans
                ' look for Y, Y-1 and Y-2 and feed ADRESSEN_UMS, ADRESSEN_UMSVJ and
                ' ADRESSEN_UMSVJ2.
                foundAnsprechpartner = True
                BPAdressen_Ums.First()
                While Not BPAdressen_Ums.Eof
                    If IntegerNotDBNull(BPAdressen_Ums.Fields("Jahr").Value, 0) = Now.Year Then
                        foundAnsprechpartner = False
                        Exit While
                    End If
                    BPAdressen_Ums.Next()
                End While
                ' The flag is False only if the scan stopped on a row for that year. Otherwise the
                ' scan ran to Eof and the flag stays True.
                Call LL_GetVariables_From_BP("ADRESSEN_UMS", "ADRESSEN_UMS", False, Nothing, foundAnsprechpartner, True)

                foundAnsprechpartner = True
                BPAdressen_Ums.First()
                While Not BPAdressen_Ums.Eof
                    If IntegerNotDBNull(BPAdressen_Ums.Fields("Jahr").Value, 0) = Now.Year - 1 Then
                        foundAnsprechpartner = False
                        Exit While
                    End If
                    BPAdressen_Ums.Next()
                End While
                Call LL_GetVariables_From_BP("ADRESSEN_UMS", "ADRESSEN_UMSVJ", False, Nothing, foundAnsprechpartner, True)

                foundAnsprechpartner = True
                BPAdressen_Ums.First()
                While Not BPAdressen_Ums.Eof
                    If IntegerNotDBNull(BPAdressen_Ums.Fields("Jahr").Value, 0) = Now.Year - 2 Then
                        foundAnsprechpartner = False
                        Exit While
                    End If
                    BPAdressen_Ums.Next()
                End While
                Call LL_GetVariables_From_BP("ADRESSEN_UMS", "ADRESSEN_UMSVJ2", False, Nothing, foundAnsprechpartner, True)

                'Rechnungsanschrift und ASP
                foundAnsprechpartner = False
                intAnschriftAdrnr = 0
                If BPAnschriften.IsRanged Then BPAnschriften.CancelRange()
                BPAnschriften.Indices("AdrNrAnsNr").Select()
                BPAnschriften.SetKey()
                BPAnschriften_AdrNr.AsString = str_VorschaudemoNr
                ' With one key field the seek matches on AdrNr alone of the two-field AdrNrAnsNr
                ' index. It lands on the first address row of that number, so the label loop can
                ' walk the rest.
                BPAnschriften.KeyFieldCount = 1 '25.08.2016 Wir brauchen erstmal nur die Standardanschrift - nicht ALLE suchen
                If Not BPAnschriften.GotoKey Then
                    foundAnsprechpartner = True
                    Protokoll.WriteErrorEntry("Zu dieser Adressnummer wurde keine Standard Rechnungsanschrift gefunden - die erste Anschrift wird verwendet.")
                    GoTo loadEndeAnschriftenStdRE
                End If

' This label loop walks the address rows while they belong to the demo number and stops at the
' first one with StdReKZ set, keeping its AnsNr. Example: AnsNr 0 without StdReKZ followed by
' AnsNr 1 with it gives AnsNr 1 and flag False. If the rows of that number run out, the flag stays
' True and AnsNr stays 0.
Lableoop1aanschrift:
                If Not BPAnschriften.Eof And BPAnschriften_AdrNr.Text = str_VorschaudemoNr Then
                    ' Through the False default, a NULL StdReKZ counts as not set.
                    If Not BooleanNotDBnull(BPAnschriften.Fields("StdReKZ").Value, False) Then
                        foundAnsprechpartner = True
                        BPAnschriften.Next()
                        GoTo Lableoop1aanschrift
                    Else
                        foundAnsprechpartner = False
                        intAnschriftAdrnr = IntegerNotDBNull(BPAnschriften_AnsNr.Value, 0)
                        GoTo loadEndeAnschriftenStdRE
                    End If
                End If

loadEndeAnschriftenStdRE:


                Call LL_GetVariables_From_BP("ANSCHRIFTEN", "ADRESSEN_RE_ANSCHRIFT", False, Nothing, foundAnsprechpartner, True)

' The contact seek uses AdrNr together with the AnsNr found above (KeyFieldCount 2), so contacts
' are searched only under that one address. When no default billing address was found, that AnsNr
' is 0.
LableLoadASPREStd:
                foundAnsprechpartner = False
                If BPAnsprechpartner.IsRanged Then BPAnsprechpartner.CancelRange()
                BPAnsprechpartner.Indices("AdrNrAnsNrAspNr").Select()
                BPAnsprechpartner.SetKey()
                BPAnsprechpartner_AdrNr.AsString = str_VorschaudemoNr
                BPAnsprechpartner_AnsNr.AsInteger = intAnschriftAdrnr
                BPAnsprechpartner.KeyFieldCount = 2
                If Not BPAnsprechpartner.GotoKey Then
                    foundAnsprechpartner = True
                    Protokoll.WriteErrorEntry("Zu dieser Rechnungsanschrift wurde kein Standard Ansprechpartner gefunden - der erste Ansprechpartner wird verwendet.")
                    GoTo LableLoadASPREStdEnd

                End If

' Same walk for contacts: it moves on while both AdrNr and AnsNr still match and stops at the
' first row with StdKZ set. Running out of matching rows leaves the flag True.
LableOloop1g:
                If Not BPAnsprechpartner.Eof And BPAnsprechpartner_AdrNr.AsString = str_VorschaudemoNr And BPAnsprechpartner_AnsNr.AsInteger = intAnschriftAdrnr Then
                    If Not BooleanNotDBnull(BPAnsprechpartner.Fields("StdKZ").Value, False) Then
                        foundAnsprechpartner = True
                        BPAnsprechpartner.Next()
                        GoTo LableOloop1g
                    Else
                        foundAnsprechpartner = False
                        IntegerNotDBNull(BPAnsprechpartner_AspNr.Value, 0)
                        GoTo LableLoadASPREStdEnd
                    End If
                End If

LableLoadASPREStdEnd:
                Call LL_GetVariables_From_BP("ANSPRECHPARTNER", "ADRESSEN_RE_ANSCHRIFT_ASP", False, Nothing, foundAnsprechpartner, True)

                'Lieferanschrift und ASP
                foundAnsprechpartner = False
                ' The delivery side repeats the billing steps with StdLiKZ in place of StdReKZ. It
                ' resets the flag and AnsNr first, so the billing AnsNr does not carry over.
                intAnschriftAdrnr = 0
                If BPAnschriften.IsRanged Then BPAnschriften.CancelRange()
                BPAnschriften.Indices("AdrNrAnsNr").Select()
                BPAnschriften.SetKey()
                BPAnschriften_AdrNr.AsString = str_VorschaudemoNr
                BPAnschriften.KeyFieldCount = 1
                If Not BPAnschriften.GotoKey Then
                    foundAnsprechpartner = True
                    Protokoll.WriteErrorEntry("Zu dieser Adressnummer wurde keine Standard Lieferanschrift gefunden - die erste Anschrift wird verwendet.")
                    GoTo LableLoadAnschriftenStdEnd

                End If

LableLoadAnschriftenStd:
                If Not BPAnschriften.Eof And BPAnschriften_AdrNr.Text = str_VorschaudemoNr Then
                    If Not BooleanNotDBnull(BPAnschriften.Fields("StdLiKZ").Value, False) Then
                        foundAnsprechpartner = True
                        BPAnschriften.Next()
                        GoTo LableLoadAnschriftenStd
                    Else
                        foundAnsprechpartner = False
                        intAnschriftAdrnr = IntegerNotDBNull(BPAnschriften_AnsNr.Value, 0)
                        GoTo LableLoadAnschriftenStdEnd

                    End If
                End If

LableLoadAnschriftenStdEnd:

                Call LL_GetVariables_From_BP("ANSCHRIFTEN", "ADRESSEN_LI_ANSCHRIFT", False, Nothing, foundAnsprechpartner, True)

' Delivery contacts are searched under the delivery AnsNr, which may differ from the billing one.
LableLoadASPLIStd:
                foundAnsprechpartner = False
                If BPAnsprechpartner.IsRanged Then BPAnsprechpartner.CancelRange()
                BPAnsprechpartner.Indices("AdrNrAnsNrAspNr").Select()
                BPAnsprechpartner.SetKey()
                BPAnsprechpartner_AdrNr.AsString = str_VorschaudemoNr
                BPAnsprechpartner_AnsNr.AsInteger = intAnschriftAdrnr
                BPAnsprechpartner.KeyFieldCount = 2
                If Not BPAnsprechpartner.GotoKey Then
                    foundAnsprechpartner = True
                    Protokoll.WriteErrorEntry("Zu dieser Lieferanschrift wurde kein Standard Ansprechpartner gefunden - der erste Ansprechpartner wird verwendet.")
                    GoTo LableLoadASPLIStdEnd

                End If

LableOloop1h:
                If Not BPAnsprechpartner.Eof And BPAnsprechpartner_AdrNr.AsString = str_VorschaudemoNr And BPAnsprechpartner_AnsNr.AsInteger = intAnschriftAdrnr Then
                    If Not BooleanNotDBnull(BPAnsprechpartner.Fields("StdKZ").Value, False) Then
                        foundAnsprechpartner = True
                        BPAnsprechpartner.Next()
                        GoTo LableOloop1h
                    Else
                        foundAnsprechpartner = False
                        IntegerNotDBNull(BPAnsprechpartner_AspNr.Value, 0)
                        GoTo LableLoadASPLIStdEnd

                    End If
                End If

LableLoadASPLIStdEnd:
                Call LL_GetVariables_From_BP("ANSPRECHPARTNER", "ADRESSEN_LI_ANSCHRIFT_ASP", False, Nothing, foundAnsprechpartner, True)

            ' The category upload only needs its main record and makes no related lookups.
            Case EinstFormluarAufrufName.ARTIKELKATEGORIENUPLOAD
                If BPArtikelkategorien.IsRanged Then BPArtikelkategorien.CancelRange()
                BPArtikelkategorien.First()
                BPArtikelkategorien.Indices("Nr").Select()
                BPArtikelkategorien.SetKey()
                BPArtikelkategorien.Fields("Nr").AsString = str_VorschaudemoNr
                If Not BPArtikelkategorien.GotoKey() Then
                    LblVorschau.Text = "<DIE DEMOKATEGORIE KANN NICHT GEFUNDEN WERDEN BITTE GÜLTIGE KATEGORIENUMMER EINTRAGEN>" '26.05.2017 Version 1.1.0.0 angepasst
                    Protokoll.WriteErrorEntry("DemoArtikelkategorie: *" & str_VorschaudemoNr & "* kann nicht gefunden werden.") ' 19.12.2014 hinzugefügt

                    ComboVorschauDemoNr.BackColor = Color.LightPink
                    LblVorschau.BackColor = Color.LightPink
                    CmdLL_FX.Enabled = False
                    Exit Sub
                End If
                LblVorschau.Text = "" ' 08.05.2019 hinzugefügt

                Call LL_GetVariables_From_BP("ARTIKELKATEGORIEN", "ARTIKELKATEGORIEN", True, Nothing, False, True)

            Case EinstFormluarAufrufName.ARTIKELUPLOAD
                If BPArtikel.IsRanged Then BPArtikel.CancelRange()
                BPArtikel.First()
                BPArtikel.Indices("Nr").Select()
                BPArtikel.SetKey()
                BPArtikel.Fields("ArtNr").AsString = str_VorschaudemoNr
                If Not BPArtikel.GotoKey() Then
                    LblVorschau.Text = "<DIE Büro+ VORSCHAUNUMMER KANN NICHT GEFUNDEN WERDEN - BITTE GÜLTIGE NUMMER EINTRAGEN>"
                    Protokoll.WriteErrorEntry("Demoartikel: *" & str_VorschaudemoNr & "* kann nicht gefunden werden.") ' 19.12.2014 hinzugefügt

                    ComboVorschauDemoNr.BackColor = Color.LightPink
                    LblVorschau.BackColor = Color.LightPink
                    CmdLL_FX.Enabled = False
                    GoTo jump_Feldzuweisung_Textchange
                End If
                LblVorschau.Text = "" ' 01.08.2020 hinzugefügt

                Call LL_GetVariables_From_BP("ARTIKEL", "ARTIKEL", True, Nothing, False, True)

                foundAnsprechpartner = False
                If BPAdressen.IsRanged Then BPAdressen.CancelRange()
                BPAdressen.Indices("Nr").Select()
                BPAdressen.SetKey()
                ' The manufacturer address is found through the article's HstAdrNr, and an empty
                ' or NULL value becomes an empty key. A miss only logs and sets the flag; the
                ' article preview continues.
                BPAdressen_AdrNr.AsString = StringNOTDBNull(BPArtikel.Fields("HstAdrNr").Text, "")
                If Not BPAdressen.GotoKey() Then
                    foundAnsprechpartner = True
                    Protokoll.WriteErrorEntry("Zu dieser Artikelnummer wurde keine Herstelleradresse gefunden - der erste Adressdatensatz wird verwendet.") ' 19.12.2014 hinzugefügt
                End If
                Call LL_GetVariables_From_BP("ADRESSEN", "ARTIKEL_HSTADRNR_ADRESSEN", False, Nothing, foundAnsprechpartner, True)

                'WdL
                Protokoll.WriteEntryProcedure("Wieder lieferbar ab... Variablen holen", 999)

                foundAnsprechpartner = False
                ' Incoming orders are sought by ArtNr alone with KeyFieldCount 1, so the cursor
                ' lands on the first entry for the article if one exists.
                If BPBestelleingang.IsRanged() Then BPBestelleingang.CancelRange()
                BPBestelleingang.Indices("ArtNr").Select()
                BPBestelleingang.SetKey()

                BPBestelleingang.Fields("ArtNr").AsString = str_VorschaudemoNr
                BPBestelleingang.KeyFieldCount = 1

                If Not BPBestelleingang.GotoKey() Then
                    foundAnsprechpartner = True
                    Protokoll.WriteErrorEntry("Zu dieser Artikelnummer wurde kein Bestelleingang gefunden. Wählen Sie einen Artikel aus, der einen Eintrag hat.") ' 19.12.2014 hinzugefügt
                End If
                Call LL_GetVariables_From_BP("BESTELLEINGANG", "ARTIKEL_BESTELLEINGANG", False, Nothing, foundAnsprechpartner, True)

                'WdL

                ' 17.12.2014 Steuersatz - Aktion starten
                Protokoll.WriteEntryProcedure("Steuersatz-Daten Variablen holen", 999)

                foundAnsprechpartner = False
                If BPMandant_Ust.IsRanged Then BPMandant_Ust.CancelRange()
                BPMandant_Ust.Indices("NR").Select()
                BPMandant_Ust.SetKey()
                ' Val turns the tax-key text into a number. For example, "3" gives 3, while an
                ' empty or non-numeric text gives 0, which is then sought as StSchl 0.
                BPMandant_Ust.Fields("StSchl").AsInteger = Val(StringNOTDBNull(BPARTIKEL_STSCHL.Text, "")) ' 21.05.2015 Replaced .AsString
                If Not BPMandant_Ust.GotoKey Then
                    foundAnsprechpartner = True
                    Protokoll.WriteErrorEntry("Zu dieser Artikelnummer wurde kein Steuerschlüssel gefunden. Wählen Sie einen Artikel aus, der einen Eintrag hat.") ' 19.12.2014 hinzugefügt
                End If
                Call LL_GetVariables_From_BP("MANDANT_UST", "ARTIKEL_STSCHL_MANDANT_UST", False, Nothing, foundAnsprechpartner, True)
                ' 17.12.2014 Steuersatz - Aktion Ende

                ' 07.01.2019 Wir loopen die Varianten - wenn wir diese brauchen
                For intZaehler01 = 1 To BPAnzahl_freigeschalteter_Artikelvarianten
                    ' Each enabled variant slot n supplies its key from field VgbAusPVar n. Slot 2
                    ' reads VgbAusPVar2 and fills the prefix ARTIKEL_MANDANT_ARTAP2, and a NULL
                    ' field becomes key -1. With a count of 0 the loop body never runs.
                    foundAnsprechpartner = False
                    If BPMandant_ArtAP.IsRanged Then BPMandant_ArtAP.CancelRange()
                    BPMandant_ArtAP.Indices("NR").Select()
                    BPMandant_ArtAP.SetKey()
                    BPMandant_ArtAP.Fields("Nr").AsInteger = IntegerNotDBNull(BPArtikel.Fields("VgbAusPVar" & intZaehler01).Value, -1)
                    If Not BPMandant_ArtAP.GotoKey Then
                        foundAnsprechpartner = True
                        Protokoll.WriteEntry("Zu dieser Artikelnummer wurde keine Variante (" & intZaehler01.ToString & ") gefunden. Wählen Sie einen Artikel aus, der einen Eintrag hat.", 999) ' 25.11.2021
                    End If
                    Call LL_GetVariables_From_BP("MANDANT_ARTAP" & intZaehler01.ToString, "ARTIKEL_MANDANT_ARTAP" & intZaehler01.ToString, False, Nothing, foundAnsprechpartner, False)
                Next


                ' 01.10.2018

                ' 04.09.2019 nur holen wenn parameter freigeschaltet ist füstand 26.07.2022 wird die variable "StellPl" aus der Library nicht benötigt

                If boolnolagerfeldzuweisung = False Then
                    ' Each configured home warehouse gets two seeks: first by LagNr alone to
                    ' confirm the warehouse exists, then by LagNr and ArtNr for this article's
                    ' row. Warehouse 1 gives the prefix ARTIKEL_LAGER_1. A warehouse that is not
                    ' found adds no variables, only a log entry.
                    For Each strStammlager As String In BPLager_Stammlagerliste
                        foundAnsprechpartner = True
                        BPLager.First()
                        BPLager.Indices("LagNr").Select()
                        BPLager.SetKey()
                        BPLager.KeyFieldCount = 1

                        BPLager_LagNR.AsString = strStammlager

                        If BPLager.GotoKey Then
                            BPLager.First()
                            BPLager.Indices("LagNr").Select()
                            BPLager.SetKey()
                            BPLager_LagNR.AsString = strStammlager
                            BPLager_ArtNR.AsString = str_VorschaudemoNr
                            If BPLager.GotoKey() Then
                                foundAnsprechpartner = False

                            Else

                                foundAnsprechpartner = True
                            End If
                            Call LL_GetVariables_From_BP("LAGER" & strStammlager, "ARTIKEL_LAGER_" & strStammlager, False, Nothing, foundAnsprechpartner, True)
                        Else
                            Meldung = "Das Stammlager: " & strStammlager & ", das in den Parametern hinterlegt ist scheint es nicht zu geben."
                            Protokoll.WriteErrorEntry(Meldung)
                        End If
                    Next strStammlager
                End If

                ' Two flags are used here: found decides the log message, foundAnsprechpartner
                ' goes into the variable call. Both change only when a row with StdKz set is
                ' reached.
                foundAnsprechpartner = True
                Dim found As Boolean = False
                BPArtikelLieferanten.First()
                BPArtikelLieferanten.Indices("ArtNrAdrNr").Select()
                BPArtikelLieferanten.SetKey()
                BPArtikelLieferanten.Fields("ArtNr").AsString = str_VorschaudemoNr
                BPArtikelLieferanten.KeyFieldCount = 1

                If BPArtikelLieferanten.GotoKey() Then
                    ' The walk continues while ArtNr equals the upper-cased input, so input ab12
                    ' is compared as AB12. It ends at the first supplier row flagged StdKz.
                    ' Otherwise it runs past the article's rows and the flag stays True.
                    While Not BPArtikelLieferanten.Eof And BPArtikelLieferanten.Fields("ArtNr").Text = str_VorschaudemoNr.ToUpper
                        If BooleanNotDBnull(BPArtikelLieferanten.Fields("StdKz").Value, False) Then
                            found = True
                            foundAnsprechpartner = False
                            Exit While

                        End If
                        BPArtikelLieferanten.Next()
                    End While
                End If


                If found = False Then
                    Meldung = "Kein Standard-Lieferant bei diesem Artikel hinterlegt (" & str_VorschaudemoNr & ") - Dummy-Daten werden verwendet."
                    Protokoll.WriteErrorEntry(Meldung)
                End If

                Call LL_GetVariables_From_BP("ARTIKELLIEFERANTEN", "ARTIKELLIEFERANTEN", False, Nothing, foundAnsprechpartner, True)
                ' 08.12.2014 Warengruppe - Aktion starten
                Dim s As String

                ' Any exception while reading WgrNr becomes an empty string. A blank group number
                ' skips the seek without a log entry, and the flag stays True.
                Try
                    s = StringNOTDBNull(BPArtikel.Fields("WgrNr").Text, "")
                Catch ex As System.Exception
                    s = ""
                End Try
                foundAnsprechpartner = True
                If Not s.Trim = "" Then
                    BPWarengruppen.First()
                    BPWarengruppen.Indices("Nr").Select()
                    BPWarengruppen.SetKey()
                    BPWarengruppen.Fields("WgrNr").AsString = s
                    If BPWarengruppen.GotoKey() Then
                        foundAnsprechpartner = False
                    Else
                        Meldung = "Keine gültige Warengruppennummer bei diesem Artikel hinterlegt (" & str_VorschaudemoNr & ") - Dummy-Daten werden verwendet."
                        Protokoll.WriteErrorEntry(Meldung)
                    End If
                End If
                Call LL_GetVariables_From_BP("WARENGRUPPEN", "WARENGRUPPEN", False, Nothing, foundAnsprechpartner, True)
                ' 08.12.2014 Warengruppe - Aktion Ende

                ' 08.12.2014 Einheit - Aktion starten
                found = False

                foundAnsprechpartner = True

                ' Units are sought by their short name KuBez, using the article's Einh text. A
                ' miss logs and keeps the flag True.
                BPMandant_Einh.First()
                BPMandant_Einh.Indices("KuBez").Select()
                BPMandant_Einh.SetKey()
                BPMandant_Einh.Fields("Kubez").AsString = StringNOTDBNull(BPARTIKEL_EINH.Text, "")

                If BPMandant_Einh.GotoKey() Then
                    found = True
                    foundAnsprechpartner = False
                End If

                If Not found Then
                    Meldung = "Kein Einheit zu diesem Artikel hinterlegt - Dummy-Daten werden verwendet."
                    Protokoll.WriteErrorEntry(Meldung)
                End If
                Call LL_GetVariables_From_BP("MANDANT_EINH", "ARTIKEL_MANDANT_EINH", False, Nothing, foundAnsprechpartner, True)
                ' 08.12.2014 Einheit - Aktion Ende

            Case EinstFormluarAufrufName.HERSTELLERUPLOAD
                ' The manufacturer upload loads the address and its default billing address only.
                ' No AnsNr is kept and no contact persons are loaded.
                If BPAdressen.IsRanged Then BPAdressen.CancelRange()
                BPAdressen.First()
                BPAdressen.Indices("Nr").Select()
                BPAdressen.SetKey()
                BPAdressen.Fields("AdrNr").AsString = str_VorschaudemoNr
                If Not BPAdressen.GotoKey() Then
                    LblVorschau.Text = "<DIE Büro+ VORSCHAUNUMMER KANN NICHT GEFUNDEN WERDEN - BITTE GÜLTIGE NUMMER EINTRAGEN>"
                    Protokoll.WriteErrorEntry("DemoHersteller: *" & str_VorschaudemoNr & "* kann nicht gefunden werden.") ' 19.12.2014 hinzugefügt
                    ComboVorschauDemoNr.BackColor = Color.LightPink
                    LblVorschau.BackColor = Color.LightPink
                    CmdLL_FX.Enabled = False
                    GoTo jump_Feldzuweisung_Textchange
                End If
                LblVorschau.Text = "" ' 08.05.2019 hinzugefügt


                Call LL_GetVariables_From_BP("ADRESSEN", "ADRESSEN", True, Nothing, False, True)

                foundAnsprechpartner = False
                If BPAnschriften.IsRanged Then BPAnschriften.CancelRange()
                BPAnschriften.Indices("AdrNrAnsNr").Select()
                BPAnschriften.SetKey()
                BPAnschriften_AdrNr.AsString = str_VorschaudemoNr
                BPAnschriften.KeyFieldCount = 1
                If Not BPAnschriften.GotoKey() Then
                    foundAnsprechpartner = True
                    Protokoll.WriteErrorEntry("Zu dieser Adressnummer wurde keine Standard Rechnungsanschrift gefunden - die erste Anschrift wird verwendet.")
                    GoTo jump1
                End If

' On the first row with StdReKZ set, control falls out of the If and reaches jump1. Otherwise the
' walk moves on until the address number changes or Eof is reached, with the flag True.
labelou1:
                If Not BPAnschriften.Eof And BPAnschriften_AdrNr.Text = str_VorschaudemoNr Then
                    If Not BooleanNotDBnull(BPAnschriften.Fields("StdReKZ").Value, False) Then

                        foundAnsprechpartner = True
                        BPAnschriften.Next()
                        GoTo labelou1
                    Else

                        foundAnsprechpartner = False
                    End If
                End If
jump1:

                Call LL_GetVariables_From_BP("ANSCHRIFTEN", "ADRESSEN_RE_ANSCHRIFT", False, Nothing, foundAnsprechpartner, True)


            ' The order download filters oxorder by its own oxid, so here the demo number is an
            ' order id rather than a user id.
            Case EinstFormluarAufrufName.VORGANGDOWNLOAD

                OXorderFeldnamenListe.Clear()
                OXorderFeldnamenListe = MySQLGetFieldnames("oxorder", False, False)

                OXCountryFeldnamenListe.Clear()
                OXCountryFeldnamenListe = MySQLGetFieldnames("oxcountry", False, False)

                OXpaymentsFeldnamenListe.Clear()
                OXpaymentsFeldnamenListe = MySQLGetFieldnames("oxpayments", False, False)
                strSQL = "Select " & vbCrLf

                For Each strExp As String In OXorderFeldnamenListe
                    strSQL &= " `oxorder`.`" & strExp & "` as oxorder_" & strExp & "," & vbCrLf
                Next

                For Each strExp As String In OXCountryFeldnamenListe
                    strSQL &= " `oxcountry_RE`.`" & strExp & "` as oxcountry_" & strExp & "_RE," & vbCrLf
                Next
                For Each strExp As String In OXCountryFeldnamenListe
                    strSQL &= " `oxcountry_LI`.`" & strExp & "` as oxcountry_" & strExp & "_LI," & vbCrLf
                Next
                For Each strExp As String In OXpaymentsFeldnamenListe
                    strSQL &= " `oxpayments`.`" & strExp & "` as oxpayments_" & strExp & "," & vbCrLf
                Next
                ' Also the last column of the list and written without a comma, so nothing has to
                ' be trimmed here. As in the query without customer account, oxuserpayments is
                ' joined by OXPAYMENTID.
                strSQL &= " MAX(CONVERT(DECODE(`oxuserpayments`.`OXVALUE`, 'YOUR_OXID_CONFIG_KEY') using utf8)) AS `PAYMENTVALUE_RE`" & vbCrLf
                strSQL &= " FROM"
                strSQL &= " `oxorder`" & vbCrLf
                strSQL &= " LEFT OUTER JOIN `oxcountry` `oxcountry_RE` ON (`oxorder`.`oxbillcountryid` = `oxcountry_RE`.`OXID`)" & vbCrLf
                strSQL &= " LEFT OUTER JOIN `oxcountry` `oxcountry_LI` ON (`oxorder`.`OXDELCOUNTRYID` = `oxcountry_LI`.`OXID`)" & vbCrLf
                strSQL &= " LEFT OUTER JOIN `oxpayments` ON (`oxorder`.`OXPAYMENTTYPE` = `oxpayments`.`oxid`)" & vbCrLf
                strSQL &= " LEFT OUTER JOIN `oxuserpayments` ON (`oxorder`.`OXPAYMENTID` = `oxuserpayments`.`OXID`)" & vbCrLf
                strSQL &= " Where "
                strSQL &= " oxorder.oxid='" & MySqlHelper.EscapeString(str_VorschaudemoNr) & "'"
                strSQL &= " GROUP BY `oxorder`.`OXID`"
                strSQL &= " Limit 1;"

                Call MySQLFillDataset("oxorder", MySQLDataAdapter_OXOrder, "", strSQL, "")

                If IsNothing(MySQLDataset.Tables("oxorder")) Then
                    LblVorschau.Text = "<DIE DEMO OXID BESTELLUNG KANN NICHT GEFUNDEN WERDEN - BITTE GÜLTIGE ORDERID EINTRAGEN>"
                    ComboVorschauDemoNr.BackColor = Color.LightPink
                    LblVorschau.BackColor = Color.LightPink
                    CmdLL_FX.Enabled = False
                    GoTo jump_Feldzuweisung_Textchange


                End If

                If Not MySQLDataset.Tables("oxorder").Rows.Count > 0 Then
                    LblVorschau.Text = "<DIE DEMO OXID BESTELLUNG KANN NICHT GEFUNDEN WERDEN - BITTE GÜLTIGE ORDERID EINTRAGEN>"
                    ComboVorschauDemoNr.BackColor = Color.LightPink
                    LblVorschau.BackColor = Color.LightPink
                    CmdLL_FX.Enabled = False
                    GoTo jump_Feldzuweisung_Textchange

                End If

                LblVorschau.Text = ""
                LL.Variables.AddFromDataRow(MySQLDataset.Tables("oxorder").Rows(0))

            ' Order positions come from oxorderarticles alone, selected by the position's oxid.
            ' The column list gets the same three-character trim as the list without customer
            ' account.
            Case EinstFormluarAufrufName.VORGANGPOSITIONDOWNLOAD

                OXOrderArticlesFeldnamenListe.Clear()
                OXOrderArticlesFeldnamenListe = MySQLGetFieldnames("oxorderarticles", False, False)

                strSQL = "Select " & vbCrLf

                For Each strExp As String In OXOrderArticlesFeldnamenListe
                    strSQL &= " `oxorderarticles`.`" & strExp & "` as oxorderarticles_" & strExp & "," & vbCrLf
                Next


                strSQL = Strings.Left(strSQL, strSQL.Length - 3)
                strSQL &= vbCrLf


                strSQL &= " FROM"
                strSQL &= " `oxorderarticles`" & vbCrLf
                strSQL &= " Where "
                strSQL &= " oxorderarticles.oxid='" & MySqlHelper.EscapeString(str_VorschaudemoNr) & "'"
                strSQL &= " Limit 1;"

                Call MySQLFillDataset("oxorderarticles", 370, "", strSQL, "")

                If IsNothing(MySQLDataset.Tables("oxorderarticles")) Then
                    LblVorschau.Text = "<DIE DEMO OXIDBESTELLPOSITION KANN NICHT GEFUNDEN WERDEN - BITTE GÜLTIGE ID EINTRAGEN>"
                    ComboVorschauDemoNr.BackColor = Color.LightPink
                    LblVorschau.BackColor = Color.LightPink
                    CmdLL_FX.Enabled = False
                    GoTo jump_Feldzuweisung_Textchange


                End If

                If Not MySQLDataset.Tables("oxorderarticles").Rows.Count > 0 Then
                    LblVorschau.Text = "<DIE DEMO OXIDBESTELLPOSITION KANN NICHT GEFUNDEN WERDEN - BITTE GÜLTIGE ID EINTRAGEN>"
                    ComboVorschauDemoNr.BackColor = Color.LightPink
                    LblVorschau.BackColor = Color.LightPink
                    CmdLL_FX.Enabled = False
                    GoTo jump_Feldzuweisung_Textchange

                End If

                LblVorschau.Text = ""
                LL.Variables.AddFromDataRow(MySQLDataset.Tables("oxorderarticles").Rows(0))

            ' An unknown EinstFormName only shows a message. Execution then continues into the
            ' closing block, which marks the combo green and enables CmdLL_FX even though no
            ' variables were added.
            Case Else
                MessageBox.Show("Kein 'EinstFormName' hinterlegt (CombovorschauDemoNr_Textchange)")

        End Select

        ' Aufruf der Feldzuweisungsvorlage
        Call Formular_Felddarstellung(True)

        ' Reached only after a case finished without a failed main lookup.
        ' Feldzuweisung_Textchange runs last, once the variables and the field display are in
        ' place.
        ComboVorschauDemoNr.BackColor = Color.LightGreen
        CmdLL_FX.Enabled = True
        Call Feldzuweisung_Textchange()

' Every GoTo failure path lands here and only restores the default cursor.
jump_Feldzuweisung_Textchange:
        Cursor.Current = Cursors.Default
    End Sub

End Class
