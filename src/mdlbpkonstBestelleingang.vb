Imports BpNT

Module mdlbpkonstBestelleingang

Public BPBestelleingang As BpNT.AutoDataSet
#Region "Tabelle BESTELLEINGANG"
#Region "Feldbezeichnungen von Bestellung"

  Public BPBestelleingang_ArtNr As AutoField = Nothing

  '=====================================================================
  'Ermitteln der Feldbezeichnungen der Tabelle Bestelleingang
  '=====================================================================
  Public Sub BPKonstBestelleingang_init()
    'Beim Zugriff auf nicht definierte Felder keine Fehlermeldung
    On Error Resume Next
    ' A missing field raises no error, so BPBestelleingang_ArtNr keeps its previous value, Nothing
    ' on first run; callers must check it.
    BPBestelleingang_ArtNr = CType(BPBestelleingang.Fields, IAutoFields).Item("ArtNr")

  End Sub

  '=====================================================================
  'Die Funktion initialisiert die Tabelle Bestelleingang. Wenn das Argument MitInit=False ist,
  'dann werden die Feldbezeichnungen nicht ermittelt.
  '=====================================================================
  Public Function BPBestelleingang_Initialisieren(Optional ByVal MitInit As Boolean = True) As Boolean

    'Noch nicht initialisiert?
    If Not BPTabelleInitialisiert.Contains("BESTELLEINGANG") Then

      Try
        BPBestelleingang = CType(CType(BPapp.DataSetInfos, IAutoDataSetInfos).Item("Bestelleingang"),  IAutoDataSetInfo4).CreateDataSet
      Catch ex As Exception
        Meldung = "Fehler beim Versuch die Tabelle Bestelleingang zu initialisieren." & vbCrLf
        Meldung &= ex.Message
        Protokoll.WriteEntry("BPBestelleingang_Initialisieren: " & Meldung, 999)
        MsgBox(Meldung, MsgBoxStyle.Critical, "Fehler beim Zugriff auf " & BPProgrammversion)
        Return False
      End Try

      ' Only set after the data set exists, so a failed open is tried again on the next call.
      BPTabelleInitialisiert.Add("BESTELLEINGANG")

      'Scrollen auf den ersten Datensatz
      CType(BPBestelleingang, IAutoDataSet14).First()
    End If

    'Feldbezeichnungen ermitteln
    If MitInit And Not BPTabelleInitialisiert.Contains("BESTELLEINGANG_INIT") Then
      ' Separate key, so a later call with MitInit=True still looks up the fields once after
      ' earlier False calls.
      BPKonstBestelleingang_init()
      BPTabelleInitialisiert.Add("BESTELLEINGANG_INIT")
    End If

    'Erfolg
    Return True
  End Function
#End Region
#End Region


End Module
