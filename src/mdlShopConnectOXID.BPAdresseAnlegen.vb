' Imports one shop customer into the BP tables and returns the BP address number it belongs to. A
' single MySQL query loads either the customer account or, for customers without an account, the
' data stored on their orders, folded into one row. That row is handed to List & Label as
' variables. Formulas from the Firebird field-assignment tables are then evaluated against it to
' fill the address, the invoice Anschrift and contact person, and, when a separate delivery
' address exists, the delivery Anschrift and its contact person. Records are found again through
' the shop IDs written into contact-person fields, so later runs update them instead of creating
' new ones. When nothing is found, an optional duplicate search can link the customer to an
' existing address or record the candidates and stop.
Imports System.Data.OleDb
Imports FirebirdSql.Data.FirebirdClient
Imports combit.ListLabel19

Partial Module mdlShopConnectOXID
    ''' <summary>
    ''' Returns "-1" on any aborting error, "DUBLETTE" when duplicate candidates were stored instead
    ''' of importing, and otherwise the BP address number. A non-empty BPadrNr_Dub skips the address
    ''' and invoice Anschrift steps. The contact-person, delivery and standard-flag steps then run
    ''' against that address and the Anschrift BPansNr_Dub. Several late lookups only log a failure
    ''' and still return the address number.
    ''' </summary>
    Public Function BPAdresse_Anlegen(ByVal OXUSERID As String, ByVal DublettenCheckAktiv As Boolean, Mit_Kundenkonto As Boolean, Optional BPadrNr_Dub As String = "", Optional BPansNr_Dub As Integer = 0) As String

        '*****************************************************************************************************************************
        'Diese Routine sucht sich aus dem Shop (MySQL) einen Datensatz mit der OXID-Kunden Nummer und ergänzt ihn in BP.
        'Wenn er nicht gefunden wird - wird einer angelegt. 
        'Rückgabe ist die neue oder bestehende BP Adressnummer - die zur weiteren Bearbeitung weiter gegeben wird. 
        '*****************************************************************************************************************************

        '-1: Fehler
        'DUBLETTE: Dublette gefunden
        'sonst: AdrNr

        Dim SQLZeile As String = ""
        ' Firebird statement that stores the comma-separated duplicate candidates for this shop
        ' user; it is built only on the duplicate path.
        Dim SQLZeile_updateOrInsert As String = ""
        Dim Feldwert As String = ""
        ' Starting point handed to BPAdressen.SetupNr when a new address is created. After each
        ' creation the parameter is overwritten with the new number, so the next customer's search
        ' starts from there.
        Dim oxuserindex As String = FBGetProgrammParameter("BPAdrNR_Neu_ab", FBProgramParameterType.STRING, "APPPARAMETER", Nothing).ToString
        ' When True, each duplicate candidate's contact persons are compared with the shop e-mail.
        ' A match adopts that address instead of returning "DUBLETTE".
        Dim DublettenCheck_Asp_EMail_Aktiv As Boolean = FBHashGetProgrammParameter("DublettenCheckAspEmail", FBProgramParameterType.BOOLEAN)

        ' Set when the invoice contact person is found by the stored shop user ID. It decides
        ' between update and create for the address, the invoice Anschrift and the contact person.
        ' It also enables the FELDNOUPDATE skip in their mapping loops.
        Dim ExistAnsprechpartner_RE As Boolean = False
        Dim ExistAnsprechpartner_LI As Boolean = False
        Dim Lieferanschrift As String = ""

        ' Keeps the untouched shop user ID; it is written into a new invoice contact person so the
        ' GotoKey lookups can find the customer on the next run.
        Dim OXID_USER_BPADRNR As String = OXUSERID
        Dim BPADRNR As String = ""
        ' Invoice Anschrift and contact numbers. They come from an existing contact person, from
        ' newly created records, or from BPansNr_Dub, and they feed the standard-flag steps at the
        ' end.
        Dim BPANSNR_NEW As Integer = 0
        ' Delivery Anschrift and contact numbers. When there is no separate delivery address,
        ' BPANSNR_LI is set equal to BPANSNR_NEW.
        Dim BPANSNR_LI As Integer = 0
        Dim BPASPNR_NEW As Integer = 0
        Dim BPASPNR_LI As Integer = 0
        ' Country values remembered from the LAND mapping rows; 0 means none was evaluated, and
        ' the value is then not written again after the loop.
        Dim FeldwertLand_RE As Integer = 0
        Dim FeldwertLand_LI As Integer = 0

        Dim ZAHLART As Integer = 0
        Dim IBAN As String = ""
        Dim BIC As String = ""
        Dim BOOLE As Boolean = False

        'Bei der Dublettenprüfung:
        Dim AdrDublette_PLZ As String = ""
        Dim AdrDublette_Strasse As String = ""
        Dim AdrDublette_Ort As String = ""
        Dim AdrDublette_LKZ As Integer = 0
        Dim AdrDublette_email As String = ""
        Dim FeldZuweisung As String = ""

        'Bei der Dublettenerkennung: 
        Dim FeldZuweisung_Row As DataRow()
        Dim DataRow As DataRow

        Dim Dubletten As String = ""
        Dim DublettenLetzte As String = ""

        ' True when an existing address is given or adopted. Control then jumps to, or falls
        ' through to, NUR_ASPSuche with BPadrNr_Dub/BPansNr_Dub as target numbers, and the address
        ' and invoice Anschrift updates are skipped.
        Dim DoNotMainApp As Boolean = False

        'Feld der Ansprechpartner-Tabelle und Index auf das Feld der OXID_Rechnungs/Lieferanschrift: 
        Dim ASPFeldname_For_OXID_RE_Anschrift As String = FBGetProgrammParameter("BPAnspSelFeld_RE", FBProgramParameterType.STRING, "APPPARAMETER", Nothing).ToString
        ' Names of the contact-person indices used to search by stored shop ID;
        ' ASPFeldname_For_OXID_*_Anschrift names the field those indices key on.
        Dim IndexOXID_Rechnungsanschrift As String = ""
        Dim ASPFeldname_For_OXID_LI_Anschrift As String = FBGetProgrammParameter("BPAnspSelFeld_LI", FBProgramParameterType.STRING, "APPPARAMETER", Nothing).ToString
        Dim IndexOXID_Lieferanschrift As String = ""

        Protokoll.WriteEntryProcedure("Index für OXID_Rechnungsanschrift wird geholt.", 10)
        ' BPGetIndexSelName resolves the contact-person index whose selection name is given; the
        ' string "FEHLER" signals it could not be resolved, which is checked right after both
        ' lookups.
        IndexOXID_Rechnungsanschrift = BPGetIndexSelName(mdlBPNext.BPTabellenname_Auswahl.ANSPRECHPARTNER, "OXID_RECHNUNGSANSCHRIFT")
        Protokoll.WriteEntryProcedure("Gefundener Index für Ansprechpartner: OXID_Rechnungsanschrift:" & IndexOXID_Rechnungsanschrift, 10)

        Protokoll.WriteEntryProcedure("Index für OXID_Lieferanschrift wird geholt.", 10)
        IndexOXID_Lieferanschrift = BPGetIndexSelName(mdlBPNext.BPTabellenname_Auswahl.ANSPRECHPARTNER, "OXID_LIEFERANSCHRIFT")
        Protokoll.WriteEntryProcedure("Gefundener Index für Ansprechpartner: OXID_LIEFERANSCHRIFT:" & IndexOXID_Lieferanschrift, 10)

        ' Both indices are needed: the invoice one for the first lookup and the delivery one
        ' later, so either failing aborts before anything is read or written.
        If IndexOXID_Rechnungsanschrift = "FEHLER" Or IndexOXID_Lieferanschrift = "FEHLER" Then
            Protokoll.WriteErrorEntry("Die Adresse kann nicht angelegt werden.")
            Return "-1"
        End If

        If Mit_Kundenkonto Then
            Meldung = "OXUSERID: " & OXUSERID & " wird geprüft (Mit Kundenkonto)."
        Else
            Meldung = "OXUSERID: " & OXUSERID & " wird geprüft (Ohne Kundenkonto)"
        End If
        Protokoll.WriteEntryProcedure(Meldung, 999)

        'Schlüssel, mit dem der Shop die Zahlungsdaten (oxuserpayments.OXVALUE) kodiert: 
        Const ZAHLUNGSANBIETER As String = "sd45DF09_sdlk09239DD"

        ' Account mode: every joined table contributes aliased columns, with suffix _RE for
        ' billing data and _LI for the delivery address and its country. All land in one
        ' aggregated row per oxuser.OXID.
        If Mit_Kundenkonto Then
            SQLZeile = "SELECT " & vbCrLf
            'Alle Felder aus oxuser:
            For Each feldname As String In OXuserFeldnamenListe
                ' For example, a listed field OXCITY becomes column oxuser_OXCITY_RE. These alias
                ' names are the column names of the row later passed to
                ' LL.Variables.AddFromDataRow.
                SQLZeile &= " `oxuser`.`" & feldname & "` as oxuser_" & feldname & "_RE," & vbCrLf
            Next
            'Falls das Feld nicht in der Liste steht - dann das normale Feld: OXUSERNAME
            If OXuserFeldnamenListe.Contains("OXUSERNAME") = False Then
                ' oxuser_OXUSERNAME_RE must exist even if not configured, because the e-mail used
                ' by the duplicate check is read from this column.
                SQLZeile &= " `oxuser`.`OXUSERNAME` as oxuser_OXUSERNAME_RE," & vbCrLf
            End If

            'Die Shop-ID der Zahlung:
            SQLZeile &= " `oxuserpayments`.`OXID` AS `oxuserpayments_PAYMENTOXID_RE`," & vbCrLf

            'Die entschlüsselten Zahlungsdaten:
            SQLZeile &= " MAX(CONVERT(DECODE(`oxuserpayments`.`OXVALUE`, '" & ZAHLUNGSANBIETER & "') using utf8)) AS `oxuserpayments_PAYMENTVALUE_RE`," & vbCrLf
            For Each feldname As String In OXuserpaymentsFeldnamenListe
                SQLZeile &= " `oxuserpayments`.`" & feldname & "` as oxuserpayments_" & feldname & "_RE," & vbCrLf
            Next

            'Felder von oxaddress - bezogen auf die Lieferadresse
            For Each feldname As String In OXaddressfeldnamenListe
                SQLZeile &= " `oxaddress`.`" & feldname & "` as oxaddress_" & feldname & "_LI," & vbCrLf
            Next

            'Felder der LänderTabelle:
            For Each feldname As String In OXCountryFeldnamenListe
                SQLZeile &= " `oxcountry_RE`.`" & feldname & "` as oxcountry_" & feldname & "_RE," & vbCrLf
            Next

            'Felder der LänderTabelle:
            For Each feldname As String In OXCountryFeldnamenListe
                SQLZeile &= " `oxcountry_LI`.`" & feldname & "` as oxcountry_" & feldname & "_LI," & vbCrLf
            Next

            'Das ist die erste Bestellung, um die Zahlarten und Vollmachten ableiten zu können
            SQLZeile &= " MIN(`oxorder`.`OXORDERDATE`) as oxorder_OXFIRSTORDERDATE " & vbCrLf

            ' MAX and MIN make this an aggregate query grouped by oxuser.OXID. All rows produced by the
            ' joins below therefore fold into a single result row, and the check after the fill
            ' requires exactly one row.
            SQLZeile &= " FROM"
            'Tabelle mit Kunden Nummer
            SQLZeile &= " `oxuser`" & vbCrLf
            ' Outer joins keep the customer even without a delivery address, stored payment or
            ' order. Several matching rows are folded by the GROUP BY. Columns outside MAX/MIN
            ' then take a value from one of the grouped rows, so with several oxaddress rows only
            ' one delivery address is seen.
            SQLZeile &= " LEFT OUTER JOIN `oxaddress` ON (`oxuser`.`OXID` = `oxaddress`.`OXUSERID`)" & vbCrLf

            'Die Verknüpfung mit oxuserpayments: 
            SQLZeile &= " LEFT OUTER JOIN `oxuserpayments` ON (`oxuser`.`OXID` = `oxuserpayments`.`OXUSERID`)" & vbCrLf

            'Felder für die Rechnungsadresse:
            SQLZeile &= " LEFT OUTER JOIN `oxcountry` `oxcountry_RE` ON (`oxuser`.`OXCOUNTRYID` = `oxcountry_RE`.`OXID`)" & vbCrLf
            'Felder für die Lieferadresse :
            SQLZeile &= " LEFT OUTER JOIN `oxcountry` `oxcountry_LI` ON (`oxaddress`.`OXCOUNTRYID` = `oxcountry_LI`.`OXID`)" & vbCrLf

            'Die Bestellungen:
            SQLZeile &= " LEFT OUTER JOIN `oxorder` ON (`oxuser`.`OXID` = `oxorder`.`OXUSERID`)" & vbCrLf

            'Für die OXID der Kundenadresse:
            SQLZeile &= " Where "
            ' The ID is embedded as a quoted literal: backslashes are doubled, then single quotes.
            ' For example a\b'c becomes a\\b''c inside the quotes.
            SQLZeile &= " oxuser.oxid='" & Replace(Replace(OXUSERID, "\", "\\"), "'", "''") & "'" & vbCrLf
            SQLZeile &= " GROUP BY `oxuser`.`OXID`;"

        Else
            'Abfrage der Liefer / Rechnungsadressen aus der Bestellung: 
            SQLZeile = " SELECT " & vbCrLf

            'Alle Felder aus oxorder:
            For Each feldname As String In OXorderFeldnamenListe
                ' No-account mode: order columns are aliased oxorder_<field> without a suffix, and
                ' payment columns oxpayments_/oxuserpayments_ likewise. Only the two country
                ' tables keep the _RE/_LI suffixes.
                SQLZeile &= " `oxorder`.`" & feldname & "` as oxorder_" & feldname & "," & vbCrLf
            Next
            If OXuserFeldnamenListe.Contains("OXBILLEMAIL") = False Then
                SQLZeile &= " `oxorder`.`OXBILLEMAIL` as OXORDER_OXBILLEMAIL," & vbCrLf
            End If

            For Each feldname As String In OXpaymentsFeldnamenListe
                SQLZeile &= " `oxpayments`.`" & feldname & "` as oxpayments_" & feldname & "," & vbCrLf
            Next
            For Each feldname As String In OXuserpaymentsFeldnamenListe
                SQLZeile &= " `oxuserpayments`.`" & feldname & "` as oxuserpayments_" & feldname & "," & vbCrLf
            Next

            ' MAX folds the payment rows of all orders into one value, as in the account query.
            ' The constant is handed to MySQL DECODE, and the result is converted to utf8 text
            ' under the alias PAYMENTVALUE_RE.
            SQLZeile &= "  MAX(CONVERT(DECODE(`oxuserpayments`.`OXVALUE`, '" & ZAHLUNGSANBIETER & "') using utf8)) AS `PAYMENTVALUE_RE`," & vbCrLf

            'Felder der LänderTabelle:
            For Each feldname As String In OXCountryFeldnamenListe
                SQLZeile &= " `oxcountry_RE`.`" & feldname & "` as oxcountry_" & feldname & "_RE," & vbCrLf
            Next

            'Felder der LänderTabelle:
            For Each feldname As String In OXCountryFeldnamenListe
                SQLZeile &= " `oxcountry_LI`.`" & feldname & "` as oxcountry_" & feldname & "_LI," & vbCrLf
            Next

            'Das letzte Komma und den Zeilenumbruch entfernen:
            SQLZeile = Left(SQLZeile, SQLZeile.Length - 3)
            SQLZeile &= vbCrLf

            SQLZeile &= " FROM " & vbCrLf
            SQLZeile &= " `oxorder`" & vbCrLf
            SQLZeile &= " LEFT OUTER JOIN `oxcountry` `oxcountry_RE` ON (`oxorder`.`OXBILLCOUNTRYID` = `oxcountry_RE`.`OXID`)" & vbCrLf
            SQLZeile &= " LEFT OUTER JOIN `oxcountry` `oxcountry_LI` ON (`oxorder`.`OXDELCOUNTRYID` = `oxcountry_LI`.`OXID`)" & vbCrLf
            SQLZeile &= " LEFT OUTER JOIN `oxpayments` ON (`oxorder`.`OXPAYMENTTYPE` = `oxpayments`.`OXID`)" & vbCrLf
            SQLZeile &= " LEFT OUTER JOIN `oxuserpayments` ON (`oxorder`.`OXPAYMENTID` = `oxuserpayments`.`OXID`)" & vbCrLf

            'Für die OXID der Kundenadresse:
            SQLZeile &= " Where "
            SQLZeile &= " oxorder.oxuserid='" & Replace(Replace(OXUSERID, "\", "\\"), "'", "''") & "'" & vbCrLf
            ' Grouping by the user ID folds all orders of that customer into one row.
            ' Non-aggregated order columns, including the delivery fields read later, come from
            ' one of those orders.
            SQLZeile &= " GROUP BY `oxorder`.`OXUSERID`;"

        End If


        'Dann warten wir mal ab, was wir da finden: 
        Protokoll.WriteEntryProcedure(SQLZeile, 10)
        ' In both modes the result goes into the table named "oxuser" of MySQLDataset, so
        ' everything below reads that table name regardless of which query ran.
        If MySQLFillDataset("oxuser", MySQLDataAdapter_OXUser, "", SQLZeile, "") = False Then
            Protokoll.WriteEntryProcedure("Die MySQL Abfrage hat einen Fehler verursacht." & vbCrLf & SQLZeile, 999)
            Return "-1"
        End If
        ' Tables("oxuser") yields Nothing when the fill produced no such table, and reading Rows
        ' then throws; this turns that case into a logged "-1".
        Try
            Dim anzahl As Integer = MySQLDataset.Tables("oxuser").Rows.Count
        Catch ex As Exception
            Protokoll.WriteErrorEntry("Ein Fehler ist aufgetreten beim Versuch die Adresse: " & OXUSERID & " zu laden: " & ex.Message _
                                      & vbCrLf & SQLZeile)
            Return "-1"
        End Try

        ' Exactly one row is required: zero means the ID is unknown in the shop, and the
        ' aggregation should never produce more.
        If MySQLDataset.Tables("oxuser").Rows.Count <> 1 Then
            If Mit_Kundenkonto Then
                Meldung = "Da stimmt was nicht beim Versuch die Adresse aus dem Shop mit der oxuser.OXID: " & OXUSERID & " zu laden - die Adresse gibt es nicht! (Anzahl<>1)"
            Else
                Meldung = "Da stimmt was nicht beim Versuch die Daten des OXID Users: " & OXUSERID & " aus der Tabelle der Bestellungen zu laden. (Anzahl <>1)"
            End If
            Protokoll.WriteErrorEntry(Meldung)

            Return "-1"
        End If

        'Daten in die LL Variablen übernehmen: 
        LL.Variables.AddFromDataRow(MySQLDataset.Tables("oxuser").Rows(0))
        ' All formulas evaluated later read the variables added here, so this must happen before
        ' any LL.EvaluateExpression call in this method.
        Call LL_Define_Fields("ALLEFELDER", True)

        '***********************************************************************************************
        'Bei übergebener Dublette nur die Suche nach Ansprechpartnern: 

        If BPadrNr_Dub <> "" Then
            ' With a given duplicate address the whole address and invoice Anschrift part is
            ' skipped; execution continues at NUR_ASPSuche.
            DoNotMainApp = True
        Else
            DoNotMainApp = False

            Meldung = "Adresse zur Rechnung wird geprüft"
            Protokoll.WriteEntryProcedure(Meldung, 999)

            '***************************************************************************
            '*** Die Rechnungsadresse: 

            ExistAnsprechpartner_RE = False
            ' Lookup pattern used throughout: select an index, enter key mode with SetKey, fill
            ' the key fields, then GotoKey. GotoKey returns True and positions the dataset on the
            ' match. Here the key is the shop user ID stored in the contact person.
            BPAnsprechpartner.Indices.Item(IndexOXID_Rechnungsanschrift).Select()

            BPAnsprechpartner.SetKey()

            BPAnsprechpartner.Fields.Item(ASPFeldname_For_OXID_RE_Anschrift).AsString = OXUSERID

            If BPAnsprechpartner.GotoKey = True Then
                'Adresse gefunden: 
                ExistAnsprechpartner_RE = True
                ' The found contact person carries the full key of the customer's existing
                ' address, invoice Anschrift and contact, which the update path below re-locates.
                BPADRNR = BPAnsprechpartner_AdrNr.Text
                BPANSNR_NEW = BPAnsprechpartner_AnsNr.Value
                BPASPNR_NEW = BPAnsprechpartner_AspNr.Value
                Meldung = "Rechnungsansprechpartner: OXUSERID '" & OXUSERID & "' beim Ansprechpartner gefunden - Adresse wird verändert:" & BPADRNR & " - " & BPANSNR_NEW.ToString & " - " & BPASPNR_NEW.ToString
                Protokoll.WriteEntryProcedure(Meldung, 999)
            Else
                'Adresse nicht gefunden:
                BPADRNR = ""
                BPANSNR_NEW = 0
                BPASPNR_NEW = 0

                'Wenn der Dublettencheck aktiv ist - dann wird hier versucht, den Kunden anhand der Daten wieder zu finden. 
                If DublettenCheckAktiv Then

                    'Die Prüfung erfolgt anhand der Rechnungsanschrift: PLZ, Ort, Straße und LAND:
                    If Mit_Kundenkonto Then
                        ' Exactly one PLZ formula row must exist for the target table of the
                        ' current mode (ANSCHRIFT_RE or ANSCHRIFT_RE_OHNEKK). Zero or several rows
                        ' abort the import, because the duplicate search needs all four values.
                        FeldZuweisung_Row = FBDataset.Tables("Feldzuweisungen_Anschrift_RE").Select("Feldname='PLZ' and ZielTabelle='ANSCHRIFT_RE'")
                    Else
                        FeldZuweisung_Row = FBDataset.Tables("Feldzuweisungen_Anschrift_RE").Select("Feldname='PLZ' and ZielTabelle='ANSCHRIFT_RE_OHNEKK'")
                    End If
                    If FeldZuweisung_Row.Length <> 1 Then
                        Meldung = "kann keine Postleitzahlzuweisung finden - das ist für die Dublettenprüfung aber notwendig."
                        Protokoll.WriteErrorEntry("BPAdresse_Anlegen: Dublettenprüfung:" & Meldung)
                        Return "-1"
                    End If
                    DataRow = FeldZuweisung_Row(0)
                    FeldZuweisung = DataRow("Feldzuweisung")
                    ' In no-account mode, formula references written with the lowercase prefix
                    ' "oxorder." are rewritten to "oxuser." before evaluation. The same rewrite is
                    ' applied before every formula evaluation in this method.
                    If Mit_Kundenkonto = False AndAlso InStr(FeldZuweisung.ToUpper, "OXORDER.") > 0 Then
                        FeldZuweisung = FeldZuweisung.Replace("oxorder.", "oxuser.")
                    End If

                    Try
                        ' Unlike the mapping loops further down, a failing duplicate formula
                        ' aborts the whole import with "-1" rather than being logged and skipped.
                        AdrDublette_PLZ = LL.EvaluateExpression(FeldZuweisung, True)
                    Catch ex As Exception
                        Meldung = "(DublettePLZ): " & vbCrLf & ex.Message & vbCrLf & "Kann die Formel dazu nicht finden!"
                        Protokoll.WriteErrorEntry(Meldung)
                        Return "-1"
                    End Try

                    If Mit_Kundenkonto Then
                        FeldZuweisung_Row = FBDataset.Tables("Feldzuweisungen_Anschrift_RE").Select("Feldname='STR' and ZielTabelle='ANSCHRIFT_RE'")
                    Else
                        FeldZuweisung_Row = FBDataset.Tables("Feldzuweisungen_Anschrift_RE").Select("Feldname='STR' and ZielTabelle='ANSCHRIFT_RE_OHNEKK'")
                    End If
                    If FeldZuweisung_Row.Length <> 1 Then
                        Meldung = "kann keine Strassenzuweisung finden - das ist für die Dublettenprüfung aber notwendig."
                        Protokoll.WriteErrorEntry("BPAdresse_Anlegen: Dublettenprüfung:" & Meldung)
                        Return "-1"
                    End If
                    DataRow = FeldZuweisung_Row(0)
                    FeldZuweisung = DataRow("Feldzuweisung")
                    If Mit_Kundenkonto = False AndAlso InStr(FeldZuweisung.ToUpper, "OXORDER.") > 0 Then
                        FeldZuweisung = FeldZuweisung.Replace("oxorder.", "oxuser.")
                    End If
                    Try
                        AdrDublette_Strasse = LL.EvaluateExpression(FeldZuweisung, True)
                    Catch ex As Exception
                        Meldung = "(DubletteStr): " & vbCrLf & ex.Message & vbCrLf & "Kann die Formel dazu nicht finden!"
                        Protokoll.WriteErrorEntry(Meldung)
                        Return "-1"
                    End Try

                    If Mit_Kundenkonto Then
                        FeldZuweisung_Row = FBDataset.Tables("Feldzuweisungen_Anschrift_RE").Select("Feldname='ORT' and ZielTabelle='ANSCHRIFT_RE'")
                    Else
                        FeldZuweisung_Row = FBDataset.Tables("Feldzuweisungen_Anschrift_RE").Select("Feldname='ORT' and ZielTabelle='ANSCHRIFT_RE_OHNEKK'")
                    End If
                    If FeldZuweisung_Row.Length <> 1 Then
                        Meldung = "kann keine Strassenzuweisung finden - das ist für die Dublettenprüfung aber notwendig."
                        Protokoll.WriteErrorEntry("BPAdresse_Anlegen: Dublettenprüfung:" & Meldung)
                        Return "-1"
                    End If
                    DataRow = FeldZuweisung_Row(0)
                    FeldZuweisung = DataRow("Feldzuweisung")
                    If Mit_Kundenkonto = False AndAlso InStr(FeldZuweisung.ToUpper, "OXORDER.") > 0 Then
                        FeldZuweisung = FeldZuweisung.Replace("oxorder.", "oxuser.")
                    End If
                    Try
                        AdrDublette_Ort = LL.EvaluateExpression(FeldZuweisung, True)
                    Catch ex As Exception
                        Meldung = "(DubletteOrt): " & vbCrLf & ex.Message & vbCrLf & "Kann die Formel dazu nicht finden!"
                        Protokoll.WriteErrorEntry(Meldung)
                        Return "-1"
                    End Try

                    If Mit_Kundenkonto Then
                        FeldZuweisung_Row = FBDataset.Tables("Feldzuweisungen_Anschrift_RE").Select("Feldname='LAND' and ZielTabelle='ANSCHRIFT_RE'")
                    Else
                        FeldZuweisung_Row = FBDataset.Tables("Feldzuweisungen_Anschrift_RE").Select("Feldname='LAND' and ZielTabelle='ANSCHRIFT_RE_OHNEKK'")
                    End If
                    If FeldZuweisung_Row.Length <> 1 Then
                        Meldung = "kann keine Strassenzuweisung finden - das ist für die Dublettenprüfung aber notwendig."
                        Protokoll.WriteErrorEntry("BPAdresse_Anlegen: Dublettenprüfung:" & Meldung)
                        Return "-1"
                    End If
                    DataRow = FeldZuweisung_Row(0)
                    FeldZuweisung = DataRow("Feldzuweisung")
                    If Mit_Kundenkonto = False AndAlso InStr(FeldZuweisung.ToUpper, "OXORDER.") > 0 Then
                        FeldZuweisung = FeldZuweisung.Replace("oxorder.", "oxuser.")
                    End If
                    Try
                        ' The country formula result is assigned to an Integer, so a non-numeric
                        ' result throws here and is reported as "-1".
                        AdrDublette_LKZ = LL.EvaluateExpression(FeldZuweisung, True)
                    Catch ex As Exception
                        Meldung = "(DubletteOrt): " & vbCrLf & ex.Message & vbCrLf & "Kann die Formel dazu nicht finden!"
                        Protokoll.WriteErrorEntry(Meldung)
                        Return "-1"
                    End Try

                    If Mit_Kundenkonto Then
                        ' The e-mail compared against contact persons is the account's OXUSERNAME
                        ' in account mode and the order's billing e-mail otherwise.
                        AdrDublette_email = StringNOTDBNull(MySQLDataset.Tables("oxuser").Rows(0)("oxuser_OXUSERNAME_RE"), "")
                    Else
                        AdrDublette_email = StringNOTDBNull(MySQLDataset.Tables("oxuser").Rows(0)("oxorder_OXBILLEMAIL"), "")
                    End If

                    Meldung = "Dublettenprüfung mit folgenden Daten:" & vbCrLf
                    Meldung &= "PLZ: " & AdrDublette_PLZ & ", "
                    Meldung &= "Ort: " & AdrDublette_Ort & ", "
                    Meldung &= "Strasse: " & AdrDublette_Strasse & ", "
                    Meldung &= "Land: " & AdrDublette_LKZ.ToString & ", "
                    Meldung &= "email: " & AdrDublette_email
                    Protokoll.WriteEntryProcedure(Meldung, 999)

                    Try
                        ' Failures of the duplicate search are only logged. If no first candidate
                        ' is recorded, DublettenLetzte stays empty and the method goes on to
                        ' create a new address.
                        BPSpecialObjectDoublette = BPapp.GetSpecialObject(BpNT.SpecialObjects.soDoublette)
                    Catch ex As Exception
                        Protokoll.WriteErrorEntry("Fehler beim Versuch die Dubletten zu erkennen: " & ex.Message)
                    End Try

                    'Nach der Dublette gesucht:
                    Dubletten = ""
                    Try
                        ' Each candidate is recorded as "AdrNr/AnsNr", for example "10001/1" for
                        ' address 10001, Anschrift 1.
                        If BPSpecialObjectDoublette.FindFirstDoublette(AdrDublette_LKZ, AdrDublette_PLZ, AdrDublette_Ort, AdrDublette_Strasse) = True Then
                            DublettenLetzte = BPSpecialObjectDoublette.LastAdrNr & "/" & BPSpecialObjectDoublette.LastAnsNr
                        End If
                    Catch ex As Exception
                        Protokoll.WriteErrorEntry("Fehler 2 beim Versuch die Dubletten zu erkennen: " & ex.Message)
                    End Try

                    Dubletten = DublettenLetzte

                    '------------------------------------------------------------------------------------------
                    'Wenn Dubletten gefunden wurden - wird die Email des Users bei den Ansprechpartnern geprüft. 
                    'Wenn die Mail bei einem Ansprechpartner zugewiesen ist - wird die Dublette einfach übernommen!
                    If DublettenCheck_Asp_EMail_Aktiv = True AndAlso DublettenLetzte <> "" Then
                        ' The first candidate gets the e-mail check before further candidates are
                        ' searched, so an e-mail match on it ends the search at once.
                        Protokoll.WriteEntry("Bei der Adresse: " & DublettenLetzte & " wird geprüft, ob ein Ansprechpartner die Mailadresse: " & AdrDublette_email & " hat", 999)

                        'Alle Ansprechpartner zur AdrNR suchen
                        BPAnsprechpartner2.Indices.Item("AdrNrAnsNrAspNr").Select()
                        BPAnsprechpartner2.SetKey()
                        BPAnsprechpartner2.Fields.Item("AdrNr").AsString = BPSpecialObjectDoublette.LastAdrNr
                        ' With KeyFieldCount = 1, GotoKey matches on AdrNr alone and lands on that
                        ' address's first contact person. The loop then walks forward until the
                        ' address number changes or the end is reached.
                        BPAnsprechpartner2.KeyFieldCount = 1
                        If BPAnsprechpartner2.GotoKey = True Then
                            Do While BPAnsprechpartner2.Fields.Item("AdrNr").Text = BPSpecialObjectDoublette.LastAdrNr And BPAnsprechpartner2.Eof = False
                                ' Both e-mail fields are compared case-insensitively. When the
                                ' shop e-mail is empty, a contact person with an empty EMail1 or
                                ' EMail2 also counts as a match.
                                If StringNOTDBNull(BPAnsprechpartner2.Fields.Item("EMail1").Text, "").ToLower = AdrDublette_email.ToLower _
                                            Or StringNOTDBNull(BPAnsprechpartner2.Fields.Item("EMail2").Text, "").ToLower = AdrDublette_email.ToLower Then
                                    Meldung = "Es wurde eine Adressdublette bei Adresse: " & DublettenLetzte & " gefunden, die automatisch zugewiesen wurde."
                                    Protokoll.WriteEntryProcedure(Meldung, 999)
                                    ' Adopting the candidate uses the AnsNr of the matching
                                    ' contact person, not the candidate's LastAnsNr. The jump
                                    ' skips creating or updating the address and its invoice
                                    ' Anschrift.
                                    BPadrNr_Dub = BPSpecialObjectDoublette.LastAdrNr
                                    BPansNr_Dub = IntegerNotDBNull(BPAnsprechpartner2.Fields.Item("AnsNr").Value, 0)
                                    DoNotMainApp = True
                                    GoTo NUR_ASPSuche
                                End If
                                'Datensatz vor!
                                BPAnsprechpartner2.Next()
                            Loop
                        End If
                    End If

                    If DublettenLetzte <> "" Then
                        ' Further candidates are searched with country, city and street; each one
                        ' gets the same e-mail check as the first.
                        Do While BPSpecialObjectDoublette.FindNextDoublette(AdrDublette_LKZ, AdrDublette_Ort, AdrDublette_Strasse) = True
                            'weitere Dubletten zur Liste hinzufügen! 
                            DublettenLetzte = BPSpecialObjectDoublette.LastAdrNr & "/" & BPSpecialObjectDoublette.LastAnsNr
                            If DublettenLetzte = "" Then Continue Do

                            If DublettenCheck_Asp_EMail_Aktiv = True Then
                                'Alle Ansprechpartner zur AdrNR suchen
                                BPAnsprechpartner2.Indices.Item("AdrNrAnsNrAspNr").Select()
                                BPAnsprechpartner2.SetKey()
                                BPAnsprechpartner2.Fields.Item("AdrNr").AsString = BPSpecialObjectDoublette.LastAdrNr
                                BPAnsprechpartner2.KeyFieldCount = 1
                                If BPAnsprechpartner2.GotoKey = True Then
                                    Do While BPAnsprechpartner2.Fields.Item("AdrNr").Text = BPSpecialObjectDoublette.LastAdrNr And BPAnsprechpartner2.Eof = False
                                        If StringNOTDBNull(BPAnsprechpartner2.Fields.Item("EMail1").Text, "").ToLower = AdrDublette_email.ToLower _
                                            Or StringNOTDBNull(BPAnsprechpartner2.Fields.Item("EMail2").Text, "").ToLower = AdrDublette_email.ToLower Then
                                            Meldung = "Es wurde eine Adressdublette bei Adresse: " & DublettenLetzte & " gefunden, die automatisch zugewiesen wurde."
                                            Protokoll.WriteEntryProcedure(Meldung, 999)
                                            BPadrNr_Dub = BPSpecialObjectDoublette.LastAdrNr
                                            BPansNr_Dub = IntegerNotDBNull(BPAnsprechpartner2.Fields.Item("AnsNr").Value, 0)
                                            DoNotMainApp = True
                                            GoTo NUR_ASPSuche
                                        End If
                                        'Datensatz vor!
                                        BPAnsprechpartner2.Next()
                                    Loop
                                End If
                            End If

                            ' Candidates accumulate comma-separated: after "10001/1" and a next
                            ' match "10005/2" the list reads "10001/1,10005/2".
                            Dubletten = Dubletten & "," & DublettenLetzte
                        Loop

                        ' Removes a trailing comma if present before the list is logged and
                        ' stored.
                        If Right(Dubletten, 1) = "," Then Dubletten = Left(Dubletten, Dubletten.Length - 1)
                        Meldung = "Es wurden AdressDubletten gefunden: " & Dubletten
                        Protokoll.WriteEntryProcedure(Meldung, 999)

                        'Die Dubletten werden zur User-ID gespeichert.
                        If Mit_Kundenkonto Then
                            ' Firebird UPDATE OR INSERT ... MATCHING replaces any earlier
                            ' candidate list for this user ID instead of adding a second row.
                            ' Account and no-account users are keyed by different columns.
                            SQLZeile_updateOrInsert = "UPDATE or INSERT INTO USER_Dublette (oxid_user,BPAdrnr) "
                            SQLZeile_updateOrInsert &= " values ('" & Replace(OXUSERID, "'", "''") & "','" & Replace(Dubletten, "'", "''") & "') matching (oxid_user);"
                        Else
                            SQLZeile_updateOrInsert = "UPDATE or INSERT INTO USER_Dublette (oxid_user_ohneKK,BPAdrnr) "
                            SQLZeile_updateOrInsert &= " values ('" & Replace(OXUSERID, "'", "''") & "','" & Replace(Dubletten, "'", "''") & "') matching (oxid_user_ohnekk);"
                        End If

                        Call FBExecuteSQLNonQuery(SQLZeile_updateOrInsert, Nothing, "")

                        ' Nothing has been written to the BP address tables on this path; only the
                        ' candidate list was stored.
                        Return "DUBLETTE"
                    End If
                End If
            End If


            'Adresse suchen oder neu anlegen:
            BPAdressen.Indices.Item("Nr").Select()

            ' An existing customer's address must be present under the number from the contact
            ' person; if it is not, the import aborts rather than creating a second address.
            If ExistAnsprechpartner_RE = True Then
                'Hier die Adresse wiederfinden!
                BPAdressen.SetKey()
                BPAdressen_AdrNr.AsString = BPADRNR
                If BPAdressen.GotoKey Then
                Else
                    Meldung = "Rechnungsanschrift: Die Adressnummer: " & BPADRNR & " sollte es eigentlich geben - wird aber nicht gefunden."
                    Protokoll.WriteErrorEntry(Meldung)
                    Return "-1"
                End If
            Else
                BPAdressen_Append()

                ' SetupNr returns the next free address number starting from the stored parameter,
                ' and the record is posted with that number before it is saved as the new start
                ' value.
                BPADRNR = BPAdressen.SetupNr(oxuserindex)
                BPAdressen_AdrNr.Text = BPADRNR

                Meldung = "Eine neue Adressnummer ab: " & oxuserindex & " wurde gesucht - neue Nummer: " & BPADRNR
                Protokoll.WriteEntryProcedure(Meldung, 999)

                BPAdressen.Post()

                'Die neue Adressnummer eintragen - für den nächsten Kunden: 
                FBSetProgrammParameter("BPAdrNR_Neu_ab", FBProgramParameterType.STRING, BPADRNR, "APPPARAMETER", Nothing)

                'Adresse muss gefunden sein: 
                BPAdressen.Indices.Item("Nr").Select()
                ' After Post the dataset is searched again by number so the cursor sits on the new
                ' record for the Edit that follows.
                BPAdressen.SetKey()
                BPAdressen_AdrNr.AsString = BPADRNR
                BPAdressen.GotoKey()
            End If
            ' Reset before the mapping loop so a bank account is only created from values found in
            ' this run.
            ZAHLART = 0
            IBAN = ""
            BIC = ""

            'In der Schleife werden auch die IBAN und die BIC eingesammelt 
            BPAdressen.Edit()
            ' One formula row per target field. Evaluation or assignment errors are logged and the
            ' field is left unchanged, while the loop goes on with the next row.
            For Each DataRow In FBDataset.Tables("FELDZUWEISUNGEN_ADRESSE").Rows
                ' FELDNOUPDATE rows are written only when the address is newly created. For an
                ' existing customer they are skipped via the label at the end of the loop body,
                ' which acts as a Continue.
                If ExistAnsprechpartner_RE = True _
                    And DataRow("FELDNOUPDATE").ToString.ToUpper = "TRUE" Then
                    GoTo NoUpdate_RE
                End If

                FeldZuweisung = DataRow("Feldzuweisung")
                If Mit_Kundenkonto = False AndAlso InStr(FeldZuweisung.ToUpper, "OXORDER.") > 0 Then
                    FeldZuweisung = FeldZuweisung.Replace("oxorder.", "oxuser.")
                End If

                ' FELDTYP picks the conversion. Null results become False, 0, 0.0, 1 Jan 1900 or
                ' an empty string. Any unlisted type is handled as a string.
                Select Case DataRow("FELDTYP").ToString.ToUpper
                    'INTEGER, DOUBLE, DATE, DATETIME, STRING, BOOLEAN

                    Case "BOOLEAN"
                        Try
                            'Umwandeln nach 1 oder 0
                            BPAdressen.Fields.Item(DataRow("Feldname")).Value = BooleanNotDBnull(LL.EvaluateExpression(FeldZuweisung, True), False)
                        Catch ex As Exception
                            Meldung = "(" & DataRow("Feldname").ToString & ")(BOOLEAN): " & vbCrLf & ex.Message & vbCrLf & "Kann die Formel: " & DataRow("Feldzuweisung").ToString & " nicht auswerten!"
                            Protokoll.WriteErrorEntry(Meldung)
                        End Try
                    Case "INTEGER"
                        Try
                            BPAdressen.Fields.Item(DataRow("Feldname")).Value = IntegerNotDBNull(LL.EvaluateExpression(FeldZuweisung, True), 0)

                        Catch ex As Exception
                            Meldung = "(" & DataRow("Feldname").ToString & ")(INTEGER): " & vbCrLf & ex.Message & vbCrLf & "Kann die Formel: " & DataRow("Feldzuweisung").ToString & " nicht auswerten!"
                            Protokoll.WriteErrorEntry(Meldung)
                        End Try
                        'Die Zahlart wird für die Bankverbindung gemerkt. 
                        If DataRow("Feldname").ToString = "ZAHLART" Then
                            'Speichern: 
                            Try
                                ' The payment type is evaluated a second time into ZAHLART; a
                                ' value above 0 is copied into a newly created bank account below.
                                ZAHLART = IntegerNotDBNull(LL.EvaluateExpression(FeldZuweisung, True), 0)
                            Catch ex As Exception
                                Meldung = "Kann die Zahlart nicht auflösen, Feldinhalt: " & FeldZuweisung & vbCrLf & ex.Message
                                Protokoll.WriteErrorEntry(Meldung)
                            End Try
                        End If
                    Case "DOUBLE"
                        Try
                            BPAdressen.Fields.Item(DataRow("Feldname")).Value = DoubleNOTDBNull(LL.EvaluateExpression(FeldZuweisung, True), 0.0)

                        Catch ex As Exception
                            Meldung = "(" & DataRow("Feldname").ToString & ")(DOUBLE): " & vbCrLf & ex.Message & vbCrLf & "Kann die Formel: " & DataRow("Feldzuweisung").ToString & " nicht auswerten!"
                            Protokoll.WriteErrorEntry(Meldung)
                        End Try
                    Case "DATE", "DATETIME"
                        Try
                            BPAdressen.Fields.Item(DataRow("Feldname")).Value = DateNOTDBNull(LL.EvaluateExpression(FeldZuweisung, True), #1/1/1900#)
                        Catch ex As Exception
                            Meldung = "(" & DataRow("Feldname").ToString & ")(DATE,DATETIME): " & vbCrLf & ex.Message & vbCrLf & "Kann die Formel: " & DataRow("Feldzuweisung").ToString & " nicht auswerten!"
                            Protokoll.WriteErrorEntry(Meldung)
                        End Try
                    Case Else '(STRING)
                        Try
                            Feldwert = StringNOTDBNull(LL.EvaluateExpression(FeldZuweisung, True), "")
                        Catch ex As Exception
                            Meldung = "(" & DataRow("Feldname").ToString & ")(STRING): " & vbCrLf & ex.Message & vbCrLf & "Kann die Formel: " & DataRow("Feldzuweisung").ToString & " nicht auswerten!"
                            Protokoll.WriteErrorEntry(Meldung)
                            Feldwert = ""
                        End Try
                        'Suchbegriff: Umlaute, Zeichen raus.
                        If DataRow("Feldname").ToString.ToUpper = "SUCHBEG" Then
                            ' The search term is passed through BPAdresseSuchbegAnpassen before it
                            ' is stored.
                            Feldwert = BPAdresseSuchbegAnpassen(Feldwert)
                        End If
                        ' Only a Feldname spelled exactly "IBAN" is captured here. Spaces are
                        ' removed, so "AB12 3456 78" is stored and compared as "AB12345678".
                        If DataRow("Feldname").ToString = "IBAN" Then
                            Feldwert = Feldwert.Replace(" ", "").Trim
                            IBAN = Feldwert
                        End If
                        If DataRow("Feldname").ToString = "BIC" Then
                            Feldwert = Feldwert.Replace(" ", "").Trim
                            BIC = Feldwert
                        End If
                        If DataRow("Feldname").ToString = "KNR" Then
                            Feldwert = Feldwert.Replace(" ", "").Trim
                        End If

                        Try
                            BPAdressen.Fields.Item(DataRow("Feldname")).Text = Feldwert
                            Protokoll.WriteEntryProcedure("String Feld wurde angepasst: " & DataRow("Feldname").ToString & " - " & Feldwert, 10)
                        Catch ex As Exception
                            Meldung = "(" & DataRow("Feldname").ToString & ")(STRING): " & vbCrLf & ex.Message & vbCrLf & "Kann die Formel: " & DataRow("Feldzuweisung").ToString & " nicht auswerten!"
                            Protokoll.WriteErrorEntry(Meldung)
                        End Try
                End Select
NoUpdate_RE:
            Next
            ' One Post stores all mapped address fields together.
            BPAdressen.Post()


            'Die Bankverbindung anlegen, falls es die IBAN noch nicht gibt: 
            If IBAN <> "" Then
                ' Scans every bank account of the current address for an exact IBAN match; a new
                ' account is appended only when none matches, so repeated runs do not duplicate
                ' it.
                BOOLE = False
                BPAdressen_BnkVb.First()
                Do While BPAdressen_BnkVb.Eof = False
                    If StringNOTDBNull(BPAdressen_BnkVb.Fields.Item("IBAN").Text, "") = IBAN Then
                        BOOLE = True
                    End If

                    BPAdressen_BnkVb.Next()
                Loop

                If BOOLE = False Then
                    ' The parent address is put into edit mode before appending the nested bank
                    ' row. The nested row is then posted, followed by the nested dataset and the
                    ' address itself.
                    BPAdressen_Edit()
                    BPAdressen_BnkVb.Append()
                    BPAdressen_BnkVb.Fields.Item("IBAN").Text = IBAN
                    'Zahlart setzen - wenn gefunden: 
                    If ZAHLART > 0 Then
                        BPAdressen_BnkVb.Fields.Item("ZAHLART").Value = ZAHLART
                    End If
                    If BIC <> "" Then BPAdressen_BnkVb.Fields.Item("BIC").Text = BIC

                    BPAdressen_BnkVb.Post()
                    BPAdressen_BnkVb.PostNestedDataSet()
                    BPAdressen.Post()

                End If
            End If

            '***************************************************************************************************
            'Rechnungsanschrift: 

            Meldung = "Anschrift zur Rechnung wird geprüft"
            Protokoll.WriteEntryProcedure(Meldung, 999)

            ' The invoice Anschrift of an existing customer is re-located by address and Anschrift
            ' number; a missing record aborts with "-1".
            If ExistAnsprechpartner_RE Then
                BPAnschriften.Indices.Item("AdrNrAnsNr").Select()

                BPAnschriften.SetKey()

                BPAnschriften_AdrNr.AsString = BPADRNR

                BPAnschriften_AnsNr.Value = BPANSNR_NEW

                If BPAnschriften.GotoKey = True Then
                    'Adresse ist gefunden!
                Else
                    Meldung = "Rechnungsanschrift: Die Anschrift: " & BPANSNR_NEW.ToString & " zur Adressnummer: " & BPADRNR & " sollte es eigentlich geben - wird aber nicht gefunden."
                    Protokoll.WriteErrorEntry(Meldung)
                    Return "-1"
                End If
            Else
                'Neu anlegen: 
                BPANSNR_NEW = BPGetNewAnsNr(BPADRNR)
                ' BPGetNewAnsNr supplies the next Anschrift number for this address. The record is
                ' appended with its keys, posted, and then searched again so it is current for the
                ' field mapping.
                BPAnschriften_Append()
                BPAnschriften_AdrNr.Text = BPADRNR
                BPAnschriften_AnsNr.Value = BPANSNR_NEW

                'Speichern: 
                BPAnschriften.Post()

                Meldung = "Eine neue Rechnungsanschrift der Adresse: " & BPADRNR.ToUpper & " wurde angelegt mit der Anschriftnummer: " & BPANSNR_NEW.ToString
                Protokoll.WriteEntryProcedure(Meldung, 999)

                'Neu suchen
                BPAnschriften.Indices.Item("AdrNrAnsNr").Select()
                BPAnschriften.SetKey()
                BPAnschriften_AdrNr.AsString = BPADRNR
                BPAnschriften_AnsNr.Value = BPANSNR_NEW
                BPAnschriften.GotoKey()
            End If

            FeldwertLand_RE = 0
            BPAnschriften_Edit()
            ' Same mapping scheme as for the address, applied to the invoice Anschrift with the
            ' rows of Feldzuweisungen_Anschrift_RE.
            For Each DataRow In FBDataset.Tables("Feldzuweisungen_Anschrift_RE").Rows
                If ExistAnsprechpartner_RE = True _
                    And DataRow("FELDNOUPDATE").ToString.ToUpper = "TRUE" Then
                    GoTo NoUpdate_Anschrift_RE
                End If

                FeldZuweisung = DataRow("Feldzuweisung")
                If Mit_Kundenkonto = False AndAlso InStr(FeldZuweisung.ToUpper, "OXORDER.") > 0 Then
                    FeldZuweisung = FeldZuweisung.Replace("oxorder.", "oxuser.")
                End If
                Select Case DataRow("FELDTYP").ToString.ToUpper
                    'INTEGER, DOUBLE, DATE, DATETIME, STRING, BOOLEAN

                    Case "BOOLEAN"
                        Try
                            'Umwandeln nach 1 oder 0
                            BPAnschriften.Fields.Item(DataRow("Feldname")).Value = BooleanNotDBnull(LL.EvaluateExpression(FeldZuweisung, True), False)
                        Catch ex As Exception
                            Meldung = "(" & DataRow("Feldname").ToString & ")(BOOLEAN): " & vbCrLf & ex.Message & vbCrLf & "Kann die Formel: " & DataRow("Feldzuweisung").ToString & " nicht auswerten!"
                            Protokoll.WriteErrorEntry(Meldung)
                        End Try
                    Case "INTEGER"
                        Try
                            BPAnschriften.Fields.Item(DataRow("Feldname")).Value = IntegerNotDBNull(LL.EvaluateExpression(FeldZuweisung, True), 0)
                        Catch ex As Exception
                            Meldung = "(" & DataRow("Feldname").ToString & ")(INTEGER): " & vbCrLf & ex.Message & vbCrLf & "Kann die Formel: " & DataRow("Feldzuweisung").ToString & " nicht auswerten!"
                            Protokoll.WriteErrorEntry(Meldung)
                        End Try
                        ' The evaluated LAND value is also remembered so it can be written once
                        ' more after the other fields are posted.
                        If DataRow("Feldname").ToString.ToUpper = "LAND" Then
                            'Speichern: 
                            Try
                                FeldwertLand_RE = IntegerNotDBNull(LL.EvaluateExpression(FeldZuweisung, True), 0)
                            Catch ex As Exception
                                Meldung = "Kann das Land nicht auflösen, Feldinhalt: " & FeldZuweisung & vbCrLf & ex.Message
                                Protokoll.WriteErrorEntry(Meldung)
                            End Try
                        End If
                    Case "DOUBLE"
                        Try
                            BPAnschriften.Fields.Item(DataRow("Feldname")).Value = DoubleNOTDBNull(LL.EvaluateExpression(FeldZuweisung, True), 0.0)

                        Catch ex As Exception
                            Meldung = "(" & DataRow("Feldname").ToString & ")(DOUBLE): " & vbCrLf & ex.Message & vbCrLf & "Kann die Formel: " & DataRow("Feldzuweisung").ToString & " nicht auswerten!"
                            Protokoll.WriteErrorEntry(Meldung)
                        End Try
                    Case "DATE", "DATETIME"
                        Try
                            BPAnschriften.Fields.Item(DataRow("Feldname")).Value = DateNOTDBNull(LL.EvaluateExpression(FeldZuweisung, True), #1/1/1900#)
                        Catch ex As Exception
                            Meldung = "(" & DataRow("Feldname").ToString & ")(DATE,DATETIME): " & vbCrLf & ex.Message & vbCrLf & "Kann die Formel: " & DataRow("Feldzuweisung").ToString & " nicht auswerten!"
                            Protokoll.WriteErrorEntry(Meldung)
                        End Try
                    Case Else '(STRING)
                        Try
                            Feldwert = StringNOTDBNull(LL.EvaluateExpression(FeldZuweisung, True), "")
                            BPAnschriften.Fields.Item(DataRow("Feldname")).Text = Feldwert
                        Catch ex As Exception
                            Meldung = "(" & DataRow("Feldname").ToString & ")(STRING): " & vbCrLf & ex.Message & vbCrLf & "Kann die Formel: " & DataRow("Feldzuweisung").ToString & " nicht auswerten!"
                            Protokoll.WriteErrorEntry(Meldung)
                        End Try
                End Select
NoUpdate_Anschrift_RE:
            Next
            BPAnschriften.Post()

            ' The country is written again in its own Edit/Post only when the formula gave a
            ' non-zero value.
            If FeldwertLand_RE <> 0 Then
                BPAnschriften.Edit()
                BPAnschriften.Fields.Item("Land").Value = FeldwertLand_RE
                BPAnschriften.Post()
            End If
        End If

' Reached by falling through from the address part, or by the jump after an e-mail duplicate
' match.
NUR_ASPSuche:
        ' On the duplicate path the target address and invoice Anschrift come from the parameters,
        ' which either the caller or the e-mail match has set.
        If DoNotMainApp Then
            BPADRNR = BPadrNr_Dub
            BPANSNR_NEW = BPansNr_Dub
        End If

        'Rechnungsanschrift: Ansprechpartner prüfen: 
        Meldung = "Ansprechpartner zur Rechnungsanschrift wird geprüft:" & BPADRNR & " / " & BPANSNR_NEW.ToString
        Protokoll.WriteEntryProcedure(Meldung, 999)

        If DoNotMainApp Then
            'Hier nur noch die ASP Suche. 
            Protokoll.WriteEntryProcedure("Nur ASP Prüfung: es wird nach dem Ansprechpartner mit der UserID: " & OXUSERID.ToString & " gesucht.", 999)
            ' On the duplicate path the customer may already have a contact person there. When it
            ' is found by shop ID, its numbers replace the given ones; otherwise a new contact
            ' person is created under the given address and Anschrift.
            ExistAnsprechpartner_RE = False
            BPAnsprechpartner.First()
            'Index selektieren, Schlüsselfeldwerte setzen und nach der OXID des Kunden suchen: 
            BPAnsprechpartner.Indices.Item(IndexOXID_Rechnungsanschrift).Select()

            BPAnsprechpartner.SetKey()
            BPAnsprechpartner.Fields.Item(ASPFeldname_For_OXID_RE_Anschrift).AsString = OXUSERID

            If BPAnsprechpartner.GotoKey = True Then
                'Adresse gefunden: 
                ExistAnsprechpartner_RE = True
                BPADRNR = BPAnsprechpartner_AdrNr.Text
                BPANSNR_NEW = BPAnsprechpartner_AnsNr.Value
                BPASPNR_NEW = BPAnsprechpartner_AspNr.Value
                Protokoll.WriteEntryProcedure("Dublettenprüfung Ansprechpartner - die UserID wurde gefunden (" & BPADRNR.ToString & "/" & BPANSNR_NEW.ToString & "/" & BPASPNR_NEW.ToString & ") hier wird nur noch angepasst.", 999)
            Else
                'Adresse nicht gefunden:
                Protokoll.WriteEntryProcedure("Dublettenprüfung: Die User-ID wurde nicht gefunden - der Ansprechpartner wird neu angelegt.", 999)
            End If

        End If

        ' An existing invoice contact person is re-located by its full three-part key so the
        ' following Edit works on that exact record.
        If ExistAnsprechpartner_RE = True Then
            'Hier den Ansprechpartner wiederfinden!
            BPAnsprechpartner.Indices.Item("AdrNrAnsNrAspNr").Select()
            BPAnsprechpartner.SetKey()
            BPAnsprechpartner_AdrNr.AsString = BPADRNR
            BPAnsprechpartner_AnsNr.Value = BPANSNR_NEW
            BPAnsprechpartner_AspNr.Value = BPASPNR_NEW
            If BPAnsprechpartner.GotoKey = True Then
                'alles ist OK!
            Else
                Meldung = "Rechnungsansprechpartner: Den Ansprechpartner: " & BPASPNR_NEW.ToString & " zur Anschrift: " & BPANSNR_NEW.ToString & " zur Adressnummer: " & BPADRNR & " sollte es eigentlich geben - wird aber nicht gefunden."
                Protokoll.WriteErrorEntry(Meldung)
                Return "-1"
            End If

            'Dann lieber anlegen: 
        Else
            'Bei ASP anlegen: 
            BPASPNR_NEW = BPGetNewAspNr(BPADRNR, BPANSNR_NEW)

            ' BPGetNewAspNr gives the next contact number within the Anschrift. Storing the shop
            ' user ID in the configured field is what lets the GotoKey lookups find this customer
            ' on the next run.
            BPAnsprechpartner_Append()
            BPAnsprechpartner_AdrNr.Text = BPADRNR
            BPAnsprechpartner_AnsNr.Value = BPANSNR_NEW
            BPAnsprechpartner_AspNr.Value = BPASPNR_NEW
            'Die OXID des Kunden eintragen, damit man ihn wiederfindet!
            BPAnsprechpartner.Fields.Item(ASPFeldname_For_OXID_RE_Anschrift).Text = OXID_USER_BPADRNR
            BPAnsprechpartner.Post()

            Meldung = "Ein neuer Ansprechpartner: " & BPASPNR_NEW.ToString & " der Rechnungssanschrift: " & BPADRNR.ToUpper & " wurde angelegt."
            Protokoll.WriteEntryProcedure(Meldung, 999)

            'Index neu setzen und Aufruf: 
            BPAnsprechpartner.Indices.Item("AdrNrAnsNrAspNr").Select()
            BPAnsprechpartner.SetKey()
            BPAnsprechpartner_AdrNr.AsString = BPADRNR
            BPAnsprechpartner_AnsNr.Value = BPANSNR_NEW
            BPAnsprechpartner_AspNr.Value = BPASPNR_NEW
            BPAnsprechpartner.GotoKey()
        End If

        'Zusatzfelder pflegen: 
        BPAnsprechpartner_Edit()
        ' Same mapping scheme for the invoice contact person. Here the FELDNOUPDATE skip depends
        ' on whether this contact person existed.
        For Each DataRow In FBDataset.Tables("Feldzuweisungen_Ansprechpartner_RE").Rows
            If ExistAnsprechpartner_RE = True _
                And DataRow("FELDNOUPDATE").ToString.ToUpper = "TRUE" Then
                GoTo NoUpdate_Ansprechpartner_RE
            End If

            FeldZuweisung = DataRow("Feldzuweisung")
            If Mit_Kundenkonto = False AndAlso InStr(FeldZuweisung.ToUpper, "OXORDER.") > 0 Then
                FeldZuweisung = FeldZuweisung.Replace("oxorder.", "oxuser.")
            End If
            Select Case DataRow("FELDTYP").ToString.ToUpper
                'INTEGER, DOUBLE, DATE, DATETIME, STRING, BOOLEAN

                Case "BOOLEAN"
                    Try
                        'Umwandeln nach 1 oder 0
                        BPAnsprechpartner.Fields.Item(DataRow("Feldname")).Value = BooleanNotDBnull(LL.EvaluateExpression(FeldZuweisung, True), False)
                    Catch ex As Exception
                        Meldung = "(" & DataRow("Feldname").ToString & ")(BOOLEAN): " & vbCrLf & ex.Message & vbCrLf & "Kann die Formel: " & DataRow("Feldzuweisung").ToString & " nicht auswerten!"
                        Protokoll.WriteErrorEntry(Meldung)
                    End Try
                Case "INTEGER"
                    Try
                        BPAnsprechpartner.Fields.Item(DataRow("Feldname")).Value = IntegerNotDBNull(LL.EvaluateExpression(FeldZuweisung, True), 0)
                    Catch ex As Exception
                        Meldung = "(" & DataRow("Feldname").ToString & ")(INTEGER): " & vbCrLf & ex.Message & vbCrLf & "Kann die Formel: " & DataRow("Feldzuweisung").ToString & " nicht auswerten!"
                        Protokoll.WriteErrorEntry(Meldung)
                    End Try
                Case "DOUBLE"
                    Try
                        BPAnsprechpartner.Fields.Item(DataRow("Feldname")).Value = DoubleNOTDBNull(LL.EvaluateExpression(FeldZuweisung, True), 0.0)

                    Catch ex As Exception
                        Meldung = "(" & DataRow("Feldname").ToString & ")(DOUBLE): " & vbCrLf & ex.Message & vbCrLf & "Kann die Formel: " & DataRow("Feldzuweisung").ToString & " nicht auswerten!"
                        Protokoll.WriteErrorEntry(Meldung)
                    End Try
                Case "DATE", "DATETIME"
                    Try
                        BPAnsprechpartner.Fields.Item(DataRow("Feldname")).Value = DateNOTDBNull(LL.EvaluateExpression(FeldZuweisung, True), #1/1/1900#)
                    Catch ex As Exception
                        Meldung = "(" & DataRow("Feldname").ToString & ")(DATE,DATETIME): " & vbCrLf & ex.Message & vbCrLf & "Kann die Formel: " & DataRow("Feldzuweisung").ToString & " nicht auswerten!"
                        Protokoll.WriteErrorEntry(Meldung)
                    End Try
                Case Else '(STRING)
                    Try
                        BPAnsprechpartner.Fields.Item(DataRow("Feldname")).Text = StringNOTDBNull(LL.EvaluateExpression(FeldZuweisung, True), "")
                    Catch ex As Exception
                        Meldung = "(" & DataRow("Feldname").ToString & ")(STRING): " & vbCrLf & ex.Message & vbCrLf & "Kann die Formel: " & DataRow("Feldzuweisung").ToString & " nicht auswerten!"
                        Protokoll.WriteErrorEntry(Meldung)
                    End Try
            End Select
NoUpdate_Ansprechpartner_RE:
        Next
        BPAnsprechpartner.Post()

        '***************************************************************************************************
        'Lieferanschrift: 
        Meldung = "Lieferanschrift wird geprüft"
        Protokoll.WriteEntryProcedure(Meldung, 999)

        ExistAnsprechpartner_LI = False

        ' A separate delivery address exists with an account when the joined oxaddress row has an
        ' OXID. Without an account it exists when the order has a delivery postcode, and the user
        ' ID then doubles as its key.
        If Mit_Kundenkonto Then
            'Adresse zum User suchen: 
            Lieferanschrift = StringNOTDBNull(MySQLDataset.Tables("oxuser").Rows(0).Item("oxaddress_OXID_LI"), "")
        Else
            If StringNOTDBNull(MySQLDataset.Tables("oxuser").Rows(0).Item("oxorder_OXDELZIP"), "") = "" Then
                Lieferanschrift = ""
                Meldung = "Keine separate Lieferanschrift gefunden bei der Adresse ohne Kundenkonto."
            Else
                'Separate Anschrift
                Lieferanschrift = OXUSERID
            End If
        End If

        ' Without a separate delivery address, BPANSNR_LI equals the invoice Anschrift, so both
        ' standard flags end up on the same record and the delivery contact steps are skipped.
        If Lieferanschrift = "" Then
            ExistAnsprechpartner_LI = False
            BPANSNR_LI = BPANSNR_NEW
            Meldung = "Adresse im Shop hat keine separate Lieferanschrift"
            Protokoll.WriteEntryProcedure(Meldung, 999)
        Else
            'Prüfung, ob diese Lieferanschrift bereits zur Adresse angelegt wurde: 
            Meldung = "Separate Lieferanschrift gefunden"
            Protokoll.WriteEntryProcedure(Meldung, 999)

            ' The delivery contact person is looked up by the stored delivery key through the
            ' delivery index selected above.
            BPAnsprechpartner.Indices.Item(IndexOXID_Lieferanschrift).Select()
            BPAnsprechpartner.SetKey()
            BPAnsprechpartner.Fields.Item(ASPFeldname_For_OXID_LI_Anschrift).AsString = Lieferanschrift

            If BPAnsprechpartner.GotoKey = True Then
                'Adresse gefunden: 
                ExistAnsprechpartner_LI = True
                ' BPADRNR is replaced by the address number of the found delivery contact person;
                ' all following steps, including the standard flags and the return value, use this
                ' number.
                BPADRNR = BPAnsprechpartner_AdrNr.Text
                BPANSNR_LI = BPAnsprechpartner_AnsNr.Value
                BPASPNR_LI = BPAnsprechpartner_AspNr.Value

                'Anschrift suchen:
                BPAnschriften.Indices.Item("AdrNrAnsNr").Select()

                BPAnschriften.SetKey()

                BPAnschriften_AdrNr.AsString = BPADRNR

                BPAnschriften_AnsNr.Value = BPANSNR_LI

                If BPAnschriften.GotoKey() = False Then
                    Meldung = "Lieferanschrift: Die Anschrift: " & BPANSNR_LI.ToString & " zur Adressnummer: " & BPADRNR & " sollte es eigentlich geben - wird aber nicht gefunden."
                    Protokoll.WriteErrorEntry(Meldung)
                    Return "-1"
                End If

                Meldung = "Lieferanprechpartner: Die OXID wurde beim Ansprechpartner gefunden - die Adresse wird nur verändert:" & BPADRNR & " - " & BPANSNR_LI.ToString & " - " & BPASPNR_LI.ToString
                Protokoll.WriteEntryProcedure(Meldung, 999)
            Else
                'Neue Anschrift anlegen: 
                BPANSNR_LI = BPGetNewAnsNr(BPADRNR)
                ' A new delivery Anschrift is added to the current address with the next free
                ' Anschrift number, posted, and searched again so it is current for the mapping
                ' loop.
                BPAnschriften_Append()
                BPAnschriften_AdrNr.Text = BPADRNR
                BPAnschriften_AnsNr.Value = BPANSNR_LI

                'Speichern: 
                BPAnschriften.Post()

                Meldung = "Eine neue Lieferanschrift der Adresse: " & BPADRNR.ToUpper & " wurde angelegt mit der Anschriftnummer: " & BPANSNR_LI.ToString
                Protokoll.WriteEntryProcedure(Meldung, 999)

                'Neu suchen
                BPAnschriften.Indices.Item("AdrNrAnsNr").Select()
                BPAnschriften.SetKey()
                BPAnschriften_AdrNr.AsString = BPADRNR
                BPAnschriften_AnsNr.Value = BPANSNR_LI
                BPAnschriften.GotoKey()
            End If

            FeldwertLand_LI = 0

            BPAnschriften_Edit()
            ' Same mapping scheme applied to the delivery Anschrift, skipping FELDNOUPDATE rows
            ' when the delivery contact person already existed.
            For Each DataRow In FBDataset.Tables("Feldzuweisungen_Anschrift_LI").Rows
                If ExistAnsprechpartner_LI = True _
                    And DataRow("FELDNOUPDATE").ToString.ToUpper = "TRUE" Then
                    GoTo NoUpdate_Anschrift_LI
                End If

                FeldZuweisung = DataRow("Feldzuweisung")
                If Mit_Kundenkonto = False AndAlso InStr(FeldZuweisung.ToUpper, "OXORDER.") > 0 Then
                    FeldZuweisung = FeldZuweisung.Replace("oxorder.", "oxuser.")
                End If
                Select Case DataRow("FELDTYP").ToString.ToUpper
                    'INTEGER, DOUBLE, DATE, DATETIME, STRING, BOOLEAN

                    Case "BOOLEAN"
                        Try
                            'Umwandeln nach 1 oder 0
                            BPAnschriften.Fields.Item(DataRow("Feldname")).Value = BooleanNotDBnull(LL.EvaluateExpression(FeldZuweisung, True), False)
                        Catch ex As Exception
                            Meldung = "(" & DataRow("Feldname").ToString & ")(BOOLEAN): " & vbCrLf & ex.Message & vbCrLf & "Kann die Formel: " & DataRow("Feldzuweisung").ToString & " nicht auswerten!"
                            Protokoll.WriteErrorEntry(Meldung)
                        End Try
                    Case "INTEGER"
                        Try
                            BPAnschriften.Fields.Item(DataRow("Feldname")).Value = IntegerNotDBNull(LL.EvaluateExpression(FeldZuweisung, True), 0)

                        Catch ex As Exception
                            Meldung = "(" & DataRow("Feldname").ToString & ")(INTEGER): " & vbCrLf & ex.Message & vbCrLf & "Kann die Formel: " & DataRow("Feldzuweisung").ToString & " nicht auswerten!"
                            Protokoll.WriteErrorEntry(Meldung)
                        End Try

                        If DataRow("Feldname").ToString.ToUpper = "LAND" Then
                            'Speichern: 
                            Try
                                FeldwertLand_LI = IntegerNotDBNull(LL.EvaluateExpression(FeldZuweisung, True), 0)
                            Catch ex As Exception
                                Meldung = "Kann das Land nicht auflösen, Feldinhalt: " & FeldZuweisung & vbCrLf & ex.Message
                                Protokoll.WriteErrorEntry(Meldung)
                            End Try
                        End If
                    Case "DOUBLE"
                        Try
                            BPAnschriften.Fields.Item(DataRow("Feldname")).Value = DoubleNOTDBNull(LL.EvaluateExpression(FeldZuweisung, True), 0.0)

                        Catch ex As Exception
                            Meldung = "(" & DataRow("Feldname").ToString & ")(DOUBLE): " & vbCrLf & ex.Message & vbCrLf & "Kann die Formel: " & DataRow("Feldzuweisung").ToString & " nicht auswerten!"
                            Protokoll.WriteErrorEntry(Meldung)
                        End Try
                    Case "DATE", "DATETIME"
                        Try
                            BPAnschriften.Fields.Item(DataRow("Feldname")).Value = DateNOTDBNull(LL.EvaluateExpression(FeldZuweisung, True), #1/1/1900#)
                        Catch ex As Exception
                            Meldung = "(" & DataRow("Feldname").ToString & ")(DATE,DATETIME): " & vbCrLf & ex.Message & vbCrLf & "Kann die Formel: " & DataRow("Feldzuweisung").ToString & " nicht auswerten!"
                            Protokoll.WriteErrorEntry(Meldung)
                        End Try
                    Case Else '(STRING)
                        Try
                            BPAnschriften.Fields.Item(DataRow("Feldname")).Text = StringNOTDBNull(LL.EvaluateExpression(FeldZuweisung, True), "")
                        Catch ex As Exception
                            Meldung = "(" & DataRow("Feldname").ToString & ")(STRING): " & vbCrLf & ex.Message & vbCrLf & "Kann die Formel: " & DataRow("Feldzuweisung").ToString & " nicht auswerten!"
                            Protokoll.WriteErrorEntry(Meldung)
                        End Try
                End Select
NoUpdate_Anschrift_LI:
            Next
            BPAnschriften.Post()

            ' As for the invoice Anschrift, a non-zero LAND value is written again after the main
            ' Post.
            If FeldwertLand_LI <> 0 Then
                BPAnschriften.Edit()
                BPAnschriften.Fields.Item("Land").Value = FeldwertLand_LI
                BPAnschriften.Post()
            End If

            '***************************************************************
            '*** Ansprechpartner zur Lieferanschrift: 
            Meldung = "Ansprechpartner zur Lieferadresse wird geprüft"
            Protokoll.WriteEntryProcedure(Meldung, 999)

            ' An existing delivery contact person must still be present under its three-part key;
            ' otherwise the import aborts with "-1".
            If ExistAnsprechpartner_LI Then
                'Hier den Ansprechpartner wiederfinden!
                BPAnsprechpartner.Indices.Item("AdrNrAnsNrAspNr").Select()
                BPAnsprechpartner.SetKey()
                BPAnsprechpartner_AdrNr.AsString = BPADRNR
                BPAnsprechpartner_AnsNr.Value = BPANSNR_LI
                BPAnsprechpartner_AspNr.Value = BPASPNR_LI
                If BPAnsprechpartner.GotoKey = True Then
                    'alles ist OK!
                Else
                    Meldung = "Lieferansprechpartner: Den Ansprechpartner: " & BPASPNR_LI.ToString & " zur Anschrift: " & BPANSNR_LI.ToString & " zur Adressnummer: " & BPADRNR & " sollte es eigentlich geben - wird aber nicht gefunden."
                    Protokoll.WriteErrorEntry(Meldung)
                    Return "-1"
                End If

                'Dann lieber anlegen: 
            Else
                'Bei ASP anlegen: 
                BPASPNR_LI = BPGetNewAspNr(BPADRNR, BPANSNR_LI)

                ' The new delivery contact person stores the delivery key in its configured field
                ' so the lookup above finds it next time.
                BPAnsprechpartner_Append()
                BPAnsprechpartner_AdrNr.Text = BPADRNR
                BPAnsprechpartner_AnsNr.Value = BPANSNR_LI
                BPAnsprechpartner_AspNr.Value = BPASPNR_LI
                'Die OXID der Lieferanschrift eintragen, damit man sie wiederfindet!
                BPAnsprechpartner.Fields.Item(ASPFeldname_For_OXID_LI_Anschrift).Text = Lieferanschrift
                BPAnsprechpartner.Post()

                Meldung = "Ein neuer Ansprechpartner: " & BPASPNR_LI.ToString & " der Lieferanschrift: " & BPADRNR.ToUpper & " wurde angelegt."
                Protokoll.WriteEntryProcedure(Meldung, 999)

                'Index neu setzen und Aufruf: 
                BPAnsprechpartner.Indices.Item("AdrNrAnsNrAspNr").Select()
                BPAnsprechpartner.SetKey()
                BPAnsprechpartner_AdrNr.AsString = BPADRNR
                BPAnsprechpartner_AnsNr.Value = BPANSNR_LI
                BPAnsprechpartner_AspNr.Value = BPASPNR_LI
                BPAnsprechpartner.GotoKey()
            End If

            'Zusatzfelder pflegen: 
            BPAnsprechpartner_Edit()
            ' Same mapping scheme for the delivery contact person with the rows of
            ' Feldzuweisungen_Ansprechpartner_LI.
            For Each DataRow In FBDataset.Tables("Feldzuweisungen_Ansprechpartner_LI").Rows
                If ExistAnsprechpartner_LI = True _
                    And DataRow("FELDNOUPDATE").ToString.ToUpper = "TRUE" Then
                    GoTo NoUpdate_Ansprechpartner_LI
                End If

                FeldZuweisung = DataRow("Feldzuweisung")
                If Mit_Kundenkonto = False AndAlso InStr(FeldZuweisung.ToUpper, "OXORDER.") > 0 Then
                    FeldZuweisung = FeldZuweisung.Replace("oxorder.", "oxuser.")
                End If
                Select Case DataRow("FELDTYP").ToString.ToUpper
                    'INTEGER, DOUBLE, DATE, DATETIME, STRING, BOOLEAN

                    Case "BOOLEAN"
                        Try
                            'Umwandeln nach 1 oder 0
                            BPAnsprechpartner.Fields.Item(DataRow("Feldname")).Value = BooleanNotDBnull(LL.EvaluateExpression(FeldZuweisung, True), False)
                        Catch ex As Exception
                            Meldung = "(" & DataRow("Feldname").ToString & ")(BOOLEAN): " & vbCrLf & ex.Message & vbCrLf & "Kann die Formel: " & DataRow("Feldzuweisung").ToString & " nicht auswerten!"
                            Protokoll.WriteErrorEntry(Meldung)
                        End Try
                    Case "INTEGER"
                        Try
                            BPAnsprechpartner.Fields.Item(DataRow("Feldname")).Value = IntegerNotDBNull(LL.EvaluateExpression(FeldZuweisung, True), 0)
                        Catch ex As Exception
                            Meldung = "(" & DataRow("Feldname").ToString & ")(INTEGER): " & vbCrLf & ex.Message & vbCrLf & "Kann die Formel: " & DataRow("Feldzuweisung").ToString & " nicht auswerten!"
                            Protokoll.WriteErrorEntry(Meldung)
                        End Try
                    Case "DOUBLE"
                        Try
                            BPAnsprechpartner.Fields.Item(DataRow("Feldname")).Value = DoubleNOTDBNull(LL.EvaluateExpression(FeldZuweisung, True), 0.0)

                        Catch ex As Exception
                            Meldung = "(" & DataRow("Feldname").ToString & ")(DOUBLE): " & vbCrLf & ex.Message & vbCrLf & "Kann die Formel: " & DataRow("Feldzuweisung").ToString & " nicht auswerten!"
                            Protokoll.WriteErrorEntry(Meldung)
                        End Try
                    Case "DATE", "DATETIME"
                        Try
                            BPAnsprechpartner.Fields.Item(DataRow("Feldname")).Value = DateNOTDBNull(LL.EvaluateExpression(FeldZuweisung, True), #1/1/1900#)
                        Catch ex As Exception
                            Meldung = "(" & DataRow("Feldname").ToString & ")(DATE,DATETIME): " & vbCrLf & ex.Message & vbCrLf & "Kann die Formel: " & DataRow("Feldzuweisung").ToString & " nicht auswerten!"
                            Protokoll.WriteErrorEntry(Meldung)
                        End Try
                    Case Else '(STRING)
                        Try
                            BPAnsprechpartner.Fields.Item(DataRow("Feldname")).Text = StringNOTDBNull(LL.EvaluateExpression(FeldZuweisung, True), "")
                        Catch ex As Exception
                            Meldung = "(" & DataRow("Feldname").ToString & ")(STRING): " & vbCrLf & ex.Message & vbCrLf & "Kann die Formel: " & DataRow("Feldzuweisung").ToString & " nicht auswerten!"
                            Protokoll.WriteErrorEntry(Meldung)
                        End Try
                End Select
NoUpdate_Ansprechpartner_LI:
            Next
            BPAnsprechpartner.Post()
        End If

        'Standard Rechnungsanschrift/Lieferanschrift pflegen:
        Meldung = "Standard Rechnungs- und Lieferadresse wird gesetzt (" & BPADRNR & ":" & BPANSNR_NEW.ToString & "/" & BPANSNR_LI.ToString & ")"
        Protokoll.WriteEntryProcedure(Meldung, 999)

        'Setzen und Suchen
        BPAdressen.First()
        'Verwendete indizes selektieren: 
        BPAdressen.Indices.Item("Nr").Select()

        'Schlüsselfeldwerte übergeben: 
        BPAdressen.SetKey()
        ' The standard-flag steps work on the address in BPADRNR, which at this point may come
        ' from the delivery lookup.
        BPAdressen_AdrNr.AsString = BPADRNR

        ' A missing address is only logged; the flags are not set, but the method still returns
        ' BPADRNR.
        If BPAdressen.GotoKey() = False Then
            Meldung = "Da stimmt was nicht - es wurde die Adresse: " & BPADRNR & " gesucht aber nicht gefunden..."
            Protokoll.WriteErrorEntry(Meldung)
        Else
            'Adresse finden, den Wert anpassen, Post: 
            BPAdressen_Edit()
            ' The address records which Anschrift numbers are its standard invoice and delivery
            ' addresses.
            BPAdressen.Fields.Item("ReAnsNr").Value = BPANSNR_NEW
            BPAdressen.Fields.Item("LiAnsNr").Value = BPANSNR_LI
            BPAdressen.Post()

            Meldung = "Haken für Standard Rechnungs- und Lieferanschrift wird bei der Anschrift gesetzt."
            Protokoll.WriteEntryProcedure(Meldung, 999)
            'Jetzt die Kennzeichen der Anschriften:
            BPAnschriften.First()
            'Verwendete indizes selektieren: 
            BPAnschriften.Indices.Item("AdrNrAnsNr").Select()
            'Schlüsselfeldwerte übergeben: 
            BPAnschriften.SetKey()
            BPAnschriften_AdrNr.AsString = BPADRNR
            ' Matching on AdrNr alone walks every Anschrift of the address. For example, with
            ' Anschriften 1, 2 and 3, invoice 1 and delivery 3, StdReKz becomes True, False, False
            ' and StdLiKz False, False, True.
            BPAnschriften.KeyFieldCount = 1

            If BPAnschriften.GotoKey() = False Then
                Meldung = "Rechnungsanschrift setzen: Da stimmt was nicht - es wurde die Adresse: " & BPADRNR & " gesucht aber nicht gefunden..."
                Protokoll.WriteErrorEntry(Meldung)
                ' This and the later early returns give back the address number, not "-1", even
                ' though the remaining flags were not updated.
                Return BPADRNR
            End If

            'Solange durchlaufen, bis alle Anschriften der Adresse abgedeckt sind. 
            Do While BPAnschriften_AdrNr.Text = BPADRNR And BPAnschriften.Eof = False
                BPAnschriften_Edit()

                If IntegerNotDBNull(BPAnschriften_AnsNr.Value, 0) = BPANSNR_NEW Then
                    BPAnschriften.Fields.Item("StdReKz").Value = True
                Else
                    BPAnschriften.Fields.Item("StdReKz").Value = False
                End If

                If IntegerNotDBNull(BPAnschriften_AnsNr.Value, 0) = BPANSNR_LI Then
                    BPAnschriften.Fields.Item("StdLiKz").Value = True
                Else
                    BPAnschriften.Fields.Item("StdLiKz").Value = False
                End If
                BPAnschriften.Post()

                'Jetzt den nächsten Datensatz: 
                BPAnschriften.Next()
            Loop

            'Standardansprechpartner:
            Meldung = "Standard Rechnungsansprechpartner wird gesetzt (BPADRNR:" & BPADRNR & "/" & BPANSNR_NEW.ToString & "/" & BPASPNR_NEW.ToString & ")"
            Protokoll.WriteEntryProcedure(Meldung, 999)
            'Setzen und Suchen
            BPAnsprechpartner.First()
            'Verwendete indizes selektieren: 
            BPAnsprechpartner.Indices.Item("AdrNrAnsNrAspNr").Select()
            'Schlüsselfeldwerte übergeben: 
            BPAnsprechpartner.SetKey()
            BPAnsprechpartner_AdrNr.AsString = BPADRNR
            BPAnsprechpartner_AnsNr.Value = BPANSNR_NEW
            ' Matching on address and Anschrift walks every contact person of the invoice
            ' Anschrift. The loop sets StdKz only on BPASPNR_NEW and clears it on the others.
            BPAnsprechpartner.KeyFieldCount = 2

            If BPAnsprechpartner.GotoKey() = False Then
                Meldung = "Rechnungsansprechpartner setzen: Da stimmt was nicht - es wurde die Adresse: " & BPADRNR & " mit der Anschrift: " & BPANSNR_NEW.ToString & " gesucht aber nicht gefunden..."
                Protokoll.WriteErrorEntry(Meldung)
                Return BPADRNR
            End If

            'Solange durchlaufen, bis alle Ansprechpartner der Anschrift abgedeckt sind. 
            Do While BPAnsprechpartner_AdrNr.Text = BPADRNR And CInt(BPAnsprechpartner_AnsNr.Value) = BPANSNR_NEW And BPAnsprechpartner.Eof = False
                BPAnsprechpartner_Edit()

                If IntegerNotDBNull(BPAnsprechpartner_AspNr.Value, 0) = BPASPNR_NEW Then
                    BPAnsprechpartner.Fields.Item("StdKz").Value = True
                Else
                    BPAnsprechpartner.Fields.Item("StdKz").Value = False
                End If
                BPAnsprechpartner.Post()
                'Jetzt den nächsten Datensatz: 
                BPAnsprechpartner.Next()
            Loop

            ' When delivery and invoice share one Anschrift, its contact flags were already set
            ' above and this pass is skipped.
            If BPANSNR_NEW <> BPANSNR_LI Then

                Meldung = "Standard Lieferansprechpartner wird gesetzt(BPADRNR:" & BPADRNR & "/" & BPANSNR_LI.ToString & "/" & BPASPNR_LI.ToString & ")"""
                Protokoll.WriteEntryProcedure(Meldung, 999)
                'Setzen und Suchen
                BPAnsprechpartner.First()
                'Verwendete indizes selektieren: 
                BPAnsprechpartner.Indices.Item("AdrNrAnsNrAspNr").Select()
                'Schlüsselfeldwerte übergeben: 
                BPAnsprechpartner.SetKey()
                BPAnsprechpartner_AdrNr.AsString = BPADRNR
                BPAnsprechpartner_AnsNr.Value = BPANSNR_LI
                BPAnsprechpartner.KeyFieldCount = 2

                If BPAnsprechpartner.GotoKey() = False Then
                    Meldung = "Lieferansprechpartner setzen: Da stimmt was nicht - es wurde die Adresse: " & BPADRNR & " mit der Anschrift: " & BPANSNR_LI.ToString & " gesucht aber nicht gefunden..."
                    Protokoll.WriteErrorEntry(Meldung)
                    Return BPADRNR
                End If

                Do While BPAnsprechpartner_AdrNr.Text = BPADRNR And CInt(BPAnsprechpartner_AnsNr.Value) = BPANSNR_LI And BPAnsprechpartner.Eof = False
                    BPAnsprechpartner_Edit()

                    If IntegerNotDBNull(BPAnsprechpartner_AspNr.Value, 0) = BPASPNR_LI Then
                        BPAnsprechpartner.Fields.Item("StdKz").Value = True
                    Else
                        BPAnsprechpartner.Fields.Item("StdKz").Value = False
                    End If
                    BPAnsprechpartner.Post()
                    'Jetzt den nächsten Datensatz: 
                    BPAnsprechpartner.Next()
                Loop
            End If

            'Den Ansprechpartner bei der Rechnungsanschrift eintragen:
            Try
                BPAnschriften.First()
                BPAnschriften.Indices.Item("AdrNrAnsNr").Select()
                'Schlüsselfeldwerte übergeben: 
                BPAnschriften.SetKey()
                BPAnschriften_AdrNr.AsString = BPADRNR
                ' The standard contact number is also stored on the invoice Anschrift. An error
                ' here is logged and does not change the return value.
                BPAnschriften_AnsNr.AsInteger = BPANSNR_NEW
                If BPAnschriften.GotoKey() Then
                    BPAnschriften.Edit()
                    BPAnschriften.Fields.Item("AspNr").Value = BPASPNR_NEW
                    BPAnschriften.Post()
                End If
            Catch ex As Exception
                Meldung = "Fehler beim Versuch bei der Adresse: " & BPADRNR & " bei der Anschrift: " & BPANSNR_NEW.ToString & " den Standardrechnungsansprechpartner zu setzen: " & ex.Message
                Protokoll.WriteErrorEntry(Meldung)
            End Try

            ' The delivery Anschrift gets its own contact number only when it is a different
            ' record from the invoice Anschrift.
            If BPANSNR_NEW <> BPANSNR_LI Then
                'Den Ansprechpartner bei der Lieferanschrift eintragen:
                Try
                    BPAnschriften.First()
                    BPAnschriften.Indices.Item("AdrNrAnsNr").Select()
                    'Schlüsselfeldwerte übergeben: 
                    BPAnschriften.SetKey()
                    BPAnschriften_AdrNr.AsString = BPADRNR
                    BPAnschriften_AnsNr.AsInteger = BPANSNR_LI
                    If BPAnschriften.GotoKey() Then
                        BPAnschriften.Edit()
                        BPAnschriften.Fields.Item("AspNr").Value = BPASPNR_LI
                        BPAnschriften.Post()
                    End If
                Catch ex As Exception
                    Meldung = "Fehler beim Versuch bei der Adresse: " & BPADRNR & " bei der Anschrift: " & BPANSNR_LI.ToString & " den Standardlieferansprechpartner zu setzen: " & ex.Message
                    Protokoll.WriteErrorEntry(Meldung)
                End Try
            End If
        End If

        ' The number returned is the address the contact persons were attached to, which may be
        ' the adopted duplicate or the address found through the delivery key.
        Return BPADRNR

    End Function

End Module
