' Stand-in for büro+ (BpNT): the application object of the büro+ automation interface. The
' program creates it with CreateObject("BpNT.Application") (ProgId below; Mono's CreateObject
' finds the class by it). It is deliberately not named Application, because the program's files
' that import BpNT use WinForms' Application.
' On creation it opens the data file: environment variable BPNT_DATAFILE, else BpNT.xml beside
' BpNT.dll. A missing file starts with empty tables and is written on the first Post.
Imports System.Runtime.InteropServices

Namespace BpNT

    <ComVisible(True), ProgId("BpNT.Application")>
    Public Class BpNTApplication

        Private ReadOnly _bestand As Datenbestand

        Public Sub New()
            _bestand = Datenbestand.Oeffnen(Datenbestand.StandardPfad())
        End Sub

        ''' <summary>Descriptions of all tables; Item(name).CreateDataSet opens a cursor on one.</summary>
        Public ReadOnly Property DataSetInfos As AutoDataSetInfos
            Get
                Return New AutoDataSetInfos(_bestand)
            End Get
        End Property

        ''' <summary>1 (soVorgang) AutoVorgang, 2 (cDokument) AutoDokument, 3 (soDoublette) AutoDoublette.</summary>
        Public Function GetSpecialObject(kind As Integer) As Object
            Select Case kind
                Case SpecialObjects.soVorgang
                    Return New AutoVorgang(_bestand)
                Case SpecialObjects.cDokument
                    Return New AutoDokument(_bestand)
                Case SpecialObjects.soDoublette
                    Return New AutoDoublette(_bestand)
            End Select
            Throw BpFehler.Neu("Das Spezialobjekt " & kind.ToString(Globalization.CultureInfo.InvariantCulture) & " ist nicht verfügbar.")
        End Function

    End Class

End Namespace
