' Stand-in for büro+ (BpNT): AutoDataSet, a cursor on one büro+ table of the stand-in's data
' store. It keeps büro+'s cursor rules as the program uses them: index selection, SetKey/GotoKey,
' ranges, filters, Edit/Append/Post/Delete/Cancel, bulk reads with AcquireFieldList and
' ReadFieldListValuesChunk. A dataset of a nested table (field of type Table) shows the rows of
' the current record of its parent dataset.
Imports System.Globalization

Namespace BpNT

    Public Class AutoDataSet
        Implements IAutoDataSet14

        Private Enum Modus
            Browse
            Edit
            Insert
            SetKey
            RangeStart
            RangeEnd
        End Enum

        Private NotInheritable Class SchluesselPuffer
            Public ReadOnly Werte As New Dictionary(Of String, Object)(StringComparer.OrdinalIgnoreCase)
            ''' <summary>Explicit KeyFieldCount; 0 means: up to the last key field that was set.</summary>
            Public Anzahl As Integer
        End Class

        Private NotInheritable Class Feldliste
            Public Felder As New List(Of FeldDef)
            Public Typen As New List(Of String)
            ' Rows still to be read, fixed at the first read after First(): moving the cursor
            ' between two reads (GotoKey, Edit/Post) does not change what the next read returns.
            Public Zeilen As List(Of DataRow)
            Public Pos As Integer
        End Class

        Friend ReadOnly Bestand As Datenbestand
        Friend ReadOnly Def As TabellenDef
        Friend ReadOnly Eltern As AutoDataSet

        Private _felder As AutoFields
        Private _indices As AutoIndices
        Private _index As IndexDef
        Private _sicht As New List(Of DataRow)
        Private _sichtVersion As Integer = -1
        Private _sichtEltern As Long = Long.MinValue
        Private _pos As Integer
        Private _eof As Boolean = True
        Private _modus As Modus = Modus.Browse
        Private _editZeile As DataRow
        Private _editOriginal As DataRow
        Private _geaendert As Boolean
        Private _schluessel As SchluesselPuffer
        Private _rangeStart As SchluesselPuffer
        Private _rangeEnd As SchluesselPuffer
        Private _letzterPuffer As SchluesselPuffer
        Private _ranged As Boolean
        Private _rangeStartAktiv As SchluesselPuffer
        Private _rangeEndAktiv As SchluesselPuffer
        Private _filter As String = ""
        Private _filtered As Boolean
        Private _ltzAend As Date?
        ' The record just posted stays current (and visible) until the cursor moves, even when it
        ' no longer fits the filter or range; so Next goes on with the record after it.
        Private _haltZeile As DataRow
        Private _satzErstDat As Date?
        Private _satzErstBzr As String
        Private _satzLtzAend As Date?
        Private _satzLtzBzr As String
        Private _autoSetSatzDatum As Boolean = True
        Private ReadOnly _feldlisten As New List(Of Feldliste)

        Friend Sub New(bestand As Datenbestand, def As TabellenDef, eltern As AutoDataSet)
            Me.Bestand = bestand
            Me.Def = def
            Me.Eltern = eltern
            If def.Indizes.Count > 0 Then _index = def.Indizes(0)
        End Sub

#Region "Eigenschaften"

        ''' <summary>Name of the table.</summary>
        Public ReadOnly Property Name As String
            Get
                Return Def.VollerName
            End Get
        End Property

        Public ReadOnly Property Fields As AutoFields
            Get
                If _felder Is Nothing Then _felder = New AutoFields(Me)
                Return _felder
            End Get
        End Property

        Public ReadOnly Property Indices As AutoIndices
            Get
                If _indices Is Nothing Then _indices = New AutoIndices(Me)
                Return _indices
            End Get
        End Property

        Public ReadOnly Property Eof As Boolean Implements IAutoDataSet14.Eof
            Get
                SichtPruefen()
                Return _sicht.Count = 0 OrElse _eof
            End Get
        End Property

        Public ReadOnly Property RecordCount As Integer Implements IAutoDataSet14.RecordCount
            Get
                SichtPruefen()
                Return _sicht.Count
            End Get
        End Property

        Public ReadOnly Property IsRanged As Boolean
            Get
                Return _ranged
            End Get
        End Property

        Public Property KeyFieldCount As Integer
            Get
                Dim p = AktuellerPuffer()
                If p Is Nothing Then Return If(_index Is Nothing, 0, _index.Felder.Count)
                Return EffektiveAnzahl(p)
            End Get
            Set(value As Integer)
                Dim p = AktuellerPuffer()
                If p IsNot Nothing Then p.Anzahl = Math.Max(0, value)
            End Set
        End Property

        Public Property Filter As String
            Get
                Return _filter
            End Get
            Set(value As String)
                _filter = If(value, "")
                If _filtered Then FilterAnwenden()
            End Set
        End Property

        Public Property Filtered As Boolean
            Get
                Return _filtered
            End Get
            Set(value As Boolean)
                BrowseHerstellen()
                _filtered = value
                FilterAnwenden()
            End Set
        End Property

        ''' <summary>When True (default), Post stamps the record dates (LtzAend, ErstDat) itself.</summary>
        Public Property AutoSetSatzDatum As Boolean
            Get
                Return _autoSetSatzDatum
            End Get
            Set(value As Boolean)
                _autoSetSatzDatum = value
            End Set
        End Property

#End Region

#Region "Navigation"

        Public Sub First() Implements IAutoDataSet14.First
            BrowseHerstellen()
            HaltLoesen()
            SichtPruefen()
            _pos = 0
            _eof = (_sicht.Count = 0)
            For Each liste In _feldlisten
                liste.Zeilen = Nothing
            Next
        End Sub

        Public Sub [Next]() Implements IAutoDataSet14.Next
            BrowseHerstellen()
            SichtPruefen()
            If _eof OrElse _sicht.Count = 0 Then
                _eof = True
                Return
            End If
            If _pos < _sicht.Count - 1 Then
                _pos += 1
            Else
                _eof = True
            End If
            HaltLoesen()
        End Sub

        Friend Sub IndexWaehlen(ix As IndexDef)
            If ix Is _index Then Return
            BrowseHerstellen()
            Dim alt = AktuelleZeile()
            HaltLoesen()
            _index = ix
            _ranged = False
            _sichtVersion = -1
            SichtPruefen()
            Dim i = If(alt Is Nothing, -1, _sicht.IndexOf(alt))
            If i >= 0 Then
                _pos = i
                _eof = False
            Else
                _pos = 0
                _eof = (_sicht.Count = 0)
            End If
        End Sub

        Public Sub SetKey()
            BrowseHerstellen()
            _schluessel = New SchluesselPuffer()
            _letzterPuffer = _schluessel
            _modus = Modus.SetKey
        End Sub

        Public Function GotoKey() As Boolean
            BrowseHerstellen()
            Dim p = _schluessel
            If p Is Nothing Then Return False
            HaltLoesen()
            SichtPruefen()
            Dim n = EffektiveAnzahl(p)
            For i = 0 To _sicht.Count - 1
                If PraefixVergleich(_sicht(i), p, n) = 0 Then
                    _pos = i
                    _eof = False
                    Return True
                End If
            Next
            Return False
        End Function

        Public Sub SetRangeStart()
            BrowseHerstellen()
            _rangeStart = New SchluesselPuffer()
            _letzterPuffer = _rangeStart
            _modus = Modus.RangeStart
        End Sub

        Public Sub SetRangeEnd()
            BrowseHerstellen()
            _rangeEnd = New SchluesselPuffer()
            _letzterPuffer = _rangeEnd
            _modus = Modus.RangeEnd
        End Sub

        Public Sub ApplyRange()
            BrowseHerstellen()
            _rangeStartAktiv = If(_rangeStart, New SchluesselPuffer())
            _rangeEndAktiv = If(_rangeEnd, New SchluesselPuffer())
            _ranged = True
            _sichtVersion = -1
            First()
        End Sub

        Public Sub CancelRange()
            BrowseHerstellen()
            _ranged = False
            _rangeStart = Nothing
            _rangeEnd = Nothing
            _sichtVersion = -1
            First()
        End Sub

#End Region

#Region "Schreiben"

        Public Sub Edit()
            If _modus = Modus.Edit OrElse _modus = Modus.Insert Then Return
            BrowseHerstellen()
            Dim z = AktuelleZeile()
            If z Is Nothing Then Throw BpFehler.Neu("Tabelle " & Name & ": kein Datensatz zum Bearbeiten vorhanden.")
            _editOriginal = z
            _editZeile = Def.Tabelle.NewRow()
            _editZeile.ItemArray = z.ItemArray
            _modus = Modus.Edit
            _geaendert = False
        End Sub

        Public Sub Append()
            BrowseHerstellen()
            _editOriginal = Nothing
            _editZeile = Def.Tabelle.NewRow()
            _editZeile(Datenbestand.RowIdSpalte) = Bestand.NeueRowId()
            If Eltern IsNot Nothing Then
                Dim eid = Eltern.AktuelleRowId()
                If eid < 0 Then Throw BpFehler.Neu("Tabelle " & Name & ": kein übergeordneter Datensatz vorhanden.")
                _editZeile(Datenbestand.ElternSpalte) = eid
            Else
                _editZeile(Datenbestand.ElternSpalte) = 0L
            End If
            For Each f In Def.Felder
                If f.Typ = AutoFieldType.Boolean Then _editZeile(f.Name) = False
            Next
            _modus = Modus.Insert
            _geaendert = False
        End Sub

        Public Sub Post()
            If _modus <> Modus.Edit AndAlso _modus <> Modus.Insert Then
                If _modus <> Modus.Browse Then _modus = Modus.Browse
                Return
            End If
            Dim gespeichert As DataRow
            SyncLock Bestand.Sperre
                Stempeln()
                If _modus = Modus.Insert Then
                    For Each f In Def.Felder
                        If f.Typ = AutoFieldType.AutoInc AndAlso Wandler.IstLeer(_editZeile(f.Name)) Then
                            Dim max = 0
                            For Each r As DataRow In Def.Tabelle.Rows
                                If Not Wandler.IstLeer(r(f.Name)) Then max = Math.Max(max, CInt(r(f.Name)))
                            Next
                            _editZeile(f.Name) = max + 1
                        End If
                    Next
                    EindeutigkeitPruefen()
                    Def.Tabelle.Rows.Add(_editZeile)
                    gespeichert = _editZeile
                Else
                    EindeutigkeitPruefen()
                    _editOriginal.ItemArray = _editZeile.ItemArray
                    gespeichert = _editOriginal
                End If
                Def.Version += 1
                _modus = Modus.Browse
                _editZeile = Nothing
                _editOriginal = Nothing
                _geaendert = False
                Bestand.Speichern()
            End SyncLock
            _haltZeile = gespeichert
            SichtPruefen()
            Dim i = _sicht.IndexOf(gespeichert)
            If i >= 0 Then
                _pos = i
                _eof = False
            End If
        End Sub

        Public Sub Cancel()
            If _modus = Modus.Insert Then
                SyncLock Bestand.Sperre
                    Bestand.UnterZeilenLoeschen(Def, CLng(_editZeile(Datenbestand.RowIdSpalte)))
                End SyncLock
            End If
            _modus = Modus.Browse
            _editZeile = Nothing
            _editOriginal = Nothing
            _geaendert = False
            VorgabenZuruecksetzen()
        End Sub

        Public Sub Delete()
            BrowseHerstellen()
            Dim z = AktuelleZeile()
            If z Is Nothing Then Throw BpFehler.Neu("Tabelle " & Name & ": kein Datensatz zum Löschen vorhanden.")
            SyncLock Bestand.Sperre
                Bestand.UnterZeilenLoeschen(Def, CLng(z(Datenbestand.RowIdSpalte)))
                Def.Tabelle.Rows.Remove(z)
                Def.Version += 1
                Bestand.Speichern()
            End SyncLock
            SichtPruefen()
        End Sub

        ''' <summary>Posts this nested dataset; its rows belong to the parent's current record.</summary>
        Public Sub PostNestedDataSet()
            Post()
            If Eltern IsNot Nothing AndAlso (Eltern._modus = Modus.Edit OrElse Eltern._modus = Modus.Insert) Then
                Eltern._geaendert = True
            End If
        End Sub

        ''' <summary>The next Post stores this date as LtzAend instead of the current time.</summary>
        Public Sub SetupLtzAendDat(datum As Date)
            _ltzAend = datum
        End Sub

        ''' <summary>The next Post stores these record dates (creation date and user, change date and user).</summary>
        Public Sub SetSatzDatum(erstDat As Date, erstBzr As String, ltzAendDat As Date, ltzAendBzr As String)
            _satzErstDat = erstDat
            _satzErstBzr = erstBzr
            _satzLtzAend = ltzAendDat
            _satzLtzBzr = ltzAendBzr
        End Sub

        ''' <summary>
        ''' Returns the first free number from start on in the key field of the first index (e.g.
        ''' AdrNr) and puts it into the record being appended or edited.
        ''' </summary>
        Public Function SetupNr(start As String) As String
            If Def.Indizes.Count = 0 OrElse Def.Indizes(0).Felder.Count = 0 Then
                Throw BpFehler.Neu("Tabelle " & Name & " hat kein Nummernfeld.")
            End If
            Dim f = Def.Indizes(0).Felder(0)
            Dim kandidat = If(start, "").Trim()
            If kandidat = "" Then kandidat = "1"
            SyncLock Bestand.Sperre
                Dim vorhanden As New HashSet(Of String)(StringComparer.OrdinalIgnoreCase)
                For Each r As DataRow In Def.Tabelle.Rows
                    vorhanden.Add(Wandler.AlsText(r(f.Name), f.Typ))
                Next
                Do While vorhanden.Contains(kandidat)
                    kandidat = Hochzaehlen(kandidat)
                Loop
            End SyncLock
            If _modus = Modus.Edit OrElse _modus = Modus.Insert Then FeldSchreiben(f, kandidat)
            Return kandidat
        End Function

        Private Shared Function Hochzaehlen(nr As String) As String
            Dim i = nr.Length
            Do While i > 0 AndAlso Char.IsDigit(nr(i - 1))
                i -= 1
            Loop
            If i = nr.Length Then Return nr & "1"
            Dim ziffern = nr.Substring(i)
            Dim wert = Decimal.Parse(ziffern, CultureInfo.InvariantCulture) + 1
            Return nr.Substring(0, i) & wert.ToString(New String("0"c, ziffern.Length), CultureInfo.InvariantCulture)
        End Function

        Private Sub Stempeln()
            Dim jetzt = DateTime.Now
            If _modus = Modus.Insert AndAlso _autoSetSatzDatum Then
                SetzenWennVorhanden("ErstDat", jetzt, True)
            End If
            If _satzErstDat.HasValue Then SetzenWennVorhanden("ErstDat", _satzErstDat.Value, False)
            If _satzErstBzr IsNot Nothing Then SetzenWennVorhanden("ErstBzr", _satzErstBzr, False)
            If _satzLtzBzr IsNot Nothing Then SetzenWennVorhanden("LtzAendBzr", _satzLtzBzr, False)
            If _satzLtzAend.HasValue Then
                SetzenWennVorhanden("LtzAend", _satzLtzAend.Value, False)
            ElseIf _ltzAend.HasValue Then
                SetzenWennVorhanden("LtzAend", _ltzAend.Value, False)
            ElseIf _autoSetSatzDatum Then
                SetzenWennVorhanden("LtzAend", jetzt, False)
            End If
            VorgabenZuruecksetzen()
        End Sub

        ''' <summary>The key of the first index (e.g. AdrNr, BelegNr) is unique within the table (within the parent record for a nested table).</summary>
        Private Sub EindeutigkeitPruefen()
            If Def.Indizes.Count = 0 Then Return
            Dim ix = Def.Indizes(0)
            For Each f In ix.Felder
                If Wandler.IstLeer(_editZeile(f.Name)) Then Return
            Next
            Dim eltern = CLng(_editZeile(Datenbestand.ElternSpalte))
            For Each r As DataRow In Def.Tabelle.Rows
                If r Is _editOriginal OrElse CLng(r(Datenbestand.ElternSpalte)) <> eltern Then Continue For
                Dim gleich = True
                For Each f In ix.Felder
                    If Wandler.Vergleichen(r(f.Name), _editZeile(f.Name)) <> 0 Then
                        gleich = False
                        Exit For
                    End If
                Next
                If gleich Then
                    Dim werte As New List(Of String)
                    For Each f In ix.Felder
                        werte.Add(Wandler.AlsText(_editZeile(f.Name), f.Typ))
                    Next
                    Throw BpFehler.Neu("Tabelle " & Name & ": ein Datensatz mit dem Schlüssel " & String.Join("/", werte) & " (Index " & ix.Name & ") ist bereits vorhanden.")
                End If
            Next
        End Sub

        Private Sub SetzenWennVorhanden(feld As String, wert As Object, nurWennLeer As Boolean)
            Dim f = Def.Feld(feld)
            If f Is Nothing OrElse Not f.HatSpalte Then Return
            If nurWennLeer AndAlso Not Wandler.IstLeer(_editZeile(f.Name)) Then Return
            _editZeile(f.Name) = Wandler.ZuSpalte(wert, f)
        End Sub

        Private Sub VorgabenZuruecksetzen()
            _ltzAend = Nothing
            _satzErstDat = Nothing
            _satzErstBzr = Nothing
            _satzLtzAend = Nothing
            _satzLtzBzr = Nothing
        End Sub

#End Region

#Region "Feldlisten"

        ''' <summary>
        ''' Registers a list "Name:Typ,Name:Typ,..." (Typ String, Text, Integer, Float, Boolean,
        ''' Date, DateTime) and returns its handle for ReadFieldListValuesChunk.
        ''' </summary>
        Public Function AcquireFieldList(fieldNames As String) As Integer
            Dim liste As New Feldliste()
            For Each teil In If(fieldNames, "").Split(","c)
                If teil.Trim() = "" Then Continue For
                Dim nt = teil.Split(":"c)
                liste.Felder.Add(FeldSuchen(nt(0).Trim()))
                liste.Typen.Add(If(nt.Length > 1, nt(1).Trim().ToUpperInvariant(), ""))
            Next
            _feldlisten.Add(liste)
            Return _feldlisten.Count
        End Function

        ''' <summary>
        ''' Reads up to maxRows records as an array of Object() rows in the order of the field list.
        ''' The first read after First() starts at the current record; each further read goes on
        ''' after the rows read before, wherever the cursor was moved in between. The cursor is
        ''' put after the rows read (Eof after the last). rowsReturned = 0 at the end.
        ''' </summary>
        Public Function ReadFieldListValuesChunk(fieldListHandle As Integer, maxRows As Integer, ByRef rowsReturned As Integer) As Object
            If fieldListHandle < 1 OrElse fieldListHandle > _feldlisten.Count Then
                Throw BpFehler.Neu("Tabelle " & Name & ": unbekannte Feldliste " & fieldListHandle.ToString(CultureInfo.InvariantCulture))
            End If
            Dim liste = _feldlisten(fieldListHandle - 1)
            BrowseHerstellen()
            SichtPruefen()
            If liste.Zeilen Is Nothing Then
                liste.Zeilen = If(_eof OrElse _sicht.Count = 0, New List(Of DataRow), _sicht.GetRange(_pos, _sicht.Count - _pos))
                liste.Pos = 0
            End If
            Dim zeilen As New List(Of Object())
            Do While zeilen.Count < maxRows AndAlso liste.Pos < liste.Zeilen.Count
                Dim r = liste.Zeilen(liste.Pos)
                liste.Pos += 1
                ' Rows deleted since the list was fixed are skipped.
                If r.RowState = DataRowState.Detached OrElse r.RowState = DataRowState.Deleted Then Continue Do
                Dim werte(liste.Felder.Count - 1) As Object
                For i = 0 To liste.Felder.Count - 1
                    werte(i) = ListenWert(r, liste.Felder(i), liste.Typen(i))
                Next
                zeilen.Add(werte)
            Loop
            Dim naechste = If(liste.Pos < liste.Zeilen.Count, _sicht.IndexOf(liste.Zeilen(liste.Pos)), -1)
            If naechste >= 0 Then
                _pos = naechste
                _eof = False
            ElseIf _sicht.Count > 0 Then
                _pos = _sicht.Count - 1
                _eof = True
            End If
            rowsReturned = zeilen.Count
            Return zeilen.ToArray()
        End Function

        Private Shared Function ListenWert(r As DataRow, f As FeldDef, typ As String) As Object
            Dim v = If(f.HatSpalte, r(f.Name), DBNull.Value)
            Select Case typ
                Case "STRING", "TEXT", "MEMO"
                    Return Wandler.AlsText(v, f.Typ)
                Case "BOOLEAN"
                    If Wandler.IstLeer(v) Then Return False
                    Return Convert.ToBoolean(v, CultureInfo.InvariantCulture)
                Case "INTEGER", "SMALLINT", "LONGINT"
                    If Wandler.IstLeer(v) Then Return DBNull.Value
                    If TypeOf v Is String Then Return Wandler.ZuSpalte(v, New FeldDef With {.Name = f.Name, .Typ = AutoFieldType.Integer})
                    Return Convert.ToInt32(v, CultureInfo.InvariantCulture)
                Case "FLOAT", "DOUBLE", "CURRENCY"
                    If Wandler.IstLeer(v) Then Return DBNull.Value
                    If TypeOf v Is String Then Return Wandler.ZuSpalte(v, New FeldDef With {.Name = f.Name, .Typ = AutoFieldType.Double})
                    Return Convert.ToDouble(v, CultureInfo.InvariantCulture)
                Case "DATE", "DATETIME", "TIME"
                    If Wandler.IstLeer(v) Then Return DBNull.Value
                    Return Wandler.ZuSpalte(v, New FeldDef With {.Name = f.Name, .Typ = AutoFieldType.DateTime})
            End Select
            Return v
        End Function

#End Region

#Region "Intern"

        Friend Function FeldSuchen(name As String) As FeldDef
            Dim f = Def.Feld(name)
            If f Is Nothing Then Throw BpFehler.Neu("Feld '" & name & "' in Tabelle " & Def.VollerName & " nicht gefunden.")
            Return f
        End Function

        Friend Function IndexSuchen(name As String) As IndexDef
            Dim ix = Def.Index(name)
            If ix Is Nothing Then Throw BpFehler.Neu("Index '" & name & "' in Tabelle " & Def.VollerName & " nicht gefunden.")
            Return ix
        End Function

        Friend Function FeldLesen(f As FeldDef) As Object
            If Not f.HatSpalte Then Return DBNull.Value
            Select Case _modus
                Case Modus.Edit, Modus.Insert
                    Return _editZeile(f.Name)
                Case Modus.SetKey, Modus.RangeStart, Modus.RangeEnd
                    Dim v As Object = Nothing
                    If AktuellerPuffer().Werte.TryGetValue(f.Name, v) Then Return v
                    Return DBNull.Value
            End Select
            Dim z = AktuelleZeile()
            If z Is Nothing Then Return DBNull.Value
            Return z(f.Name)
        End Function

        Friend Sub FeldSchreiben(f As FeldDef, wert As Object)
            If Not f.HatSpalte Then Throw BpFehler.Neu("Das Feld " & f.Name & " ist eine Tabelle und kann nicht direkt beschrieben werden.")
            Dim v = Wandler.ZuSpalte(wert, f)
            Select Case _modus
                Case Modus.SetKey, Modus.RangeStart, Modus.RangeEnd
                    AktuellerPuffer().Werte(f.Name) = v
                    Return
                Case Modus.Browse
                    Edit()
            End Select
            If f.Typ = AutoFieldType.AutoInc AndAlso _modus = Modus.Edit Then
                Throw BpFehler.Neu("Das Feld " & f.Name & " wird von büro+ vergeben und kann nicht geändert werden.")
            End If
            _editZeile(f.Name) = v
            _geaendert = True
        End Sub

        Friend ReadOnly Property ImEditModus As Boolean
            Get
                Return _modus = Modus.Edit OrElse _modus = Modus.Insert
            End Get
        End Property

        ''' <summary>Row id of the current record (of the record being appended in insert mode), -1 if none.</summary>
        Friend Function AktuelleRowId() As Long
            If _modus = Modus.Insert OrElse _modus = Modus.Edit Then Return CLng(_editZeile(Datenbestand.RowIdSpalte))
            Dim z = AktuelleZeile()
            If z Is Nothing Then Return -1
            Return CLng(z(Datenbestand.RowIdSpalte))
        End Function

        Friend Function AktuelleZeile() As DataRow
            SichtPruefen()
            If _sicht.Count = 0 Then Return Nothing
            Return _sicht(_pos)
        End Function

        ''' <summary>Ends edit mode (posting changes, like büro+ does when the cursor moves) and key modes.</summary>
        Private Sub BrowseHerstellen()
            Select Case _modus
                Case Modus.Edit, Modus.Insert
                    If _geaendert Then Post() Else Cancel()
                Case Modus.SetKey, Modus.RangeStart, Modus.RangeEnd
                    _modus = Modus.Browse
            End Select
        End Sub

        Private Function AktuellerPuffer() As SchluesselPuffer
            Select Case _modus
                Case Modus.SetKey
                    Return _schluessel
                Case Modus.RangeStart
                    Return _rangeStart
                Case Modus.RangeEnd
                    Return _rangeEnd
            End Select
            Return _letzterPuffer
        End Function

        Private Function EffektiveAnzahl(p As SchluesselPuffer) As Integer
            If _index Is Nothing Then Return 0
            If p.Anzahl > 0 Then Return Math.Min(p.Anzahl, _index.Felder.Count)
            Dim n = 0
            For i = 0 To _index.Felder.Count - 1
                If p.Werte.ContainsKey(_index.Felder(i).Name) Then n = i + 1
            Next
            Return n
        End Function

        Private Function PraefixVergleich(r As DataRow, p As SchluesselPuffer, n As Integer) As Integer
            For i = 0 To n - 1
                Dim f = _index.Felder(i)
                Dim v As Object = Nothing
                If Not p.Werte.TryGetValue(f.Name, v) Then v = DBNull.Value
                Dim c = Wandler.Vergleichen(r(f.Name), v)
                If c <> 0 Then Return c
            Next
            Return 0
        End Function

        Private Sub HaltLoesen()
            If _haltZeile Is Nothing Then Return
            _haltZeile = Nothing
            _sichtVersion = -1
        End Sub

        Private Sub FilterAnwenden()
            If _filtered AndAlso _filter.Trim() <> "" Then
                Try
                    Def.Tabelle.Select(_filter)
                Catch ex As Exception
                    Throw BpFehler.Neu("Tabelle " & Name & ": ungültiger Filter '" & _filter & "': " & ex.Message)
                End Try
            End If
            _sichtVersion = -1
            First()
        End Sub

        ''' <summary>Rebuilds the ordered list of visible rows when the table or the parent record changed.</summary>
        Private Sub SichtPruefen()
            Dim elternId = If(Eltern Is Nothing, 0L, Eltern.AktuelleRowId())
            If _sichtVersion = Def.Version AndAlso _sichtEltern = elternId Then Return
            Dim alt As DataRow = If(_sicht.Count > 0 AndAlso _pos < _sicht.Count, _sicht(_pos), Nothing)
            Dim elternGewechselt = (_sichtEltern <> elternId)
            SyncLock Bestand.Sperre
                Dim neu As New List(Of DataRow)
                Dim gefiltert As HashSet(Of DataRow) = Nothing
                If _filtered AndAlso _filter.Trim() <> "" Then gefiltert = New HashSet(Of DataRow)(Def.Tabelle.Select(_filter))
                For Each r As DataRow In Def.Tabelle.Rows
                    If CLng(r(Datenbestand.ElternSpalte)) <> elternId Then Continue For
                    If r Is _haltZeile Then
                        neu.Add(r)
                        Continue For
                    End If
                    If gefiltert IsNot Nothing AndAlso Not gefiltert.Contains(r) Then Continue For
                    If _ranged Then
                        If PraefixVergleich(r, _rangeStartAktiv, EffektiveAnzahl(_rangeStartAktiv)) < 0 Then Continue For
                        If PraefixVergleich(r, _rangeEndAktiv, EffektiveAnzahl(_rangeEndAktiv)) > 0 Then Continue For
                    End If
                    neu.Add(r)
                Next
                neu.Sort(AddressOf ZeilenVergleich)
                _sicht = neu
                _sichtVersion = Def.Version
                _sichtEltern = elternId
            End SyncLock
            If _sicht.Count = 0 Then
                _pos = 0
                _eof = True
            ElseIf elternGewechselt Then
                _pos = 0
                _eof = False
            Else
                Dim i = If(alt Is Nothing, -1, _sicht.IndexOf(alt))
                If i >= 0 Then
                    _pos = i
                ElseIf _pos >= _sicht.Count Then
                    _pos = _sicht.Count - 1
                    _eof = True
                End If
            End If
        End Sub

        Private Function ZeilenVergleich(a As DataRow, b As DataRow) As Integer
            If _index IsNot Nothing Then
                For Each f In _index.Felder
                    Dim c = Wandler.Vergleichen(a(f.Name), b(f.Name))
                    If c <> 0 Then Return c
                Next
            End If
            Return CLng(a(Datenbestand.RowIdSpalte)).CompareTo(CLng(b(Datenbestand.RowIdSpalte)))
        End Function

#End Region

    End Class

End Namespace
