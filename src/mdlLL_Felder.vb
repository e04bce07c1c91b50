''' <summary>
''' Field mapping helpers around the formula engine: reading the mappings (FELDZUWEISUNGEN) and
''' the variables their formulas need, the status lines of the sync window and the generic
''' variable help of the formula dialog. (LL_Define_Fields, the fixed value lists, is in
''' mdlShopConnectOXID.LLDefineFields.vb.)
''' </summary>
Public Module mdlLL_Felder

    ''' <summary>The two status grids of the sync window.</summary>
    Public Enum DGVStatustabelle
        ARTIKEL
        BESTELLUNG
    End Enum

    ''' <summary>
    ''' Colour of a status line. The name is written into the FEHLERSTATUS column, from which
    ''' DGVBildanzeige picks the coloured ball (neutral has none).
    ''' </summary>
    Public Enum Meldungsfarbe
        neutral
        hellgrün
        grün
        hellgelb
        gelb
        hellrot
        rot
    End Enum

    ''' <summary>
    ''' Adds a line (time, text, colour) to the article (upload) or order (download) status grid of
    ''' the sync window. Called from worker progress handlers and from the window itself; a call from
    ''' another thread is handed to the window's thread.
    ''' </summary>
    Public Sub Abgleich_DGVStatus_Eintragen(ByVal Tabelle As DGVStatustabelle, ByVal Ereignis As String, Optional ByVal Farbe As Meldungsfarbe = Meldungsfarbe.neutral)
        Dim Fenster As Form = TryCast(AnzeigeFormular, FrmAbgleich)
        If Fenster IsNot Nothing AndAlso Not Fenster.IsDisposed AndAlso Fenster.IsHandleCreated AndAlso Fenster.InvokeRequired Then
            ' BeginInvoke, so a worker never waits for a UI thread that may be waiting for it.
            Fenster.BeginInvoke(New Action(Of DGVStatustabelle, String, Meldungsfarbe)(AddressOf Abgleich_DGVStatus_Eintragen), Tabelle, Ereignis, Farbe)
            Exit Sub
        End If

        Dim Tabellenname As String = If(Tabelle = DGVStatustabelle.ARTIKEL, "ARTIKEL", "BESTELLUNGEN")
        If Not DGVStatusDataset.Tables.Contains(Tabellenname) Then
            ' The grids are built in FrmAbgleich_Shown (DGVEinstellen); before that only the log gets the line.
            Protokoll.WriteEntry("Status " & Tabellenname & ": " & Ereignis, 999)
            Exit Sub
        End If

        Try
            Dim Zeile As DataRow = DGVStatusDataset.Tables(Tabellenname).NewRow
            Zeile("UHRZEIT") = Format(Now, "HH:mm:ss")
            Zeile("EREIGNIS") = StringNOTDBNull(Ereignis, "")
            Zeile("FEHLERSTATUS") = If(Farbe = Meldungsfarbe.neutral, "", Farbe.ToString)
            DGVStatusDataset.Tables(Tabellenname).Rows.Add(Zeile)
        Catch ex As Exception
            Protokoll.WriteErrorEntry("Abgleich_DGVStatus_Eintragen: " & ex.Message & " - " & Ereignis)
        End Try
    End Sub

    ''' <summary>
    ''' The formula of one mapping (FELDZUWEISUNGEN), found by target table and field name (case is
    ''' ignored). Preisgruppe -100 means any price group. An inactive or missing mapping gives "".
    ''' FBVerbindung may be an open FbConnection to use; Nothing opens one.
    ''' </summary>
    Public Function GetFeldzuweisung(ByVal Zieltabelle As String, ByVal Feldname As String, ByVal Preisgruppe As Integer, ByVal FBVerbindung As Object) As String
        Dim SQL As String = "select FELDZUWEISUNG, INAKTIV from FELDZUWEISUNGEN where upper(ZIELTABELLE)=@ZIELTABELLE and upper(FELDNAME)=@FELDNAME"
        Dim Parameter As New Dictionary(Of String, Object)
        Parameter.Add("@ZIELTABELLE", StringNOTDBNull(Zieltabelle, "").ToUpper)
        Parameter.Add("@FELDNAME", StringNOTDBNull(Feldname, "").ToUpper)
        If Preisgruppe <> -100 Then
            SQL &= " and PRICEGROUP=@PRICEGROUP"
            Parameter.Add("@PRICEGROUP", Preisgruppe)
        End If
        SQL &= " order by ID"

        Dim Zeilen As DataTable = Feldzuweisungen_Lesen(SQL, Parameter, FBVerbindung)
        If IsNothing(Zeilen) OrElse Zeilen.Rows.Count = 0 Then
            Protokoll.WriteEntryProcedure("Keine Feldzuweisung für " & Zieltabelle & "." & Feldname & " gefunden.", 999)
            Return ""
        End If
        If StringNOTDBNull(Zeilen.Rows(0)("INAKTIV"), "").ToUpper = "TRUE" Then Return ""
        Return StringNOTDBNull(Zeilen.Rows(0)("FELDZUWEISUNG"), "")
    End Function

    ''' <summary>The identifiers stored with one mapping (USEDIDENTIFIERS), upper case.</summary>
    Public Function GetUsedIdentifiers(ByVal Zieltabelle As String, ByVal Feldname As String) As List(Of String)
        Dim Liste As New List(Of String)
        Dim Parameter As New Dictionary(Of String, Object)
        Parameter.Add("@ZIELTABELLE", StringNOTDBNull(Zieltabelle, "").ToUpper)
        Parameter.Add("@FELDNAME", StringNOTDBNull(Feldname, "").ToUpper)
        Dim Zeilen As DataTable = Feldzuweisungen_Lesen("select FELDZUWEISUNG, USEDIDENTIFIERS from FELDZUWEISUNGEN where upper(ZIELTABELLE)=@ZIELTABELLE and upper(FELDNAME)=@FELDNAME", Parameter, Nothing)
        If IsNothing(Zeilen) Then Return Liste
        For Each Zeile As DataRow In Zeilen.Rows
            For Each Name As String In Bezeichner(Zeile)
                If Not Liste.Contains(Name) Then Liste.Add(Name)
            Next
        Next
        Return Liste
    End Function

    ''' <summary>
    ''' All variables that the active mappings of the given target tables need (upper case). With
    ''' Basistabelle (e.g. "ARTIKEL") the identifiers of its upload condition
    ''' (allgemein.&lt;basistabelle&gt;_upload_bedingung) are added too; UpOrDown ("UP"/"DOWN", ""
    ''' for both) limits the direction. The names are added to Vorhandene when one is given.
    ''' Schnellmodus is accepted for the callers: the stored lists are always used and a mapping
    ''' without a stored list is read from its formula. FBVerbindung: see GetFeldzuweisung.
    ''' </summary>
    Public Function GetBenötigteZuweisungsVariablen(ByVal Zieltabellen As HashSet(Of String), ByVal Vorhandene As HashSet(Of String), ByVal Basistabelle As String,
                                                    ByVal UpOrDown As String, ByVal Schnellmodus As Boolean, ByVal FBVerbindung As Object) As HashSet(Of String)
        Dim Ergebnis As HashSet(Of String) = If(Vorhandene, New HashSet(Of String))
        Dim Tabellen As New HashSet(Of String)(StringComparer.OrdinalIgnoreCase)
        If Not IsNothing(Zieltabellen) Then Tabellen.UnionWith(Zieltabellen)
        Dim Bedingung As String = If(String.IsNullOrEmpty(Basistabelle), "", Basistabelle.ToLower & "_upload_bedingung")
        Dim Richtung As String = StringNOTDBNull(UpOrDown, "").Trim.ToUpper

        Dim Zeilen As DataTable = Feldzuweisungen_Lesen("select ZIELTABELLE, FELDNAME, FELDZUWEISUNG, USEDIDENTIFIERS, INAKTIV, UPORDOWN from FELDZUWEISUNGEN where char_length(FELDZUWEISUNG)>0", Nothing, FBVerbindung)
        If IsNothing(Zeilen) Then Return Ergebnis

        For Each Zeile As DataRow In Zeilen.Rows
            If StringNOTDBNull(Zeile("INAKTIV"), "").ToUpper = "TRUE" Then Continue For
            Dim Zieltabelle As String = StringNOTDBNull(Zeile("ZIELTABELLE"), "")
            Dim Passt As Boolean = Tabellen.Contains(Zieltabelle)
            If Not Passt AndAlso Bedingung <> "" AndAlso Zieltabelle.ToLower = "allgemein" AndAlso StringNOTDBNull(Zeile("FELDNAME"), "").ToLower = Bedingung Then Passt = True
            If Not Passt Then Continue For
            If Richtung <> "" AndAlso StringNOTDBNull(Zeile("UPORDOWN"), "").ToUpper <> Richtung Then Continue For
            Ergebnis.UnionWith(Bezeichner(Zeile))
        Next
        Return Ergebnis
    End Function

    ''' <summary>Stored identifier list of a mapping row, or the identifiers of its formula when none is stored.</summary>
    Private Function Bezeichner(ByVal Zeile As DataRow) As List(Of String)
        Dim Liste As New List(Of String)
        Dim Gespeichert As String = StringNOTDBNull(Zeile("USEDIDENTIFIERS"), "").Trim
        If Gespeichert = "" Then Gespeichert = LL_Get_UsedIdentifierslist(StringNOTDBNull(Zeile("FELDZUWEISUNG"), ""))
        For Each Name As String In Gespeichert.Split(","c)
            Name = Name.Trim.ToUpper
            If Name <> "" AndAlso Not Liste.Contains(Name) Then Liste.Add(Name)
        Next
        Return Liste
    End Function

    ''' <summary>Reads from the settings database with parameters; Nothing on an error (logged).</summary>
    Public Function Feldzuweisungen_Lesen(ByVal SQL As String, ByVal Parameter As Dictionary(Of String, Object), ByVal FBVerbindung As Object) As DataTable
        Dim Verbindung As FirebirdSql.Data.FirebirdClient.FbConnection = TryCast(FBVerbindung, FirebirdSql.Data.FirebirdClient.FbConnection)
        Dim Eigene As Boolean = IsNothing(Verbindung)
        Dim Ergebnis As New DataTable("FELDZUWEISUNGEN")
        Try
            If Eigene Then
                Verbindung = New FirebirdSql.Data.FirebirdClient.FbConnection(FBcsb.ToString)
                Verbindung.Open()
            End If
            Using Befehl As New FirebirdSql.Data.FirebirdClient.FbCommand(SQL, Verbindung)
                If Not IsNothing(Parameter) Then
                    For Each p As KeyValuePair(Of String, Object) In Parameter
                        Befehl.Parameters.AddWithValue(p.Key, p.Value)
                    Next
                End If
                Using Adapter As New FirebirdSql.Data.FirebirdClient.FbDataAdapter(Befehl)
                    Adapter.Fill(Ergebnis)
                End Using
            End Using
            Return Ergebnis
        Catch ex As Exception
            Protokoll.WriteErrorEntry("Feldzuweisungen lesen: " & ex.Message & vbCrLf & SQL)
            Return Nothing
        Finally
            If Eigene AndAlso Not IsNothing(Verbindung) Then
                Try
                    Verbindung.Close()
                    Verbindung.Dispose()
                Catch
                End Try
            End If
        End Try
    End Function

    ''' <summary>
    ''' Generic help of the formula dialog: the current value of the selected field or variable.
    ''' </summary>
    Public Sub LL_VariableHelpText(ByVal sender As Object, ByVal e As combit.ListLabel19.VariableHelpTextEventArgs)
        Dim Wert As Object = Nothing
        ' Characters that cannot stand in a formula name are written as "_" (as the formula dialog does).
        Dim Formelname As New System.Text.StringBuilder
        For Each c As Char In StringNOTDBNull(e.Name, "").Trim
            Formelname.Append(If(Char.IsLetterOrDigit(c) OrElse c = "_"c OrElse c = "."c OrElse c = ":"c, c, "_"c))
        Next
        Try
            Wert = LL.EvaluateExpression(Formelname.ToString, True)
        Catch ex As Exception
            Wert = Nothing
        End Try
        If IsNothing(Wert) OrElse IsDBNull(Wert) Then
            e.HelpText = e.Name & ": (leer)"
        Else
            e.HelpText = e.Name & ": " & Wert.ToString
        End If
    End Sub
End Module
