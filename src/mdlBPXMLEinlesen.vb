'=====================================================================
' mdlBPXMLEinlesen: büro+ Tabellen in Blöcken in ein DataSet einlesen
'=====================================================================
Module mdlBPXMLEinlesen

    ''' <summary>Ergebnis des letzten Aufrufs von BPXML2Dataset ("" = weitere Zeilen folgen, "ENDE" = fertig).</summary>
    Public MDLErgebnis As String = ""

    ''' <summary>Die eingelesenen Zeilen; je büro+ Tabelle eine DataTable mit deren Namen.</summary>
    Public BPXMLDataset As New DataSet("BPXML")

    ''' <summary>Anzahl der Zeilen, die ein Aufruf höchstens liest.</summary>
    Private Const BPXMLBlockgroesse As Integer = 1000

    ' Ein Lesevorgang je Tabelle: eigener Datenzeiger (bewegt die Tabellen des Programms nicht),
    ' die Feldliste und die Spaltennamen in der Reihenfolge der Feldliste.
    Private NotInheritable Class BPXMLLeser
        Public Tabelle As BpNT.AutoDataSet
        Public Feldliste As Integer
        Public Spalten As New List(Of String)
    End Class

    Private ReadOnly BPXMLLeserListe As New Dictionary(Of String, BPXMLLeser)(StringComparer.OrdinalIgnoreCase)

    '=====================================================================
    'Liest eine büro+ Tabelle blockweise in BPXMLDataset. Der Befehl hat die Form
    '  Tabelle|Filter|[]|[First oder Next|FullFieldList|Parameter]|[Feld1,Feld2,...]
    '"First" beginnt neu (die DataTable wird geleert), "Next" liest den nächsten Block.
    'Das Feld ID wird immer mitgelesen, wenn die Tabelle eines hat.
    'Rückgabe: "" wenn weitere Zeilen folgen, "ENDE" wenn alle gelesen sind, sonst
    'die Fehlermeldung.
    '=====================================================================
    Public Function BPXML2Dataset(ByVal Befehl As String) As String
        Dim Tabellenname As String
        Dim Filter As String = ""
        Dim Kommando As String = "First"
        Dim Felder As New List(Of String)
        Dim Leser As BPXMLLeser = Nothing
        Dim Anzahl As Integer = 0

        Try
            Befehl = StringNOTDBNull(Befehl, "")
            Dim Trenner As Integer = Befehl.IndexOf("|"c)
            If Trenner <= 0 Then Throw New ArgumentException("Ungültiger Befehl: " & Befehl)
            Tabellenname = Befehl.Substring(0, Trenner).Trim

            ' Der Filter steht zwischen dem ersten "|" und der ersten eckigen Klammer.
            Dim Klammer As Integer = Befehl.IndexOf("["c)
            If Klammer > Trenner Then Filter = Befehl.Substring(Trenner + 1, Klammer - Trenner - 1).Trim.Trim("|"c).Trim

            Dim Gruppen As System.Text.RegularExpressions.MatchCollection = System.Text.RegularExpressions.Regex.Matches(Befehl, "\[([^\]]*)\]")
            If Gruppen.Count >= 2 Then
                Kommando = Gruppen(1).Groups(1).Value.Split("|"c)(0).Trim
            End If
            If Gruppen.Count >= 3 Then
                For Each Feld As String In Gruppen(Gruppen.Count - 1).Groups(1).Value.Split(","c)
                    If Feld.Trim <> "" AndAlso Not Felder.Contains(Feld.Trim, StringComparer.OrdinalIgnoreCase) Then Felder.Add(Feld.Trim)
                Next
            End If

            If Kommando.Equals("First", StringComparison.OrdinalIgnoreCase) OrElse Not BPXMLLeserListe.TryGetValue(Tabellenname, Leser) Then
                Leser = BPXMLLeserAnlegen(Tabellenname, Filter, Felder)
                BPXMLLeserListe(Tabellenname) = Leser
            End If

            Dim Zeilen As System.Array = CType(Leser.Tabelle.ReadFieldListValuesChunk(Leser.Feldliste, BPXMLBlockgroesse, Anzahl), System.Array)
            Dim Ziel As DataTable = BPXMLDataset.Tables(Tabellenname)
            For i As Integer = 0 To Anzahl - 1
                Dim Werte() As Object = CType(Zeilen.GetValue(i), Object())
                Dim Zeile As DataRow = Ziel.NewRow
                For s As Integer = 0 To Leser.Spalten.Count - 1
                    Zeile(s) = If(Werte(s), DBNull.Value)
                Next
                Ziel.Rows.Add(Zeile)
            Next

            If Anzahl = 0 OrElse Leser.Tabelle.Eof Then
                If Protokoll IsNot Nothing Then Protokoll.WriteEntryProcedure("BPXML2Dataset: " & Ziel.Rows.Count.ToString & " Zeilen aus " & Tabellenname & " eingelesen.", 10)
                Return "ENDE"
            End If
            Return ""
        Catch ex As Exception
            Dim Fehler As String = "FEHLER: " & ex.Message
            If Protokoll IsNot Nothing Then Protokoll.WriteErrorEntry("BPXML2Dataset (" & Befehl & "): " & ex.Message)
            Return Fehler
        End Try
    End Function

    ' Erzeugt den Datenzeiger, die Feldliste und die (geleerte) DataTable zu einer Tabelle.
    Private Function BPXMLLeserAnlegen(ByVal Tabellenname As String, ByVal Filter As String, ByVal Felder As List(Of String)) As BPXMLLeser
        Dim Leser As New BPXMLLeser
        Dim Liste As New System.Text.StringBuilder
        Dim Ziel As DataTable

        Leser.Tabelle = BPDataSetErzeugen(Tabellenname)
        If BPIndexVorhanden(Leser.Tabelle, "Nr") Then Leser.Tabelle.Indices("Nr").Select()
        If Filter <> "" Then
            Leser.Tabelle.Filter = Filter
            Leser.Tabelle.Filtered = True
        End If
        If BPFeldVorhanden(Leser.Tabelle, "ID") AndAlso Not Felder.Contains("ID", StringComparer.OrdinalIgnoreCase) Then Felder.Add("ID")
        If Felder.Count = 0 Then
            For Each Feld As BpNT.IAutoField In Leser.Tabelle.Fields
                If Feld.FieldInfo.FieldType.ToString.ToUpper <> "TABLE" Then Felder.Add(Feld.Name)
            Next
        End If

        If BPXMLDataset.Tables.Contains(Tabellenname) Then BPXMLDataset.Tables.Remove(Tabellenname)
        Ziel = BPXMLDataset.Tables.Add(Tabellenname)
        For Each Feldname As String In Felder
            Dim Typ As String = BPXMLListentyp(Leser.Tabelle.Fields(Feldname).FieldInfo.FieldType.ToString)
            If Liste.Length > 0 Then Liste.Append(",")
            Liste.Append(Feldname & ":" & Typ)
            Select Case Typ
                Case "Integer" : Ziel.Columns.Add(Feldname, GetType(Integer))
                Case "Float" : Ziel.Columns.Add(Feldname, GetType(Double))
                Case "Boolean" : Ziel.Columns.Add(Feldname, GetType(Boolean))
                Case "Date", "DateTime" : Ziel.Columns.Add(Feldname, GetType(Date))
                Case Else : Ziel.Columns.Add(Feldname, GetType(String))
            End Select
            Leser.Spalten.Add(Feldname)
        Next
        Leser.Tabelle.First()
        Leser.Feldliste = Leser.Tabelle.AcquireFieldList(Liste.ToString)
        Return Leser
    End Function

    ' Typname der Feldliste zu einem büro+ Feldtyp.
    Private Function BPXMLListentyp(ByVal Feldtyp As String) As String
        Select Case Feldtyp.ToUpper
            Case "INTEGER", "AUTOINC", "SMALLINT", "BYTE" : Return "Integer"
            Case "DOUBLE", "FLOAT", "CURRENCY", "SINGLE" : Return "Float"
            Case "BOOLEAN" : Return "Boolean"
            Case "DATE" : Return "Date"
            Case "DATETIME", "TIME" : Return "DateTime"
        End Select
        Return "String"
    End Function

    ''' <summary>Vergisst die Datenzeiger der Lesevorgänge (beim Abmelden von büro+).</summary>
    Public Sub BPXMLTabellenFreigeben()
        BPXMLLeserListe.Clear()
    End Sub

End Module
