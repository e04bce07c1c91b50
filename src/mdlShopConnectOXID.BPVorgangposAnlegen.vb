' Copies one shop order line from the MySQL table oxorderarticles into its matching
' business-process document as a new position. BPVorgangpos_Anlegen reads the line by its oxid and
' loads the configured field assignment formulas from FBDataset. It hands the line's columns to
' the LL expression engine so that those formulas can be evaluated. Before writing anything, it
' searches archived and current positions and documents by a "SCO:" shop key, both to avoid
' duplicates and to find the target document. It then adds the position through the Vorgang
' special object, fills its fields, sets the shop key and price, and posts the position first and
' the document second.
Imports BpNT
Imports ChilkatDotNet47
Imports combit.ListLabel19
Imports FirebirdSql.Data.FirebirdClient
Imports PureComponents.EntrySet
Imports PureComponents.ActionSet
Imports SautinSoft
Imports System.Reflection
Imports System.Runtime.Serialization.Formatters.Binary
Imports System.Web
Imports MySql.Data.MySqlClient
Imports System.Timers
Imports Microsoft.VisualBasic.ApplicationServices
Imports System.Security.Cryptography

Partial Module mdlShopConnectOXID

#Region "Funktionen"

    ''' <summary>
    ''' Returns "-1" on configuration, query, lookup or formula errors and "0" when no row is read.
    ''' When the line already exists as an archived position, it returns "VPOARCHIV:" plus the
    ''' document number; when it exists as a current position, it returns the bare document number.
    ''' Otherwise it returns "ERFOLG". OXORDERNR only changes the log text.
    ''' </summary>
    Public Function BPVorgangpos_Anlegen(OxOrderarticlesID As String, Optional OXORDERNR As String = "") As String

        Dim rVorgangnummer As String = ""

        Dim SQLString As String = ""
        Dim ArtNr As String = ""

        Dim formel_vpos_menge As String = ""
        Dim formel_vpos_artnr As String = ""
        Dim formel_vpos_preis As String = ""
        Dim VPosMenge As Double = 0.0

        Dim einh As String = ""
        Dim preis As Double = 0.0

        Dim Zielfeld As String

        Dim Formel As String = ""
        Dim OXFielddef As DataRow()
        Dim DSOXField As DataRow

        Dim BPScoWshopIDSELFELD As String
        ' Name of the position field that holds the "SCO:"+oxid key. The same field is written to
        ' new positions and searched before creating one, so both uses depend on this single
        ' parameter.
        BPScoWshopIDSELFELD = FBGetProgrammParameter("BPVPOSelFeld_WSHOPID", FBProgramParameterType.STRING, "APPPARAMETER", Nothing).ToString
        Dim Selname As String = ""


        ' Index used to search positions by that key; the same index name is selected on both the
        ' archived and the current position table.
        Selname = BPGetIndexSelName(BPTabellenname_Auswahl.VORGANGPOSITION, "SCOWSHOPID")

        If OXORDERNR <> "" Then
            Meldung = "--------------   Vorgangposition aus Vorgang: " & OXORDERNR & " anlegen   --------------"
        Else
            Meldung = "--------------   Vorgangposition anlegen   --------------"
        End If
        Protokoll.WriteEntry(Meldung, 999)

        ' Erstellen eines SELECT-statements

        SQLString = "Select " & vbCrLf

        ' OrderArticles
        For Each Zielfeld In OXOrderArticlesFeldnamenListe
            ' Each column gets the alias oxorderarticles_<name>; the LL variables and the formulas
            ' see these aliased names, for example oxorderarticles_oxorderid, which is read below.
            SQLString = SQLString & " `oxorderarticles`.`" & Zielfeld & "` as oxorderarticles_" & Zielfeld & "," & vbCrLf
        Next
        ' Removes the last three characters, which are the comma and vbCrLf after the final
        ' column, so the field list must not be empty.
        SQLString = Left(SQLString, SQLString.Length - 3)
        SQLString = SQLString & vbCrLf
        SQLString = SQLString & " " & "FROM"
        SQLString = SQLString & " " & "`oxorderarticles`" & vbCrLf

        ' Nothing is turned into an empty string before the ID is escaped for MySQL and quoted
        ' into the WHERE clause.
        SQLString = SQLString & " Where " & " oxorderarticles.oxid='" & MySqlHelper.EscapeString(If(OxOrderarticlesID, "")) & "';"

        If IsIde() Then
            Protokoll.WriteEntryProcedure(SQLString, 999)
        End If

        If Not MySQLFillDataset("oxorderarticles", MySQLDatasetType.oxorderarticles, "", SQLString, "") Then
            Return "-1"
        End If

        ' The count is read only to catch a missing result table; an exception here is logged and
        ' reported as "0", the same as finding no rows.
        Try
            Dim AnzahlPositionen As Integer = MySQLDataset.Tables("oxorderarticles").Rows.Count
        Catch ex As Exception
            Protokoll.WriteErrorEntry("Ein Fehler ist aufgetreten beim Versuch Bestellpositionen einzulesen: " & ex.Message & vbCrLf & SQLString)
            Return "0"
        End Try

        If MySQLDataset.Tables("oxorderarticles").Rows.Count = 0 Then
            Meldung = "Keine einzulesenden Positionen gefunden."
            Protokoll.WriteEntryProcedure(Meldung, 999)
            Return "0"
        End If

        ' The quantity (MGE) and article number (ARTNR) formulas are required: zero or several
        ' matching assignment rows abort with "-1" before any order row is touched.
        OXFielddef = FBDataset.Tables("Feldzuweisungen_Vorgangposition").Select("Feldname='MGE' and ZielTabelle='VORGANGPOSITION'")
        If OXFielddef.Length <> 1 Then
            Meldung = "kann keine 'MGE' als Formelzuweisung der Vorgangpositionen finden"
            Protokoll.WriteErrorEntry("BPVporgangpos_Anlegen: " & Meldung)
            Return "-1"
        End If

        DSOXField = OXFielddef(0)

        formel_vpos_menge = DSOXField("Feldzuweisung")

        OXFielddef = FBDataset.Tables("Feldzuweisungen_Vorgangposition").Select("Feldname='ARTNR' and ZielTabelle='VORGANGPOSITION'")
        If OXFielddef.Length <> 1 Then
            Meldung = "kann keine 'ARTNR' als Formelzuweisung der Vorgangpositionen finden"
            Protokoll.WriteErrorEntry("BPVporgangpos_Anlegen: " & Meldung)
            Return "-1"
        End If

        DSOXField = OXFielddef(0)

        formel_vpos_artnr = DSOXField("Feldzuweisung")

        OXFielddef = FBDataset.Tables("Feldzuweisungen_Vorgangposition").Select("Feldname='PREIS' and ZielTabelle='VORGANGPOSITION'")
        ' The price formula falls back through PREIS, EPRNT, EPRST and PRBT, and the first field
        ' with exactly one assignment row and a non-empty formula ends the search. A formula of
        ' only blanks is not equal to "" and so also stops the chain, while the later Trim checks
        ' treat it as no price formula. Example: PREIS has no row and EPRNT holds formula F, so F
        ' is used and EPRST and PRBT are never queried.
        If OXFielddef.Length <> 1 Then
            formel_vpos_preis = ""
        Else

            DSOXField = OXFielddef(0)

            formel_vpos_preis = DSOXField("Feldzuweisung")
            If formel_vpos_preis.Trim = "" Then
                Meldung = "kann keinen 'PREIS' als Formelzuweisung der Vorgangpositionen finden. Der dem Artikel hinterlegte Preis wird übernommen."
                Protokoll.WriteErrorEntry("BPVporgangpos_Anlegen: " & Meldung)
            End If
        End If

        If formel_vpos_preis = "" Then
            OXFielddef = FBDataset.Tables("Feldzuweisungen_Vorgangposition").Select("Feldname='EPRNT' and ZielTabelle='VORGANGPOSITION'")
            If OXFielddef.Length <> 1 Then
                formel_vpos_preis = ""
            Else

                DSOXField = OXFielddef(0)

                formel_vpos_preis = DSOXField("Feldzuweisung")
                If formel_vpos_preis.Trim = "" Then
                    Meldung = "kann keinen 'EPRNT' als Formelzuweisung der Vorgangpositionen finden. Der dem Artikel hinterlegte Preis wird übernommen."
                    Protokoll.WriteErrorEntry("BPVporgangpos_Anlegen: " & Meldung)
                End If
            End If
        End If

        If formel_vpos_preis = "" Then
            OXFielddef = FBDataset.Tables("Feldzuweisungen_Vorgangposition").Select("Feldname='EPRST' and ZielTabelle='VORGANGPOSITION'")
            If OXFielddef.Length <> 1 Then
                formel_vpos_preis = ""
            Else

                DSOXField = OXFielddef(0)

                formel_vpos_preis = DSOXField("Feldzuweisung")
                If formel_vpos_preis.Trim = "" Then
                    Meldung = "kann keinen 'EPRST' als Formelzuweisung der Vorgangpositionen finden. Der dem Artikel hinterlegte Preis wird übernommen."
                    Protokoll.WriteErrorEntry("BPVporgangpos_Anlegen: " & Meldung)
                End If
            End If
        End If

        If formel_vpos_preis = "" Then
            OXFielddef = FBDataset.Tables("Feldzuweisungen_Vorgangposition").Select("Feldname='PRBT' and ZielTabelle='VORGANGPOSITION'")
            If OXFielddef.Length <> 1 Then
                formel_vpos_preis = ""
            Else

                DSOXField = OXFielddef(0)

                formel_vpos_preis = DSOXField("Feldzuweisung")
                If formel_vpos_preis.Trim = "" Then
                    Meldung = "kann keinen 'PRBT' als Formelzuweisung der Vorgangpositionen finden. Der dem Artikel hinterlegte Preis wird übernommen."
                    Protokoll.WriteErrorEntry("BPVporgangpos_Anlegen: " & Meldung)
                End If
            End If
        End If

        ' Without a price formula, preis stays 0 and is never written, so the position keeps the
        ' price it received when it was added.
        If formel_vpos_preis.Trim = "" Then
            Meldung = "Es kann keine Formelzuweisung finden in einem Preisfeld: 'PREIS', 'EPRNT','EPRST','PRBT'. Der dem Artikel hinterlegte Preis wird übernommen."
            Protokoll.WriteErrorEntry("BPVporgangpos_Anlegen: " & Meldung)
        End If

        ' Runs once before the loop so the expression engine knows the fields that the formulas
        ' refer to.
        LL_Define_Fields("ALLEFELDER", True)

        ' Any Return inside this loop ends the whole call, while Continue For only skips the
        ' current row, so the call can still report "ERFOLG".
        For Each dsBestellposition As DataRow In MySQLDataset.Tables("oxorderarticles").Rows

            Dim BestellungID As String = dsBestellposition("oxorderarticles_oxorderid").ToString
            Dim BestellpositionsID As String = dsBestellposition("oxorderarticles_oxid").ToString

            ' Cleared for each row so that values from a previous row cannot leak into this row's
            ' formulas.
            LL.Variables.Clear()
            LL.Variables.AddFromDataRow(dsBestellposition)

            'Die Bestellposition wird in der Vorgangposition-Archivdatei gesucht - wenn gefunden,
            'so wird hier abgebrochen - weil die Position schon vorher angelegt wurde
            BPVorgangPositionArchiv.Indices(Selname).Select()
            BPVorgangPositionArchiv.SetKey()

            ' Looks for an archived position that already carries this shop key; SetKey has to
            ' come before the key field is filled, and GotoKey after.
            BPVorgangPositionArchiv.Fields(BPScoWshopIDSELFELD).AsString = "SCO:" & BestellpositionsID

            If BPVorgangPositionArchiv.GotoKey = True Then
                rVorgangnummer = StringNOTDBNull(BPVorgangPositionArchiv_Belegnr.Text, "")
                Meldung = "Vorgangarchiv: Die OXID Bestellposition '" & BestellpositionsID & "' wurde im Vorgangarchiv bei der BelegNr: " & rVorgangnummer & " gefunden - die Vorgangposition wird nicht neu angelegt."
                Protokoll.WriteEntryProcedure(Meldung, 999)
                ' The prefix lets callers tell an archived match apart from a current one.
                Return "VPOARCHIV:" & rVorgangnummer
            End If

            'Die Vorgangposition wird in der Vorgangdatei nach der Bestellposition Nummer gesucht - wenn gefunden, so wird auch hier abgebrochen.
            BPVorgangPosition.Indices(Selname).Select()
            BPVorgangPosition.SetKey()

            BPVorgangPosition.Fields(BPScoWshopIDSELFELD).AsString = "SCO:" & BestellpositionsID

            ' An existing current position returns its document number, so a repeated call for the
            ' same line reports that document instead of adding a second position.
            If BPVorgangPosition.GotoKey = True Then
                rVorgangnummer = StringNOTDBNull(BPVorgangposition_Belegnr.Text, "")
                Meldung = "Vorgang: Die OXID Bestellposition '" & BestellpositionsID & "' wurde bei der BelegNr: " & rVorgangnummer & " gefunden - der Vorgang wird nicht neu angelegt."
                Protokoll.WriteEntryProcedure(Meldung, 999)
                Return rVorgangnummer
            End If

            'Die Bestellung wird in der Vorgangarchiv Datei gesucht - wenn der Vorgang bereits abgelegt wurde,
            'kann die Position nicht mehr zugewiesen werden - mich hier raus!
            With BPVorgangArchiv
                ' An order that exists only among the archived documents can no longer receive
                ' positions, so this case returns an error rather than a duplicate result.
                .Indices("WShopId").Select()
                .SetKey()
                .Fields("WshopID").AsString = "SCO:" & BestellungID
                ' Setting KeyFieldCount to 1 makes GotoKey compare only one key field of the
                ' WShopId index.
                .KeyFieldCount = 1
                If .GotoKey Then
                    rVorgangnummer = StringNOTDBNull(BPVorgangArchiv_BelegNr.Text, "")
                    Meldung = "Vorgang: Die OXID Bestellposition '" & OxOrderarticlesID & "' ist noch nicht zugewiesen - der passende Vorgang dazu wurde aber nur im Archiv (" & rVorgangnummer & ") gefunden. Hier kann keine Zuweisung mehr passieren!"
                    Protokoll.WriteErrorEntry(Meldung)
                    Return "-1"
                End If
            End With

            'Die Bestellung wird nach der Vorgang Nummer gesucht - wenn nicht da - mich hier raus!
            With BPVorgang
                ' The target must exist as a current document with the key "SCO:"+oxorderid; its
                ' number becomes rVorgangnummer, which Edit uses below.
                .Indices("WShopId").Select()
                .SetKey()
                .Fields("WshopID").AsString = "SCO:" & BestellungID
                .KeyFieldCount = 1
                If .GotoKey = False Then
                    Meldung = "Vorgang: Der Vorgang: " & BestellungID & " kann nicht gefunden werden - die Bestellposition: " & OxOrderarticlesID & " kann nicht hinzugefügt werden."
                    Protokoll.WriteErrorEntry(Meldung)
                    Return "-1"
                End If
            End With

            rVorgangnummer = StringNOTDBNull(BPVorgang_BelegNr.Text, "")

            Try
                ' The formula is evaluated against this row's variables; a result that CDbl cannot
                ' convert also lands in the Catch and returns "-1".
                VPosMenge = CDbl(LL.EvaluateExpression(formel_vpos_menge, True))
            Catch ex As Exception
                Meldung = "(Vorgangposition Menge): " & vbCrLf & ex.Message & vbCrLf & "Kann die Formel dazu nicht finden!"
                Protokoll.WriteErrorEntry(Meldung)
                Return "-1"
            End Try

            'Die artikel-Nummer kann fest sein oder eine Formel enthalten
            Try
                ' The result can be a fixed article number or an expression over the row's
                ' columns.
                ArtNr = CStr(LL.EvaluateExpression(formel_vpos_artnr, True))
            Catch ex As Exception
                Meldung = "(Vorgangposition ArtNR): " & vbCrLf & ex.Message & vbCrLf & "Kann die Formel dazu nicht finden!"
                Protokoll.WriteErrorEntry(Meldung)
                Return "-1"
            End Try


            ' The unit comes from the article: EinhFakt first, then EINH when EinhFakt is empty or
            ' cannot be read. An article number that is not found gets "Stück", and the position
            ' is still added.
            BPArtikel.Indices("Nr").Select()
            BPArtikel.SetKey()
            BPARTIKEL_ARTNR.AsString = ArtNr
            If Not BPArtikel.GotoKey Then
                einh = "Stück"
            Else


                einh = ""

                Try
                    einh = StringNOTDBNull(BPArtikel.Fields("EinhFakt").Text, "")
                Catch ex As Exception
                    einh = ""
                End Try

                If einh = "" Then
                    einh = StringNOTDBNull(BPARTIKEL_EINH.Text, "")
                End If

            End If

            ' Reset for each row so that a row without a price formula never reuses the previous
            ' row's price.
            preis = 0
            If formel_vpos_preis.Trim <> "" Then
                Try
                    preis = CDbl(LL.EvaluateExpression(formel_vpos_preis, True))
                Catch ex As Exception
                    Meldung = "(Vorgangposition Preis): " & vbCrLf & ex.Message & vbCrLf & "Kann die Formel nicht auflösen:" & formel_vpos_preis
                    Protokoll.WriteErrorEntry(Meldung)
                    Return "-1"
                End Try
            End If

            Meldung = "Beim Beleg: " & rVorgangnummer & " wird die ArtNr: " & ArtNr & " mit der Menge: " & VPosMenge.ToString & " und dem Preis: " & preis.ToString & " hinzugefügt."
            Protokoll.WriteEntryProcedure(Meldung, 999)

            ' Vorgang öffnen
            BPSpecialObjectVorgangAnlegen = BPapp.GetSpecialObject(SpecialObjects.soVorgang)

            Try
                ' If the document cannot be opened for editing, this row is skipped and no
                ' position is added.
                BPSpecialObjectVorgangAnlegen.Edit(rVorgangnummer)
            Catch ex As Exception
                Meldung = "Es gab einen Fehler beim Editieren vom Vorgang: " & rVorgangnummer & vbCrLf & ex.Message
                Protokoll.WriteErrorEntry("BPVorgangPos_Anlegen: " & Meldung & " - " & ex.Message)
                Continue For
            End Try
            'Anlegen der neuen Position
            BPSpecialObjectVorgangAnlegen.Positionen.Add(VPosMenge, einh, ArtNr)

            'Nun die bisher noch leere Position bearbeiten, indem Preise und sonstige hier zutreffende Dinge zugewiesen werden.
            'Das Anlegen der Position wird gespeichert.

            Try
                ' The newly added position is put into edit mode before its fields are written; on
                ' failure, both the position edit and the document edit are cancelled.
                BPSpecialObjectVorgangAnlegen.Positionen.DataSet.Edit()
            Catch ex As Exception
                BPSpecialObjectVorgangAnlegen.Positionen.DataSet.Cancel()
                BPSpecialObjectVorgangAnlegen.Cancel()
                Meldung = "Die gerade angelegte Position kann nicht editiert werden. " & ex.Message
                Protokoll.WriteErrorEntry("BPVorgangPos_Anlegen:" & Meldung)
                Continue For
            End Try

            ' Every assignment row is applied, including MGE and ARTNR, so their results are
            ' written again over the values passed to Add. The shop key set after this loop
            ' overrides any formula for that field, and it is the value the duplicate searches
            ' above look for.
            For Each DSOXField In FBDataset.Tables("FELDZUWEISUNGEN_VORGANGPOSITION").Rows

                Formel = DSOXField!Feldzuweisung

                ' FELDTYP picks the conversion, and each helper receives the default given as its
                ' second argument. A failed formula is logged and only that field is skipped; the
                ' remaining fields are still written.
                Select Case DSOXField("FELDTYP").ToString.ToUpper
                    Case "BOOLEAN"
                        Try
                            BPSpecialObjectVorgangAnlegen.Positionen.DataSet.Fields(DSOXField!Feldname).Value = BooleanNotDBnull(LL.EvaluateExpression(Formel, True), False)

                        Catch ex As Exception
                            Meldung = "(" & DSOXField!Feldname.ToString & ")(BOOLEAN): " & vbCrLf & ex.Message & vbCrLf & "Kann die Formel: " & DSOXField!Feldzuweisung.ToString & " nicht auswerten!"
                            Protokoll.WriteErrorEntry(Meldung)
                            Continue For
                        End Try

                    Case "INTEGER"
                        Try
                            BPSpecialObjectVorgangAnlegen.Positionen.DataSet.Fields(DSOXField!Feldname).Value = IntegerNotDBNull(LL.EvaluateExpression(Formel, True), 0)

                        Catch ex As Exception
                            Meldung = "(" & DSOXField!Feldname.ToString & ")(INTEGER): " & vbCrLf & ex.Message & vbCrLf & "Kann die Formel: " & DSOXField!Feldzuweisung.ToString & " nicht auswerten!"
                            Protokoll.WriteErrorEntry(Meldung)
                            Continue For
                        End Try

                    Case "DOUBLE"
                        Try
                            BPSpecialObjectVorgangAnlegen.Positionen.DataSet.Fields(DSOXField!Feldname).Value = DoubleNotDBNull(LL.EvaluateExpression(Formel, True), 0.0)

                        Catch ex As Exception
                            Meldung = "(" & DSOXField!Feldname.ToString & ")(DOUBLE): " & vbCrLf & ex.Message & vbCrLf & "Kann die Formel: " & DSOXField!Feldzuweisung.ToString & " nicht auswerten!"
                            Protokoll.WriteErrorEntry(Meldung)
                            Continue For
                        End Try

                    Case "DATE", "DATETIME"
                        Try
                            BPSpecialObjectVorgangAnlegen.Positionen.DataSet.Fields(DSOXField!Feldname).Value = DateNOTDBNull(LL.EvaluateExpression(Formel, True), #1/1/1900#)

                        Catch ex As Exception
                            Meldung = "(" & DSOXField!Feldname.ToString & ")(DATE,DATETIME): " & vbCrLf & ex.Message & vbCrLf & "Kann die Formel: " & DSOXField!Feldzuweisung.ToString & " nicht auswerten!"
                            Protokoll.WriteErrorEntry(Meldung)
                            Continue For
                        End Try

                    Case Else
                        Try
                            BPSpecialObjectVorgangAnlegen.Positionen.DataSet.Fields(DSOXField!Feldname).Text = StringNOTDBNull(LL.EvaluateExpression(Formel, True), "")

                        Catch ex As Exception
                            Meldung = "(" & DSOXField!Feldname.ToString & ")(STRING): " & vbCrLf & ex.Message & vbCrLf & "Kann die Formel: " & DSOXField!Feldzuweisung.ToString & " nicht auswerten!"
                            Protokoll.WriteErrorEntry(Meldung)
                        End Try

                End Select
            Next

            'DIe Einstellung des Shop-Bezugs der Bestellposition für die gerade angelegte Vorgangposition
            BPSpecialObjectVorgangAnlegen.Positionen.DataSet.Fields(BPScoWshopIDSELFELD).Text = "SCO:" & BestellpositionsID

            'Hier den Preis setzen, wenn eine Preisformel hinterlegt ist.
            If formel_vpos_preis.Trim <> "" Then
                ' These values are written after the field loop, so the evaluated price overrides
                ' any formula assigned to EPr. The amount editor decides where the price goes: a
                ' gross position gets it as GesBrutto and a net one as GesNetto, and Save stores
                ' the result. For example, preis 11.9 on a gross position sets GesBrutto to 11.9.
                BPBetragGrp = CType(BPSpecialObjectVorgangAnlegen.Positionen.DataSet.Fields("EPr").GetEditObject(BpNT.EditTyp.etBetrag), AutoBetragGrp)
                If BPBetragGrp.IstBrutto Then
                    BPBetragGrp.GesBrutto = preis
                Else
                    BPBetragGrp.GesNetto = preis
                End If
                BPBetragGrp.Save()
            End If

            Try
                ' The position is posted before the document. If posting the position fails, both
                ' edits are cancelled and the document post is skipped.
                BPSpecialObjectVorgangAnlegen.Positionen.DataSet.Post()
            Catch ex As Exception
                BPSpecialObjectVorgangAnlegen.Positionen.DataSet.Cancel()
                BPSpecialObjectVorgangAnlegen.Cancel()
                Protokoll.WriteErrorEntry("BPVorgangAnlegen: Abbruch wegen (Post Vorgangposition): " & ex.Message)
                Continue For
            End Try

            Try
                ' A failed document post is cancelled and logged, but the loop continues and the
                ' call can still return "ERFOLG".
                BPSpecialObjectVorgangAnlegen.Post()
            Catch ex As Exception
                BPSpecialObjectVorgangAnlegen.Cancel()
                Protokoll.WriteErrorEntry("BPVorgangAnlegen: Abbruch wegen (Post Vorgang): " & ex.Message)
            End Try

        Next

        ' Reached when the loop finishes; rows skipped through Continue For show up only in the
        ' log.
        Return "ERFOLG"

    End Function
#End Region

End Module
