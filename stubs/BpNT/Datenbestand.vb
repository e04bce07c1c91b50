' Stand-in for büro+ (BpNT): the data store behind the stand-in. It keeps every büro+ table the
' program uses as a DataTable in memory, built from the schema (built-in BpNTSchema.xml plus the
' <Schema> part of the data file), and loads/saves all tables from/to one XML data file.
' Data file: environment variable BPNT_DATAFILE, else BpNT.xml beside BpNT.dll.
Imports System.Globalization
Imports System.IO
Imports System.Xml
Imports System.Xml.Linq

Namespace BpNT

    Friend NotInheritable Class FeldDef
        Public Name As String
        Public Typ As AutoFieldType
        Public Laenge As Integer
        Public Info As String
        ''' <summary>Nested table of a field of type Table.</summary>
        Public Unter As TabellenDef

        Public ReadOnly Property HatSpalte As Boolean
            Get
                Return Typ <> AutoFieldType.Table
            End Get
        End Property
    End Class

    Friend NotInheritable Class IndexDef
        Public Name As String
        Public Felder As New List(Of FeldDef)
    End Class

    Friend NotInheritable Class TabellenDef
        Public Name As String
        Public Nr As Integer = -1
        Public Info As String
        Public Felder As New List(Of FeldDef)
        Public Indizes As New List(Of IndexDef)
        ''' <summary>Definition the nested table belongs to (Nothing for a top-level table).</summary>
        Public Eltern As TabellenDef
        Public Tabelle As DataTable
        ''' <summary>Raised on every change of the rows, so cursors rebuild their view.</summary>
        Public Version As Integer

        ' Index definitions are kept as field-name lists until all fields are known.
        Friend IndexRoh As New List(Of String())

        Public Function Feld(name As String) As FeldDef
            For Each f In Felder
                If String.Equals(f.Name, name, StringComparison.OrdinalIgnoreCase) Then Return f
            Next
            Return Nothing
        End Function

        Public Function Index(name As String) As IndexDef
            For Each i In Indizes
                If String.Equals(i.Name, name, StringComparison.OrdinalIgnoreCase) Then Return i
            Next
            Return Nothing
        End Function

        Public ReadOnly Property VollerName As String
            Get
                If Eltern Is Nothing Then Return Name
                Return Eltern.VollerName & "." & Name
            End Get
        End Property
    End Class

    ''' <summary>COM-like errors, as büro+ raises them to the program.</summary>
    Friend NotInheritable Class BpFehler
        Public Shared Function Neu(meldung As String) As Exception
            Return New System.Runtime.InteropServices.COMException(meldung, &H80004005)
        End Function
    End Class

    ''' <summary>Conversion of field values between the program, the DataTable and the data file.</summary>
    Friend NotInheritable Class Wandler

        Public Shared Function SpaltenTyp(typ As AutoFieldType) As Type
            Select Case typ
                Case AutoFieldType.Integer, AutoFieldType.AutoInc, AutoFieldType.SmallInt, AutoFieldType.Byte
                    Return GetType(Integer)
                Case AutoFieldType.Double, AutoFieldType.Float, AutoFieldType.Currency, AutoFieldType.Single
                    Return GetType(Double)
                Case AutoFieldType.Boolean
                    Return GetType(Boolean)
                Case AutoFieldType.Date, AutoFieldType.DateTime, AutoFieldType.Time
                    Return GetType(DateTime)
                Case AutoFieldType.Blob, AutoFieldType.Bild, AutoFieldType.BlobTable
                    Return GetType(Byte())
                Case Else
                    Return GetType(String)
            End Select
        End Function

        Public Shared Function IstLeer(v As Object) As Boolean
            Return v Is Nothing OrElse TypeOf v Is DBNull
        End Function

        ''' <summary>Converts a value the program assigns to the column type of the field.</summary>
        Public Shared Function ZuSpalte(wert As Object, f As FeldDef) As Object
            If IstLeer(wert) Then Return DBNull.Value
            Dim t = SpaltenTyp(f.Typ)
            Dim s As String = TryCast(wert, String)
            Try
                If t Is GetType(String) Then
                    If TypeOf wert Is Date Then Return CDate(wert).ToString(CultureInfo.CurrentCulture)
                    Return Convert.ToString(wert, CultureInfo.CurrentCulture)
                End If
                If s IsNot Nothing AndAlso s.Trim() = "" AndAlso t IsNot GetType(Byte()) Then Return DBNull.Value
                If t Is GetType(Integer) Then
                    If s IsNot Nothing Then
                        Dim i As Integer
                        If Integer.TryParse(s.Trim(), NumberStyles.Integer, CultureInfo.InvariantCulture, i) Then Return i
                        Return CInt(Math.Round(ParseDouble(s)))
                    End If
                    If TypeOf wert Is Boolean Then Return If(CBool(wert), 1, 0)
                    Return Convert.ToInt32(wert, CultureInfo.InvariantCulture)
                End If
                If t Is GetType(Double) Then
                    If s IsNot Nothing Then Return ParseDouble(s)
                    Return Convert.ToDouble(wert, CultureInfo.InvariantCulture)
                End If
                If t Is GetType(Boolean) Then
                    If s IsNot Nothing Then
                        Select Case s.Trim().ToUpperInvariant()
                            Case "TRUE", "T", "J", "JA", "Y", "YES", "WAHR", "1", "-1", "X"
                                Return True
                            Case "FALSE", "F", "N", "NEIN", "NO", "FALSCH", "0"
                                Return False
                        End Select
                        Throw New FormatException()
                    End If
                    Return Convert.ToBoolean(wert, CultureInfo.InvariantCulture)
                End If
                If t Is GetType(DateTime) Then
                    If TypeOf wert Is DateTime Then Return wert
                    If s IsNot Nothing Then
                        Dim d As DateTime
                        If DateTime.TryParse(s, CultureInfo.CurrentCulture, DateTimeStyles.None, d) Then Return d
                        If DateTime.TryParse(s, CultureInfo.GetCultureInfo("de-DE"), DateTimeStyles.None, d) Then Return d
                        Return DateTime.Parse(s, CultureInfo.InvariantCulture)
                    End If
                    Return DateTime.FromOADate(Convert.ToDouble(wert, CultureInfo.InvariantCulture))
                End If
                If t Is GetType(Byte()) Then
                    If TypeOf wert Is Byte() Then Return wert
                    If s IsNot Nothing Then
                        If s = "" Then Return DBNull.Value
                        Return System.Text.Encoding.UTF8.GetBytes(s)
                    End If
                End If
            Catch ex As Exception When Not TypeOf ex Is System.Runtime.InteropServices.COMException
            End Try
            Throw BpFehler.Neu("'" & Convert.ToString(wert, CultureInfo.CurrentCulture) & "' ist kein gültiger Wert für das Feld " & f.Name & " (" & f.Typ.ToString() & ").")
        End Function

        ''' <summary>
        ''' Number from text, whatever the decimal separator: with only "," or only "." that is the
        ''' decimal separator (several of them: thousands), with both the last one is.
        ''' </summary>
        Private Shared Function ParseDouble(s As String) As Double
            s = s.Trim().Replace(" ", "")
            Dim komma = s.LastIndexOf(","c), punkt = s.LastIndexOf("."c)
            Dim dez As Char = If(komma > punkt, ","c, "."c)
            If komma >= 0 AndAlso punkt >= 0 Then
                s = s.Replace(If(dez = ","c, ".", ","), "")
            ElseIf s.IndexOf(dez) <> s.LastIndexOf(dez) Then
                s = s.Replace(dez.ToString(), "")
            End If
            s = s.Replace(","c, "."c)
            Return Double.Parse(s, NumberStyles.Float, CultureInfo.InvariantCulture)
        End Function

        ''' <summary>Text of a value as Text/AsString give it ("" for an empty field).</summary>
        Public Shared Function AlsText(v As Object, typ As AutoFieldType) As String
            If IstLeer(v) Then Return ""
            Select Case typ
                Case AutoFieldType.Blob, AutoFieldType.Bild, AutoFieldType.BlobTable, AutoFieldType.Table
                    Return ""
                Case AutoFieldType.Date
                    Return CDate(v).ToString("d", CultureInfo.CurrentCulture)
                Case AutoFieldType.Time
                    Return CDate(v).ToString("T", CultureInfo.CurrentCulture)
                Case AutoFieldType.Boolean
                    Return If(CBool(v), "True", "False")
            End Select
            If TypeOf v Is DateTime Then Return CDate(v).ToString(CultureInfo.CurrentCulture)
            Return Convert.ToString(v, CultureInfo.CurrentCulture)
        End Function

        Public Shared Function AusXml(s As String, f As FeldDef) As Object
            If s Is Nothing Then Return DBNull.Value
            Dim t = SpaltenTyp(f.Typ)
            If t Is GetType(String) Then Return s
            If s = "" Then Return DBNull.Value
            If t Is GetType(Integer) Then Return Integer.Parse(s, CultureInfo.InvariantCulture)
            If t Is GetType(Double) Then Return Double.Parse(s, CultureInfo.InvariantCulture)
            If t Is GetType(Boolean) Then Return ZuSpalte(s, f)
            If t Is GetType(DateTime) Then Return DateTime.Parse(s, CultureInfo.InvariantCulture)
            If t Is GetType(Byte()) Then Return Convert.FromBase64String(s)
            Return s
        End Function

        Public Shared Function ZuXml(v As Object) As String
            If IstLeer(v) Then Return Nothing
            If TypeOf v Is DateTime Then Return CDate(v).ToString("yyyy-MM-dd\THH:mm:ss", CultureInfo.InvariantCulture)
            If TypeOf v Is Double Then Return CDbl(v).ToString("R", CultureInfo.InvariantCulture)
            If TypeOf v Is Boolean Then Return If(CBool(v), "True", "False")
            If TypeOf v Is Byte() Then Return Convert.ToBase64String(CType(v, Byte()))
            Return Convert.ToString(v, CultureInfo.InvariantCulture)
        End Function

        ''' <summary>Order of two column values; empty first, strings without regard to case.</summary>
        Public Shared Function Vergleichen(a As Object, b As Object) As Integer
            Dim la = IstLeer(a), lb = IstLeer(b)
            If la AndAlso lb Then Return 0
            If la Then Return -1
            If lb Then Return 1
            If TypeOf a Is String OrElse TypeOf b Is String Then
                Return String.Compare(Convert.ToString(a, CultureInfo.InvariantCulture), Convert.ToString(b, CultureInfo.InvariantCulture), StringComparison.InvariantCultureIgnoreCase)
            End If
            If TypeOf a Is DateTime AndAlso TypeOf b Is DateTime Then Return DateTime.Compare(CDate(a), CDate(b))
            If TypeOf a Is Boolean AndAlso TypeOf b Is Boolean Then Return CBool(a).CompareTo(CBool(b))
            If TypeOf a Is Byte() OrElse TypeOf b Is Byte() Then Return 0
            Return Convert.ToDouble(a, CultureInfo.InvariantCulture).CompareTo(Convert.ToDouble(b, CultureInfo.InvariantCulture))
        End Function
    End Class

    ''' <summary>All tables of one data file, shared by every application object on that file.</summary>
    Friend NotInheritable Class Datenbestand

        Public Const RowIdSpalte As String = "__RowId"
        Public Const ElternSpalte As String = "__Parent"

        Private Shared ReadOnly _offen As New Dictionary(Of String, Datenbestand)(StringComparer.OrdinalIgnoreCase)
        Private Shared ReadOnly _offenSperre As New Object

        Public ReadOnly Pfad As String
        Public ReadOnly Tabellen As New List(Of TabellenDef)
        Public ReadOnly Sperre As New Object
        Private _dateiSchema As XElement
        Private _naechsteRowId As Long = 1

        Public Shared Function StandardPfad() As String
            Dim p = Environment.GetEnvironmentVariable("BPNT_DATAFILE")
            If Not String.IsNullOrEmpty(p) Then Return Path.GetFullPath(p)
            Return Path.Combine(Path.GetDirectoryName(GetType(Datenbestand).Assembly.Location), "BpNT.xml")
        End Function

        Public Shared Function Oeffnen(pfad As String) As Datenbestand
            SyncLock _offenSperre
                Dim b As Datenbestand = Nothing
                ' A file that was replaced or changed from outside since it was read or written
                ' here is read again (e.g. a fresh copy of the data for a new login).
                If Not _offen.TryGetValue(pfad, b) OrElse b.DateiStand() <> b._stand Then
                    b = New Datenbestand(pfad)
                    _offen(pfad) = b
                End If
                Return b
            End SyncLock
        End Function

        ' Time and length of the data file when it was last read or written here.
        Private _stand As String

        Private Function DateiStand() As String
            Dim fi = New FileInfo(Pfad)
            If Not fi.Exists Then Return ""
            Return fi.LastWriteTimeUtc.Ticks.ToString(CultureInfo.InvariantCulture) & "/" & fi.Length.ToString(CultureInfo.InvariantCulture)
        End Function

        Private Sub New(pfad As String)
            Me.Pfad = pfad
            _stand = DateiStand()
            Using s = GetType(Datenbestand).Assembly.GetManifestResourceStream("BpNT.BpNTSchema.xml")
                SchemaLesen(XDocument.Load(s).Root, False)
            End Using
            Dim datei As XDocument = Nothing
            If File.Exists(pfad) Then
                Try
                    datei = XDocument.Load(pfad)
                Catch ex As Exception
                    Throw BpFehler.Neu("Die Datendatei " & pfad & " kann nicht gelesen werden: " & ex.Message)
                End Try
                _dateiSchema = datei.Root.Element("Schema")
                If _dateiSchema IsNot Nothing Then SchemaLesen(_dateiSchema, True)
            End If
            For Each t In Tabellen
                IndizesAufloesen(t)
                TabelleAnlegen(t)
            Next
            If datei IsNot Nothing Then
                Dim daten = datei.Root.Element("Daten")
                If daten IsNot Nothing Then DatenLesen(daten)
            End If
        End Sub

        Public Function Tabelle(name As String) As TabellenDef
            Dim t = TabelleOderNichts(name)
            If t Is Nothing Then Throw BpFehler.Neu("Die Tabelle '" & name & "' ist nicht vorhanden.")
            Return t
        End Function

        Public Function TabelleOderNichts(name As String) As TabellenDef
            For Each t In Tabellen
                If String.Equals(t.Name, name, StringComparison.OrdinalIgnoreCase) Then Return t
            Next
            Return Nothing
        End Function

        Public Function NeueRowId() As Long
            SyncLock Sperre
                Dim id = _naechsteRowId
                _naechsteRowId += 1
                Return id
            End SyncLock
        End Function

#Region "Schema"

        Private Sub SchemaLesen(schema As XElement, ausDatei As Boolean)
            For Each xt In schema.Elements("Tabelle")
                Dim name = CStr(xt.Attribute("Name"))
                Dim t = TabelleOderNichts(name)
                If t Is Nothing Then
                    t = New TabellenDef With {.Name = name, .Info = name}
                    Dim wie = CStr(xt.Attribute("Wie"))
                    If wie IsNot Nothing Then DefinitionKopieren(Tabelle(wie), t)
                    Tabellen.Add(t)
                End If
                If xt.Attribute("Nr") IsNot Nothing Then t.Nr = CInt(xt.Attribute("Nr"))
                If xt.Attribute("Info") IsNot Nothing Then t.Info = CStr(xt.Attribute("Info"))
                TabellenInhaltLesen(xt, t)
            Next
            ' Tables without a number get the numbers after the highest one.
            Dim max = -1
            For Each t In Tabellen
                max = Math.Max(max, t.Nr)
            Next
            For Each t In Tabellen
                If t.Nr < 0 Then
                    max += 1
                    t.Nr = max
                End If
            Next
        End Sub

        Private Sub TabellenInhaltLesen(xt As XElement, t As TabellenDef)
            For Each xf In xt.Elements("Feld")
                Dim name = CStr(xf.Attribute("Name"))
                Dim f = t.Feld(name)
                If f Is Nothing Then
                    f = New FeldDef With {.Name = name, .Typ = AutoFieldType.String, .Laenge = 0, .Info = name}
                    t.Felder.Add(f)
                End If
                If xf.Attribute("Typ") IsNot Nothing Then f.Typ = CType([Enum].Parse(GetType(AutoFieldType), CStr(xf.Attribute("Typ")), True), AutoFieldType)
                If xf.Attribute("Laenge") IsNot Nothing Then f.Laenge = CInt(xf.Attribute("Laenge"))
                If xf.Attribute("Info") IsNot Nothing Then f.Info = CStr(xf.Attribute("Info"))
                If f.Laenge = 0 AndAlso f.Typ = AutoFieldType.String Then f.Laenge = 40
                If f.Typ = AutoFieldType.Table Then
                    If f.Unter Is Nothing Then f.Unter = New TabellenDef With {.Name = f.Name, .Info = f.Info, .Eltern = t}
                    TabellenInhaltLesen(xf, f.Unter)
                End If
            Next
            For Each xi In xt.Elements("Index")
                Dim name = CStr(xi.Attribute("Name"))
                t.IndexRoh.RemoveAll(Function(r) String.Equals(r(0), name, StringComparison.OrdinalIgnoreCase))
                t.IndexRoh.Add(New String() {name, CStr(xi.Attribute("Felder"))})
            Next
        End Sub

        Private Shared Sub DefinitionKopieren(von As TabellenDef, nach As TabellenDef)
            For Each f In von.Felder
                Dim k = New FeldDef With {.Name = f.Name, .Typ = f.Typ, .Laenge = f.Laenge, .Info = f.Info}
                If f.Unter IsNot Nothing Then
                    k.Unter = New TabellenDef With {.Name = f.Unter.Name, .Info = f.Unter.Info, .Eltern = nach}
                    DefinitionKopieren(f.Unter, k.Unter)
                End If
                nach.Felder.Add(k)
            Next
            For Each r In von.IndexRoh
                nach.IndexRoh.Add(CType(r.Clone(), String()))
            Next
        End Sub

        Private Sub IndizesAufloesen(t As TabellenDef)
            t.Indizes.Clear()
            For Each r In t.IndexRoh
                Dim ix = New IndexDef With {.Name = r(0)}
                For Each fn In r(1).Split(";"c)
                    If fn.Trim() = "" Then Continue For
                    Dim f = t.Feld(fn.Trim())
                    If f Is Nothing Then Throw BpFehler.Neu("Index " & r(0) & " der Tabelle " & t.VollerName & ": Feld " & fn & " fehlt.")
                    ix.Felder.Add(f)
                Next
                t.Indizes.Add(ix)
            Next
            For Each f In t.Felder
                If f.Unter IsNot Nothing Then IndizesAufloesen(f.Unter)
            Next
        End Sub

        Private Sub TabelleAnlegen(t As TabellenDef)
            t.Tabelle = New DataTable(t.VollerName)
            t.Tabelle.Locale = CultureInfo.InvariantCulture
            For Each f In t.Felder
                If f.HatSpalte Then t.Tabelle.Columns.Add(f.Name, Wandler.SpaltenTyp(f.Typ))
                If f.Unter IsNot Nothing Then TabelleAnlegen(f.Unter)
            Next
            t.Tabelle.Columns.Add(RowIdSpalte, GetType(Long))
            t.Tabelle.Columns.Add(ElternSpalte, GetType(Long))
        End Sub

#End Region

#Region "Laden und Speichern"

        Private Sub DatenLesen(daten As XElement)
            For Each xz In daten.Elements()
                Dim t = TabelleOderNichts(xz.Name.LocalName)
                If t Is Nothing Then Throw BpFehler.Neu("Datendatei: unbekannte Tabelle " & xz.Name.LocalName)
                ZeileLesen(xz, t, 0)
            Next
        End Sub

        Private Sub ZeileLesen(xz As XElement, t As TabellenDef, elternId As Long)
            Dim r = t.Tabelle.NewRow()
            Dim id = NeueRowId()
            r(RowIdSpalte) = id
            r(ElternSpalte) = elternId
            For Each a In xz.Attributes()
                Dim f = t.Feld(a.Name.LocalName)
                If f Is Nothing OrElse Not f.HatSpalte Then
                    Throw BpFehler.Neu("Datendatei: unbekanntes Feld " & a.Name.LocalName & " in Tabelle " & t.VollerName)
                End If
                r(f.Name) = Wandler.AusXml(a.Value, f)
            Next
            t.Tabelle.Rows.Add(r)
            For Each xu In xz.Elements()
                Dim f = t.Feld(xu.Name.LocalName)
                If f Is Nothing OrElse f.Unter Is Nothing Then
                    Throw BpFehler.Neu("Datendatei: " & xu.Name.LocalName & " ist keine Untertabelle von " & t.VollerName)
                End If
                ZeileLesen(xu, f.Unter, id)
            Next
        End Sub

        ''' <summary>Writes all tables to the data file (called after every Post and Delete).</summary>
        Public Sub Speichern()
            SyncLock Sperre
                Dim daten = New XElement("Daten")
                For Each t In Tabellen
                    For Each r As DataRow In t.Tabelle.Rows
                        daten.Add(ZeileSchreiben(t, r))
                    Next
                Next
                Dim wurzel = New XElement("BpNT")
                If _dateiSchema IsNot Nothing Then wurzel.Add(_dateiSchema)
                wurzel.Add(daten)
                Dim ordner = Path.GetDirectoryName(Pfad)
                If ordner <> "" AndAlso Not Directory.Exists(ordner) Then Directory.CreateDirectory(ordner)
                Dim temp = Pfad & ".tmp"
                Dim einst = New XmlWriterSettings With {.Indent = True, .Encoding = New System.Text.UTF8Encoding(False)}
                Using w = XmlWriter.Create(temp, einst)
                    Call New XDocument(wurzel).Save(w)
                End Using
                If File.Exists(Pfad) Then File.Delete(Pfad)
                File.Move(temp, Pfad)
                _stand = DateiStand()
            End SyncLock
        End Sub

        Private Function ZeileSchreiben(t As TabellenDef, r As DataRow) As XElement
            Dim x = New XElement(t.Name)
            For Each f In t.Felder
                If f.HatSpalte Then
                    Dim s = Wandler.ZuXml(r(f.Name))
                    If s IsNot Nothing Then x.SetAttributeValue(f.Name, s)
                End If
            Next
            Dim id = CLng(r(RowIdSpalte))
            For Each f In t.Felder
                If f.Unter IsNot Nothing Then
                    For Each u As DataRow In f.Unter.Tabelle.Rows
                        If CLng(u(ElternSpalte)) = id Then x.Add(ZeileSchreiben(f.Unter, u))
                    Next
                End If
            Next
            Return x
        End Function

        ''' <summary>Removes the rows of all nested tables that belong to the given row.</summary>
        Public Sub UnterZeilenLoeschen(t As TabellenDef, id As Long)
            For Each f In t.Felder
                If f.Unter Is Nothing Then Continue For
                Dim weg As New List(Of DataRow)
                For Each u As DataRow In f.Unter.Tabelle.Rows
                    If CLng(u(ElternSpalte)) = id Then weg.Add(u)
                Next
                For Each u In weg
                    UnterZeilenLoeschen(f.Unter, CLng(u(RowIdSpalte)))
                    f.Unter.Tabelle.Rows.Remove(u)
                Next
                If weg.Count > 0 Then f.Unter.Version += 1
            Next
        End Sub

#End Region

    End Class

End Namespace
