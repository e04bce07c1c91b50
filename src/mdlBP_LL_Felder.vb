''' <summary>
''' Hands büro+ records to the formula engine: every field of the current record of a büro+ table
''' becomes an LL variable "&lt;Präfix&gt;.&lt;Feldname&gt;" (e.g. ARTIKEL.ArtNr,
''' ADRESSEN_RE_ANSCHRIFT.Na1). Also the count of open address duplicates and the variable help
''' for büro+ fields in the formula dialog.
''' </summary>
Public Module mdlBP_LL_Felder

    ''' <summary>Date given to date fields when dummy values are asked for (no record found).</summary>
    Private ReadOnly DummyDatum As Date = New Date(2200, 1, 1)

    ''' <summary>
    ''' Defines the fields of the current record of a büro+ table as LL variables.
    ''' Tabelle names the table (ARTIKEL, ADRESSEN, ANSCHRIFTEN, ANSPRECHPARTNER, ADRESSEN_UMS,
    ''' MANDANT_UST, LAGER&lt;Nr&gt;, ...; the variable prefixes such as ADRESSEN_RE_ANSCHRIFT_ASP or
    ''' ARTIKEL_STSCHL_MANDANT_UST are understood as well), Praefix the variable prefix. Leeren
    ''' removes all variables first. With BenötigteVariablen only the fields named there
    ''' ("PRÄFIX.FELD") are defined, otherwise all. Dummydaten defines the fields with empty values
    ''' (text "", numbers 0, dates 01.01.2200) when no record was found. Schnellzugriff is accepted
    ''' for the callers; the fields are read the same way either way.
    ''' </summary>
    Public Sub LL_GetVariables_From_BP(ByVal Tabelle As String, ByVal Praefix As String, ByVal Leeren As Boolean, ByVal BenötigteVariablen As HashSet(Of String),
                                       ByVal Dummydaten As Boolean, ByVal Schnellzugriff As Boolean)
        If Leeren Then LL.Variables.Clear()

        Dim BPTabelle As BpNT.AutoDataSet = LL_BPTabelle(Tabelle)
        If IsNothing(BPTabelle) Then
            Protokoll.WriteErrorEntry("LL_GetVariables_From_BP: Die büro+ Tabelle zu '" & Tabelle & "' ist nicht geöffnet.")
            Exit Sub
        End If

        Dim Vorsatz As String = Praefix.Trim.ToUpper & "."
        Dim Benötigt As HashSet(Of String) = Nothing
        If Not IsNothing(BenötigteVariablen) Then
            Benötigt = New HashSet(Of String)(StringComparer.OrdinalIgnoreCase)
            For Each Name As String In BenötigteVariablen
                If Name.Trim.ToUpper.StartsWith(Vorsatz) Then Benötigt.Add(Name.Trim.Substring(Vorsatz.Length))
            Next
            If Benötigt.Count = 0 Then Exit Sub
        End If

        Dim Anzahl As Integer = 0
        For Each BPFeld As BpNT.AutoField In BPTabelle.Fields
            Dim Feldname As String = BPFeld.Name
            If Not IsNothing(Benötigt) AndAlso Not Benötigt.Contains(Feldname) Then Continue For
            Dim Feldtyp As String = BPFeld.FieldInfo.FieldType.ToString.ToUpper
            Select Case Feldtyp
                Case "BILD", "BLOB"
                    ' As büro+ shows such a field: "(BLOB)" when it holds data. The picture
                    ' formulas append the file name to it (e.g. ARTIKEL.Bild + ARTIKEL.ArtNr).
                    LL.Variables.Add(Praefix & "." & Feldname, If(Dummydaten OrElse BPFeld.IsNull, "", "(BLOB)"))
                    Anzahl += 1
                    Continue For
                Case "TABLE", "BLOBTABLE", "ARRAY"
                    ' Nested tables and binary data are no formula values.
                    Continue For
            End Select

            Dim Wert As Object
            If Dummydaten Then
                Wert = Dummywert(Feldtyp)
            Else
                Try
                    If BPFeld.IsNull Then
                        Wert = If(Feldtyp = "DATE" OrElse Feldtyp = "DATETIME" OrElse Feldtyp = "TIME", Nothing, Dummywert(Feldtyp))
                    Else
                        Wert = BPFeld.Value
                    End If
                Catch ex As Exception
                    Wert = Dummywert(Feldtyp)
                End Try
            End If
            LL.Variables.Add(Praefix & "." & Feldname, Wert)
            Anzahl += 1
        Next
        Protokoll.WriteEntryProcedure("LL Variablen " & Praefix & ": " & Anzahl.ToString & If(Dummydaten, " (Dummywerte)", ""), ProtokollStufe.PRO_Variablen)
    End Sub

    Private Function Dummywert(ByVal Feldtyp As String) As Object
        Select Case Feldtyp
            Case "BOOLEAN"
                Return False
            Case "DATE", "DATETIME", "TIME"
                Return DummyDatum
            Case "DOUBLE", "FLOAT", "CURRENCY", "INTEGER", "BYTE", "SMALLINT", "SINGLE", "AUTOINC"
                Return 0
            Case Else
                Return ""
        End Select
    End Function

    ''' <summary>The büro+ table behind a table name or variable prefix of LL_GetVariables_From_BP.</summary>
    Private Function LL_BPTabelle(ByVal Tabelle As String) As BpNT.AutoDataSet
        Dim T As String = StringNOTDBNull(Tabelle, "").Trim.ToUpper
        If T = "ANSPRECHPARTNER" OrElse T.EndsWith("_ASP") Then Return BPAnsprechpartner
        If T = "ANSCHRIFTEN" OrElse T.EndsWith("_ANSCHRIFT") Then Return BPAnschriften
        If T.StartsWith("ADRESSEN_UMS") Then Return BPAdressen_Ums
        If T.Contains("MANDANT_UST") Then Return BPMandant_Ust
        If T.Contains("MANDANT_EINH") Then Return BPMandant_Einh
        If T.Contains("MANDANT_ARTAP") Then Return BPMandant_ArtAP
        If T.Contains("BESTELLEINGANG") Then Return BPBestelleingang
        If T.StartsWith("LAGER") OrElse T.Contains("_LAGER_") Then Return BPLager
        If T = "ADRESSEN" OrElse T.EndsWith("_ADRESSEN") Then Return BPAdressen
        Select Case T
            Case "ARTIKEL" : Return BPArtikel
            Case "ARTIKELZUSAETZE" : Return BPArtikelZusaetze
            Case "ARTIKELLIEFERANTEN" : Return BPArtikelLieferanten
            Case "ARTIKELKATEGORIEN" : Return BPArtikelkategorien
            Case "WARENGRUPPEN" : Return BPWarengruppen
            Case "DOKUMENTE" : Return BPDokumente
            Case "VORGANG" : Return BPVorgang
            Case "VORGANGPOSITION" : Return BPVorgangPosition
        End Select
        Return Nothing
    End Function

    ''' <summary>
    ''' Number of shop customers waiting in USER_DUBLETTE for an assignment to a büro+ address
    ''' (FrmAdressDubletten deletes the rows it has dealt with).
    ''' </summary>
    Public Function DublettenPruefung() As Integer
        Try
            ' -1 (table not readable) counts as none.
            Return Math.Max(0, FBGetRecordcount("USER_DUBLETTE", "", Nothing))
        Catch ex As Exception
            Protokoll.WriteErrorEntry("DublettenPruefung: " & ex.Message)
            Return 0
        End Try
    End Function

    ''' <summary>
    ''' Help of the formula dialog for büro+ variables ("PRÄFIX.FELD"): the field's description,
    ''' type and current value. Other names get the generic help (LL_VariableHelpText).
    ''' </summary>
    Public Sub LL_VariableHelpText_BP(ByVal sender As Object, ByVal e As combit.ListLabel19.VariableHelpTextEventArgs)
        LL_VariableHelpText(sender, e)
        Dim Name As String = StringNOTDBNull(e.Name, "")
        Dim Punkt As Integer = Name.LastIndexOf("."c)
        If Punkt <= 0 Then Exit Sub

        Dim BPTabelle As BpNT.AutoDataSet = LL_BPTabelle(Name.Substring(0, Punkt))
        If IsNothing(BPTabelle) Then Exit Sub
        Try
            Dim BPFeld As BpNT.AutoField = BPTabelle.Fields(Name.Substring(Punkt + 1))
            If IsNothing(BPFeld) Then Exit Sub
            Dim Beschreibung As String = StringNOTDBNull(BPFeld.Info, "")
            e.HelpText = "büro+ Feld " & BPFeld.Name & " (" & BPFeld.FieldInfo.FieldType.ToString & ")" &
                         If(Beschreibung = "", "", vbCrLf & Beschreibung) & vbCrLf & e.HelpText
        Catch ex As Exception
            ' Not a field of this table: the generic help stays.
        End Try
    End Sub
End Module
