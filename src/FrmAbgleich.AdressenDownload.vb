' Reads shop customers from the MySQL shop database that have no shopconnect row for 'oxuserid'
' yet, and turns each into an address through BPAdresse_Anlegen. The AdrOnlyIfOrder parameter
' picks one of two modes. In order mode the worker walks order/user pairs, sets aside order users
' missing from oxuser as guests, and handles them in a second pass with their own field
' assignments. In the other mode it walks every unmapped 'user' account changed since the last
' sync. Each created address is then recorded in shopconnect and given an account.
' SYNCZEIT_ADRESSENDOWN_LTZERFOLG moves forward only after a finished or empty run, so errors and
' cancellations repeat the same window next time.
Imports System.ComponentModel
Imports FirebirdSql.Data.FirebirdClient
Imports MySql.Data.MySqlClient
Imports Chilkat
Imports System.Web
Imports System.Data.Common
Imports System.Text.RegularExpressions

Partial Public Class FrmAbgleich
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Runs on the BackgroundWorker thread, and all UI feedback goes through ReportProgress with
    ''' the one reused BGWProgress object. Every exit that is not a cancellation sets e.Result to
    ''' 100, including the error exits. The real outcome therefore shows only in the reported
    ''' messages and in whether the sync time was stored.
    ''' </summary>
    Private Sub BGWDown_Adresse_DoWork(sender As Object, e As DoWorkEventArgs) Handles BGWDown_Adresse.DoWork
        Dim sqlOXUser As String = ""

        Dim bw As BackgroundWorker = CType(sender, BackgroundWorker)

        Dim bgwProgress As New mdlAllgemein.BGWProgress
        Dim OXUserRow As DataRow = Nothing
        Dim OXUserAID As Long = 0
        Dim UserOhneKKList As New List(Of String)
        Dim orderID As String = ""
        Dim userID As String = ""
        Dim returnvalue As String = ""
        Dim rekordAnzahlDS As Integer = 0
        Dim zählerDS As Integer = 0
        Dim FZFilter As String = ""
        ' Both switches are read once per run. Changing them in the middle of a run has no effect
        ' until the next start.
        Dim DublettenCheckAktiv As Boolean = mdlFBDatenbank.FBHashGetProgrammParameter("DublettenCheckAktiv", mdlFBDatenbank.FBProgramParameterType.BOOLEAN)
        Dim AdrOnlyIfOrder As Boolean = mdlFBDatenbank.FBHashGetProgrammParameter("AdrOnlyIfOrder", mdlFBDatenbank.FBProgramParameterType.BOOLEAN)
        Dim FZAufrufen As Boolean = False
        Dim rekordanzahl As Integer = 0
        Dim orderUserCombinationlist As New List(Of String)
        Dim userList As New List(Of String)
        Dim KtoNrRE As String = ""
        ' A missing stored time falls back to 1 Jan 1900, so the very first run compares against
        ' that date and takes every matching order or user.
        Dim lastSyncTime As Date = mdlAllgemein.DateNOTDBNull(mdlFBDatenbank.FBGetProgrammParameter("SYNCZEIT_ADRESSENDOWN_LTZERFOLG", mdlFBDatenbank.FBProgramParameterType.DATE, "APPPARAMETER", Nothing), #1/1/1900#)
        ' Captured before any query runs. Anything changed while the run is working has a
        ' timestamp at or after this value and is read again by the next run, instead of falling
        ' into a gap.
        Dim SyncZeitStart As Date = Now


        UserOhneKKList.Clear()
        orderUserCombinationlist.Clear()
        userList.Clear()


        ' The first report has counter and total at zero and only sets the label, before the real
        ' count is known.
        bgwProgress.Art = mdlAllgemein.BGWProgressArt.FORTSCHRITTSANZEIGE
        bgwProgress.Counter = 0
        bgwProgress.Rekordanzahl = 0
        bgwProgress.Labeltext = "Adressen..."
        bw.ReportProgress(0, bgwProgress)

        If AdrOnlyIfOrder = True Then
            Protokoll.WriteEntryProcedure("Es werden nur User geprüft, die auch Bestellungen haben.", 999)
            ' The LEFT JOIN with 'shopconnect.oxrefid IS NULL' keeps only orders whose user has no
            ' shopconnect row with oxreffieldname 'oxuserid'. Orders of users already mapped are
            ' filtered out in the database, not in the loops below.
            sqlOXUser = "SELECT "
            sqlOXUser = sqlOXUser + " oxorder.oxid AS oxorder_oxid,"
            sqlOXUser = sqlOXUser + " oxorder.OXUSERID AS oxorder_userid,"
            sqlOXUser = sqlOXUser + " oxorder.oxorderdate AS oxorderdate"
            sqlOXUser = sqlOXUser + " FROM "
            sqlOXUser = sqlOXUser + " oxorder"
            sqlOXUser = sqlOXUser + " LEFT JOIN "
            sqlOXUser = sqlOXUser + " shopconnect ON oxorder.OXUSERID = shopconnect.oxrefid "
            sqlOXUser = sqlOXUser + " AND shopconnect.oxreffieldname = 'oxuserid'"
            sqlOXUser = sqlOXUser + " WHERE "
            sqlOXUser = sqlOXUser + " shopconnect.oxrefid IS NULL "
            ' Greater-or-equal, so orders dated in the same second as the stored sync time are read
            ' again. Users already handled drop out through their shopconnect entry.
            sqlOXUser = sqlOXUser + " AND oxorder.oxorderdate >= '" & lastSyncTime.ToString("yyyy-MM-dd HH:mm:ss") & "';"

            ' The rows land in the shared MySQLDataset under OXUSERAKTIV_BESTELLUNGEN. The guest
            ' pass reads this table again later, so it must stay unchanged until that pass ends.
            Dim fillOK As Boolean = mdlMySQLDatenbank.MySQLFillDataset("OXUSERAKTIV_BESTELLUNGEN", 350, "", sqlOXUser, "")
            Protokoll.WriteEntry(sqlOXUser, 10)
            ' A failed fill ends the run without touching the stored sync time, so the next run
            ' retries the same window.
            If fillOK = False Then
                Meldung = "Es gab einen Fehler beim Versuch die User-ID's zu holen, die aktive Bestellungen haben."
                Protokoll.WriteErrorEntry(Meldung)
                bgwProgress.Art = mdlAllgemein.BGWProgressArt.FEHLER
                bgwProgress.DGVStatusmeldung = Meldung
                bw.ReportProgress(0, bgwProgress)
                e.Result = 100
                Exit Sub
            End If
            Protokoll.WriteEntryProcedure("Es gibt " & MySQLDataset.Tables("OXUSERAKTIV_BESTELLUNGEN").Rows.Count.ToString & " aktive Bestellungen, die durch SCO noch nicht verarbeitet wurden.", 999)
            ' Finding nothing counts as success, so the start time is stored and the next run
            ' looks only at newer orders.
            If MySQLDataset.Tables("OXUSERAKTIV_BESTELLUNGEN").Rows.Count = 0 Then
                Meldung = "Keine neuen Bestellungen vorhanden. User nicht zu prüfen."
                Protokoll.WriteEntryProcedure(Meldung, 999)
                bgwProgress.Art = mdlAllgemein.BGWProgressArt.DGVSTATUSMELDUNG
                bgwProgress.DGVStatusmeldung = Meldung
                bw.ReportProgress(0, bgwProgress)
                e.Result = 100
                mdlFBDatenbank.FBSetProgrammParameter("SYNCZEIT_ADRESSENDOWN_LTZERFOLG", mdlFBDatenbank.FBProgramParameterType.DATE, SyncZeitStart, "APPPARAMETER", Nothing)
                Exit Sub
            Else

                ' The key is "orderID,userID". Exact repeats are dropped, but a user with two
                ' orders yields two keys, for example "O1,U5" and "O2,U5". Each key becomes one
                ' loop item and one progress step.
                For Each OXUserRow In MySQLDataset.Tables("OXUSERAKTIV_BESTELLUNGEN").Rows
                    userID = mdlAllgemein.StringNOTDBNull(OXUserRow("oxorder_userid"), "")
                    orderID = mdlAllgemein.StringNOTDBNull(OXUserRow("oxorder_oxid"), "")
                    If orderUserCombinationlist.Contains(orderID & "," & userID) = False Then
                        orderUserCombinationlist.Add(orderID & "," & userID)
                    End If
                Next
            End If
        Else ' Für User, die noch nicht synchronisiert sind
            Protokoll.WriteEntryProcedure("Es sollen alle User geprüft werden, die noch nicht geprüft wurden.", 999)
            ' Only users with oxrights 'user' that have no shopconnect entry and whose timestamp
            ' is not older than the second of the last sync.
            sqlOXUser = "Select OXID,OXTIMESTAMP from oxuser"


            sqlOXUser = sqlOXUser & " where oxuser.oxrights='user' and ("
            sqlOXUser = sqlOXUser & " (oxuser.oxid Not in (Select shopconnect.oxrefid from shopconnect where shopconnect.oxreffieldname ='oxuserid' group by oxrefid))  AND "
            sqlOXUser = sqlOXUser & " (oxuser.oxtimestamp >= '" & lastSyncTime.ToString("yyyy-MM-dd HH:mm:ss") & "'));"
            Protokoll.WriteEntry(sqlOXUser, 10)
            ' The fill's return value is not checked here. The Try below catches the exception
            ' that reading Rows throws when no OXUSER table is in the dataset.
            mdlMySQLDatenbank.MySQLFillDataset("OXUSER", MySQLDataAdapter_OXUser, "", sqlOXUser, "")
            Try
                rekordanzahl = MySQLDataset.Tables("OXUSER").Rows.Count
            Catch ex As Exception
                Meldung = "Ein Fehler ist aufgetreten beim Versuch neue Adressen zu prüfen: " & ex.Message & vbNewLine & sqlOXUser
                Protokoll.WriteEntryProcedure(Meldung, 999)
                bgwProgress.Art = mdlAllgemein.BGWProgressArt.FEHLER
                bgwProgress.DGVStatusmeldung = Meldung
                bw.ReportProgress(0, bgwProgress)
                e.Result = 100
                Exit Sub

            End Try

            ' As in the order mode, an empty result stores the start time and ends the run.
            If MySQLDataset.Tables("OXUSER").Rows.Count = 0 Then
                Meldung = "Keine neuen Adressen gefunden, die nicht schon zugewiesen wurden."
                Protokoll.WriteEntryProcedure(Meldung, 999)
                bgwProgress.Art = mdlAllgemein.BGWProgressArt.DGVSTATUSMELDUNG
                bgwProgress.DGVStatusmeldung = Meldung
                bw.ReportProgress(0, bgwProgress)
                e.Result = 100
                mdlFBDatenbank.FBSetProgrammParameter("SYNCZEIT_ADRESSENDOWN_LTZERFOLG", mdlFBDatenbank.FBProgramParameterType.DATE, SyncZeitStart, "APPPARAMETER", Nothing)
                Exit Sub
            Else
                ' OXID values are de-duplicated, so each user is handled at most once per run in
                ' this mode.
                For Each OXUserRow In MySQLDataset.Tables("OXUSER").Rows
                    userID = mdlAllgemein.StringNOTDBNull(OXUserRow("OXID"), "")
                    If userList.Contains(userID) = False Then
                        userList.Add(userID)
                    End If
                Next
            End If
        End If

        ' This is the first cancellation point after the queries. Leaving here keeps the previous
        ' sync time.
        If bw.CancellationPending = True Then
            e.Cancel = True
            Exit Sub
        End If
        If AdrOnlyIfOrder = True Then


            ' The total for progress is the number of order/user pairs, not the number of distinct
            ' users.
            rekordAnzahlDS = orderUserCombinationlist.Count
            zählerDS = 0

            bgwProgress.Art = mdlAllgemein.BGWProgressArt.FORTSCHRITTSANZEIGE
            bgwProgress.Counter = zählerDS
            bgwProgress.Rekordanzahl = rekordAnzahlDS
            bgwProgress.Labeltext = "Adressen:"
            ' Percent is the counter times 100 divided by the total as a Double, rounded by CInt.
            ' With 3 pairs, step 1 gives 33.33, reported as 33, and step 2 gives 66.67, reported
            ' as 67.
            bw.ReportProgress(CInt(zählerDS * 100 / rekordAnzahlDS), bgwProgress)

            FZAufrufen = False
            Protokoll.WriteEntryProcedure(rekordAnzahlDS.ToString & " Adressen werden nun geprüft.", 10)


            For Each combination As String In orderUserCombinationlist
                If combination.Contains(",") = True Then
                    ' The key is split at its first comma. For "O1,U5", InStr returns 3, Left
                    ' takes the 2 characters "O1", and Mid from position 4 gives "U5".
                    orderID = Microsoft.VisualBasic.Left(combination, InStr(combination, ",") - 1)
                    userID = Mid(combination, InStr(combination, ",") + 1)
                    Protokoll.WriteEntryProcedure("Geprüft wird OrderID:" & orderID & " mit UserID:" & userID, 10)

                    ' An order whose user ID has no oxuser row is a guest order. It is not
                    ' processed now but queued for the guest pass, which needs different field
                    ' assignments.
                    If mdlMySQLDatenbank.MySQLGetRecordcount("oxuser", "where oxid='" & MySqlHelper.EscapeString(userID) & "'") = 0 Then
                        If UserOhneKKList.Contains(orderID & "," & userID) = False Then
                            UserOhneKKList.Add(orderID & "," & userID)
                            Protokoll.WriteEntryProcedure("Den User: " & userID & " gibt es nicht in der Userliste (ohne Kundenkonto)", 999)
                        End If
                    Else

                        ' The five DOWN field-assignment tables are filled once, when the first
                        ' registered user is met. They cover active, visible mappings for ADRESSE,
                        ' ANSCHRIFT_RE/LI and ANSPRECHPARTNER_RE/LI, ordered by feldname. If every
                        ' pair is a guest, they are never loaded in this pass.
                        If FZAufrufen = False Then

                            FZFilter = "Select * from Feldzuweisungen where UPPER(Feldzuweisungen.zielTabelle)='ADRESSE' and Feldzuweisung<>'' and UPPER(Feldzuweisungen.upordown)='DOWN' and UPPER(Feldzuweisungen.inaktiv)='FALSE' " & " and invisible=0 order by feldname;"
                            mdlFBDatenbank.FBFillDataset("FELDZUWEISUNGEN_ADRESSE", FBDataADapter_Feldzuweisungen_Adresse, "", FZFilter, "", Nothing, Nothing)
                            FZFilter = "Select * from Feldzuweisungen where UPPER(Feldzuweisungen.zielTabelle)='ANSCHRIFT_RE' and Feldzuweisung<>'' and UPPER(Feldzuweisungen.upordown)='DOWN' and UPPER(Feldzuweisungen.inaktiv)='FALSE'" & " and invisible=0 order by feldname;"
                            mdlFBDatenbank.FBFillDataset("Feldzuweisungen_Anschrift_RE", FBDataADapter_Feldzuweisungen_Anschrift_RE, "", FZFilter, "", Nothing, Nothing)
                            FZFilter = "Select * from Feldzuweisungen where UPPER(Feldzuweisungen.zielTabelle)='ANSCHRIFT_LI' and Feldzuweisung<>'' and UPPER(Feldzuweisungen.upordown)='DOWN' and UPPER(Feldzuweisungen.inaktiv)='FALSE'" & " and invisible=0 order by feldname;"
                            mdlFBDatenbank.FBFillDataset("Feldzuweisungen_Anschrift_LI", FBDataADapter_Feldzuweisungen_Anschrift_LI, "", FZFilter, "", Nothing, Nothing)
                            FZFilter = "Select * from Feldzuweisungen where UPPER(Feldzuweisungen.zielTabelle)='ANSPRECHPARTNER_RE' and Feldzuweisung<>'' and UPPER(Feldzuweisungen.upordown)='DOWN' and UPPER(Feldzuweisungen.inaktiv)='FALSE'" & " and invisible=0 order by feldname;"
                            mdlFBDatenbank.FBFillDataset("Feldzuweisungen_Ansprechpartner_RE", FBDataADapter_Feldzuweisungen_Ansprechpartner_RE, "", FZFilter, "", Nothing, Nothing)
                            FZFilter = "Select * from Feldzuweisungen where UPPER(Feldzuweisungen.zielTabelle)='ANSPRECHPARTNER_LI' and Feldzuweisung<>'' and UPPER(Feldzuweisungen.upordown)='DOWN' and UPPER(Feldzuweisungen.inaktiv)='FALSE'" & " and invisible=0 order by feldname;"
                            mdlFBDatenbank.FBFillDataset("Feldzuweisungen_Ansprechpartner_LI", FBDataADapter_Feldzuweisungen_Ansprechpartner_LI, "", FZFilter, "", Nothing, Nothing)
                            FZAufrufen = True
                        End If
                        ' Reset for each item, so with the duplicate check switched off a value
                        ' from an earlier user cannot mark this one as a duplicate.
                        OXUserAID = 0
                        ' A user already listed in user_dublette, in either the registered or the
                        ' guest column, is reported as a duplicate without calling
                        ' BPAdresse_Anlegen again. Quotes in the ID are doubled for the Firebird
                        ' literal.
                        If DublettenCheckAktiv = True Then
                            FZFilter = "Select id from user_dublette where OXID_USER='" & userID.Replace("'", "''") & "' or OXID_USER_OHNEKK='" & userID.Replace("'", "''") & "' ;"
                            OXUserAID = mdlFBDatenbank.FBGetIDVALUE(FZFilter, Nothing)
                        End If
                        If OXUserAID > 0 Then
                            returnvalue = "DUBLETTE"
                        Else
                            ' The third argument is True here and False in the guest pass. That
                            ' flag is the only difference between the two calls.
                            returnvalue = BPAdresse_Anlegen(userID, DublettenCheckAktiv, True, "", 0)
                        End If
                        ' The result is read three ways: "DUBLETTE" means a duplicate, "-1" or an
                        ' empty string means a failure, and anything else is taken as the address
                        ' number. Only the last case goes on to shopconnect and the account step.
                        If returnvalue = "DUBLETTE" Then
                            Meldung = "Eine Adressdublette wurde gefunden - bitte Dubletten zuweisen."
                            Protokoll.WriteEntryProcedure(Meldung, 999)
                            bgwProgress.Art = mdlAllgemein.BGWProgressArt.FEHLER
                            bgwProgress.Meldung = Meldung
                            bw.ReportProgress(0, bgwProgress)
                            ' In this pass a duplicate also triggers the mail and sound action.
                            ' The guest pass reports duplicates without it.
                            mdlConnectProgramme.Dubletten_SendMailPlaySoundAktion()
                        ElseIf returnvalue = "-1" OrElse returnvalue = "" Then
                            Meldung = "Ein Fehler ist aufgetreten beim Versuch die Adresse: " & vbNewLine & userID & " zuzuweisen. " & vbNewLine & "Bitte prüfen Sie das Protokoll."
                            Protokoll.WriteEntryProcedure(Meldung, 999)
                            bgwProgress.Art = mdlAllgemein.BGWProgressArt.FEHLER
                            bgwProgress.Meldung = Meldung
                            bw.ReportProgress(0, bgwProgress)
                        Else
                            Meldung = "Adresse: " & returnvalue & " wurde angelegt / angepasst."
                            Protokoll.WriteEntryProcedure(Meldung, 999)
                            bgwProgress.Art = mdlAllgemein.BGWProgressArt.DGVSTATUSMELDUNG
                            bgwProgress.DGVStatusmeldung = Meldung
                            bw.ReportProgress(0, bgwProgress)

                            ' The user is recorded against the returned address number. The
                            ' selection queries skip users that have a shopconnect row for
                            ' 'oxuserid', so a user recorded there is left out of later runs.
                            InsertUser_in_ShopConnect_Table(userID, returnvalue)
                            ' Buchungskonto prüfen, wenn neu anlegen
                            BPAdressen.First()
                            ' The table is switched to the "Nr" index and put into key mode. The
                            ' address number is then placed in the key field, and GotoKey
                            ' positions on the new or updated address.
                            BPAdressen.Indices("Nr").Select()
                            BPAdressen.SetKey()
                            BPAdressen_AdrNr.AsString = returnvalue
                            If BPAdressen.GotoKey = True Then
                                ' The account is created only when the address is found. Its
                                ' Suchbeg text serves as the account number, and an empty value is
                                ' passed on as an empty string.
                                KtoNrRE = mdlAllgemein.StringNOTDBNull(BPAdressen_Suchbeg.Text, "")
                                Call BPBuchungskonto_Anlegen(returnvalue, KtoNrRE, "", "", "")
                            End If

                        End If
                    End If
                End If
                ' Checked after each pair, before the counter moves. A cancelled run leaves the
                ' sync time unchanged, so the pairs already done are selected again next time
                ' unless shopconnect now excludes them.
                If bw.CancellationPending = True Then
                    e.Cancel = True
                    Exit Sub
                End If
                zählerDS += 1
                If AdrOnlyIfOrder = True Then
                    ' Both branches send the same report, so every pair produces exactly one
                    ' progress update whatever the total is.
                    If rekordAnzahlDS > 100 And ((zählerDS Mod 10) = 0 Or zählerDS = 1 Or zählerDS = rekordAnzahlDS) Then

                        bgwProgress.Art = mdlAllgemein.BGWProgressArt.FORTSCHRITTSANZEIGE
                        bgwProgress.Counter = zählerDS
                        bgwProgress.Rekordanzahl = rekordAnzahlDS
                        bgwProgress.Labeltext = "Adressen:"
                        bw.ReportProgress(CInt(zählerDS * 100 / rekordAnzahlDS), bgwProgress)
                    Else
                        bgwProgress.Art = mdlAllgemein.BGWProgressArt.FORTSCHRITTSANZEIGE
                        bgwProgress.Counter = zählerDS
                        bgwProgress.Rekordanzahl = rekordAnzahlDS
                        bgwProgress.Labeltext = "Adressen:"
                        bw.ReportProgress(CInt(zählerDS * 100 / rekordAnzahlDS), bgwProgress)
                    End If
                Else
                    bgwProgress.Art = mdlAllgemein.BGWProgressArt.FORTSCHRITTSANZEIGE
                    bgwProgress.Counter = zählerDS
                    bgwProgress.Rekordanzahl = rekordAnzahlDS
                    bgwProgress.Labeltext = "Adressen:"
                    bw.ReportProgress(CInt(zählerDS * 100 / rekordAnzahlDS), bgwProgress)
                End If
            Next
            ' The guest pass reloads the same five dataset tables with the _OHNEKK targets,
            ' overwriting the registered-user mappings. That overwrite is why it must run only
            ' after the registered loop is done.
            If UserOhneKKList.Count <> 0 Then
                FZAufrufen = False

                FZFilter = "Select * from Feldzuweisungen where UPPER(Feldzuweisungen.zielTabelle)='ADRESSE_OHNEKK' and Feldzuweisung<>'' and UPPER(Feldzuweisungen.upordown)='DOWN' and UPPER(Feldzuweisungen.inaktiv)='FALSE'" & " and invisible=0 order by feldname;"
                mdlFBDatenbank.FBFillDataset("FELDZUWEISUNGEN_ADRESSE", FBDataADapter_Feldzuweisungen_Adresse, "", FZFilter, "", Nothing, Nothing)
                FZFilter = "Select * from Feldzuweisungen where UPPER(Feldzuweisungen.zielTabelle)='ANSCHRIFT_RE_OHNEKK' and Feldzuweisung<>'' and UPPER(Feldzuweisungen.upordown)='DOWN' and UPPER(Feldzuweisungen.inaktiv)='FALSE'" & " and invisible=0 order by feldname;"
                mdlFBDatenbank.FBFillDataset("Feldzuweisungen_Anschrift_RE", FBDataADapter_Feldzuweisungen_Anschrift_RE, "", FZFilter, "", Nothing, Nothing)
                FZFilter = "Select * from Feldzuweisungen where UPPER(Feldzuweisungen.zielTabelle)='ANSCHRIFT_LI_OHNEKK' and Feldzuweisung<>'' and UPPER(Feldzuweisungen.upordown)='DOWN' and UPPER(Feldzuweisungen.inaktiv)='FALSE'" & " and invisible=0 order by feldname;"
                mdlFBDatenbank.FBFillDataset("Feldzuweisungen_Anschrift_LI", FBDataADapter_Feldzuweisungen_Anschrift_LI, "", FZFilter, "", Nothing, Nothing)
                FZFilter = "Select * from Feldzuweisungen where UPPER(Feldzuweisungen.zielTabelle)='ANSPRECHPARTNER_RE_OHNEKK' and Feldzuweisung<>'' and UPPER(Feldzuweisungen.upordown)='DOWN' and UPPER(Feldzuweisungen.inaktiv)='FALSE'" & " and invisible=0 order by feldname;"
                mdlFBDatenbank.FBFillDataset("Feldzuweisungen_Ansprechpartner_RE", FBDataADapter_Feldzuweisungen_Ansprechpartner_RE, "", FZFilter, "", Nothing, Nothing)
                FZFilter = "Select * from Feldzuweisungen where UPPER(Feldzuweisungen.zielTabelle)='ANSPRECHPARTNER_LI_OHNEKK' and Feldzuweisung<>'' and UPPER(Feldzuweisungen.upordown)='DOWN' and UPPER(Feldzuweisungen.inaktiv)='FALSE'" & " and invisible=0 order by feldname;"
                mdlFBDatenbank.FBFillDataset("Feldzuweisungen_Ansprechpartner_LI", FBDataADapter_Feldzuweisungen_Ansprechpartner_LI, "", FZFilter, "", Nothing, Nothing)

                ' The progress counter restarts at zero, and the total becomes the number of
                ' queued guest pairs.
                rekordAnzahlDS = UserOhneKKList.Count
                zählerDS = 0

                bgwProgress.Art = mdlAllgemein.BGWProgressArt.FORTSCHRITTSANZEIGE
                bgwProgress.Counter = zählerDS
                bgwProgress.Rekordanzahl = rekordAnzahlDS
                bgwProgress.Labeltext = "Adressen ohne KK:"
                bw.ReportProgress(CInt(zählerDS * 100 / rekordAnzahlDS), bgwProgress)
                If bw.CancellationPending = True Then
                    e.Cancel = True
                    Exit Sub
                End If

                For Each combination As String In UserOhneKKList
                    If combination.Contains(",") = True Then
                        orderID = Microsoft.VisualBasic.Left(combination, InStr(combination, ",") - 1)
                        userID = Mid(combination, InStr(combination, ",") + 1)

                        ' A guest is processed only if its user ID still has a row in the order
                        ' table. Quotes are doubled so an ID containing an apostrophe does not
                        ' break the DataTable filter expression.
                        If AdrOnlyIfOrder = True AndAlso MySQLDataset.Tables("OXUSERAKTIV_BESTELLUNGEN").Select("oxorder_userid='" & userID.Replace("'", "''") & "'").Length = 0 Then
                            Protokoll.WriteEntryProcedure("Der User: " & userID & " (ohne Kundenkonto) hat keine aktive Bestellung und wird übersprungen.", 10)
                        Else
                            ' Unlike the registered pass, there is no user_dublette lookup before
                            ' the call. Duplicate detection for guests rests on BPAdresse_Anlegen
                            ' alone.
                            returnvalue = BPAdresse_Anlegen(userID, DublettenCheckAktiv, False, "", 0)
                            If returnvalue = "DUBLETTE" Then
                                Meldung = "Eine Adressdublette (Kunde ohne Kundenkonto) wurde gefunden - bitte Dubletten zuweisen."
                                Protokoll.WriteEntryProcedure(Meldung, 999)
                                bgwProgress.Art = mdlAllgemein.BGWProgressArt.FEHLER
                                bgwProgress.Meldung = Meldung
                                bw.ReportProgress(0, bgwProgress)
                            ElseIf returnvalue = "-1" OrElse returnvalue = "" Then
                                Meldung = "Ein Fehler ist aufgetreten beim Versuch die Adresse (ohne Kundenkonto): " & combination & " zuzuweisen. Bitte prüfen Sie das Protokoll."
                                Protokoll.WriteEntryProcedure(Meldung, 999)
                                bgwProgress.Art = mdlAllgemein.BGWProgressArt.FEHLER
                                bgwProgress.Meldung = Meldung
                                bw.ReportProgress(0, bgwProgress)
                                ' A failed guest address is reported and the pass goes on
                                ' with the remaining guests.
                            Else
                                ' A successful guest address gets the same shopconnect entry and
                                ' account step as a registered one.
                                InsertUser_in_ShopConnect_Table(userID, returnvalue)
                                ' Buchungskonto prüfen, wenn neu anlegen
                                BPAdressen.First()
                                BPAdressen.Indices("Nr").Select()
                                BPAdressen.SetKey()
                                BPAdressen_AdrNr.AsString = returnvalue
                                If BPAdressen.GotoKey = True Then
                                    KtoNrRE = mdlAllgemein.StringNOTDBNull(BPAdressen_Suchbeg.Text, "")
                                    Call BPBuchungskonto_Anlegen(returnvalue, KtoNrRE, "", "", "")
                                End If

                            End If
                        End If
                    End If
                    ' Cancelling during the guest pass also skips the final sync-time update.
                    If bw.CancellationPending = True Then
                        e.Cancel = True
                        Exit Sub
                    End If
                    zählerDS += 1
                    bgwProgress.Art = mdlAllgemein.BGWProgressArt.FORTSCHRITTSANZEIGE
                    bgwProgress.Counter = zählerDS
                    bgwProgress.Rekordanzahl = rekordAnzahlDS
                    bgwProgress.Labeltext = "Adressen ohne KK:"
                    bw.ReportProgress(CInt(zählerDS * 100 / rekordAnzahlDS), bgwProgress)
                Next
            End If
        Else
            ' The all-users mode walks the de-duplicated OXID list, and its progress total is the
            ' number of distinct users.
            rekordAnzahlDS = userList.Count
            zählerDS = 0

            bgwProgress.Art = mdlAllgemein.BGWProgressArt.FORTSCHRITTSANZEIGE
            bgwProgress.Counter = zählerDS
            bgwProgress.Rekordanzahl = rekordAnzahlDS
            bgwProgress.Labeltext = "Adressen:"
            bw.ReportProgress(CInt(zählerDS * 100 / rekordAnzahlDS), bgwProgress)

            FZAufrufen = False
            Protokoll.WriteEntryProcedure(rekordAnzahlDS.ToString & " Adressen unabhängig, ob die eine Bestellung haben oder nicht werden nun geprüft.", 10)
            ' The outer userID variable is reused as the loop variable. After the loop it still
            ' holds the last processed ID.
            For Each userID In userList
                Protokoll.WriteEntryProcedure("Geprüft wird der User mit der ID:" & userID, 10)

                ' The field assignments are loaded once, before the first user is handled. This
                ' mode has no guest pass, so the _OHNEKK mappings are never loaded here.
                If FZAufrufen = False Then


                    FZFilter = "Select * from Feldzuweisungen where UPPER(Feldzuweisungen.zielTabelle)='ADRESSE' and Feldzuweisung<>'' and UPPER(Feldzuweisungen.upordown)='DOWN' and UPPER(Feldzuweisungen.inaktiv)='FALSE' " & " and invisible=0 order by feldname;"
                    mdlFBDatenbank.FBFillDataset("FELDZUWEISUNGEN_ADRESSE", FBDataADapter_Feldzuweisungen_Adresse, "", FZFilter, "", Nothing, Nothing)
                    FZFilter = "Select * from Feldzuweisungen where UPPER(Feldzuweisungen.zielTabelle)='ANSCHRIFT_RE' and Feldzuweisung<>'' and UPPER(Feldzuweisungen.upordown)='DOWN' and UPPER(Feldzuweisungen.inaktiv)='FALSE'" & " and invisible=0 order by feldname;"
                    mdlFBDatenbank.FBFillDataset("Feldzuweisungen_Anschrift_RE", FBDataADapter_Feldzuweisungen_Anschrift_RE, "", FZFilter, "", Nothing, Nothing)
                    FZFilter = "Select * from Feldzuweisungen where UPPER(Feldzuweisungen.zielTabelle)='ANSCHRIFT_LI' and Feldzuweisung<>'' and UPPER(Feldzuweisungen.upordown)='DOWN' and UPPER(Feldzuweisungen.inaktiv)='FALSE'" & " and invisible=0 order by feldname;"
                    mdlFBDatenbank.FBFillDataset("Feldzuweisungen_Anschrift_LI", FBDataADapter_Feldzuweisungen_Anschrift_LI, "", FZFilter, "", Nothing, Nothing)
                    FZFilter = "Select * from Feldzuweisungen where UPPER(Feldzuweisungen.zielTabelle)='ANSPRECHPARTNER_RE' and Feldzuweisung<>'' and UPPER(Feldzuweisungen.upordown)='DOWN' and UPPER(Feldzuweisungen.inaktiv)='FALSE'" & " and invisible=0 order by feldname;"
                    mdlFBDatenbank.FBFillDataset("Feldzuweisungen_Ansprechpartner_RE", FBDataADapter_Feldzuweisungen_Ansprechpartner_RE, "", FZFilter, "", Nothing, Nothing)
                    FZFilter = "Select * from Feldzuweisungen where UPPER(Feldzuweisungen.zielTabelle)='ANSPRECHPARTNER_LI' and Feldzuweisung<>'' and UPPER(Feldzuweisungen.upordown)='DOWN' and UPPER(Feldzuweisungen.inaktiv)='FALSE'" & " and invisible=0 order by feldname;"
                    mdlFBDatenbank.FBFillDataset("Feldzuweisungen_Ansprechpartner_LI", FBDataADapter_Feldzuweisungen_Ansprechpartner_LI, "", FZFilter, "", Nothing, Nothing)
                    FZAufrufen = True
                End If
                OXUserAID = 0
                ' Same duplicate pre-check as in order mode. A listed user is reported and skipped
                ' without creating an address.
                If DublettenCheckAktiv = True Then
                    FZFilter = "Select id from user_dublette where OXID_USER='" & userID.Replace("'", "''") & "' or OXID_USER_OHNEKK='" & userID.Replace("'", "''") & "' ;"
                    OXUserAID = mdlFBDatenbank.FBGetIDVALUE(FZFilter, Nothing)
                End If
                If OXUserAID > 0 Then
                    returnvalue = "DUBLETTE"
                Else
                    returnvalue = BPAdresse_Anlegen(userID, DublettenCheckAktiv, True, "", 0)
                End If
                If returnvalue = "DUBLETTE" Then
                    Meldung = "Eine Adressdublette wurde gefunden - bitte Dubletten zuweisen."
                    Protokoll.WriteEntryProcedure(Meldung, 999)
                    bgwProgress.Art = mdlAllgemein.BGWProgressArt.FEHLER
                    bgwProgress.Meldung = Meldung
                    bw.ReportProgress(0, bgwProgress)
                    mdlConnectProgramme.Dubletten_SendMailPlaySoundAktion()
                ElseIf returnvalue = "-1" OrElse returnvalue = "" Then
                    Meldung = "Ein Fehler ist aufgetreten beim Versuch die Adresse: " & vbNewLine & userID & " zuzuweisen. " & vbNewLine & "Bitte prüfen Sie das Protokoll."
                    Protokoll.WriteEntryProcedure(Meldung, 999)
                    bgwProgress.Art = mdlAllgemein.BGWProgressArt.FEHLER
                    bgwProgress.Meldung = Meldung
                    bw.ReportProgress(0, bgwProgress)
                Else
                    Meldung = "Adresse: " & returnvalue & " wurde angelegt / angepasst."
                    Protokoll.WriteEntryProcedure(Meldung, 999)
                    bgwProgress.Art = mdlAllgemein.BGWProgressArt.DGVSTATUSMELDUNG
                    bgwProgress.DGVStatusmeldung = Meldung
                    bw.ReportProgress(0, bgwProgress)

                    ' The mapping is recorded, and the account is created from the address's
                    ' Suchbeg, exactly as in order mode.
                    InsertUser_in_ShopConnect_Table(userID, returnvalue)
                    ' Buchungskonto prüfen, wenn neu anlegen
                    BPAdressen.First()
                    BPAdressen.Indices("Nr").Select()
                    BPAdressen.SetKey()
                    BPAdressen_AdrNr.AsString = returnvalue
                    If BPAdressen.GotoKey = True Then
                        KtoNrRE = mdlAllgemein.StringNOTDBNull(BPAdressen_Suchbeg.Text, "")
                        Call BPBuchungskonto_Anlegen(returnvalue, KtoNrRE, "", "", "")
                    End If

                End If


                ' Cancellation is checked once per user, before the counter moves.
                If bw.CancellationPending = True Then
                    e.Cancel = True
                    Exit Sub
                End If
                zählerDS += 1

                bgwProgress.Art = mdlAllgemein.BGWProgressArt.FORTSCHRITTSANZEIGE
                bgwProgress.Counter = zählerDS
                bgwProgress.Rekordanzahl = rekordAnzahlDS
                bgwProgress.Labeltext = "Adressen:"
                bw.ReportProgress(CInt(zählerDS * 100 / rekordAnzahlDS), bgwProgress)

            Next
        End If

        ' Reached only when every loop ran to the end. If a run started at 10:00:05, that time is
        ' stored, and the next run selects orders or users dated at or after 10:00:05.
        e.Result = 100

        mdlFBDatenbank.FBSetProgrammParameter("SYNCZEIT_ADRESSENDOWN_LTZERFOLG", mdlFBDatenbank.FBProgramParameterType.DATE, SyncZeitStart, "APPPARAMETER", Nothing)

    End Sub

End Class
