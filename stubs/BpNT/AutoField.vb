' Stand-in for büro+ (BpNT): fields, indices and the table/field/index descriptions
' (DataSetInfos) of the stand-in. A field object stays bound to its dataset: reading gives the
' value of the current record (of the record being edited, of the key being set), writing goes
' to the record being edited or to the key/range being set, as in büro+.
Imports System.Collections.ObjectModel
Imports System.Globalization

Namespace BpNT

    Public Class AutoField
        Implements IAutoField, IAutoField5

        Friend ReadOnly DS As AutoDataSet
        Friend ReadOnly Def As FeldDef
        Private _info As AutoFieldInfo
        Private _unter As AutoDataSet

        Friend Sub New(ds As AutoDataSet, def As FeldDef)
            Me.DS = ds
            Me.Def = def
        End Sub

        Public ReadOnly Property Name As String Implements IAutoField.Name
            Get
                Return Def.Name
            End Get
        End Property

        Public ReadOnly Property Info As String Implements IAutoField.Info
            Get
                Return Def.Info
            End Get
        End Property

        Public ReadOnly Property FieldInfo As IAutoFieldInfo Implements IAutoField.FieldInfo
            Get
                If _info Is Nothing Then _info = New AutoFieldInfo(Def)
                Return _info
            End Get
        End Property

        Public ReadOnly Property IsNull As Boolean
            Get
                Return Wandler.IstLeer(DS.FeldLesen(Def))
            End Get
        End Property

        ''' <summary>Value in its type; "" for an empty text field, DBNull for other empty fields.</summary>
        Public Property Value As Object Implements IAutoField5.Value
            Get
                Dim v = DS.FeldLesen(Def)
                If Wandler.IstLeer(v) AndAlso Wandler.SpaltenTyp(Def.Typ) Is GetType(String) AndAlso Def.HatSpalte Then Return ""
                Return v
            End Get
            Set(value As Object)
                DS.FeldSchreiben(Def, value)
            End Set
        End Property

        Public Property AsVariant As Object Implements IAutoField5.AsVariant
            Get
                Return Value
            End Get
            Set(value As Object)
                DS.FeldSchreiben(Def, value)
            End Set
        End Property

        Public Property Text As String Implements IAutoField5.Text
            Get
                Return Wandler.AlsText(DS.FeldLesen(Def), Def.Typ)
            End Get
            Set(value As String)
                DS.FeldSchreiben(Def, value)
            End Set
        End Property

        Public Property AsString As String Implements IAutoField5.AsString
            Get
                Return Text
            End Get
            Set(value As String)
                DS.FeldSchreiben(Def, value)
            End Set
        End Property

        Public Property AsInteger As Integer
            Get
                Return CInt(LesenAls(AutoFieldType.Integer, 0))
            End Get
            Set(value As Integer)
                DS.FeldSchreiben(Def, value)
            End Set
        End Property

        Public Property AsFloat As Double
            Get
                Return CDbl(LesenAls(AutoFieldType.Double, 0))
            End Get
            Set(value As Double)
                DS.FeldSchreiben(Def, value)
            End Set
        End Property

        Public Property AsBoolean As Boolean
            Get
                Return CBool(LesenAls(AutoFieldType.Boolean, False))
            End Get
            Set(value As Boolean)
                DS.FeldSchreiben(Def, value)
            End Set
        End Property

        ''' <summary>Date value; an empty field gives 30.12.1899 (date 0 of büro+).</summary>
        Public Property AsDateTime As Date
            Get
                Return CDate(LesenAls(AutoFieldType.DateTime, DateTime.FromOADate(0)))
            End Get
            Set(value As Date)
                DS.FeldSchreiben(Def, value)
            End Set
        End Property

        ''' <summary>
        ''' Edit object of the field: EditTyp.etBetrag (2) gives an AutoBetragGrp for a price field,
        ''' EditTyp.etBild (4) an AutoImage for a picture or blob field.
        ''' </summary>
        Public Function GetEditObject(kind As EditTyp) As Object
            Select Case kind
                Case EditTyp.etBetrag
                    Return New AutoBetragGrp(Me)
                Case EditTyp.etBild
                    Select Case Def.Typ
                        Case AutoFieldType.Bild, AutoFieldType.Blob, AutoFieldType.BlobTable
                            Return New AutoImage(Me)
                    End Select
                    Throw BpFehler.Neu("Das Feld " & Def.Name & " ist kein Bildfeld.")
            End Select
            Throw BpFehler.Neu("Editierobjekt " & CInt(kind).ToString(CultureInfo.InvariantCulture) & " ist für das Feld " & Def.Name & " nicht verfügbar.")
        End Function

        ''' <summary>Dataset of a nested table (field of type Table); it shows the rows of the current record.</summary>
        Public ReadOnly Property NestedDataSet As AutoDataSet
            Get
                If Def.Unter Is Nothing Then Throw BpFehler.Neu("Das Feld " & Def.Name & " ist keine Tabelle.")
                If _unter Is Nothing Then _unter = New AutoDataSet(DS.Bestand, Def.Unter, DS)
                Return _unter
            End Get
        End Property

        ''' <summary>Value converted to the given type; the given empty value for an empty field.</summary>
        Private Function LesenAls(typ As AutoFieldType, leer As Object) As Object
            Dim v = DS.FeldLesen(Def)
            If Wandler.IstLeer(v) Then Return leer
            Return Wandler.ZuSpalte(v, New FeldDef With {.Name = Def.Name, .Typ = typ})
        End Function

        Friend Function Bytes() As Byte()
            Dim v = DS.FeldLesen(Def)
            If Wandler.IstLeer(v) Then Return Nothing
            Return TryCast(v, Byte())
        End Function
    End Class

    Public Class AutoFields
        Implements IAutoFields

        Private ReadOnly _ds As AutoDataSet
        Private ReadOnly _felder As New Dictionary(Of FeldDef, AutoField)

        Friend Sub New(ds As AutoDataSet)
            _ds = ds
        End Sub

        Public ReadOnly Property Count As Integer Implements IAutoFields.Count
            Get
                Return _ds.Def.Felder.Count
            End Get
        End Property

        ''' <summary>Field by name (case does not matter) or by position.</summary>
        Default Public ReadOnly Property Item(index As Object) As AutoField Implements IAutoFields.Item
            Get
                Dim def As FeldDef
                If TypeOf index Is String OrElse TypeOf index Is DBNull OrElse index Is Nothing Then
                    def = _ds.FeldSuchen(Convert.ToString(index, CultureInfo.InvariantCulture))
                Else
                    Dim i = Convert.ToInt32(index, CultureInfo.InvariantCulture)
                    If i < 0 OrElse i >= _ds.Def.Felder.Count Then Throw BpFehler.Neu("Feldindex " & i.ToString(CultureInfo.InvariantCulture) & " außerhalb des gültigen Bereichs.")
                    def = _ds.Def.Felder(i)
                End If
                Return Feld(def)
            End Get
        End Property

        Private Function Feld(def As FeldDef) As AutoField
            SyncLock _felder
                Dim f As AutoField = Nothing
                If Not _felder.TryGetValue(def, f) Then
                    f = New AutoField(_ds, def)
                    _felder(def) = f
                End If
                Return f
            End SyncLock
        End Function

        Public Function GetEnumerator() As IEnumerator Implements IEnumerable.GetEnumerator
            Dim liste As New List(Of AutoField)
            For Each d In _ds.Def.Felder
                liste.Add(Feld(d))
            Next
            Return liste.GetEnumerator()
        End Function
    End Class

    Public Class AutoIndex
        Implements IAutoIndex

        Private ReadOnly _ds As AutoDataSet
        Friend ReadOnly Def As IndexDef

        Friend Sub New(ds As AutoDataSet, def As IndexDef)
            _ds = ds
            Me.Def = def
        End Sub

        Public ReadOnly Property Name As String Implements IAutoIndex.Name
            Get
                Return Def.Name
            End Get
        End Property

        ''' <summary>Makes this index the order and key of its dataset.</summary>
        Public Sub [Select]() Implements IAutoIndex.Select
            _ds.IndexWaehlen(Def)
        End Sub
    End Class

    Public Class AutoIndices
        Implements IEnumerable

        Private ReadOnly _ds As AutoDataSet

        Friend Sub New(ds As AutoDataSet)
            _ds = ds
        End Sub

        Public ReadOnly Property Count As Integer
            Get
                Return _ds.Def.Indizes.Count
            End Get
        End Property

        ''' <summary>Index by name (case does not matter) or by position.</summary>
        Default Public ReadOnly Property Item(index As Object) As AutoIndex
            Get
                If TypeOf index Is String OrElse index Is Nothing Then
                    Return New AutoIndex(_ds, _ds.IndexSuchen(CStr(index)))
                End If
                Dim i = Convert.ToInt32(index, CultureInfo.InvariantCulture)
                If i < 0 OrElse i >= _ds.Def.Indizes.Count Then Throw BpFehler.Neu("Indexnummer " & i.ToString(CultureInfo.InvariantCulture) & " außerhalb des gültigen Bereichs.")
                Return New AutoIndex(_ds, _ds.Def.Indizes(i))
            End Get
        End Property

        Public Function GetEnumerator() As IEnumerator Implements IEnumerable.GetEnumerator
            Dim liste As New List(Of AutoIndex)
            For Each d In _ds.Def.Indizes
                liste.Add(New AutoIndex(_ds, d))
            Next
            Return liste.GetEnumerator()
        End Function
    End Class

    Public Class AutoFieldInfo
        Implements IAutoFieldInfo

        Private ReadOnly _def As FeldDef

        Friend Sub New(def As FeldDef)
            _def = def
        End Sub

        Public ReadOnly Property Name As String Implements IAutoFieldInfo.Name
            Get
                Return _def.Name
            End Get
        End Property

        Public ReadOnly Property FieldType As AutoFieldType Implements IAutoFieldInfo.FieldType
            Get
                Return _def.Typ
            End Get
        End Property

        Public ReadOnly Property Size As Integer Implements IAutoFieldInfo.Size
            Get
                Return _def.Laenge
            End Get
        End Property

        Public ReadOnly Property Info As String Implements IAutoFieldInfo.Info
            Get
                Return _def.Info
            End Get
        End Property
    End Class

    Public Class AutoFieldInfos
        Inherits ReadOnlyCollection(Of AutoFieldInfo)

        Friend Sub New(def As TabellenDef)
            MyBase.New(def.Felder.Select(Function(f) New AutoFieldInfo(f)).ToList())
        End Sub
    End Class

    Public Class AutoIndexInfo
        Private ReadOnly _def As IndexDef

        Friend Sub New(def As IndexDef)
            _def = def
        End Sub

        Public ReadOnly Property Name As String
            Get
                Return _def.Name
            End Get
        End Property

        ''' <summary>Key fields of the index, separated by ";".</summary>
        Public ReadOnly Property Felder As String
            Get
                Return String.Join(";", _def.Felder.Select(Function(f) f.Name))
            End Get
        End Property
    End Class

    Public Class AutoIndexInfos
        Inherits ReadOnlyCollection(Of AutoIndexInfo)

        Friend Sub New(def As TabellenDef)
            MyBase.New(def.Indizes.Select(Function(ix) New AutoIndexInfo(ix)).ToList())
        End Sub
    End Class

    Public Class AutoDataSetInfo
        Implements IAutoDataSetInfo4

        Private ReadOnly _bestand As Datenbestand
        Friend ReadOnly Def As TabellenDef

        Friend Sub New(bestand As Datenbestand, def As TabellenDef)
            _bestand = bestand
            Me.Def = def
        End Sub

        Public ReadOnly Property Name As String Implements IAutoDataSetInfo4.Name
            Get
                Return Def.Name
            End Get
        End Property

        Public ReadOnly Property Info As String Implements IAutoDataSetInfo4.Info
            Get
                Return Def.Info
            End Get
        End Property

        ''' <summary>Number of the dataset (DataSetInfos.Item(Nr) gives it).</summary>
        Public ReadOnly Property Nr As Integer Implements IAutoDataSetInfo4.Nr
            Get
                Return Def.Nr
            End Get
        End Property

        Public ReadOnly Property FieldInfos As AutoFieldInfos Implements IAutoDataSetInfo4.FieldInfos
            Get
                Return New AutoFieldInfos(Def)
            End Get
        End Property

        Public ReadOnly Property IndexInfos As AutoIndexInfos Implements IAutoDataSetInfo4.IndexInfos
            Get
                Return New AutoIndexInfos(Def)
            End Get
        End Property

        ''' <summary>Opens a new, independent cursor on the table.</summary>
        Public Function CreateDataSet() As AutoDataSet Implements IAutoDataSetInfo4.CreateDataSet
            Dim ds = New AutoDataSet(_bestand, Def, Nothing)
            ds.First()
            Return ds
        End Function
    End Class

    Public Class AutoDataSetInfos
        Implements IAutoDataSetInfos

        Private ReadOnly _bestand As Datenbestand

        Friend Sub New(bestand As Datenbestand)
            _bestand = bestand
        End Sub

        Public ReadOnly Property Count As Integer Implements IAutoDataSetInfos.Count
            Get
                Return _bestand.Tabellen.Count
            End Get
        End Property

        ''' <summary>Table by name (case does not matter) or by its number (Nr).</summary>
        Default Public ReadOnly Property Item(index As Object) As AutoDataSetInfo Implements IAutoDataSetInfos.Item
            Get
                If TypeOf index Is String Then Return New AutoDataSetInfo(_bestand, _bestand.Tabelle(CStr(index)))
                Dim nr = Convert.ToInt32(index, CultureInfo.InvariantCulture)
                For Each t In _bestand.Tabellen
                    If t.Nr = nr Then Return New AutoDataSetInfo(_bestand, t)
                Next
                Throw BpFehler.Neu("Die Tabelle Nummer " & nr.ToString(CultureInfo.InvariantCulture) & " ist nicht vorhanden.")
            End Get
        End Property

        Public Function GetEnumerator() As IEnumerator Implements IEnumerable.GetEnumerator
            Dim liste As New List(Of AutoDataSetInfo)
            For Each t In _bestand.Tabellen
                liste.Add(New AutoDataSetInfo(_bestand, t))
            Next
            Return liste.GetEnumerator()
        End Function
    End Class

End Namespace
