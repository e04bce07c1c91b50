' Stand-in for büro+ (BpNT): the special objects (GetSpecialObject) and edit objects
' (GetEditObject) of the stand-in: creating and booking documents (Vorgang with positions),
' exporting documents, a duplicate search over the addresses, the amount group of a price field
' and the picture of a picture field.
Imports System.Globalization
Imports System.IO

Namespace BpNT

    ''' <summary>Document (Vorgang) object: Append/Edit a Vorgang, add positions, Buchen, Post/Cancel.</summary>
    Public Class AutoVorgang
        Implements IAutoVorgang

        Private ReadOnly _bestand As Datenbestand
        Private ReadOnly _vorgang As AutoDataSet
        Private ReadOnly _positionen As AutoVorgangPositionen
        Private _belegNr As String
        Private _neu As Boolean
        Private _art As DataRow
        Private _lfdNr As Integer
        Private ReadOnly _neuePositionen As New List(Of Long)

        Friend Sub New(bestand As Datenbestand)
            _bestand = bestand
            _vorgang = New AutoDataSet(bestand, bestand.Tabelle("Vorgang"), Nothing)
            _positionen = New AutoVorgangPositionen(Me, New AutoDataSet(bestand, bestand.Tabelle("VorgangPosition"), Nothing))
        End Sub

        Public ReadOnly Property DataSet As AutoDataSet Implements IAutoVorgang.DataSet
            Get
                Return _vorgang
            End Get
        End Property

        Public ReadOnly Property Positionen As IAutoVorgangPositionen Implements IAutoVorgang.Positionen
            Get
                Return _positionen
            End Get
        End Property

        Friend ReadOnly Property BelegNr As String
            Get
                Return _belegNr
            End Get
        End Property

        Friend ReadOnly Property IstBrutto As Boolean
            Get
                Return _vorgang.ImEditModus AndAlso _vorgang.Fields("BruttoKz").AsBoolean
            End Get
        End Property

        ''' <summary>Starts a new Vorgang of the given type for the address; the number is assigned at once.</summary>
        Public Sub Append(vorgangsArt As Integer, adrNr As String) Implements IAutoVorgang.Append
            Cancel()
            Dim arten = _bestand.Tabelle("Vorgangarten")
            _art = Nothing
            For Each r As DataRow In arten.Tabelle.Rows
                If Not Wandler.IstLeer(r("Nr")) AndAlso CInt(r("Nr")) = vorgangsArt Then _art = r
            Next
            If _art Is Nothing Then Throw BpFehler.Neu("Die Vorgangsart " & vorgangsArt.ToString(CultureInfo.InvariantCulture) & " ist nicht vorhanden.")
            Dim adresse = Suchen("Adressen", "AdrNr", adrNr)
            If adresse Is Nothing Then Throw BpFehler.Neu("Die Adresse " & adrNr & " ist nicht vorhanden.")

            ' Next free number of this type: prefix of the type and its running number.
            Dim kreis = If(Wandler.IstLeer(_art("NrKreis")), vorgangsArt.ToString(CultureInfo.InvariantCulture), CStr(_art("NrKreis")))
            _lfdNr = If(Wandler.IstLeer(_art("LfdNr")), 0, CInt(_art("LfdNr")))
            Do
                _lfdNr += 1
                _belegNr = kreis & _lfdNr.ToString("00000", CultureInfo.InvariantCulture)
            Loop While Suchen("Vorgang", "BelegNr", _belegNr) IsNot Nothing OrElse Suchen("VorgangArchiv", "BelegNr", _belegNr) IsNot Nothing

            _vorgang.Append()
            Setzen("BelegNr", _belegNr)
            Setzen("Art", vorgangsArt)
            Setzen("AdrNr", CStr(adresse("AdrNr")))
            Setzen("Dat", DateTime.Now)
            AnschriftUebernehmen("Re", adresse, "ReAnsNr")
            AnschriftUebernehmen("Li", adresse, "LiAnsNr")
            Setzen("ZahlArt", adresse("ZahlArt"))
            _neu = True
            _positionen.BelegSetzen(_belegNr)
        End Sub

        ''' <summary>Opens an existing Vorgang for changes.</summary>
        Public Sub Edit(belegNr As String) Implements IAutoVorgang.Edit
            Cancel()
            _vorgang.Indices("BelegNr").Select()
            _vorgang.SetKey()
            _vorgang.Fields("BelegNr").AsString = belegNr
            If Not _vorgang.GotoKey() Then Throw BpFehler.Neu("Der Vorgang " & belegNr & " ist nicht vorhanden.")
            _vorgang.Edit()
            _belegNr = _vorgang.Fields("BelegNr").AsString
            _neu = False
            _positionen.BelegSetzen(_belegNr)
        End Sub

        ''' <summary>Marks the Vorgang as booked; Post stores it.</summary>
        Public Function Buchen() As Boolean Implements IAutoVorgang.Buchen
            If Not _vorgang.ImEditModus Then Throw BpFehler.Neu("Kein Vorgang zum Buchen geöffnet.")
            _vorgang.Fields("GebuchtKz").AsBoolean = True
            Return True
        End Function

        Public Sub Post() Implements IAutoVorgang.Post
            If Not _vorgang.ImEditModus Then Return
            If _positionen.DataSet.ImEditModus Then _positionen.DataSet.Post()
            ' Totals from the positions.
            Dim netto = 0.0, brutto = 0.0
            Dim brt = IstBrutto
            For Each r As DataRow In _bestand.Tabelle("VorgangPosition").Tabelle.Rows
                If Not String.Equals(Convert.ToString(r("BelegNr"), CultureInfo.InvariantCulture), _belegNr, StringComparison.OrdinalIgnoreCase) Then Continue For
                Dim gpr = If(Wandler.IstLeer(r("GPr")), 0.0, CDbl(r("GPr")))
                Dim satz = AutoBetragGrp.Steuersatz(_bestand, r("StSchl"))
                If brt Then
                    brutto += gpr
                    netto += gpr / (1 + satz / 100)
                Else
                    netto += gpr
                    brutto += gpr * (1 + satz / 100)
                End If
            Next
            Setzen("GesNetto", Math.Round(netto, 2))
            Setzen("GesBrutto", Math.Round(brutto, 2))
            _vorgang.Post()
            If _neu AndAlso _art IsNot Nothing Then
                SyncLock _bestand.Sperre
                    _art("LfdNr") = _lfdNr
                    _bestand.Tabelle("Vorgangarten").Version += 1
                    _bestand.Speichern()
                End SyncLock
            End If
            _neu = False
            _neuePositionen.Clear()
        End Sub

        Public Sub Cancel() Implements IAutoVorgang.Cancel
            If _positionen.DataSet.ImEditModus Then _positionen.DataSet.Cancel()
            If _vorgang.ImEditModus Then _vorgang.Cancel()
            If _neu AndAlso _neuePositionen.Count > 0 Then
                ' Positions added to a Vorgang that is not stored are removed again.
                Dim tab = _bestand.Tabelle("VorgangPosition")
                SyncLock _bestand.Sperre
                    Dim weg As New List(Of DataRow)
                    For Each r As DataRow In tab.Tabelle.Rows
                        If _neuePositionen.Contains(CLng(r(Datenbestand.RowIdSpalte))) Then weg.Add(r)
                    Next
                    For Each r In weg
                        tab.Tabelle.Rows.Remove(r)
                    Next
                    tab.Version += 1
                    _bestand.Speichern()
                End SyncLock
            End If
            _neuePositionen.Clear()
            _neu = False
        End Sub

        Friend Sub PositionAngelegt(rowId As Long)
            If _neu Then _neuePositionen.Add(rowId)
        End Sub

        Private Sub Setzen(feld As String, wert As Object)
            If _vorgang.Def.Feld(feld) Is Nothing Then Return
            If Wandler.IstLeer(wert) Then Return
            _vorgang.Fields(feld).Value = wert
        End Sub

        Private Sub AnschriftUebernehmen(vorsatz As String, adresse As DataRow, ansFeld As String)
            Dim ansNr = If(Wandler.IstLeer(adresse(ansFeld)), 0, CInt(adresse(ansFeld)))
            Setzen(vorsatz & "AnsNr", ansNr)
            For Each r As DataRow In _bestand.Tabelle("Anschriften").Tabelle.Rows
                If String.Equals(Convert.ToString(r("AdrNr"), CultureInfo.InvariantCulture), CStr(adresse("AdrNr")), StringComparison.OrdinalIgnoreCase) _
                   AndAlso Not Wandler.IstLeer(r("AnsNr")) AndAlso CInt(r("AnsNr")) = ansNr Then
                    For Each f In {"Na1", "Na2", "Str", "PLZ", "Ort", "Land"}
                        Setzen(vorsatz & f, r(f))
                    Next
                    Setzen(vorsatz & "AspNr", r("AspNr"))
                    Exit For
                End If
            Next
        End Sub

        Friend Function Suchen(tabelle As String, feld As String, wert As String) As DataRow
            For Each r As DataRow In _bestand.Tabelle(tabelle).Tabelle.Rows
                If String.Equals(Convert.ToString(r(feld), CultureInfo.InvariantCulture), wert, StringComparison.OrdinalIgnoreCase) Then Return r
            Next
            Return Nothing
        End Function
    End Class

    ''' <summary>Positions of the open Vorgang.</summary>
    Public Class AutoVorgangPositionen
        Implements IAutoVorgangPositionen

        Private ReadOnly _vorgang As AutoVorgang
        Private ReadOnly _ds As AutoDataSet

        Friend Sub New(vorgang As AutoVorgang, ds As AutoDataSet)
            _vorgang = vorgang
            _ds = ds
        End Sub

        Public ReadOnly Property DataSet As AutoDataSet Implements IAutoVorgangPositionen.DataSet
            Get
                Return _ds
            End Get
        End Property

        Friend Sub BelegSetzen(belegNr As String)
            _ds.Indices("Nr").Select()
            _ds.SetRangeStart()
            _ds.Fields("BelegNr").AsString = belegNr
            _ds.SetRangeEnd()
            _ds.Fields("BelegNr").AsString = belegNr
            _ds.ApplyRange()
        End Sub

        ''' <summary>Adds and stores a position; name, tax key and price come from the article.</summary>
        Public Sub Add(menge As Double, einheit As String, artNr As String) Implements IAutoVorgangPositionen.Add
            If _vorgang.BelegNr Is Nothing Then Throw BpFehler.Neu("Kein Vorgang geöffnet.")
            If _ds.ImEditModus Then _ds.Post()
            Dim posNr = 0
            _ds.First()
            Do While Not _ds.Eof
                posNr = Math.Max(posNr, _ds.Fields("PosNr").AsInteger)
                _ds.Next()
            Loop
            Dim artikel = _vorgang.Suchen("Artikel", "ArtNr", artNr)
            _ds.Append()
            _ds.Fields("BelegNr").AsString = _vorgang.BelegNr
            _ds.Fields("PosNr").AsInteger = posNr + 1
            _ds.Fields("ArtNr").AsString = artNr
            _ds.Fields("Mge").AsFloat = menge
            Dim einh = einheit
            Dim preis = 0.0
            If artikel IsNot Nothing Then
                _ds.Fields("Bez").Value = artikel("Bez")
                _ds.Fields("StSchl").Value = artikel("StSchl")
                If String.IsNullOrEmpty(einh) Then einh = Convert.ToString(artikel("Einh"), CultureInfo.InvariantCulture)
                If Not Wandler.IstLeer(artikel("VkPr")) Then preis = CDbl(artikel("VkPr"))
            End If
            _ds.Fields("Einh").AsString = einh
            _ds.Fields("EPr").AsFloat = preis
            _ds.Fields("GPr").AsFloat = Math.Round(preis * menge, 2)
            Dim rowId = _ds.AktuelleRowId()
            _ds.Post()
            _vorgang.PositionAngelegt(rowId)
        End Sub
    End Class

    ''' <summary>Document object: a cursor on the Dokumente table and the export of a document's content.</summary>
    Public Class AutoDokument
        Implements IAutoDokument2

        Private ReadOnly _ds As AutoDataSet
        Private _besitzer As AutoDataSet

        Friend Sub New(bestand As Datenbestand)
            _ds = New AutoDataSet(bestand, bestand.Tabelle("Dokumente"), Nothing)
        End Sub

        ''' <summary>Binds the document object to the dataset the documents belong to.</summary>
        Public Sub InitDB(ds As AutoDataSet) Implements IAutoDokument2.InitDB
            _besitzer = ds
            _ds.First()
        End Sub

        Public ReadOnly Property DataSet As AutoDataSet Implements IAutoDokument2.DataSet
            Get
                Return _ds
            End Get
        End Property

        ''' <summary>Writes the content of the current document to the file.</summary>
        Public Sub GetDokData(fileName As String) Implements IAutoDokument2.GetDokData
            If _ds.AktuelleZeile() Is Nothing Then Throw BpFehler.Neu("Kein Dokument ausgewählt.")
            Dim daten = _ds.Fields("Dok").Bytes()
            If daten Is Nothing Then Throw BpFehler.Neu("Das Dokument " & _ds.Fields("ID").Text & " hat keinen Inhalt.")
            File.WriteAllBytes(fileName, daten)
        End Sub
    End Class

    ''' <summary>Duplicate search: addresses whose Anschrift has the same country, postcode, city and street.</summary>
    Public Class AutoDoublette

        Private ReadOnly _bestand As Datenbestand
        Private ReadOnly _treffer As New List(Of DataRow)
        Private _nr As Integer = -1

        Friend Sub New(bestand As Datenbestand)
            _bestand = bestand
        End Sub

        Public Function FindFirstDoublette(lkz As Object, plz As Object, ort As Object, strasse As Object) As Boolean
            _treffer.Clear()
            _nr = -1
            Dim land = If(Wandler.IstLeer(lkz) OrElse CStr(lkz).Trim() = "", 0, CInt(Val(CStr(lkz))))
            Dim p = Normal(plz), o = Normal(ort), s = Normal(strasse)
            If p = "" AndAlso o = "" AndAlso s = "" Then Return False
            Dim zeilen As New List(Of DataRow)
            SyncLock _bestand.Sperre
                For Each r As DataRow In _bestand.Tabelle("Anschriften").Tabelle.Rows
                    zeilen.Add(r)
                Next
            End SyncLock
            zeilen.Sort(Function(a, b)
                            Dim c = Wandler.Vergleichen(a("AdrNr"), b("AdrNr"))
                            Return If(c <> 0, c, Wandler.Vergleichen(a("AnsNr"), b("AnsNr")))
                        End Function)
            For Each r In zeilen
                If land <> 0 AndAlso Not Wandler.IstLeer(r("Land")) AndAlso CInt(r("Land")) <> 0 AndAlso CInt(r("Land")) <> land Then Continue For
                If p <> "" AndAlso Normal(r("PLZ")) <> p Then Continue For
                If o <> "" AndAlso Normal(r("Ort")) <> o Then Continue For
                If s <> "" AndAlso Normal(r("Str")) <> s Then Continue For
                _treffer.Add(r)
            Next
            Return FindNextDoublette(lkz, ort, strasse)
        End Function

        Public Function FindNextDoublette(lkz As Object, ort As Object, strasse As Object) As Boolean
            If _nr < _treffer.Count Then _nr += 1
            Return _nr < _treffer.Count
        End Function

        Public ReadOnly Property LastAdrNr As String
            Get
                If _nr < 0 OrElse _nr >= _treffer.Count Then Return ""
                Return Convert.ToString(_treffer(_nr)("AdrNr"), CultureInfo.InvariantCulture)
            End Get
        End Property

        Public ReadOnly Property LastAnsNr As String
            Get
                If _nr < 0 OrElse _nr >= _treffer.Count Then Return ""
                Return Convert.ToString(_treffer(_nr)("AnsNr"), CultureInfo.InvariantCulture)
            End Get
        End Property

        ''' <summary>Lower case without blanks, dots and hyphens; "straße"/"strasse" as "str".</summary>
        Private Shared Function Normal(v As Object) As String
            If Wandler.IstLeer(v) Then Return ""
            Dim s = Convert.ToString(v, CultureInfo.InvariantCulture).ToLowerInvariant()
            s = s.Replace("straße", "str").Replace("strasse", "str")
            Dim b As New System.Text.StringBuilder()
            For Each c In s
                If Not Char.IsWhiteSpace(c) AndAlso c <> "."c AndAlso c <> "-"c Then b.Append(c)
            Next
            Return b.ToString()
        End Function
    End Class

    ''' <summary>Amount group of a price field (e.g. EPr of a position): gross or net, written by Save.</summary>
    Public Class AutoBetragGrp
        Private ReadOnly _feld As AutoField
        Private _brutto As Double?
        Private _netto As Double?

        Friend Sub New(feld As AutoField)
            _feld = feld
        End Sub

        ''' <summary>True when the Vorgang the record belongs to keeps gross amounts (BruttoKz).</summary>
        Public ReadOnly Property IstBrutto As Boolean
            Get
                Dim belegFeld = _feld.DS.Def.Feld("BelegNr")
                If belegFeld Is Nothing Then Return False
                Dim beleg = Convert.ToString(_feld.DS.FeldLesen(belegFeld), CultureInfo.InvariantCulture)
                For Each name In {"Vorgang", "VorgangArchiv"}
                    Dim t = _feld.DS.Bestand.TabelleOderNichts(name)
                    If t Is Nothing Then Continue For
                    For Each r As DataRow In t.Tabelle.Rows
                        If String.Equals(Convert.ToString(r("BelegNr"), CultureInfo.InvariantCulture), beleg, StringComparison.OrdinalIgnoreCase) Then
                            Return Not Wandler.IstLeer(r("BruttoKz")) AndAlso CBool(r("BruttoKz"))
                        End If
                    Next
                Next
                Return False
            End Get
        End Property

        Public Property GesBrutto As Double
            Get
                If _brutto.HasValue Then Return _brutto.Value
                If IstBrutto Then Return _feld.AsFloat
                Return _feld.AsFloat * (1 + Satz() / 100)
            End Get
            Set(value As Double)
                _brutto = value
                _netto = Nothing
            End Set
        End Property

        Public Property GesNetto As Double
            Get
                If _netto.HasValue Then Return _netto.Value
                If Not IstBrutto Then Return _feld.AsFloat
                Return _feld.AsFloat / (1 + Satz() / 100)
            End Get
            Set(value As Double)
                _netto = value
                _brutto = Nothing
            End Set
        End Property

        ''' <summary>Writes the amount into the field (and the total price GPr = amount × Mge).</summary>
        Public Sub Save()
            Dim betrag = If(IstBrutto, GesBrutto, GesNetto)
            betrag = Math.Round(betrag, 4)
            _feld.AsFloat = betrag
            Dim ds = _feld.DS
            If ds.Def.Feld("GPr") IsNot Nothing AndAlso ds.Def.Feld("Mge") IsNot Nothing AndAlso Not String.Equals(_feld.Name, "GPr", StringComparison.OrdinalIgnoreCase) Then
                ds.Fields("GPr").AsFloat = Math.Round(betrag * ds.Fields("Mge").AsFloat, 2)
            End If
            _brutto = Nothing
            _netto = Nothing
        End Sub

        Private Function Satz() As Double
            Dim f = _feld.DS.Def.Feld("StSchl")
            If f Is Nothing Then Return 0
            Return Steuersatz(_feld.DS.Bestand, _feld.DS.FeldLesen(f))
        End Function

        ''' <summary>Tax rate in percent of a tax key, from the firm's Ust table; 0 if unknown.</summary>
        Friend Shared Function Steuersatz(bestand As Datenbestand, stSchl As Object) As Double
            If Wandler.IstLeer(stSchl) Then Return 0
            Dim mandant = bestand.TabelleOderNichts("Mandant")
            If mandant Is Nothing Then Return 0
            Dim ust = mandant.Feld("Ust")
            If ust Is Nothing OrElse ust.Unter Is Nothing Then Return 0
            For Each r As DataRow In ust.Unter.Tabelle.Rows
                If Not Wandler.IstLeer(r("StSchl")) AndAlso CInt(r("StSchl")) = CInt(stSchl) AndAlso Not Wandler.IstLeer(r("Satz")) Then Return CDbl(r("Satz"))
            Next
            Return 0
        End Function
    End Class

    ''' <summary>Picture of a picture field: its type (from the file signature), extension and export.</summary>
    Public Class AutoImage
        Implements IAutoImage

        Private ReadOnly _feld As AutoField

        Friend Sub New(feld As AutoField)
            _feld = feld
        End Sub

        Public ReadOnly Property ImageType As Integer Implements IAutoImage.ImageType
            Get
                Dim b = _feld.Bytes()
                If b Is Nothing OrElse b.Length = 0 Then Return -1
                If Beginnt(b, &H42, &H4D) Then Return 1
                If Beginnt(b, &HFF, &HD8) Then Return 2
                If Beginnt(b, &H89, &H50, &H4E, &H47) Then Return 3
                If Beginnt(b, &H47, &H49, &H46, &H38) Then Return 4
                If Beginnt(b, &H49, &H49, &H2A, 0) OrElse Beginnt(b, &H4D, &H4D, 0, &H2A) Then Return 5
                If Beginnt(b, 0, 0, 1, 0) Then Return 6
                If Beginnt(b, &HD7, &HCD, &HC6, &H9A) OrElse Beginnt(b, 1, 0, 0, 0) OrElse Beginnt(b, 1, 0, 9, 0) Then Return 7
                Return 0
            End Get
        End Property

        Public ReadOnly Property Extension As String Implements IAutoImage.Extension
            Get
                Select Case ImageType
                    Case 1 : Return "bmp"
                    Case 2 : Return "jpg"
                    Case 3 : Return "png"
                    Case 4 : Return "gif"
                    Case 5 : Return "tif"
                    Case 6 : Return "ico"
                    Case 7 : Return If(Beginnt(_feld.Bytes(), 1, 0, 0, 0), "emf", "wmf")
                End Select
                Return ""
            End Get
        End Property

        Public Sub SaveToFile(fileName As String) Implements IAutoImage.SaveToFile
            Dim b = _feld.Bytes()
            If b Is Nothing OrElse b.Length = 0 Then Throw BpFehler.Neu("Das Feld " & _feld.Name & " enthält kein Bild.")
            File.WriteAllBytes(fileName, b)
        End Sub

        Private Shared Function Beginnt(b As Byte(), ParamArray kopf As Integer()) As Boolean
            If b Is Nothing OrElse b.Length < kopf.Length Then Return False
            For i = 0 To kopf.Length - 1
                If b(i) <> kopf(i) Then Return False
            Next
            Return True
        End Function
    End Class

End Namespace
