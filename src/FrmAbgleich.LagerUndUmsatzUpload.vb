' Collects, on a BackgroundWorker thread, the article numbers whose stock or sales may have
' changed since the last successful run, and hands them to the shop stock update. It reads three
' stored last-success timestamps and moves each back by a safety margin. It then scans four
' sources in order: stock entries, articles by last sales date, current documents with their line
' items, and archived documents with their line items. Each scan has a row-by-row cursor path and,
' when CSProgrammLizenz.ModulGeschwindigkeit is set, a chunked field-list path. Both paths feed
' one deduplicated article list, and progress and status texts reach the UI through
' ReportProgress. A cancel seen inside a scan leaves the handler before the timestamps are saved;
' a finished run stores its own start time as the new timestamp for all three areas.
Imports System.ComponentModel
Imports System.Runtime.InteropServices.ComTypes
Imports BpNT
Imports ChilkatDotNet47
Imports FirebirdSql.Data.FirebirdClient
Imports MySql.Data
Imports MySql.Data.MySqlClient
Imports PureComponents.EntrySet
Imports SautinSoft
Imports System.Runtime.InteropServices
Imports System.Data
Imports System.Management

Partial Public Class FrmAbgleich
    Inherits System.Windows.Forms.Form



    ''' <summary>
    ''' DoWork handler that drives the whole sync. It ends either with e.Cancel set or with e.Result
    ''' = 100; the table objects BPLager, BPArtikel, BPVorgang and their position tables are form
    ''' members read from this worker thread.
    ''' </summary>
    Private Sub BGWUP_LagerUndUmsatz_DoWork(sender As Object, e As System.ComponentModel.DoWorkEventArgs) Handles BGWUP_LagerUndUmsatz.DoWork

        Dim EKTArtNr As String

        Dim BW As System.ComponentModel.BackgroundWorker
        BW = sender
        Dim Progress As BGWProgress

        Dim Anzrecord As Integer


        ' DBSYNCDATUM is used only as the fallback base when one of the three per-area timestamps
        ' below has never been set.
        Dim letzterAblauf As Date = FBGetProgrammParameter("DBSYNCDATUM",
                                                      FBProgramParameterType.DATE,
                                                          "APPPARAMETER")

        Progress = New BGWProgress
        Dim ArtikelUmsatzLager_De_aktualisieren As New List(Of String)
        ' EndeZeit is captured before any scan starts, so records changed while the scans run are
        ' newer than the value stored at the end and fall into the next run's window.
        Dim EndeZeit As Date = Now()
        Dim BelegNr As String
        Dim Feldliste As Integer


        Dim Count As Integer = 0
        Dim Abschnitt As Integer
        Dim Loopcount As Integer
        ' Chunk size for ReadFieldListValuesChunk, and the multiplier that turns a row index
        ' inside a chunk into an absolute position (index + Loopcount * Anzahl).
        Dim Anzahl As Short = 10000
        Dim daten As Object
        Dim Record As Object()
        Dim ARR As Array
        ' Collects distinct document numbers in the chunked paths; the current-document pass and
        ' the archive pass share this list.
        Dim Liste As New List(Of String)()

        Dim AbgleichLagerDatum As Date = FBGetProgrammParameter("SYNCZEIT_ARTIKLAGER_LTZERFOLG",
                                                                    FBProgramParameterType.DATE,
                                                                    "APPPARAMETER")


        Dim AbgleichUmsatzDatum As Date = FBGetProgrammParameter("SYNCZEIT_ARTIKUMSATZ_LTZERFOLG",
                                                                      FBProgramParameterType.DATE,
                                                                      "APPPARAMETER")

        Dim AbgleichVorgangDatum As Date = FBGetProgrammParameter("SYNCZEIT_ARTIKVORGANG_LTZERFOLG",
                                                                    FBProgramParameterType.DATE,
                                                                    "APPPARAMETER")


        ' 01.01.1900 marks an area that has never been synced; it then starts 20 days before
        ' DBSYNCDATUM, e.g. DBSYNCDATUM at time T gives a window from T minus 20 days.
        If AbgleichLagerDatum = CDate("01.01.1900") Then
            AbgleichLagerDatum = DateAdd(DateInterval.Day, -20, letzterAblauf)
        Else
            ' Otherwise each window reaches back before the last success to overlap the previous
            ' run: 2 hours for stock, 2 days for sales, 10 minutes for documents. Records seen
            ' twice are harmless, because the article list skips duplicates.
            AbgleichLagerDatum = DateAdd(DateInterval.Hour, -2, AbgleichLagerDatum)
        End If
        Protokoll.WriteEntry("Lager wird geprüft ab: " & AbgleichLagerDatum.ToString, 999)

        If AbgleichUmsatzDatum = CDate("01.01.1900") Then
            AbgleichUmsatzDatum = DateAdd(DateInterval.Day, -20, letzterAblauf)
        Else
            AbgleichUmsatzDatum = DateAdd(DateInterval.Day, -2, AbgleichUmsatzDatum)
        End If
        Protokoll.WriteEntry("Umsatz wird geprüft ab: " & AbgleichUmsatzDatum.ToString, 999)

        If AbgleichVorgangDatum = CDate("01.01.1900") Then
            AbgleichVorgangDatum = DateAdd(DateInterval.Day, -20, letzterAblauf)
        Else
            AbgleichVorgangDatum = DateAdd(DateInterval.Minute, -10, AbgleichVorgangDatum)
        End If
        Protokoll.WriteEntry("Vorgänge werden geprüft ab: " & AbgleichVorgangDatum.ToString, 999)

        ArtikelUmsatzLager_De_aktualisieren.Clear()
        ' First report resets the progress display to zero with the label "Lager:" before the
        ' stock scan begins.
        Progress.Art = BGWProgressArt.FORTSCHRITTSANZEIGE
        Progress.Counter = 0
        Progress.Rekordanzahl = 0
        Progress.Labeltext = "Lager:"

        BW.ReportProgress(0, Progress)

        Meldung = "Lagerveränderung ab " & AbgleichLagerDatum.ToString & " wird geprüft."
        Progress.Art = BGWProgressArt.DGVSTATUSMELDUNG
        Progress.DGVStatusmeldung = Meldung
        BW.ReportProgress(0, Progress)

        ' Any range still set on the shared table object is dropped first, so the range built
        ' below starts from the full table.
        If BPLager.IsRanged Then
            BPLager.CancelRange()
        End If
        BPLager.First()

        ' Values assigned after SetRangeStart form the lower key bound and values assigned after
        ' SetRangeEnd the upper bound; ApplyRange then limits the cursor to stock records changed
        ' from AbgleichLagerDatum up to now.
        With BPLager
            .Indices("LtzAend").Select()
            .SetRangeStart()
            .Fields("LtzAend").AsDateTime = AbgleichLagerDatum
            .SetRangeEnd()
            .Fields("LtzAend").AsDateTime = Now()
            .ApplyRange()
        End With
        ' RecordCount taken after ApplyRange counts only records inside the range and serves as
        ' the 100 % base for progress.
        Anzrecord = BPLager.RecordCount


        If Anzrecord = 1 Then Meldung = Anzrecord & " Lageränderung wird geprüft" Else Meldung = Anzrecord & " Lageränderungen werden geprüft"

        If Anzrecord = 0 Then
            Meldung = "Keine Lagerveränderung gefunden."
            Protokoll.WriteEntryProcedure(Meldung, 999)
            Progress.Art = BGWProgressArt.DGVSTATUSMELDUNG
            Progress.DGVStatusmeldung = Meldung
            BW.ReportProgress(0, Progress)

        Else
            Meldung = Anzrecord & " Lagerbewegungen werden geprüft."
            Protokoll.WriteEntryProcedure("Lagerbewegung vergleichen: " & Meldung, 999)

            ' False selects the record-by-record cursor walk; True selects the chunked read
            ' through a field list.
            If CSProgrammLizenz.ModulGeschwindigkeit = False Then

                Count = 0
                Do Until BPLager.Eof

                    EKTArtNr = StringNOTDBNull(StringNOTDBNull(BPLager_ArtNr.Text, ""), "")
                    ' The list keeps each non-empty article number once, in first-seen order;
                    ' empty numbers are never added.
                    If Not ArtikelUmsatzLager_De_aktualisieren.Contains(EKTArtNr) And EKTArtNr <> "" Then
                        ArtikelUmsatzLager_De_aktualisieren.Add(EKTArtNr)
                    End If

                    Count = Count + 1
                    ' Reports every 10th record, and only when there is more than one record.
                    ' Example: Anzrecord 200, Count 50 gives (49 * 100) / 200 = 24.5, which VB
                    ' converts to the Integer 24.
                    If Count Mod 10 = 0 Then

                        Progress.Art = BGWProgressArt.FORTSCHRITTSANZEIGE
                        Progress.Counter = Count
                        Progress.Rekordanzahl = Anzrecord
                        If Anzrecord > 1 Then
                            BW.ReportProgress(((Count - 1) * 100) / Anzrecord, Progress)
                        End If
                    End If

                    ' Cancellation is checked after every record; leaving here skips the timestamp
                    ' update at the end.
                    If BW.CancellationPending Then
                        e.Cancel = True
                        Exit Sub
                    End If
                    BPLager.Next()
                Loop

            Else

                ' Each returned row is an Object() in field-list order; only Record(0), the
                ' article number, is read.
                Feldliste = BPLager.AcquireFieldList("ArtNr:String,ArtNr:String")
                Abschnitt = 0
                Loopcount = 0
                ' The loop treats Abschnitt as the number of rows the call just returned, at most
                ' Anzahl, and relies on each call continuing after the rows already delivered; a
                ' call returning zero ends the loop.
                Do
                    daten = BPLager.ReadFieldListValuesChunk(Feldliste, Anzahl, Abschnitt)
                    If Abschnitt = 0 Then Exit Do
                    ARR = CType(daten, Array)
                    For Count = 0 To Abschnitt - 1
                        Record = CType(ARR.GetValue(Count), Object())

                        EKTArtNr = StringNOTDBNull(Record(0).ToString, "")
                        If Not ArtikelUmsatzLager_De_aktualisieren.Contains(EKTArtNr) And EKTArtNr <> "" Then
                            ArtikelUmsatzLager_De_aktualisieren.Add(EKTArtNr)
                        End If

                        ' Progress inside a chunk is sent every 100th row with percent 0; only
                        ' Counter carries the position, e.g. row 300 of the third chunk gives 300
                        ' + 2 * 10000 = 20300.
                        If Count Mod 100 = 0 And Count > 0 Then

                            Progress.Art = BGWProgressArt.FORTSCHRITTSANZEIGE
                            Progress.Counter = Count + Loopcount * Anzahl
                            Progress.Rekordanzahl = Anzrecord
                            Progress.Labeltext = "Lager:"
                            BW.ReportProgress(0, Progress)
                        End If
                    Next
                    Loopcount = Loopcount + 1
                    If BW.CancellationPending Then
                        e.Cancel = True
                        Exit Sub
                    End If
                Loop
                ' After the For loop, Count equals the size of the last non-empty chunk. Example:
                ' chunks of 10000 and 3000, then 0, leave Count 3000 and Loopcount 2, so 3000 + 1
                ' * 10000 = 13000. With no chunk at all, Loopcount is 0 and Count stays 0.
                If Loopcount > 0 Then Count = Count + (Loopcount - 1) * Anzahl

            End If



            ' Closing stock report with Counter set to the full count. Example: Count = Anzrecord
            ' = 50 gives (49 * 100) / 50 = 98.
            Progress.Art = BGWProgressArt.FORTSCHRITTSANZEIGE
            Progress.Counter = Anzrecord
            Progress.Rekordanzahl = Anzrecord
            If Anzrecord > 1 Then
                BW.ReportProgress(((Count - 1) * 100) / Anzrecord, Progress)
            End If
            ' The number reported is the count of scanned stock records, not of distinct article
            ' numbers.
            Meldung = Count.ToString & " Lagerveränderungen gefunden."
            Progress.Art = BGWProgressArt.DGVSTATUSMELDUNG
            Progress.DGVStatusmeldung = Meldung
            BW.ReportProgress(0, Progress)

        End If


        Meldung = "-------- Ende Lagerbewegungprüfung. --------"
        Protokoll.WriteEntryProcedure("Lagerbewegung vergleichen: " & Meldung, 999)


        ' Count is reset so the article scan's progress starts from zero.
        Count = 0
        If BPArtikel.IsRanged Then
            BPArtikel.CancelRange()
        End If
        BPArtikel.First()

        ' Only the first key field of the LtzUmsatz index, LtzUmsDat, bounds the range.
        With BPArtikel
            .Indices("LtzUmsatz").Select()
            .SetKey()
            .KeyFieldCount = 1
            .SetRangeStart()
            .Fields("LtzUmsDat").AsDateTime = AbgleichUmsatzDatum
            .SetRangeEnd()
            ' The upper bound lies one day after now, so last-sales dates later today or up to
            ' this time tomorrow still fall inside.
            .Fields("LtzUmsDat").AsDateTime = DateAdd(DateInterval.Day, 1, Now())
            .ApplyRange()
        End With
        Anzrecord = BPArtikel.RecordCount

        If Anzrecord = 0 Then
            ' The no-result message shows only day and month of the window start.
            Meldung = "Keine Artikelumsätze seit " & AbgleichUmsatzDatum.Day & "." & AbgleichUmsatzDatum.Month & " gefunden."
            Progress.Art = BGWProgressArt.DGVSTATUSMELDUNG
            Progress.DGVStatusmeldung = Meldung
            BW.ReportProgress(0, Progress)
        Else

            If Anzrecord = 1 Then
                Meldung = "1 Artikel ab " & AbgleichUmsatzDatum & " wird bzgl. letztem Umsatz geprüft"
            Else
                Meldung = Anzrecord.ToString & " Artikel ab " & AbgleichUmsatzDatum & " werden bzgl. letztem Umsatz geprüft"
            End If
            Protokoll.WriteEntryProcedure(Meldung, 999)
            Progress.Art = BGWProgressArt.DGVSTATUSMELDUNG
            Progress.DGVStatusmeldung = Meldung
            BW.ReportProgress(0, Progress)


            If CSProgrammLizenz.ModulGeschwindigkeit = False Then

                Do Until BPArtikel.Eof

                    ' Only articles flagged WShopKZ with a real last-sales date qualify. A null
                    ' flag counts as False and a null date becomes 01.01.1900, so either one
                    ' excludes the article.
                    If BooleanNotDBnull(BPArtikel.Fields("WShopKZ").Value, False) = True AndAlso
                            DateNOTDBNull(BPArtikel.Fields("LtzUmsDat").Value, #1/1/1900#) <> CDate("01.01.1900") Then

                        EKTArtNr = StringNOTDBNull(BPARTIKEL_ARTNR.Text, "")
                        If Not ArtikelUmsatzLager_De_aktualisieren.Contains(EKTArtNr) And EKTArtNr <> "" Then
                            ArtikelUmsatzLager_De_aktualisieren.Add(EKTArtNr)
                        End If

                    End If
                    BPArtikel.Next()

                    ' Every record is counted, qualifying or not. Example: 30 of 120 gives 30 *
                    ' 100 / 120 = 25 %.
                    Count = Count + 1
                    If Count Mod 10 = 0 Then

                        Progress.Art = BGWProgressArt.FORTSCHRITTSANZEIGE
                        Progress.Counter = Count
                        Progress.Rekordanzahl = Anzrecord
                        Progress.Meldung = "ArtikelUmsatz Check - " & " " & Count.ToString & "/" & Anzrecord.ToString
                        If Anzrecord > 0 Then
                            BW.ReportProgress((Count * 100) / Anzrecord, Progress)
                        End If
                    End If

                    If BW.CancellationPending Then
                        e.Cancel = True
                        Exit Sub
                    End If

                Loop

            Else

                ' Record(0) is ArtNr, Record(1) LtzUmsDat and Record(2) WShopKZ, matching the
                ' order in this field list.
                Feldliste = BPArtikel.AcquireFieldList("ArtNr:String,LtzUmsDat:DateTime,WShopKZ:Boolean")
                Abschnitt = 0
                Loopcount = 0
                Do
                    daten = BPArtikel.ReadFieldListValuesChunk(Feldliste, Anzahl, Abschnitt)
                    If Abschnitt = 0 Then Exit Do
                    ARR = CType(daten, Array)
                    For Count = 0 To Abschnitt - 1
                        Record = CType(ARR.GetValue(Count), Object())

                        ' Same qualification rule as the cursor path above.
                        If BooleanNotDBnull(Record(2), False) = True AndAlso
                                DateNOTDBNull(Record(1), #1/1/1900#) <> CDate("01.01.1900") Then
                            EKTArtNr = StringNOTDBNull(Record(0).ToString, "")
                            If Not ArtikelUmsatzLager_De_aktualisieren.Contains(EKTArtNr) And EKTArtNr <> "" Then
                                ArtikelUmsatzLager_De_aktualisieren.Add(EKTArtNr)
                            End If
                            ' In this path progress is reported only for qualifying rows whose
                            ' index in the chunk is a non-zero multiple of 100.
                            If Count Mod 100 = 0 And Count > 0 Then

                                Progress.Art = BGWProgressArt.FORTSCHRITTSANZEIGE
                                Progress.Counter = Count + Loopcount * Anzahl
                                Progress.Rekordanzahl = Anzrecord
                                Progress.Labeltext = "Artikelumsatz Check:"
                                BW.ReportProgress(0, Progress)
                            End If
                        End If
                    Next
                    Loopcount = Loopcount + 1

                    If BW.CancellationPending Then
                        e.Cancel = True
                        Exit Sub
                    End If

                Loop

            End If

        End If

        ' Count is reset for the current-document scan.
        Count = 0

        If BPVorgang.IsRanged Then
            BPVorgang.CancelRange()
        End If
        ' Documents changed since AbgleichVorgangDatum up to now; their line items are read per
        ' document number below.
        With BPVorgang
            .Indices("LtzAend").Select()
            .First()
            .SetRangeStart()
            .Fields("LtzAend").AsDateTime = AbgleichVorgangDatum
            .SetRangeEnd()
            .Fields("LtzAend").AsDateTime = Now()
            .ApplyRange()
        End With

        ' RecordCount is read from the table each time it is used rather than being stored.
        If BPVorgang.RecordCount = 1 Then
            Meldung = "1 Vorgang ab: " & AbgleichVorgangDatum & " wird geprüft."
        Else
            Meldung = BPVorgang.RecordCount & " Vorgänge ab: " & AbgleichVorgangDatum & " werden geprüft."
        End If
        Protokoll.WriteEntryProcedure(Meldung, 999)
        Progress.Art = BGWProgressArt.DGVSTATUSMELDUNG
        Progress.DGVStatusmeldung = Meldung
        BW.ReportProgress(0, Progress)

        If CSProgrammLizenz.ModulGeschwindigkeit = False Then


            Do Until BPVorgang.Eof
                BelegNr = StringNOTDBNull(BPVorgang_BelegNr.Text, "")

                ' The position table is re-ranged for every document, so any earlier range is
                ' dropped first.
                If BPVorgangPosition.IsRanged Then
                    BPVorgangPosition.CancelRange()
                End If
                ' On index "Nr" with KeyFieldCount 1, only the document-number key field is
                ' bounded; setting start and end to the same BelegNr selects all positions of that
                ' one document.
                With BPVorgangPosition
                    .Indices("Nr").Select()
                    .SetRangeStart()
                    BPVorgangPosition_Belegnr.AsString = BelegNr
                    .KeyFieldCount = 1
                    .SetRangeEnd()
                    BPVorgangPosition_Belegnr.AsString = BelegNr
                    .KeyFieldCount = 1
                    .ApplyRange()
                End With

                ' The loop also stops as soon as a position carries another document number,
                ' keeping the scan within the current document.
                Do Until BPVorgangPosition.Eof Or StringNOTDBNull(BPVorgangPosition_Belegnr.Text, "") <> BelegNr

                    EKTArtNr = StringNOTDBNull(BPVorgangPosition_ArtNr.Text, "")

                    If Not ArtikelUmsatzLager_De_aktualisieren.Contains(EKTArtNr) And EKTArtNr <> "" Then
                        ArtikelUmsatzLager_De_aktualisieren.Add(EKTArtNr)
                    End If
                    BPVorgangPosition.Next()
                    If BW.CancellationPending Then
                        e.Cancel = True
                        Exit Sub
                    End If
                Loop

                BPVorgang.Next()

                Count = Count + 1
                ' This division is reached only after at least one document was processed, so
                ' RecordCount is never zero here.
                If Count Mod 10 = 0 Then

                    Progress.Art = BGWProgressArt.FORTSCHRITTSANZEIGE
                    Progress.Counter = Count
                    Progress.Rekordanzahl = BPVorgang.RecordCount
                    Progress.Labeltext = "Vorgänge:"
                    BW.ReportProgress(((Count) * 100) / BPVorgang.RecordCount, Progress)
                End If

                If BW.CancellationPending Then
                    e.Cancel = True
                    Exit Sub
                End If

            Loop

        Else

            ' The chunked path works in two phases: it first collects distinct document numbers
            ' into Liste, then reads each document's positions in chunks; Record(0) is BelegNr.
            Feldliste = BPVorgang.AcquireFieldList("BelegNr:String,Art:Integer")
            Abschnitt = 0
            Loopcount = 0
            Do
                daten = BPVorgang.ReadFieldListValuesChunk(Feldliste, Anzahl, Abschnitt)
                If Abschnitt = 0 Then Exit Do
                ARR = CType(daten, Array)
                For Count = 0 To Abschnitt - 1
                    Record = CType(ARR.GetValue(Count), Object())
                    BelegNr = StringNOTDBNull(Record(0).ToString, "")
                    If Not Liste.Contains(BelegNr) And BelegNr <> "" Then
                        Liste.Add(BelegNr)
                    End If

                    If Count Mod 100 = 0 And Count > 0 Then

                        Progress.Art = BGWProgressArt.FORTSCHRITTSANZEIGE
                        Progress.Counter = Count + Loopcount * Anzahl
                        Progress.Rekordanzahl = BPVorgang.RecordCount
                        Progress.Labeltext = "Vorgänge:"
                        BW.ReportProgress(0, Progress)
                    End If
                Next
                Loopcount = Loopcount + 1
                If BW.CancellationPending Then
                    e.Cancel = True
                    Exit Sub
                End If
            Loop

            ' BelegNr is reused as the loop variable, so each pass ranges the positions to one
            ' collected document.
            For Each BelegNr In Liste

                With BPVorgangPosition
                    .Indices("Nr").Select()
                    .SetRangeStart()
                    BPVorgangPosition_Belegnr.AsString = BelegNr
                    .KeyFieldCount = 1
                    .SetRangeEnd()
                    BPVorgangPosition_Belegnr.AsString = BelegNr
                    .KeyFieldCount = 1
                    .ApplyRange()
                End With

                ' The field list is acquired again after each new range; Record(1) holds the
                ' article number.
                Feldliste = BPVorgangPosition.AcquireFieldList("BelegNr:String,ArtNr:String")
                Abschnitt = 0
                ' Abschnitt, Loopcount and Count are reused by this inner read, so their values
                ' from the header pass are overwritten after the first document.
                Loopcount = 0
                Do
                    daten = BPVorgangPosition.ReadFieldListValuesChunk(Feldliste, Anzahl, Abschnitt)
                    If Abschnitt = 0 Then Exit Do
                    ARR = CType(daten, Array)
                    For Count = 0 To Abschnitt - 1
                        Record = CType(ARR.GetValue(Count), Object())
                        EKTArtNr = StringNOTDBNull(Record(1).ToString, "")
                        If Not ArtikelUmsatzLager_De_aktualisieren.Contains(EKTArtNr) And EKTArtNr <> "" Then
                            ArtikelUmsatzLager_De_aktualisieren.Add(EKTArtNr)
                        End If
                    Next
                    Loopcount = Loopcount + 1
                    ' A full chunk may mean more rows, so the loop reads again; a shorter chunk
                    ' ends it without an extra call. Example: 10000 rows lead to another call, 37
                    ' rows stop it.
                    If Abschnitt >= Anzahl Then
                        If BW.CancellationPending Then
                            e.Cancel = True
                            Exit Sub
                        Else
                            Continue Do
                        End If
                    End If
                    Exit Do
                Loop

                If BW.CancellationPending Then
                    e.Cancel = True
                    Exit Sub
                End If

            Next

        End If
        ' Closing progress for documents. The guard matters: with zero records the division yields
        ' a non-finite Double that cannot be converted to the Integer ReportProgress expects.
        If BPVorgang.RecordCount > 0 Then

            Progress.Art = BGWProgressArt.FORTSCHRITTSANZEIGE
            Progress.Counter = BPVorgang.RecordCount
            Progress.Rekordanzahl = BPVorgang.RecordCount
            Progress.Labeltext = "Vorgänge:"
            BW.ReportProgress(((Count) * 100) / BPVorgang.RecordCount, Progress)
        End If

        '===================================================================
        'Archivvorgang
        '=====================================================================


        If BPVorgangArchiv.IsRanged Then
            BPVorgangArchiv.CancelRange()
        End If
        ' The archive tables are scanned exactly like the current documents, with the same window
        ' start AbgleichVorgangDatum and the same per-document position ranges.
        With BPVorgangArchiv
            .Indices("LtzAend").Select()
            .First()
            .SetRangeStart()
            .Fields("LtzAend").AsDateTime = AbgleichVorgangDatum
            .SetRangeEnd()
            .Fields("LtzAend").AsDateTime = Now()
            .ApplyRange()
        End With

        If BPVorgangArchiv.RecordCount = 1 Then
            Meldung = "1 Archivvorgang ab: " & AbgleichVorgangDatum & " wird geprüft."
        Else
            Meldung = BPVorgangArchiv.RecordCount & " Archivvorgänge ab: " & AbgleichVorgangDatum & " werden geprüft."
        End If
        Protokoll.WriteEntryProcedure(Meldung, 999)
        Progress.Art = BGWProgressArt.DGVSTATUSMELDUNG
        Progress.DGVStatusmeldung = Meldung
        BW.ReportProgress(0, Progress)

        ' Cursor path for archived documents: each archived header, then its positions ranged by
        ' document number.
        If CSProgrammLizenz.ModulGeschwindigkeit = False Then


            Do Until BPVorgangArchiv.Eof
                BelegNr = StringNOTDBNull(BPVorgangArchiv_Belegnr.Text, "")

                If BPVorgangPositionArchiv.IsRanged Then
                    BPVorgangPositionArchiv.CancelRange()
                End If
                With BPVorgangPositionArchiv
                    .Indices("Nr").Select()
                    .SetRangeStart()
                    BPVorgangPositionArchiv_Belegnr.AsString = BelegNr
                    .KeyFieldCount = 1
                    .SetRangeEnd()
                    BPVorgangPositionArchiv_Belegnr.AsString = BelegNr
                    .KeyFieldCount = 1
                    .ApplyRange()
                End With

                ' Stops at the end of the range or when the document number changes, as in the
                ' current-document walk.
                Do Until BPVorgangPositionArchiv.Eof Or StringNOTDBNull(BPVorgangPositionArchiv_Belegnr.Text, "") <> BelegNr

                    EKTArtNr = StringNOTDBNull(BPVorgangPositionArchiv_ArtNr.Text, "")

                    If Not ArtikelUmsatzLager_De_aktualisieren.Contains(EKTArtNr) And EKTArtNr <> "" Then
                        ArtikelUmsatzLager_De_aktualisieren.Add(EKTArtNr)
                    End If

                    BPVorgangPositionArchiv.Next()
                    If BW.CancellationPending Then
                        e.Cancel = True
                        Exit Sub
                    End If
                Loop
                BPVorgangArchiv.Next()

                Count = Count + 1
                If Count Mod 10 = 0 Then

                    Progress.Art = BGWProgressArt.FORTSCHRITTSANZEIGE
                    Progress.Counter = Count
                    Progress.Rekordanzahl = BPVorgangArchiv.RecordCount
                    Progress.Labeltext = "Vorgangarchiv:"
                    BW.ReportProgress(((Count) * 100) / BPVorgangArchiv.RecordCount, Progress)
                End If

                If BW.CancellationPending Then
                    e.Cancel = True
                    Exit Sub
                End If

            Loop


        Else

            ' Chunked archive path: headers first, then positions per collected document number.
            Feldliste = BPVorgangArchiv.AcquireFieldList("BelegNr:String,Art:Integer")
            Abschnitt = 0
            Loopcount = 0
            Do
                daten = BPVorgangArchiv.ReadFieldListValuesChunk(Feldliste, Anzahl, Abschnitt)
                If Abschnitt = 0 Then Exit Do
                ARR = CType(daten, Array)
                For Count = 0 To Abschnitt - 1
                    Record = CType(ARR.GetValue(Count), Object())
                    BelegNr = StringNOTDBNull(Record(0).ToString, "")
                    ' Liste is not cleared after the current-document pass. It therefore keeps
                    ' those numbers as well, and the position pass below also ranges the archive
                    ' positions for them; Contains keeps the list free of duplicates.
                    If Not Liste.Contains(BelegNr) And BelegNr <> "" Then
                        Liste.Add(BelegNr)
                    End If

                    If Count Mod 100 = 0 And Count > 0 Then

                        Progress.Art = BGWProgressArt.FORTSCHRITTSANZEIGE
                        Progress.Counter = Count + Loopcount * Anzahl
                        Progress.Rekordanzahl = BPVorgangArchiv.RecordCount
                        Progress.Labeltext = "Vorgangarchiv:"
                        BW.ReportProgress(0, Progress)
                    End If
                Next
                ' Unlike the current-document header loop, this one also stops after a short
                ' chunk, e.g. 4200 rows end it after a single call.
                If Abschnitt < Anzahl Then
                    Exit Do
                End If
                Loopcount = Loopcount + 1
                If BW.CancellationPending Then
                    e.Cancel = True
                    Exit Sub
                End If

            Loop

            ' For every collected document number, the archive position table is ranged to that
            ' number and read in chunks.
            For Each BelegNr In Liste

                With BPVorgangPositionArchiv
                    .Indices("Nr").Select()
                    .SetRangeStart()
                    BPVorgangPositionArchiv_Belegnr.AsString = BelegNr
                    .KeyFieldCount = 1
                    .SetRangeEnd()
                    BPVorgangPositionArchiv_Belegnr.AsString = BelegNr
                    .KeyFieldCount = 1
                    .ApplyRange()
                End With

                Feldliste = BPVorgangPositionArchiv.AcquireFieldList("BelegNr:String,ArtNr:String")
                Abschnitt = 0
                Loopcount = 0
                Do
                    daten = BPVorgangPositionArchiv.ReadFieldListValuesChunk(Feldliste, Anzahl, Abschnitt)
                    If Abschnitt = 0 Then Exit Do
                    ARR = CType(daten, Array)
                    For Count = 0 To Abschnitt - 1
                        Record = CType(ARR.GetValue(Count), Object())
                        EKTArtNr = StringNOTDBNull(Record(1).ToString, "")
                        If Not ArtikelUmsatzLager_De_aktualisieren.Contains(EKTArtNr) And EKTArtNr <> "" Then
                            ArtikelUmsatzLager_De_aktualisieren.Add(EKTArtNr)
                        End If
                    Next
                    Loopcount = Loopcount + 1
                    ' Reads again only after a full chunk and checks cancellation in that case,
                    ' mirroring the current-document position loop.
                    If Abschnitt >= Anzahl Then
                        If BW.CancellationPending Then
                            e.Cancel = True
                            Exit Sub
                        Else
                            Continue Do
                        End If
                    End If
                    Exit Do
                Loop

                If BW.CancellationPending Then
                    e.Cancel = True
                    Exit Sub
                End If

            Next

        End If
        ' Closing archive progress, guarded against a zero RecordCount for the same reason as the
        ' document report.
        If BPVorgangArchiv.RecordCount > 0 Then
            Progress.Art = BGWProgressArt.FORTSCHRITTSANZEIGE
            Progress.Counter = BPVorgangArchiv.RecordCount
            Progress.Rekordanzahl = BPVorgangArchiv.RecordCount
            Progress.Labeltext = "Vorgangarchiv:"
            BW.ReportProgress(((Count) * 100) / BPVorgangArchiv.RecordCount, Progress)
        End If

        ' When IsIde() is true and nothing was collected, two fixed article numbers are added so
        ' the transfer step below still runs.
        If IsIde() And ArtikelUmsatzLager_De_aktualisieren.Count = 0 Then
            ArtikelUmsatzLager_De_aktualisieren.Add("WT-1000100")
            ArtikelUmsatzLager_De_aktualisieren.Add("WT-1000869")
        End If
        ' The transfer runs only when at least one article number was collected;
        ' Shipping_Instock_setzen receives the whole deduplicated list.
        If ArtikelUmsatzLager_De_aktualisieren.Count > 0 Then
            Meldung = ArtikelUmsatzLager_De_aktualisieren.Count.ToString & " Lageränderungen werden in den Shop übertragen."
            Protokoll.WriteEntryProcedure(Meldung, 999)
            Progress.Art = BGWProgressArt.DGVSTATUSMELDUNG
            Progress.DGVStatusmeldung = Meldung
            BW.ReportProgress(0, Progress)
            Shipping_Instock_setzen(ArtikelUmsatzLager_De_aktualisieren)

        End If

        ' All three timestamps are set to EndeZeit even when a scan found nothing, so the next run
        ' starts from this run's start time minus each margin.
        FBSetProgrammParameter("SYNCZEIT_ARTIKUMSATZ_LTZERFOLG",
                FBProgramParameterType.DATE,
                EndeZeit,
                "APPPARAMETER")

        FBSetProgrammParameter("SYNCZEIT_ARTIKVORGANG_LTZERFOLG",
                         FBProgramParameterType.DATE,
                         EndeZeit,
                         "APPPARAMETER")

        FBSetProgrammParameter("SYNCZEIT_ARTIKLAGER_LTZERFOLG",
                       FBProgramParameterType.DATE,
                       EndeZeit,
                       "APPPARAMETER")

        ' This final check comes after the timestamps were saved, so a cancel arriving now marks
        ' the run cancelled although the timestamps have already advanced; otherwise the result is
        ' 100.
        If BW.CancellationPending Then
            e.Cancel = True
            Exit Sub
        Else
            e.Result = 100
        End If


    End Sub


End Class
