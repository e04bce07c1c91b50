' Stand-in for the büro+ COM automation library BpNT (type library of the ERP büro+). This is not
' büro+: it keeps the interface, enum and class names the program uses and lets the classes of
' this stand-in (AutoDataSet, AutoField, ...) do the work on tables held in memory.
' Rules kept here: no type named Application in namespace BpNT (the program's files that import
' BpNT use WinForms' Application), IBPData is a class, Fields is enumerable.

Namespace BpNT

    ''' <summary>Kinds of special objects handed out by BpNTApplication.GetSpecialObject.</summary>
    Public Enum SpecialObjects
        soVorgang = 1
        cDokument = 2
        soDoublette = 3
    End Enum

    ''' <summary>Kinds of edit objects handed out by AutoField.GetEditObject.</summary>
    Public Enum EditTyp
        etBetrag = 2
        etBild = 4
    End Enum

    ''' <summary>
    ''' Field types. ToString().ToUpper() gives the names the program compares
    ''' ("STRING", "BOOLEAN", "DATETIME", "TABLE", "AUTOINC", ...).
    ''' </summary>
    Public Enum AutoFieldType
        [String] = 1
        Text
        [Boolean]
        [Date]
        DateTime
        Time
        [Double]
        Float
        Currency
        [Integer]
        [Byte]
        SmallInt
        [Single]
        AutoInc
        Table
        BlobTable
        Bild
        Array
        Blob
        StringList
    End Enum

    ''' <summary>Holder class for the program's "Imports BpNT.IBPData"; it has no members.</summary>
    Public NotInheritable Class IBPData
        Private Sub New()
        End Sub
    End Class

    Public Interface IAutoDataSetInfos
        Inherits IEnumerable
        ReadOnly Property Count As Integer
        Default ReadOnly Property Item(index As Object) As AutoDataSetInfo
    End Interface

    Public Interface IAutoDataSetInfo4
        ReadOnly Property Name As String
        ReadOnly Property Info As String
        ReadOnly Property Nr As Integer
        ReadOnly Property FieldInfos As AutoFieldInfos
        ReadOnly Property IndexInfos As AutoIndexInfos
        Function CreateDataSet() As AutoDataSet
    End Interface

    Public Interface IAutoDataSet14
        Sub First()
        Sub [Next]()
        ReadOnly Property Eof As Boolean
        ReadOnly Property RecordCount As Integer
    End Interface

    Public Interface IAutoFields
        Inherits IEnumerable
        ReadOnly Property Count As Integer
        Default ReadOnly Property Item(index As Object) As AutoField
    End Interface

    Public Interface IAutoFieldInfo
        ReadOnly Property Name As String
        ReadOnly Property FieldType As AutoFieldType
        ReadOnly Property Size As Integer
        ReadOnly Property Info As String
    End Interface

    Public Interface IAutoField
        ReadOnly Property Name As String
        ReadOnly Property Info As String
        ReadOnly Property FieldInfo As IAutoFieldInfo
    End Interface

    Public Interface IAutoField5
        Property AsVariant As Object
        Property Value As Object
        Property Text As String
        Property AsString As String
    End Interface

    Public Interface IAutoIndex
        ReadOnly Property Name As String
        Sub [Select]()
    End Interface

    Public Interface IAutoImage
        ''' <summary>-1 empty, 0 unknown, 1 BMP, 2 JPEG, 3 PNG, 4 GIF, 5 TIFF, 6 icon, 7 metafile.</summary>
        ReadOnly Property ImageType As Integer
        ReadOnly Property Extension As String
        Sub SaveToFile(fileName As String)
    End Interface

    Public Interface IAutoDokument2
        Sub InitDB(ds As AutoDataSet)
        ReadOnly Property DataSet As AutoDataSet
        Sub GetDokData(fileName As String)
    End Interface

    Public Interface IAutoVorgangPositionen
        Sub Add(menge As Double, einheit As String, artNr As String)
        ReadOnly Property DataSet As AutoDataSet
    End Interface

    Public Interface IAutoVorgang
        Sub Append(vorgangsArt As Integer, adrNr As String)
        Sub Edit(belegNr As String)
        Sub Post()
        Sub Cancel()
        Function Buchen() As Boolean
        ReadOnly Property DataSet As AutoDataSet
        ReadOnly Property Positionen As IAutoVorgangPositionen
    End Interface

End Namespace
