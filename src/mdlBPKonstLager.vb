''' <summary>
''' Manages the two cursors on the Lager table and the two queries built on them. BPLager is ordered
''' by index LagNr and carries the cached field objects, while BPLager2 is ordered by ArtNr, so
''' per-article totals never move BPLager. BPLager_Initialisieren must succeed before either cursor
''' is read, and BPLagerBestandArtikel calls it itself with MitInit False.
''' BPGetLager_Stammlagerliste does not read Lager at all but the Lags subtable of the mandant.
''' </summary>
Module mdlBPKonstLager

    Public BPLager As BpNT.AutoDataSet
    ''' <summary>Zweiter Zeiger auf die Lager (Bestände je Artikel), bewegt BPLager nicht.</summary>
    Public BPLager2 As BpNT.AutoDataSet

    ''' <summary>Die Lagernummern der Stammlager des Mandanten.</summary>
    Public BPLager_Stammlagerliste As New List(Of String)

#Region "Tabelle LAGER"
#Region "Feldbezeichnungen von Lager"

    Public BPLager_LagNR As BpNT.AutoField = Nothing
    Public BPLager_ArtNr As BpNT.AutoField = Nothing

    '=====================================================================
    'Ermitteln der Feldbezeichnungen der Tabelle Lager
    '=====================================================================
    Public Sub BPKonstLager_init()
        ' Both field objects come from BPLager, so they are only meaningful once that cursor has
        ' been opened by BPLager_Initialisieren.
        BPLager_LagNR = BPFeldHolen(BPLager, "LagNr")
        BPLager_ArtNr = BPFeldHolen(BPLager, "ArtNr")
    End Sub

    '=====================================================================
    'Die Funktion initialisiert die Tabelle Lager (Index "LagNr": LagNr, ArtNr) und
    'den zweiten Zeiger (Index "ArtNr") für die Bestände eines Artikels.
    '=====================================================================
    Public Function BPLager_Initialisieren(Optional ByVal MitInit As Boolean = True) As Boolean
        ' If the main cursor fails, BPLager2 is not opened and False is returned.
        If Not BPTabelleMitFeldernOeffnen(BPLager, "LAGER", "Lager", "LagNr", "BPLager_Initialisieren", AddressOf BPKonstLager_init, MitInit) Then Return False

        ' The overall result is the result of opening this second cursor.
        Return BPTabelleOeffnen(BPLager2, "LAGER2", "Lager", "ArtNr", "BPLager_Initialisieren")
    End Function
#End Region

    '=====================================================================
    'Liste der Stammlager aus den Lagern des Mandanten (Untertabelle Lags):
    'alle als Stammlager gekennzeichneten Lager, ist keines gekennzeichnet, alle.
    '=====================================================================
    Public Function BPGetLager_Stammlagerliste() As List(Of String)
        Dim Stammlager As New List(Of String)
        ' AlleLager is both the duplicate filter and the fallback result.
        Dim AlleLager As New List(Of String)
        Dim LagNr As String
        Try
            ' On failure the empty list is returned at once, without fallback or log entry.
            If Not BPMandant_Lags_Initialisieren(False) Then Return Stammlager
            ' The mandant record is selected first so that the Lags subtable shows its warehouses.
            BPMandant.First()
            BPMandant_Lags.First()
            Do While Not BPMandant_Lags.Eof
                LagNr = StringNOTDBNull(BPMandant_Lags.Fields("LagNr").Text, "").Trim
                If LagNr <> "" AndAlso Not AlleLager.Contains(LagNr) Then
                    AlleLager.Add(LagNr)
                    ' A missing StammKz field means no warehouse counts as flagged, so the
                    ' fallback to all warehouses applies.
                    If BPFeldVorhanden(BPMandant_Lags, "StammKz") AndAlso BooleanNotDBnull(BPMandant_Lags.Fields("StammKz").Value, False) Then
                        Stammlager.Add(LagNr)
                    End If
                End If
                BPMandant_Lags.Next()
            Loop
        Catch ex As Exception
            ' After an exception the warehouses collected so far are kept, and the fallback below
            ' still runs.
            Protokoll.WriteErrorEntry("BPGetLager_Stammlagerliste: " & ex.Message)
        End Try
        ' Example: Lags 01 (StammKz True), 02, 01 gives [01]; with no flag set it gives [01, 02].
        If Stammlager.Count = 0 Then Stammlager = AlleLager
        Protokoll.WriteEntry("Stammlager: " & String.Join(", ", Stammlager), 10)
        Return Stammlager
    End Function

    '=====================================================================
    'Summe der Bestände eines Artikels über alle Lager.
    '=====================================================================
    Public Function BPLagerBestandArtikel(ByVal Artikelnummer As String) As Double
        Dim Summe As Double = 0
        ' A table that cannot be opened yields 0, the same as an article without stock.
        If Not BPLager_Initialisieren(False) Then Return 0
        With BPLager2
            ' A range left by an earlier call would otherwise restrict the new one.
            If .IsRanged Then .CancelRange()
            .Indices("ArtNr").Select()
            ' Equal start and end keys limit the range to this article's rows, one per warehouse.
            .SetRangeStart()
            .Fields("ArtNr").AsString = Artikelnummer
            .SetRangeEnd()
            .Fields("ArtNr").AsString = Artikelnummer
            .ApplyRange()
            .First()
            Do While Not .Eof
                ' Empty Bstd counts as 0; for example, rows of 5 and 3.5 give 8.5.
                Summe += DoubleNOTDBNull(.Fields("Bstd").Value, 0)
                .Next()
            Loop
            .CancelRange()
        End With
        Return Summe
    End Function
#End Region

End Module
