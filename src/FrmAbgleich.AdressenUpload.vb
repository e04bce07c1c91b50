Imports System.ComponentModel
Imports System.Resources
Imports PureComponents.ActionSet
Imports PureComponents.EntrySet

Partial Public Class FrmAbgleich
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Runs on the background thread of BGWUP_Adresse and pushes changed addresses into the shop's
    ''' MySQL tables. Each billing contact that passes the conditions becomes a new or updated
    ''' oxuser row, together with its group memberships. The standard contact of the delivery
    ''' address becomes a new or updated oxaddress row linked to that user. New shop ids are written
    ''' back into the contacts' configured selection fields. The UI hears about progress and
    ''' messages only through ReportProgress with a BGWProgress payload, and the payload's Art
    ''' decides how the receiver shows it.
    ''' </summary>
    Private Sub BGWUP_Adresse_DoWork(ByVal sender As Object, ByVal e As System.ComponentModel.DoWorkEventArgs) Handles BGWUP_Adresse.DoWork
        Dim BackGroundWorker As System.ComponentModel.BackgroundWorker = CType(sender, System.ComponentModel.BackgroundWorker)
        Dim sWhere As String = ""
        Dim Sql As String
        Dim s As String
        Dim BGW As New BGWProgress
        Dim Tabellen As New HashSet(Of String)
        Dim UmsFeldIstGeupdated As Boolean = False
        ' Lower bound of the change window. Only addresses whose LtzAend lies between this value
        ' and the current time are visited. The value moves forward only when the run reaches
        ' SyncZeitSpeichern.
        Dim letzteSyncZeit As Date = CDate(FBGetProgrammParameter("SYNCZEIT_ADRESSEN_LTZERFOLG", FBProgramParameterType.DATE, "APPPARAMETER", Nothing))
        Dim LetzterAdressenUpdate As Date
        ' Captured before any work starts, so the value saved at the end marks the start of this
        ' run. An address edited while the run is busy gets a LtzAend after this moment, so it
        ' falls into the next run's window instead of being lost.
        Dim JetztigejetztZeit As Date = Now
        Dim AdressCounter As Integer = 0
        ' Three identifier sets serve three evaluation stages. usedIdentifiers_AspRe is used for
        ' the address condition, usedIdentifiers for the oxuser and group fields plus the contact
        ' condition, and usedIdentifiers_AspLi for the oxaddress fields. Each set is handed to
        ' LL_GetVariables_From_BP before the LL.EvaluateExpression calls of its stage.
        Dim usedIdentifiers As New HashSet(Of String)
        Dim usedIdentifiers_AspLi As New HashSet(Of String)
        Dim usedIdentifiers_lst As String
        Dim usedIdentifiers_AspRe As New HashSet(Of String)
        Dim Row As DataRow
        Dim DoubleValue As Double = 0.0
        Dim Stringvalue As String = ""
        Dim IntegerValue As Integer = 0
        Dim DateValue As Date = CDate(Nothing)
        Dim FeldIstGeupdated As Boolean = False
        Dim Adressnummer As String = ""
        Dim Anschriftenummernummer As Integer = 0
        Dim Liefanschriftenummernummer As Integer = 0
        Dim LiefAspnummer As Integer = 0
        ' The address condition is used exactly as stored and, unlike the contact condition, gets
        ' no fallback. Any exception while evaluating it makes the address count as not to be
        ' uploaded.
        Dim AdresseUploadClause As String = GetFeldzuweisung("allgemein", "adresse_upload_bedingung", -100, Nothing)
        Dim AnsprechpartnerUploadClause As String = GetFeldzuweisung("allgemein", "ansprechpartner_upload_bedingung", -100, Nothing)
        ' An empty contact condition is replaced by the expression text TRUE, so a missing
        ' configuration does not block the contacts of a billing address.
        If Trim(AnsprechpartnerUploadClause) = "" Then
            AnsprechpartnerUploadClause = "TRUE"
        End If


        Dim liAnreden As New List(Of String)
        Dim createUser As Boolean = False
        Dim createAdresse As Boolean = False
        ' Upload mode. "NEVER" ends the run right away. "ONCE" skips contacts and delivery
        ' addresses that already carry a verified shop id. Any other value inserts new rows and
        ' updates existing ones.
        Dim Uploadvorgabe As String = CStr(FBGetProgrammParameter("ADRUPLOADVORGABE", FBProgramParameterType.STRING, "APPPARAMETER", Nothing))
        ' Names of the contact fields that hold the shop ids of the billing user and of the
        ' delivery address. Both are read and written through BPAnsprechpartner.Fields by name, so
        ' a wrong name only shows up as an exception at access time.
        Dim OXID_Zuweisung_ASP_RE As String = FBGetProgrammParameter("BPAnspSelFeld_RE", FBProgramParameterType.STRING, "APPPARAMETER", Nothing).ToString
        Dim OXID_Zuweisung_ASP_LI As String = FBGetProgrammParameter("BPAnspSelFeld_LI", FBProgramParameterType.STRING, "APPPARAMETER", Nothing).ToString
        Dim ASP_RE_OXID As String = ""
        Dim VerwendeteASPs As New List(Of String)
        Dim ASP_LI_OXID As String
        ' Expression for the shop user name. It is evaluated once per contact and used only for
        ' the duplicate check before an insert.
        Dim OXUSERNAME_Zuweisung As String = GetFeldzuweisung("oxuser", "OXUSERNAME", -100, Nothing)
        Dim Usernametext As String
        Dim OXID_Gefunden As Boolean = False
        Dim LiefOXID_Gefunden As Boolean = False
        Dim NewUser_OXPASSSALT As String = ""
        Dim datasetsProcessed As Integer = 0
        Dim Rekordanzahl As Integer = 0
        ' Keys are the upper-cased field names starting with SCOADRGRP_, values are the Boolean
        ' results of their expressions; the table is rebuilt for every contact.
        Dim NewuserSCO As New Hashtable 'eine Hashtable in welcher die Shopconnect-Optionen abgelegt sind 
        Dim NewuserANS As New Hashtable 'eine Hashtable mit den Werten für den Eintrag in oxobject2group

        ' Even "NEVER" jumps to SyncZeitSpeichern, so the sync time still moves forward. Addresses
        ' changed in the meantime are therefore not picked up later, even after the mode is
        ' switched.
        If Uploadvorgabe = "NEVER" Then
            Meldung = "Adressen sollen niemals in den Shop hochgeladen werden."
            Protokoll.WriteEntryProcedure(Meldung, 999)
            BGW.Art = BGWProgressArt.DGVSTATUSMELDUNG
            BGW.DGVStatusmeldung = Meldung
            BackGroundWorker.ReportProgress(0, BGW)
            GoTo SyncZeitSpeichern
        End If

        ' Any range left from an earlier run is cancelled first, so RecordCount gives the total
        ' number of addresses. That total appears only in the status text, next to the number of
        ' changed addresses.
        If BPAdressen.IsRanged Then BPAdressen.CancelRange()
        BPAdressen.First()
        datasetsProcessed = BPAdressen.RecordCount

        ' With no addresses at all the run counts as successful and the sync time is saved; the
        ' same holds for an empty contact table below.
        If datasetsProcessed = 0 Then
            Meldung = "Keine Adressen im büro+ gefunden."
            Protokoll.WriteEntryProcedure(Meldung, 999)
            BGW.Art = BGWProgressArt.DGVSTATUSMELDUNG
            BGW.DGVStatusmeldung = Meldung
            BackGroundWorker.ReportProgress(0, BGW)
            GoTo SyncZeitSpeichern
        End If

        'Zunächst einmal den Felddatensatz mit den für OXUser zuzuweisenden Feldern laden
        LetzterAdressenUpdate = letzteSyncZeit
        Dim NumASPRows As Integer
        BPAnsprechpartner.First()
        NumASPRows = BPAnsprechpartner.RecordCount
        If NumASPRows = 0 Then
            Meldung = "Keine Ansprechpartner im büro+ gefunden."
            Protokoll.WriteEntryProcedure(Meldung, 999)
            BGW.Art = BGWProgressArt.DGVSTATUSMELDUNG
            BGW.DGVStatusmeldung = Meldung
            BackGroundWorker.ReportProgress(0, BGW)
            GoTo SyncZeitSpeichern
        End If

        Try

            ' Reads the billing selection field once, on whatever contact is current, only to
            ' prove that the configured field name exists. On failure the run jumps to Bottom2,
            ' which skips saving the sync time, so the same window is retried next run. The value
            ' read here is discarded because Stringvalue is reused below.
            Stringvalue = BPAnsprechpartner.Fields(OXID_Zuweisung_ASP_RE).Text
        Catch ex As Exception
            Meldung = "Es gab einen Fehler auf das Selektionsfeld eines Ansprechpartners zuzugreifen: " & ex.Message
            Protokoll.WriteErrorEntry(Meldung)
            BGW.Art = BGWProgressArt.FEHLER
            BGW.Meldung = Meldung
            BackGroundWorker.ReportProgress(0, BGW)
            GoTo Bottom2
        End Try



        ' The identifiers the address condition refers to come from the usedidentifiers column of
        ' its Feldzuweisungen row, a comma-separated list. Empty pieces are dropped and duplicates
        ' are ignored, so "a,,b,a," yields the two entries a and b.
        Sql = "Select usedidentifiers from Feldzuweisungen where Feldname='adresse_upload_bedingung';"
        Dim bedsplit = FBGetOneStringValue(Sql, "FEHLERFEHLERFEHLER", Nothing).Split(","c)
        For Each Stringvalue In bedsplit
            If Stringvalue.Length > 0 Then
                If usedIdentifiers_AspRe.Contains(Stringvalue) = False Then
                    usedIdentifiers_AspRe.Add(Stringvalue)
                End If
            End If
        Next

        ' Loads every active, visible upload mapping with a non-empty expression for oxuser,
        ' oxaddress and OXGROUPSADR into FBDataset table FeldzuweisungenUser, ordered by field
        ' name. The user loop and the delivery loop both iterate this same table and filter by
        ' ZIELTABELLE, so each skips the rows meant for the other.
        Sql = "Select * from Feldzuweisungen where (zielTabelle='oxuser' or zielTabelle='oxaddress' or zieltabelle='OXGROUPSADR') and char_length(FELDZUWEISUNG )>0 and UPPER(INAKTIV)<>'TRUE' and UPORDOWN='UP'  and invisible=0 order by feldname;"
        FBFillDataset("FeldzuweisungenUser", 110, "", Sql, "", Nothing, Nothing)
        Tabellen.Clear()
        Tabellen.Add("oxuser")
        Tabellen.Add("OXGROUPSADR")
        usedIdentifiers.Clear()

        ' Replaces the set with the identifiers needed by the oxuser and OXGROUPSADR mappings,
        ' then merges in the contact condition's identifiers the same way as above. One load
        ' before the contact condition then covers both the condition and all user field
        ' expressions.
        usedIdentifiers = GetBenötigteZuweisungsVariablen(Tabellen, Nothing, "", "", False, Nothing)
        Sql = "Select usedidentifiers from Feldzuweisungen where Feldname='ansprechpartner_upload_bedingung';"
        bedsplit = FBGetOneStringValue(Sql, "FEHLERFEHLERFEHLER", Nothing).Split(","c)
        For Each Stringvalue In bedsplit
            If Stringvalue.Length > 0 Then
                If usedIdentifiers.Contains(Stringvalue) = False Then
                    usedIdentifiers.Add(Stringvalue)
                End If
            End If
        Next
        ' The joined list appears only in the error message written when the contact condition
        ' fails.
        usedIdentifiers_lst = String.Join(",", usedIdentifiers)

        Tabellen.Clear()
        Tabellen.Add("oxaddress")
        usedIdentifiers_AspLi.Clear()

        ' The delivery stage gets its own set, built from the oxaddress mappings only.
        usedIdentifiers_AspLi = GetBenötigteZuweisungsVariablen(Tabellen, Nothing, "", "", False, Nothing)


        BPAdressen.First()


        ' Restricts BPAdressen to the LtzAend index range from the last successful sync up to now.
        ' The bounds are set by assigning the key field after SetRangeStart and after SetRangeEnd,
        ' and take effect with ApplyRange.
        BPAdressen.Indices("LtzAend").Select()
        BPAdressen.SetRangeStart()
        BPAdressen.Fields("LtzAend").AsDateTime = LetzterAdressenUpdate

        BPAdressen.SetRangeEnd()

        BPAdressen.Fields("LtzAend").AsDateTime = Now
        BPAdressen.ApplyRange()
        ' Rekordanzahl is the size of the ranged set and the denominator of the progress
        ' percentage.
        Rekordanzahl = BPAdressen.RecordCount
        Protokoll.WriteEntryProcedure("büro+ Adressen prüfen ab: " & LetzterAdressenUpdate.ToString, 999)
        Meldung = BPAdressen.RecordCount.ToString & " Adressen von insgesamt " & datasetsProcessed.ToString & " Adressen werden ab " & LetzterAdressenUpdate.ToString & " geprüft."
        BGW.Art = BGWProgressArt.DGVSTATUSMELDUNG
        BGW.DGVStatusmeldung = Meldung
        BackGroundWorker.ReportProgress(0, BGW)

        'Zur Adresse gehören:
        'eigentlich schon der Ansprechpartner Verwaltung
        'aber auch der LI und RE Ansprechpartner Anschrift und Transferanschrift Firmendaten
        'die kommen allerdings nur über, wenn ihnen die jeweils wegzuschreibende Adresse bekannt ist

        'Vor aber mit dem upload der OXID muss die Universally Unique Identifier hergestellt werden.

        'Die Oxid wird nur geändert, wenn der Ansprechpartner in den Shop übernommen wird.
        'Schließlich können normalerweise nur Ansprechpartner übernommen werden und die Ablage von noch nicht bestätigen Ansprechpartnern
        'ist nicht komfortabel


        AdressCounter = 0
        ' Main loop, one pass per changed address. Every exit path inside, whether a skip or a
        ' finished upload, lands on Bottom or nChAdresse, where the counter advances and
        ' BPAdressen.Next is called. A new path that bypasses those labels would process the same
        ' address again and again.
        Do Until BPAdressen.Eof
            StopUhr.Reset()
            StopUhr.Start()

            Adressnummer = StringNOTDBNull(BPAdressen_AdrNr.Text, "")
            Protokoll.WriteEntryProcedure("Adresse: " & Adressnummer & " wird geprüft.", 999)
            ' Only the ADRESSEN alias is loaded at this point, with the address-condition
            ' identifiers. That is why the error branch points out references to the delivery,
            ' billing and contact aliases, which are loaded only later.
            LL_GetVariables_From_BP("ADRESSEN", "ADRESSEN", True, usedIdentifiers_AspRe, False, False)
            Try
                createAdresse = LL.EvaluateExpression(AdresseUploadClause, False)
            Catch ex As Exception
                Meldung = "Ein Fehler ist aufgetreten beim Versuch herauszufinden, ob diese Adresse überhaupt synchronisiert werden soll: " & vbNewLine & ex.Message & vbNewLine
                Meldung = Meldung & "Feldzuweisung: *" & AdresseUploadClause & "*"
                Protokoll.WriteErrorEntry(Meldung)

                ' The checks run on the upper-cased clause text. A clause naming
                ' ADRESSEN_LI_ANSCHRIFT_ASP also contains ADRESSEN_LI_ANSCHRIFT, so both messages
                ' are logged for it; the same applies to the RE pair.
                If AdresseUploadClause.ToUpper.Contains("ADRESSEN_LI_ANSCHRIFT") Then
                    Protokoll.WriteErrorEntry("Die Formel darf keine Felder aus der Tabelle ADRESSEN_LI_ANSCHRIFT enthalten!")
                End If
                If AdresseUploadClause.ToUpper.Contains("ADRESSEN_RE_ANSCHRIFT") Then
                    Protokoll.WriteErrorEntry("Die Formel darf keine Felder aus der Tabelle ADRESSEN_RE_ANSCHRIFT enthalten!")
                End If
                If AdresseUploadClause.ToUpper.Contains("ADRESSEN_LI_ANSCHRIFT_ASP") Then
                    Protokoll.WriteErrorEntry("Die Formel darf keine Felder aus der Tabelle ADRESSEN_LI_ANSCHRIFT_ASP enthalten!")
                End If
                If AdresseUploadClause.ToUpper.Contains("ADRESSEN_RE_ANSCHRIFT_ASP") Then
                    Protokoll.WriteErrorEntry("Die Formel darf keine Felder aus der Tabelle ADRESSEN_RE_ANSCHRIFT_ASP enthalten!")
                End If
                createAdresse = False
            End Try
            ' A false or failed address condition skips all contacts and the delivery address, but
            ' the address is still counted for progress.
            If Not createAdresse Then GoTo nChAdresse

            'Standard-Rechnungsanschrift herausfinden
            Anschriftenummernummer = -1
            ' ReAnsNr holds the standard billing address number. -1 is the fallback passed for an
            ' empty field, and it stops this address with an error message.
            Anschriftenummernummer = IntegerNotDBNull(BPAdressen.Fields("ReAnsNr").Value, -1)

            If Anschriftenummernummer = -1 Then
                Meldung = "Zur Adresse: " & Adressnummer & " kann keine Standard-Rechnungsanschrift gefunden werden. Die Adresse kann nicht geprüft werden."
                Protokoll.WriteEntryProcedure(Meldung, 999)
                BGW.Art = BGWProgressArt.FEHLER
                BGW.Meldung = Meldung
                BackGroundWorker.ReportProgress(0, BGW)
                GoTo nChAdresse
            End If


            'Ansprechpartner müssen vorhanden sein
            BPAnschriften.Indices("AdrNrAnsNr").Select()

            ' Looks up address number plus billing address number on the AdrNrAnsNr index. A
            ' missing billing row stops the address before any contact is checked.
            BPAnschriften.SetKey()
            BPAnschriften_AdrNr.AsString = Adressnummer
            BPAnschriften_AnsNr.AsInteger = Anschriftenummernummer
            If Not BPAnschriften.GotoKey Then
                'Anschrift existiert nicht.
                Meldung = "Bei der Adresse: " & Adressnummer & " ist die Standard-Rechnunganschrift Nr: " & Anschriftenummernummer.ToString & " hinterlegt - die Anschrift existiert aber nicht und kann somit nicht hochgeladen werden."
                Protokoll.WriteEntryProcedure(Meldung, 999)
                BGW.Art = BGWProgressArt.FEHLER
                BGW.Meldung = Meldung
                BackGroundWorker.ReportProgress(0, BGW)
                GoTo nChAdresse
            End If

            BPAnsprechpartner.Indices("AdrNrAnsNrAspNr").Select()
            BPAnsprechpartner.SetKey()
            ' KeyFieldCount = 2 makes GotoKey match only the first two fields of the three-field
            ' index AdrNrAnsNrAspNr. The cursor therefore lands on the first contact of this
            ' billing address rather than on one specific AspNr.
            BPAnsprechpartner.KeyFieldCount = 2
            BPAnsprechpartner_AdrNr.Text = Adressnummer
            BPAnsprechpartner_AnsNr.AsInteger = Anschriftenummernummer
            If Not BPAnsprechpartner.GotoKey Then
                'Ansprechpartner existiert nicht.
                Meldung = "Adresse: " & Adressnummer & " / Rechnungsanschrift: " & Anschriftenummernummer.ToString & " soll hochgeladen werden - es ist aber kein Ansprechpartner vorhanden"
                Protokoll.WriteEntryProcedure(Meldung, 999)
                BGW.Art = BGWProgressArt.FEHLER
                BGW.Meldung = Meldung
                BackGroundWorker.ReportProgress(0, BGW)
                GoTo nChAdresse
            End If

            ' VerwendeteASPs collects the OXIDs of contacts written to oxuser for this address.
            ' Its count later decides whether a delivery address is uploaded at all.
            VerwendeteASPs.Clear()
            ' Walks the contacts in index order and ends at the first row of another address or
            ' another address number, or at Eof.
            Do While BPAnsprechpartner_AdrNr.Text = Adressnummer And BPAnsprechpartner.Eof = False And IntegerNotDBNull(BPAnsprechpartner_AnsNr.Value, 0) = Anschriftenummernummer
                Meldung = "Alle Ansprechpartner zur Adresse: " & Adressnummer & " mit der AnschriftNr: " & Anschriftenummernummer.ToString & " werden geprüft."
                Protokoll.WriteEntryProcedure(Meldung, 999)
                ' Before the contact condition, the address, billing address and contact aliases
                ' are loaded with the combined identifier set. The same load then serves every
                ' oxuser field expression of this contact.
                LL_GetVariables_From_BP("ADRESSEN", "ADRESSEN", True, usedIdentifiers, False, False)
                LL_GetVariables_From_BP("ADRESSEN_RE_ANSCHRIFT", "ADRESSEN_RE_ANSCHRIFT", False, usedIdentifiers, False, False)
                LL_GetVariables_From_BP("ADRESSEN_RE_ANSCHRIFT_ASP", "ADRESSEN_RE_ANSCHRIFT_ASP", False, usedIdentifiers, False, False)
                LL_GetVariables_From_BP("ADRESSEN_ANSCHRIFT_ASP", "ADRESSEN_ANSCHRIFT_ASP", False, usedIdentifiers, False, False)

                createUser = False
                Try
                    createUser = LL.EvaluateExpression(AnsprechpartnerUploadClause, False)
                Catch ex As Exception
                    Meldung = "Ein Fehler ist aufgetreten beim Versuch herauszufinden, ob dieser Ansprechpartner überhaupt synchronisiert werden soll: " & ex.Message & vbNewLine & AdresseUploadClause
                    Meldung = Meldung & vbNewLine
                    Meldung = Meldung & "UsedIdentifiers:" & usedIdentifiers_lst
                    Protokoll.WriteErrorEntry(Meldung)
                    createUser = False
                End Try
                ' Skipped contacts go straight to FolgeAnsprechpartner, which only advances the
                ' cursor. Nothing is written for them and VerwendeteASPs stays unchanged.
                If createUser = False Then
                    Protokoll.WriteEntry("Der Ansprechpartner: " & BPAnsprechpartner.Fields("AspNr").Text.ToString & " soll nicht in den Shop übernommen werden.", 999)
                    Protokoll.WriteEntry(AnsprechpartnerUploadClause, 10)
                    GoTo FolgeAnsprechpartner
                End If
                Protokoll.WriteEntry("Der Ansprechpartner: " & BPAnsprechpartner.Fields("AspNr").Text.ToString & " soll in den Shop übernommen werden.", 999)
                Protokoll.WriteEntry(AnsprechpartnerUploadClause, 10)


                ' Three similar scans of BPAdressen_Ums cover the current year, the year before
                ' and the year before that. The flag starts True and turns False when a row with
                ' that Jahr is found, so it is True only when the year has no turnover row. With
                ' Now.Year = N, the second scan looks for Jahr = N-1 and loads alias
                ' ADRESSEN_UMSVJ. The flag is passed as the fifth argument, and the cursor stays
                ' on the found row or at Eof.
                UmsFeldIstGeupdated = True
                BPAdressen_Ums.First()
                Do Until BPAdressen_Ums.Eof

                    If IntegerNotDBNull(BPAdressen_Ums.Fields("Jahr").Value, 0) = Now.Year Then
                        'Datensatz gefunden - nicht updaten
                        UmsFeldIstGeupdated = False
                        Exit Do
                    End If
                    BPAdressen_Ums.Next()
                Loop
                LL_GetVariables_From_BP("ADRESSEN_UMS", "ADRESSEN_UMS", False, usedIdentifiers, UmsFeldIstGeupdated, False)
                UmsFeldIstGeupdated = True

                BPAdressen_Ums.First()
                Do Until BPAdressen_Ums.Eof

                    If IntegerNotDBNull(BPAdressen_Ums.Fields("Jahr").Value, 0) = Now.Year - 1 Then
                        'Datensatz gefunden - nicht updaten
                        UmsFeldIstGeupdated = False
                        Exit Do
                    End If
                    BPAdressen_Ums.Next()
                Loop
                LL_GetVariables_From_BP("ADRESSEN_UMS", "ADRESSEN_UMSVJ", False, usedIdentifiers, UmsFeldIstGeupdated, False)

                UmsFeldIstGeupdated = True
                BPAdressen_Ums.First()
                Do Until BPAdressen_Ums.Eof

                    If IntegerNotDBNull(BPAdressen_Ums.Fields("Jahr").Value, 0) = Now.Year - 2 Then
                        'Datensatz gefunden - nicht updaten
                        UmsFeldIstGeupdated = False
                        Exit Do
                    End If
                    BPAdressen_Ums.Next()
                Loop
                LL_GetVariables_From_BP("ADRESSEN_UMS", "ADRESSEN_UMSVJ2", False, usedIdentifiers, UmsFeldIstGeupdated, False)

                'Wird der Ansprechpartner neu erstellt muss zuerst eine neue OXID generiert werden.
                UmsFeldIstGeupdated = False
                LL_Define_Fields("ALLEFELDER", True)

                ' An empty billing OXID means the contact has no shop user yet and leads to the
                ' insert path below.
                ASP_RE_OXID = ""
                Try
                    ASP_RE_OXID = StringNOTDBNull(BPAnsprechpartner.Fields(OXID_Zuweisung_ASP_RE).Text, "")
                Catch ex As Exception
                    Meldung = "Ein Fehler ist aufgetreten beim Versuch die OXID Zuweisung beim Re-Ansprechpartner auszulesen." & ex.Message
                    Protokoll.WriteErrorEntry(Meldung)
                    GoTo FolgeAnsprechpartner
                End Try


                ' A stored id must exist in oxuser, and any lookup result other than the same id
                ' counts as missing. In that case the contact is skipped with a hint to clear the
                ' field. ASP_RE_OXID is set to the last OXID in VerwendeteASPs, or to empty when
                ' there is none, and the delivery step after the loop then links to that value.
                If ASP_RE_OXID <> "" Then
                    s = "Select oxid from oxuser where oxid='" & Replacestr(ASP_RE_OXID, "'", "''") & "';"
                    Stringvalue = MySQLGetStringVALUE(s)
                    If Stringvalue <> ASP_RE_OXID Then
                        Meldung = "Bei der Adresse: " & Adressnummer & " ist bei der Anschrift " & Anschriftenummernummer.ToString & " beim Ansprechpartner: " & StringNOTDBNull(BPAnsprechpartner_AspNr.Text, "") & " eine OXID hinterlegt, die es so im Shop nicht gibt." & ControlChars.NewLine
                        Meldung = Meldung & "Sie sollten diese OXID im Selektionsfeld: " & OXID_Zuweisung_ASP_RE & " beim Ansprechpartner löschen."
                        ASP_RE_OXID = If(VerwendeteASPs.Count > 0, VerwendeteASPs(VerwendeteASPs.Count - 1), "")
                        BGW.Art = BGWProgressArt.DGVSTATUSMELDUNG
                        BGW.DGVStatusmeldung = Meldung
                        BGW.Labeltext = "Adressen"
                        BackGroundWorker.ReportProgress(0, BGW)
                        Protokoll.WriteEntryProcedure(Meldung, 999)
                        GoTo FolgeAnsprechpartner

                    End If

                End If

                ' In ONCE mode a contact with a verified shop id is left untouched and not added
                ' to VerwendeteASPs. ASP_RE_OXID keeps that id, which is still visible to the
                ' delivery step.
                If ASP_RE_OXID <> "" And Uploadvorgabe = "ONCE" Then

                    Meldung = "Adresse: " & Adressnummer & ", Rechnungsanschrift: " & Anschriftenummernummer.ToString & ", Ansprechpartner: " & StringNOTDBNull(BPAnsprechpartner_AspNr.Text, "") & " ist bereits im Shop und soll nicht weiter synchronisiert werden."
                    Protokoll.WriteEntryProcedure(Meldung, 999)
                    GoTo FolgeAnsprechpartner
                End If

                Try
                    ' The "¶" markers in the evaluated user name become line breaks, as in the
                    ' text fields below. A failing expression skips the contact entirely.
                    Usernametext = Replacestr(LL.EvaluateExpression(OXUSERNAME_Zuweisung, True), "¶", ControlChars.NewLine)
                Catch ex As Exception
                    Meldung = "Ein Fehler ist aufgetreten beim Versuch den OXUSERNAME Zuweisung beim Re-Ansprechpartner auszulesen." & ex.Message
                    Protokoll.WriteErrorEntry(Meldung)
                    GoTo FolgeAnsprechpartner
                End Try


                ' For a contact without a shop id, the user name must not exist in oxuser yet. A
                ' match skips the contact, so no second user with the same name is inserted.
                If ASP_RE_OXID = "" Then
                    'es ist keine OXID hinterlegt. Sollen wir eine erstellen?

                    s = "Select OXID from oxuser where oxusername='" & Replacestr(Usernametext, "'", "''") & "';"
                    Stringvalue = MySQLGetStringVALUE(s)
                    If Stringvalue <> "" Then
                        Meldung = "Die UserID: " & Usernametext & " gibt es im Shop bereits - doppelte UserID's sind nicht zulässig."
                        BGW.Art = BGWProgressArt.DGVSTATUSMELDUNG
                        BGW.DGVStatusmeldung = Meldung
                        BGW.Labeltext = "Adressen"
                        BackGroundWorker.ReportProgress(0, BGW)
                        Protokoll.WriteEntryProcedure(Meldung, 999)
                        GoTo FolgeAnsprechpartner
                    End If
                    ' Despite its name, OXID_Gefunden True selects the insert path for a brand new
                    ' oxuser row, and False selects the update of the row with ASP_RE_OXID.
                    OXID_Gefunden = True
                Else
                    OXID_Gefunden = False
                End If

                If OXID_Gefunden Then
                    'Sql hat noch keine OXID.
                    NewUser_OXPASSSALT = Guid.NewGuid.ToString.Replace("-", "")
                    s = "Select HEX('" & NewUser_OXPASSSALT & "');"
                    NewUser_OXPASSSALT = MySQLGetStringVALUE(s)

                    ' On the insert path, s collects the column list and sWhere the value list in
                    ' the same order. Both start with OXID and a fresh 32-character GUID.
                    s = "Insert into oxuser (OXID,"
                    ASP_RE_OXID = Guid.NewGuid.ToString.Replace("-", "")
                    sWhere = "'" & ASP_RE_OXID & "',"


                Else
                    ' On the update path the stored salt is reused, so a mapped OXPASSWORD is
                    ' hashed with the salt that remains in the row. Here s collects column=value
                    ' pairs, and sWhere is not part of the statement.
                    s = "Select OXPASSSALT from oxuser where OXID='" & ASP_RE_OXID & "';"
                    NewUser_OXPASSSALT = MySQLGetStringVALUE(s)
                    s = "Update oxuser set "
                End If
                'Hier würde die Shopconnectoption ausgelesen.
                NewuserSCO.Clear()
                For Each Row In FBDataset.Tables("FeldzuweisungenUser").Rows

                    ' Rows flagged FELDNOUPDATE are written only when inserting and are skipped on
                    ' update. This check comes before the SCOADRGRP_ test, so such group flags are
                    ' also evaluated only for new users.
                    If Not (Row("FELDNOUPDATE").ToString.ToUpper = "TRUE" And OXID_Gefunden = False) Then
                        ' Group rows are recognised by the SCOADRGRP_ prefix before the target
                        ' table is looked at. Their Boolean result goes into NewuserSCO under the
                        ' upper-cased field name and never into the oxuser statement.
                        If Row("FELDNAME").ToString.ToUpper.StartsWith("SCOADRGRP_") Then
                            'Es soll eine Shopconnectoption geprüft werden. 
                            'Diese wird zuerst ausgelesen und dann ggfls. zugeordnet.
                            FeldIstGeupdated = False
                            Try
                                FeldIstGeupdated = BooleanNotDBnull(LL.EvaluateExpression(Row("Feldzuweisung").ToString, True), False)
                            Catch ex As Exception
                                Meldung = "Es gab einen Fehler beim Versuch die Feldzuweisung für " & Row("Feldname").ToString & " zu machen. " & vbNewLine
                                Meldung = Meldung & "Das Zielfeld ist vom Typ: " & "BOOLEAN" & vbNewLine
                                Meldung = Meldung & "Die Zuweisung lautet: *" & Row("Feldzuweisung").ToString & "*" & vbNewLine
                                Meldung = Meldung & "Die Fehlermeldung lautet: " & ex.Message
                                Protokoll.WriteErrorEntry(Meldung)
                                ' A failed expression skips only its own column; the statement is
                                ' still executed with the remaining columns.
                                GoTo continueRows
                            End Try

                            NewuserSCO.Add(Row("FELDNAME").ToString.ToUpper, FeldIstGeupdated)

                            GoTo continueRows
                        End If

                        ' Only OXUSER rows reach the typed branches here; oxaddress rows wait for
                        ' the delivery loop.
                        If Row("ZIELTABELLE").ToString.ToUpper = "OXUSER" Then
                            Select Case Row("FeldTyp").ToString.ToUpper
                                Case "DOUBLE"
                                    DoubleValue = 0
                                    Try
                                        DoubleValue = DoubleNOTDBNull(LL.EvaluateExpression(Row("Feldzuweisung").ToString, True), 0)
                                    Catch ex As Exception
                                        Meldung = "Es gab einen Fehler beim Versuch die Feldzuweisung für " & Row("Feldname").ToString & " zu machen. " & vbNewLine
                                        Meldung = Meldung & "Das Zielfeld ist vom Typ: " & Row("FeldTyp").ToString & vbNewLine
                                        Meldung = Meldung & "Die Zuweisung lautet: *" & Row("Feldzuweisung").ToString & "*" & vbNewLine
                                        Meldung = Meldung & "Die Fehlermeldung lautet: " & ex.Message
                                        Protokoll.WriteErrorEntry(Meldung)
                                        GoTo continueRows
                                    End Try
                                    If OXID_Gefunden Then
                                        s = s & Row("Feldname").ToString & ","
                                        ' Swapping the comma makes decimal values valid SQL under
                                        ' a culture that writes a decimal comma, so 12,5 becomes
                                        ' 12.5.
                                        sWhere = sWhere & Replacestr(DoubleValue.ToString, ",", ".") & ","
                                        Protokoll.WriteEntryProcedure("Adresse(neu):" & Row("Feldname").ToString & ":" & DoubleValue.ToString, CInt(Row("PROTOKOLLSTUFE")))
                                    Else
                                        s = s & Row("Feldname").ToString & "=" & Replacestr(DoubleValue.ToString, ",", ".") & ","
                                        Protokoll.WriteEntryProcedure("Adresse(update):" & Row("Feldname").ToString & ":" & DoubleValue.ToString, CInt(Row("PROTOKOLLSTUFE")))
                                    End If
                                Case "BOOLEAN"
                                    FeldIstGeupdated = False
                                    Try
                                        FeldIstGeupdated = BooleanNotDBnull(LL.EvaluateExpression(Row("Feldzuweisung").ToString, True), False)
                                    Catch ex As Exception
                                        Meldung = "Es gab einen Fehler beim Versuch die Feldzuweisung für " & Row("Feldname").ToString & " zu machen. " & vbNewLine
                                        Meldung = Meldung & "Das Zielfeld ist vom Typ: " & Row("FeldTyp").ToString & vbNewLine
                                        Meldung = Meldung & "Die Zuweisung lautet: *" & Row("Feldzuweisung").ToString & "*" & vbNewLine
                                        Meldung = Meldung & "Die Fehlermeldung lautet: " & ex.Message
                                        Protokoll.WriteErrorEntry(Meldung)
                                        GoTo continueRows
                                    End Try
                                    If OXID_Gefunden Then
                                        s = s & Row("Feldname").ToString & ","
                                        If FeldIstGeupdated Then
                                            ' Booleans are written as the literals 1 and 0 in both
                                            ' the insert and the update form.
                                            sWhere = sWhere & "1" & ","
                                            Protokoll.WriteEntryProcedure("Adresse(neu):" & Row("Feldname").ToString & ":" & True.ToString, CInt(Row("PROTOKOLLSTUFE")))
                                        Else
                                            sWhere = sWhere & "0" & ","
                                            Protokoll.WriteEntryProcedure("Adresse(neu):" & Row("Feldname").ToString & ":" & False.ToString, CInt(Row("PROTOKOLLSTUFE")))
                                        End If

                                    Else
                                        If FeldIstGeupdated Then
                                            s = s & Row("Feldname").ToString & "=1" & ","
                                            Protokoll.WriteEntryProcedure("Adresse(update):" & Row("Feldname").ToString & ":" & True.ToString, CInt(Row("PROTOKOLLSTUFE")))
                                        Else
                                            s = s & Row("Feldname").ToString & "=0" & ","
                                            Protokoll.WriteEntryProcedure("Adresse(update):" & Row("Feldname").ToString & ":" & False.ToString, CInt(Row("PROTOKOLLSTUFE")))

                                        End If
                                    End If
                                Case "INTEGER"
                                    IntegerValue = 0
                                    Try
                                        IntegerValue = IntegerNotDBNull(LL.EvaluateExpression(Row("Feldzuweisung").ToString, True), 0)

                                    Catch ex As Exception
                                        Meldung = "Es gab einen Fehler beim Versuch die Feldzuweisung für " & Row("Feldname").ToString & " zu machen. " & vbNewLine
                                        Meldung = Meldung & "Das Zielfeld ist vom Typ: " & Row("FeldTyp").ToString & vbNewLine
                                        Meldung = Meldung & "Die Zuweisung lautet: *" & Row("Feldzuweisung").ToString & "*" & vbNewLine
                                        Meldung = Meldung & "Die Fehlermeldung lautet: " & ex.Message
                                        Protokoll.WriteErrorEntry(Meldung)
                                        GoTo continueRows
                                    End Try
                                    If OXID_Gefunden Then
                                        s = s & Row("Feldname").ToString & ","
                                        sWhere = sWhere & IntegerValue.ToString & ","
                                        Protokoll.WriteEntryProcedure("Adresse(neu):" & Row("Feldname").ToString & ":" & IntegerValue.ToString, CInt(Row("PROTOKOLLSTUFE")))
                                    Else
                                        s = s & Row("Feldname").ToString & "=" & IntegerValue.ToString & ","
                                        Protokoll.WriteEntryProcedure("Adresse(update):" & Row("Feldname").ToString & ":" & IntegerValue.ToString, CInt(Row("PROTOKOLLSTUFE")))
                                    End If
                                ' The fallback date passed to DateNOTDBNull doubles as a marker
                                ' for "no value".
                                Case "DATE", "TIMESTAMP"
                                    DateValue = CDate("01.01.1900")
                                    Try
                                        DateValue = DateNOTDBNull(LL.EvaluateExpression(Row("Feldzuweisung").ToString, True), #1/1/1900#)
                                    Catch ex As Exception
                                        Meldung = "Es gab einen Fehler beim Versuch die Feldzuweisung für " & Row("Feldname").ToString & " zu machen. " & vbNewLine
                                        Meldung = Meldung & "Das Zielfeld ist vom Typ: " & Row("FeldTyp").ToString & vbNewLine
                                        Meldung = Meldung & "Die Zuweisung lautet: *" & Row("Feldzuweisung").ToString & "*" & vbNewLine
                                        Meldung = Meldung & "Die Fehlermeldung lautet: " & ex.Message
                                        Protokoll.WriteErrorEntry(Meldung)
                                        GoTo continueRows
                                    End Try
                                    If Row("FELDNAME").ToString = "OXTIMESTAMP" Then
                                    End If
                                    ' A result equal to the fallback date leaves the column out
                                    ' entirely. An empty date therefore neither overwrites the
                                    ' stored value on update nor enters the insert.
                                    If DateValue = CDate("01.01.1900") Then
                                        GoTo continueRows
                                    End If
                                    If OXID_Gefunden Then
                                        s = s & Row("Feldname").ToString & ","
                                        ' Dates are written with dots between year, month and day.
                                        ' MySQL accepts punctuation delimiters in such date-time
                                        ' strings.
                                        sWhere = sWhere & "'" & Format(DateValue, "yyyy.MM.dd HH:mm:ss") & "',"
                                        Protokoll.WriteEntryProcedure("Adresse(neu):" & Row("Feldname").ToString & ":" & Format(DateValue, "yyyy.MM.dd HH:mm:ss"), CInt(Row("PROTOKOLLSTUFE")))
                                    Else
                                        s = s & Row("Feldname").ToString & "='" & Format(DateValue, "yyyy.MM.dd HH:mm:ss") & "',"
                                        Protokoll.WriteEntryProcedure("Adresse(update):" & Row("Feldname").ToString & ":" & Format(DateValue, "yyyy.MM.dd HH:mm:ss"), CInt(Row("PROTOKOLLSTUFE")))
                                    End If
                                Case Else
                                    Stringvalue = ""
                                    Try
                                        ' For text values, the "¶" markers become line breaks
                                        ' first, an optional RTF-to-HTML conversion follows, and
                                        ' only then is the value escaped with
                                        ' MySqlHelper.EscapeString. The converted markup is
                                        ' therefore escaped as well.
                                        Stringvalue = Replacestr(StringNOTDBNull(LL.EvaluateExpression(Row("Feldzuweisung").ToString, True), ""), "¶", ControlChars.NewLine)
                                    Catch ex As Exception
                                        Meldung = "Es gab einen Fehler beim Versuch die Feldzuweisung für " & Row("Feldname").ToString & " zu machen. " & vbNewLine
                                        Meldung = Meldung & "Das Zielfeld ist vom Typ: " & Row("FeldTyp").ToString & vbNewLine
                                        Meldung = Meldung & "Die Zuweisung lautet: *" & Row("Feldzuweisung").ToString & "*" & vbNewLine
                                        Meldung = Meldung & "Die Fehlermeldung lautet: " & ex.Message
                                        Protokoll.WriteErrorEntry(Meldung)

                                        GoTo continueRows
                                    End Try
                                    If Row("HTML").ToString.ToUpper = "TRUE" Then
                                        If Row("HTML_SCHRIFTART").ToString.ToUpper = "TRUE" Then
                                            Stringvalue = ConvertRTF2HTML(Stringvalue, "TRUE")
                                        Else
                                            Stringvalue = ConvertRTF2HTML(Stringvalue, "FALSE")
                                        End If

                                    End If
                                    Stringvalue = MySql.Data.MySqlClient.MySqlHelper.EscapeString(Stringvalue)
                                    ' The escaped text of OXCOUNTRYID is passed through
                                    ' GetOXCountryID, and its result is what gets written.
                                    If Row("FELDNAME").ToString.ToUpper = "OXCOUNTRYID" Then
                                        Stringvalue = GetOXCountryID(Stringvalue)
                                    End If
                                    ' OXPASSWORD becomes an SQL expression rather than a literal,
                                    ' so it is appended without quotes. MySQL computes MD5 over
                                    ' the escaped password followed by the unhexed salt, and the
                                    ' log shows *** instead of the value.
                                    If Row("FELDNAME").ToString.ToUpper = "OXPASSWORD" Then
                                        Stringvalue = "MD5(CONCAT('" & Stringvalue & "',UNHEX('" & NewUser_OXPASSSALT & "')))"
                                    End If
                                    ' The OXPASSSALT column receives the hex salt prepared above,
                                    ' whatever its own expression returned.
                                    If Row("FELDNAME").ToString.ToUpper = "OXPASSSALT" Then
                                        Stringvalue = NewUser_OXPASSSALT
                                    End If
                                    If OXID_Gefunden Then
                                        s = s & Row("Feldname").ToString & ","
                                        If Row("FELDNAME").ToString.ToUpper = "OXPASSWORD" Then
                                            sWhere = sWhere & Stringvalue.ToString & ","
                                        Else
                                            sWhere = sWhere & "'" & Stringvalue.ToString & "',"
                                        End If
                                        Protokoll.WriteEntryProcedure("Adresse(neu):" & Row("Feldname").ToString & ":" & If(Row("FELDNAME").ToString.ToUpper = "OXPASSWORD", "***", Stringvalue.ToString), CInt(Row("PROTOKOLLSTUFE")))
                                    Else
                                        If Row("FELDNAME").ToString.ToUpper = "OXPASSWORD" Then
                                            s = s & Row("Feldname").ToString & "=" & Stringvalue.ToString & ","
                                        Else
                                            s = s & Row("Feldname").ToString & "='" & Stringvalue.ToString & "',"

                                        End If

                                        Protokoll.WriteEntryProcedure("Adresse(update):" & Row("Feldname").ToString & ":" & If(Row("FELDNAME").ToString.ToUpper = "OXPASSWORD", "***", Stringvalue.ToString), CInt(Row("PROTOKOLLSTUFE")))
                                    End If

                            End Select

                        End If

                    End If
' Every row passes this cancellation check, including skipped and failed ones. Cancelling leaves
' the sub without executing the partly built statement and without saving the sync time.
continueRows:
                    If BackGroundWorker.CancellationPending = True Then
                        e.Cancel = True
                        Exit Sub
                    End If

                Next
                ' Each column and value was appended with a trailing comma, and only the last one
                ' is cut. "Insert into oxuser (OXID,OXFNAME," becomes "Insert into oxuser
                ' (OXID,OXFNAME", and then ") values ('id','x');" is appended.
                If Microsoft.VisualBasic.Right(s, 1) = "," Then s = Microsoft.VisualBasic.Left(s, s.Length - 1)
                If Microsoft.VisualBasic.Right(sWhere, 1) = "," Then sWhere = Microsoft.VisualBasic.Left(sWhere, sWhere.Length - 1)

                If OXID_Gefunden Then
                    s = s & ") values (" & sWhere & ");"
                Else
                    s = s & " where OXID='" & ASP_RE_OXID.Trim & "';"
                End If
                ' After the statement runs, the OXID is recorded as used for this address, which
                ' later allows the delivery step.
                MySQLExecuteSQLNonQuery(s, False)
                VerwendeteASPs.Add(ASP_RE_OXID)

                'hier folgen jezt alle Shopconnect-Zuweisungen
                s = "Select "
                s = s & " `oxobject2group`.`OXID`,"
                s = s & " `oxobject2group`.`OXSHOPID`,"
                s = s & " `oxobject2group`.`OXOBJECTID`,"
                s = s & " `oxobject2group`.`OXGROUPSID`,"
                s = s & " upper(Replace(`oxgroups`.`OXTITLE`, ' ','')) as OXTITLE"

                s = s & " FROM"
                s = s & " `oxobject2group`"
                s = s & " Left OUTER JOIN `oxgroups` ON (`oxobject2group`.`OXGROUPSID` = `oxgroups`.`OXID`)"
                s = s & " where oxobject2group.OXOBJECTID='" & ASP_RE_OXID & "';"
                MySQLFillDataset("oxobject2group", mysqldataadapter_oxobject2group, "", s, "")
                ' A membership whose group has a matching flag is deleted when the flag is False
                ' and kept when it is True; either way the key is removed. Afterwards NewuserSCO
                ' holds only flags for groups the user is not in yet. Memberships without a
                ' matching flag are not touched.
                For Each GruppenRow As DataRow In MySQLDataset.Tables("oxobject2group").Rows
                    If NewuserSCO.ContainsKey("SCOADRGRP_" & GruppenRow("OXTITLE").ToString) Then
                        'Die Shopconnectoption wird in dieser datenbank gefunden. 
                        If Not CBool(NewuserSCO.Item("SCOADRGRP_" & GruppenRow("OXTITLE").ToString)) Then
                            s = "delete from oxobject2group where oxobject2group.OXID='" & GruppenRow("OXID").ToString & "';"
                            MySQLExecuteSQLNonQuery(s, False)
                        End If
                        NewuserSCO.Remove("SCOADRGRP_" & GruppenRow("OXTITLE").ToString)
                    End If
                Next
                'hier folgen jezt alle Rest-Shopconnect-Zuweisungen
                NewuserANS.Clear()
                ' Each remaining True flag is looked up by the same normalised title. Mid from
                ' position 11 drops the 10-character SCOADRGRP_ prefix, so SCOADRGRP_GOLDKUNDEN
                ' becomes GOLDKUNDEN. A found group gets a new oxobject2group row with a fresh
                ' GUID and OXBasisShopID. Unknown titles are skipped, and an exception for one
                ' entry does not stop the next.
                Dim NewuserSCOEnumerator As IDictionaryEnumerator = NewuserSCO.GetEnumerator()
                While NewuserSCOEnumerator.MoveNext()
                    Dim Tmp = CType(NewuserSCOEnumerator.Current, DictionaryEntry)

                    Try
                        If CType(Tmp.Value, Boolean) Then
                            s = "Select OXID from oxgroups where upper(replace(oxgroups.OXTITLE,' ','')) = '" & Mid(Tmp.Key.ToString, 11) & "';"
                            Stringvalue = MySQLGetStringVALUE(s)
                            If Stringvalue <> "" Then

                                NewuserANS.Clear()
                                NewuserANS.Add("OXSHOPID", OXBasisShopID)
                                NewuserANS.Add("OXOBJECTID", ASP_RE_OXID)
                                NewuserANS.Add("OXGROUPSID", Stringvalue)
                                NewuserANS.Add("OXID", Guid.NewGuid.ToString.Replace("-", ""))
                                MySQL_UpdateOrInsert_Hash(MySQLUorI_ENUM.INSERT, "oxobject2group", NewuserANS, "")

                            End If
                        End If
                    Catch ex As Exception

                    End Try
                End While

                ' The OXID is written back to the contact's billing selection field for new and
                ' updated users alike, so the next run takes the update path for this contact.
                BPAnsprechpartner.Edit()
                BPAnsprechpartner.Fields(OXID_Zuweisung_ASP_RE).Text = ASP_RE_OXID
                BPAnsprechpartner.Post()


' All contact paths end here, and the Next call is what moves the loop on to the following
' contact.
FolgeAnsprechpartner:
                BPAnsprechpartner.Next()
            Loop

            'Auf die Suche nach den Liefersansprechpartnern. Diese dürfen maximal einmal vorkommen. Wenn eine bestimmte 
            'Lieferanschrift auftaucht werden alle Ansprechpartner hochgeladen.
            If VerwendeteASPs.Count = 0 Then GoTo Bottom
            If ASP_RE_OXID = "" Then GoTo Bottom

            ' LiAnsNr holds the standard delivery address number, with -1 as the fallback that
            ' stops this part.
            Liefanschriftenummernummer = IntegerNotDBNull(BPAdressen.Fields("LiAnsNr").Value, -1)
            If Liefanschriftenummernummer = -1 Then
                Meldung = "Zur Adresse: " & Adressnummer & " kann keine Standard-Lieferanschrift gefunden werden."
                Protokoll.WriteEntryProcedure(Meldung, 999)
                BGW.Art = BGWProgressArt.FEHLER
                BGW.Meldung = Meldung
                BackGroundWorker.ReportProgress(0, BGW)
                GoTo Bottom
            End If

            ' When billing and delivery numbers are equal, no separate oxaddress row is created or
            ' updated.
            If Liefanschriftenummernummer = Anschriftenummernummer Then
                Meldung = Adressnummer & ": Rechnungs- und Lieferanschrift sind identisch - Lieferadresse wird nicht in den Shop übertragen."
                Protokoll.WriteEntryProcedure(Meldung, 999)
                BGW.Art = BGWProgressArt.DGVSTATUSMELDUNG
                BGW.DGVStatusmeldung = Meldung
                BackGroundWorker.ReportProgress(0, BGW)
                GoTo Bottom
            End If

            ' Moves BPAnschriften to the delivery address. The result of GotoKey is not used; the
            ' contact lookup below decides whether the step goes on.
            If BPAnschriften.IsRanged Then BPAnschriften.CancelRange()
            BPAnschriften.First()

            BPAnschriften.Indices("AdrNrAnsNr").Select()
            BPAnschriften.SetKey()

            BPAnschriften_AdrNr.AsString = Adressnummer
            BPAnschriften_AnsNr.AsVariant = Liefanschriftenummernummer

            BPAnschriften.GotoKey()

            BPAnsprechpartner.Indices("AdrNrAnsNrAspNr").Select()

            BPAnsprechpartner.SetKey()
            ' The same two-field key match as for the billing contacts, now with the delivery
            ' address number.
            BPAnsprechpartner.KeyFieldCount = 2
            BPAnsprechpartner_AdrNr.Text = Adressnummer
            BPAnsprechpartner_AnsNr.AsInteger = Liefanschriftenummernummer
            If Not BPAnsprechpartner.GotoKey Then
                'Ansprechpartner existiert nicht.
                Meldung = "Adresse: " & Adressnummer & " / Lieferanschrift: " & Liefanschriftenummernummer.ToString & " soll hochgeladen werden - es ist aber kein Ansprechpartner vorhanden"
                Protokoll.WriteEntryProcedure(Meldung, 999)
                BGW.Art = BGWProgressArt.FEHLER
                BGW.Meldung = Meldung
                BackGroundWorker.ReportProgress(0, BGW)
                GoTo Bottom
            End If

            ' Only the contact flagged StdKz is used. The scan stops on it, leaving
            ' BPAnsprechpartner on that row for the field reads and the write-back below. -1
            ' remains when no contact carries the flag.
            LiefAspnummer = -1
            Do While BPAnsprechpartner_AdrNr.Text = Adressnummer And BPAnsprechpartner.Eof = False And IntegerNotDBNull(BPAnsprechpartner_AnsNr.Value, 0) = Liefanschriftenummernummer
                If BooleanNotDBnull(BPAnsprechpartner.Fields("StdKz").Value, False) Then
                    LiefAspnummer = IntegerNotDBNull(BPAnsprechpartner_AspNr.Value, 0)
                    Exit Do
                End If

                BPAnsprechpartner.Next()
            Loop

            If LiefAspnummer = -1 Then
                Meldung = "Zur Adresse: " & Adressnummer & " mit der Anschrift: " & Liefanschriftenummernummer.ToString & " kann kein Standard-Ansprechpartner für die Lieferadresse gefunden werden."
                Protokoll.WriteEntryProcedure(Meldung, 999)
                BGW.Art = BGWProgressArt.FEHLER
                BGW.Meldung = Meldung
                BackGroundWorker.ReportProgress(0, BGW)
                GoTo Bottom
            End If

            ' The delivery aliases are loaded with their own identifier set before any oxaddress
            ' expression is evaluated.
            LL_GetVariables_From_BP("ADRESSEN", "ADRESSEN", True, usedIdentifiers_AspLi, False, False)
            LL_GetVariables_From_BP("ADRESSEN_LI_ANSCHRIFT", "ADRESSEN_LI_ANSCHRIFT", False, usedIdentifiers_AspLi, False, False)
            LL_GetVariables_From_BP("ADRESSEN_LI_ANSCHRIFT_ASP", "ADRESSEN_LI_ANSCHRIFT_ASP", False, usedIdentifiers_AspLi, False, False)
            ASP_LI_OXID = ""
            Try
                ASP_LI_OXID = StringNOTDBNull(BPAnsprechpartner.Fields(OXID_Zuweisung_ASP_LI).Text, "")
            Catch ex As Exception
                Meldung = "Ein Fehler ist aufgetreten beim Versuch die OXID Zuweisung beim Li-Ansprechpartner auszulesen." & ex.Message
                Protokoll.WriteErrorEntry(Meldung)
                GoTo Bottom
            End Try


            ' A stored delivery id must exist in oxaddress, otherwise the step stops with a hint
            ' to clear the field. In ONCE mode an existing row is left alone, and in any other
            ' mode it is updated.
            If ASP_LI_OXID <> "" Then
                s = "Select oxid from oxaddress where oxid='" & Replacestr(ASP_LI_OXID, "'", "''") & "';"
                Stringvalue = MySQLGetStringVALUE(s)
                If Stringvalue <> ASP_LI_OXID Then
                    Meldung = "Bei der Adresse: " & Adressnummer & " ist bei der Anschrift " & Liefanschriftenummernummer.ToString & " beim Ansprechpartner: " & StringNOTDBNull(BPAnsprechpartner_AspNr.Text, "") & " eine OXID für die Lieferadresse hinterlegt, die es so im Shop nicht gibt." & ControlChars.NewLine
                    Meldung = Meldung & "Sie sollten diese OXID im Selektionsfeld: " & OXID_Zuweisung_ASP_LI & " beim Ansprechpartner löschen."
                    BGW.Art = BGWProgressArt.DGVSTATUSMELDUNG
                    BGW.DGVStatusmeldung = Meldung
                    BGW.Labeltext = "Adressen"
                    BackGroundWorker.ReportProgress(0, BGW)
                    Protokoll.WriteEntryProcedure(Meldung, 999)
                    GoTo Bottom

                End If
                If Uploadvorgabe = "ONCE" Then

                    Meldung = "Adresse: " & Adressnummer & ", Lieferanschrift: " & Liefanschriftenummernummer.ToString & ", Ansprechpartner: " & StringNOTDBNull(BPAnsprechpartner_AspNr.Text, "") & " ist bereits als Lieferadresse im Shop und soll nicht weiter synchronisiert werden."
                    Protokoll.WriteEntryProcedure(Meldung, 999)
                    GoTo Bottom
                End If
                LiefOXID_Gefunden = False
            Else
                'hier ist eine leere oxid hinterlegt - es wird eine neue erstellt und der Ansprechpartner wird geupdatet.
                LiefOXID_Gefunden = True

            End If
            ' Despite its name, LiefOXID_Gefunden True selects the insert of a new oxaddress row.
            ' Its first two values are a fresh GUID and the billing user's OXID.
            If LiefOXID_Gefunden Then
                'Jetzt muss die neue oxid erstellt werden

                s = "Insert into oxaddress (oxid,oxuserid,"

                ASP_LI_OXID = Guid.NewGuid.ToString.Replace("-", "")

                sWhere = "'" & ASP_LI_OXID & "','" & ASP_RE_OXID & "',"
            Else
                s = "Update oxaddress set "
            End If

            For Each Row In FBDataset.Tables("FeldzuweisungenUser").Rows


                ' The same FELDNOUPDATE rule as for users applies: flagged columns are written
                ' only on insert.
                If Not (Row("FELDNOUPDATE").ToString.ToUpper = "TRUE" And LiefOXID_Gefunden = False) Then
                    If Row("ZIELTABELLE").ToString.ToUpper = "OXADDRESS" Then
                        Select Case Row("FeldTyp").ToString.ToUpper
                            Case "DOUBLE"
                                DoubleValue = 0
                                Try
                                    DoubleValue = DoubleNOTDBNull(LL.EvaluateExpression(Row("Feldzuweisung").ToString, True), 0)
                                Catch ex As Exception
                                    Meldung = "Es gab einen Fehler beim Versuch die Feldzuweisung für " & Row("Feldname").ToString & " zu machen. " & vbNewLine
                                    Meldung = Meldung & "Das Zielfeld ist vom Typ: " & Row("FeldTyp").ToString & vbNewLine
                                    Meldung = Meldung & "Die Zuweisung lautet: *" & Row("Feldzuweisung").ToString & "*" & vbNewLine
                                    Meldung = Meldung & "Die Fehlermeldung lautet: " & ex.Message
                                    Protokoll.WriteErrorEntry(Meldung)
                                    GoTo folgeSpalte
                                End Try
                                If LiefOXID_Gefunden Then
                                    s = s & Row("Feldname").ToString & ","
                                    sWhere = sWhere & Replacestr(DoubleValue.ToString, ",", ".") & ","
                                    Protokoll.WriteEntryProcedure("LiefAdresse(neu):" & Row("Feldname").ToString & ":" & DoubleValue.ToString, CInt(Row("PROTOKOLLSTUFE")))
                                Else
                                    s = s & Row("Feldname").ToString & "=" & Replacestr(DoubleValue.ToString, ",", ".") & ","
                                    Protokoll.WriteEntryProcedure("LiefAdresse(update):" & Row("Feldname").ToString & ":" & DoubleValue.ToString, CInt(Row("PROTOKOLLSTUFE")))
                                End If
                            Case "BOOLEAN"
                                FeldIstGeupdated = False
                                Try
                                    FeldIstGeupdated = BooleanNotDBnull(LL.EvaluateExpression(Row("Feldzuweisung").ToString, True), False)
                                Catch ex As Exception
                                    Meldung = "Es gab einen Fehler beim Versuch die Feldzuweisung für " & Row("Feldname").ToString & " zu machen. " & vbNewLine
                                    Meldung = Meldung & "Das Zielfeld ist vom Typ: " & Row("FeldTyp").ToString & vbNewLine
                                    Meldung = Meldung & "Die Zuweisung lautet: *" & Row("Feldzuweisung").ToString & "*" & vbNewLine
                                    Meldung = Meldung & "Die Fehlermeldung lautet: " & ex.Message
                                    Protokoll.WriteErrorEntry(Meldung)

                                    GoTo folgeSpalte
                                End Try
                                If LiefOXID_Gefunden Then
                                    s = s & Row("Feldname").ToString & ","
                                    If FeldIstGeupdated Then
                                        sWhere = sWhere & "1" & ","
                                        Protokoll.WriteEntryProcedure("LiefAdresse(neu):" & Row("Feldname").ToString & ":" & True.ToString, CInt(Row("PROTOKOLLSTUFE")))
                                    Else
                                        sWhere = sWhere & "0" & ","
                                        Protokoll.WriteEntryProcedure("LiefAdresse(neu):" & Row("Feldname").ToString & ":" & False.ToString, CInt(Row("PROTOKOLLSTUFE")))
                                    End If

                                Else
                                    If FeldIstGeupdated Then
                                        s = s & Row("Feldname").ToString & "=1" & ","
                                        Protokoll.WriteEntryProcedure("LiefAdresse(update):" & Row("Feldname").ToString & ":" & True.ToString, CInt(Row("PROTOKOLLSTUFE")))
                                    Else
                                        s = s & Row("Feldname").ToString & "=0" & ","
                                        Protokoll.WriteEntryProcedure("LiefAdresse(update):" & Row("Feldname").ToString & ":" & False.ToString, CInt(Row("PROTOKOLLSTUFE")))

                                    End If
                                End If
                            Case "INTEGER"
                                IntegerValue = 0
                                Try
                                    IntegerValue = IntegerNotDBNull(LL.EvaluateExpression(Row("Feldzuweisung").ToString, True), 0)

                                Catch ex As Exception
                                    Meldung = "Es gab einen Fehler beim Versuch die Feldzuweisung für " & Row("Feldname").ToString & " zu machen. " & vbNewLine
                                    Meldung = Meldung & "Das Zielfeld ist vom Typ: " & Row("FeldTyp").ToString & vbNewLine
                                    Meldung = Meldung & "Die Zuweisung lautet: *" & Row("Feldzuweisung").ToString & "*" & vbNewLine
                                    Meldung = Meldung & "Die Fehlermeldung lautet: " & ex.Message
                                    Protokoll.WriteErrorEntry(Meldung)
                                    GoTo folgeSpalte
                                End Try
                                If LiefOXID_Gefunden Then
                                    s = s & Row("Feldname").ToString & ","
                                    sWhere = sWhere & IntegerValue.ToString & ","
                                    Protokoll.WriteEntryProcedure("LiefAdresse(neu):" & Row("Feldname").ToString & ":" & IntegerValue.ToString, CInt(Row("PROTOKOLLSTUFE")))
                                Else
                                    s = s & Row("Feldname").ToString & "=" & IntegerValue.ToString & ","
                                    Protokoll.WriteEntryProcedure("LiefAdresse(update):" & Row("Feldname").ToString & ":" & IntegerValue.ToString, CInt(Row("PROTOKOLLSTUFE")))
                                End If
                            Case "DATE", "TIMESTAMP"
                                DateValue = CDate("01.01.1900")
                                Try
                                    DateValue = DateNOTDBNull(LL.EvaluateExpression(Row("Feldzuweisung").ToString, True), #1/1/1900#)
                                Catch ex As Exception
                                    Meldung = "Es gab einen Fehler beim Versuch die Feldzuweisung für " & Row("Feldname").ToString & " zu machen. " & vbNewLine
                                    Meldung = Meldung & "Das Zielfeld ist vom Typ: " & Row("FeldTyp").ToString & vbNewLine
                                    Meldung = Meldung & "Die Zuweisung lautet: *" & Row("Feldzuweisung").ToString & "*" & vbNewLine
                                    Meldung = Meldung & "Die Fehlermeldung lautet: " & ex.Message
                                    Protokoll.WriteErrorEntry(Meldung)
                                    GoTo folgeSpalte
                                End Try
                                If Row("FELDNAME").ToString = "OXTIMESTAMP" Then
                                End If
                                If DateValue = CDate("01.01.1900") Then
                                    GoTo folgeSpalte
                                End If
                                If LiefOXID_Gefunden Then
                                    s = s & Row("Feldname").ToString & ","
                                    sWhere = sWhere & "'" & Format(DateValue, "yyyy.MM.dd HH:mm:ss") & "',"
                                    Protokoll.WriteEntryProcedure("LiefAdresse(neu):" & Row("Feldname").ToString & ":" & Format(DateValue, "yyyy.MM.dd HH:mm:ss"), CInt(Row("PROTOKOLLSTUFE")))
                                Else
                                    s = s & Row("Feldname").ToString & "='" & Format(DateValue, "yyyy.MM.dd HH:mm:ss") & "',"
                                    Protokoll.WriteEntryProcedure("LiefAdresse(update):" & Row("Feldname").ToString & ":" & Format(DateValue, "yyyy.MM.dd HH:mm:ss"), CInt(Row("PROTOKOLLSTUFE")))
                                End If
                            Case Else
                                Stringvalue = ""
                                Try
                                    Stringvalue = Replacestr(StringNOTDBNull(LL.EvaluateExpression(Row("Feldzuweisung").ToString, True), ""), "¶", ControlChars.NewLine)
                                Catch ex As Exception
                                    Meldung = "Es gab einen Fehler beim Versuch die Feldzuweisung für " & Row("Feldname").ToString & " zu machen. " & vbNewLine
                                    Meldung = Meldung & "Das Zielfeld ist vom Typ: " & Row("FeldTyp").ToString & vbNewLine
                                    Meldung = Meldung & "Die Zuweisung lautet: *" & Row("Feldzuweisung").ToString & "*" & vbNewLine
                                    Meldung = Meldung & "Die Fehlermeldung lautet: " & ex.Message
                                    Protokoll.WriteErrorEntry(Meldung)

                                    GoTo folgeSpalte
                                End Try
                                If Row("HTML").ToString.ToUpper = "TRUE" Then
                                    If Row("HTML_SCHRIFTART").ToString.ToUpper = "TRUE" Then
                                        Stringvalue = ConvertRTF2HTML(Stringvalue, "TRUE")
                                    Else
                                        Stringvalue = ConvertRTF2HTML(Stringvalue, "FALSE")
                                    End If

                                End If
                                Stringvalue = MySql.Data.MySqlClient.MySqlHelper.EscapeString(Stringvalue)

                                ' A mapped OXUSERID column is forced to ASP_RE_OXID, whatever its
                                ' expression yields.
                                If Row("FELDNAME").ToString.ToUpper = "OXUSERID" Then
                                    Stringvalue = ASP_RE_OXID
                                End If

                                If Row("FELDNAME").ToString.ToUpper = "OXCOUNTRYID" Then
                                    Stringvalue = GetOXCountryID(Stringvalue)
                                End If

                                If LiefOXID_Gefunden Then
                                    s = s & Row("Feldname").ToString & ","
                                    sWhere = sWhere & "'" & Stringvalue.ToString & "',"


                                    Protokoll.WriteEntryProcedure("LiefAdresse(neu):" & Row("Feldname").ToString & ":" & Stringvalue.ToString, CInt(Row("PROTOKOLLSTUFE")))
                                Else
                                    s = s & Row("Feldname").ToString & "='" & Stringvalue.ToString & "',"
                                    Protokoll.WriteEntryProcedure("LiefAdresse(update):" & Row("Feldname").ToString & ":" & Stringvalue.ToString, CInt(Row("PROTOKOLLSTUFE")))
                                End If

                        End Select

                    End If

                End If
folgeSpalte:

                If BackGroundWorker.CancellationPending = True Then
                    e.Cancel = True
                    Exit Sub
                End If

            Next
            ' Same trailing-comma trim and statement completion as for oxuser, keyed here on the
            ' delivery OXID.
            If Microsoft.VisualBasic.Right(s, 1) = "," Then s = Microsoft.VisualBasic.Left(s, s.Length - 1)
            If Microsoft.VisualBasic.Right(sWhere, 1) = "," Then sWhere = Microsoft.VisualBasic.Left(sWhere, sWhere.Length - 1)

            If LiefOXID_Gefunden Then
                s = s & ") values (" & sWhere & ");"
            Else
                s = s & " where OXID='" & ASP_LI_OXID.Trim & "';"
            End If

            MySQLExecuteSQLNonQuery(s, False)

            'schluss damit: hintrag OXID in Ansprechpartner
            If LiefOXID_Gefunden Then

                Meldung = "Bei der Adresse: " & Adressnummer & " bei der Anschrift: " & Liefanschriftenummernummer.ToString & " wird beim Ansprechpartner: " & LiefAspnummer.ToString & " die OXID: " & ASP_LI_OXID & " im Selektionsfeld: " & OXID_Zuweisung_ASP_LI & " hinterlegt."
                Protokoll.WriteEntry(Meldung, 999)
                BPAnsprechpartner_Edit()
                BPAnsprechpartner.Fields(OXID_Zuweisung_ASP_LI).Text = ASP_LI_OXID
                BPAnsprechpartner.Post()
            End If

' Both labels share the end-of-address handling, so skips and finished uploads advance the same
' counter.
Bottom:
nChAdresse:
            AdressCounter = AdressCounter + 1

            If BackGroundWorker.CancellationPending = True Then
                e.Cancel = True
                Exit Sub
            Else
                ' Report progress as a percentage of the total task.
                BGW.Art = BGWProgressArt.FORTSCHRITTSANZEIGE
                BGW.Counter = AdressCounter
                BGW.Rekordanzahl = Rekordanzahl
                BGW.Labeltext = "Adresse:"
                ' The percentage is computed in floating point and rounded by CInt, so 3 of 12
                ' gives 25 and 1 of 3 gives 33. The loop body runs only when the range holds at
                ' least one record, so Rekordanzahl is never zero here.
                BackGroundWorker.ReportProgress(CInt(AdressCounter * 100 / Rekordanzahl), BGW)

                ' BPAdressen.Next runs only when no cancellation is pending, right after the
                ' progress report.
                BPAdressen.Next()
            End If
        Loop
' Reached after the loop finishes and from the early exits above. It stores the start time of this
' run as the new lower bound.
SyncZeitSpeichern:
        FBSetProgrammParameter("SYNCZEIT_ADRESSEN_LTZERFOLG", FBProgramParameterType.DATE, JetztigejetztZeit, "APPPARAMETER", Nothing)
' Reached directly only when the selection-field probe fails, which bypasses the sync time.
' e.Result becomes 100 unless cancellation was requested.
Bottom2:


        If BackGroundWorker.CancellationPending = True Then
            e.Cancel = True
        Else
            e.Result = 100
        End If
    End Sub


End Class
