''' <summary>
''' Einstellungen -> Datenbankzugriff -> büro+ Felder: die Felder einer büro+ Tabelle mit Typ,
''' Länge und Beschreibung, dem Index darauf, der Einstellung, die das Feld als Selektionsfeld für
''' die Shop-ID benutzt, und wie viele Feldzuweisungen es in ihren Formeln verwenden.
''' </summary>
Public Class FrmEinstAllgBPFelder

    ''' <summary>
    ''' Name of the table that FBFillDataset fills in FBDataset, and prefix of the name of the
    ''' display table.
    ''' </summary>
    Private Const Tabellenname As String = "BPFELDER"

    Private Sub FrmEinstAllgBPFelder_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Protokoll.WriteEntry("Modul: Einstellungen->büro+ Felder wurde aufgerufen", 999)
        ComboTabelle.Items.Clear()
        Try
            ' The table list comes from the büro+ application object; each entry's Name becomes
            ' one choice.
            For Each Info As Object In BPapp.DataSetInfos
                ComboTabelle.Items.Add(CStr(Info.Name))
            Next
        Catch ex As Exception
            ' On failure the combo box stays empty, so no table is selected and no fields are
            ' loaded.
            LblAnzahl.Text = "Die Tabellen von " & BPProgrammversion & " können nicht gelesen werden: " & ex.Message
            LblAnzahl.BackColor = Color.LightPink
            Exit Sub
        End Try
        ' Setting SelectedIndex raises SelectedIndexChanged, which fills the grid; "Artikel" is
        ' preferred, otherwise the first table.
        Dim Artikel As Integer = ComboTabelle.FindStringExact("Artikel")
        If ComboTabelle.Items.Count > 0 Then ComboTabelle.SelectedIndex = If(Artikel >= 0, Artikel, 0)
    End Sub

    Private Sub ComboTabelle_SelectedIndexChanged(sender As Object, e As EventArgs) Handles ComboTabelle.SelectedIndexChanged
        FelderAnzeigen(ComboTabelle.Text)
    End Sub

    ''' <summary>Die Einstellungen, die ein Selektionsfeld der Tabelle für die Shop-ID nennen.</summary>
    Private Function SelFeldEinstellungen(ByVal Tabelle As String) As String()
        ' Matching is on uppercase text, so any capitalization works; a table not listed gives an
        ' empty array and no settings column entries.
        Select Case Tabelle.ToUpper
            Case "ARTIKEL" : Return {"BPARTSelFeld_WSHOPID"}
            Case "ARTIKELKATEGORIEN" : Return {"BPARTKATSelFeld_WSHOPID"}
            Case "ADRESSEN" : Return {"BPHSTADRSelFeld_WSHOPID"}
            Case "ANSPRECHPARTNER" : Return {"BPAnspSelFeld_RE", "BPAnspSelFeld_LI"}
            Case "VORGANGPOSITION", "VORGANGPOSITIONARCHIV" : Return {"BPVPOSelFeld_WSHOPID"}
        End Select
        Return New String() {}
    End Function

    ''' <summary>Füllt die Liste mit den Feldern der Tabelle.</summary>
    Private Sub FelderAnzeigen(ByVal Tabelle As String)
        ' A new table is built on each call, so switching tables replaces the grid's whole
        ' content.
        Dim Felder As New DataTable(Tabellenname & "_ANZEIGE")
        Felder.Columns.Add("Feld", GetType(String))
        Felder.Columns.Add("Typ", GetType(String))
        Felder.Columns.Add("Länge", GetType(Integer))
        Felder.Columns.Add("Beschreibung", GetType(String))
        Felder.Columns.Add("Index", GetType(String))
        Felder.Columns.Add("Einstellung", GetType(String))
        Felder.Columns.Add("in Formeln", GetType(Integer))
        Try
            Dim Info As Object = BPapp.DataSetInfos.Item(Tabelle)

            ' Die Indizes nach ihrem ersten Schlüsselfeld.
            Dim Indizes As New Dictionary(Of String, String)(StringComparer.OrdinalIgnoreCase)
            For Each IndexInfo As Object In Info.IndexInfos
                ' Felder is a semicolon list and only its first key field counts: "ARTNR;GROESSE"
                ' gives "ARTNR".
                Dim Erstes As String = StringNOTDBNull(IndexInfo.Felder, "").Split(";"c)(0).Trim
                If Erstes = "" Then Continue For
                ' Several indexes sharing a first field are joined, for example "IDX1, IDX2".
                Indizes(Erstes) = If(Indizes.ContainsKey(Erstes), Indizes(Erstes) & ", ", "") & CStr(IndexInfo.Name)
            Next

            Dim Einstellungen As New Dictionary(Of String, String)(StringComparer.OrdinalIgnoreCase)
            For Each Parameter As String In SelFeldEinstellungen(Tabelle)
                ' Settings that are empty are skipped; two settings naming the same field are
                ' joined with ", ".
                Dim Feld As String = StringNOTDBNull(FBGetProgrammParameter(Parameter, FBProgramParameterType.STRING, "APPPARAMETER", Nothing), "").Trim
                If Feld <> "" Then Einstellungen(Feld) = If(Einstellungen.ContainsKey(Feld), Einstellungen(Feld) & ", ", "") & Parameter
            Next

            ' Wie oft die Formeln der aktiven Feldzuweisungen "TABELLE.FELD" benutzen.
            Dim Verwendet As New Dictionary(Of String, Integer)(StringComparer.OrdinalIgnoreCase)
            ' Inactive assignments are left out; INAKTIV counts as inactive only when it reads
            ' TRUE in any case.
            FBFillDataset(Tabellenname, FBDataAdapter_BPFelder, "",
                          "select USEDIDENTIFIERS from FELDZUWEISUNGEN where USEDIDENTIFIERS is not null and (INAKTIV is null or upper(INAKTIV) <> 'TRUE')", "", Nothing, Nothing)
            For Each Zeile As DataRow In FBDataset.Tables(Tabellenname).Rows
                ' USEDIDENTIFIERS is a comma list, and every occurrence adds one, so a name listed
                ' twice in a row counts 2.
                For Each Name As String In StringNOTDBNull(Zeile("USEDIDENTIFIERS"), "").Split(","c)
                    Name = Name.Trim
                    If Name = "" Then Continue For
                    Verwendet(Name) = If(Verwendet.ContainsKey(Name), Verwendet(Name), 0) + 1
                Next
            Next

            For Each FeldInfo As Object In Info.FieldInfos
                Dim Name As String = CStr(FeldInfo.Name)
                Dim Zeile As DataRow = Felder.NewRow
                Zeile("Feld") = Name
                Zeile("Typ") = FeldInfo.FieldType.ToString
                Zeile("Länge") = IntegerNotDBNull(FeldInfo.Size, 0)
                Zeile("Beschreibung") = StringNOTDBNull(FeldInfo.Info, "")
                Zeile("Index") = If(Indizes.ContainsKey(Name), Indizes(Name), "")
                Zeile("Einstellung") = If(Einstellungen.ContainsKey(Name), Einstellungen(Name), "")
                ' The key has the form "ARTIKEL.ARTNR"; the dictionary ignores case anyway.
                Dim Schluessel As String = Tabelle.ToUpper & "." & Name.ToUpper
                Zeile("in Formeln") = If(Verwendet.ContainsKey(Schluessel), Verwendet(Schluessel), 0)
                Felder.Rows.Add(Zeile)
            Next
            LblAnzahl.Text = Felder.Rows.Count.ToString & " Felder in der Tabelle " & Tabelle
            LblAnzahl.BackColor = Color.Transparent
        Catch ex As Exception
            LblAnzahl.Text = "Die Felder der Tabelle " & Tabelle & " können nicht gelesen werden: " & ex.Message
            LblAnzahl.BackColor = Color.LightPink
            Protokoll.WriteErrorEntry("büro+ Felder: " & LblAnzahl.Text)
        End Try
        ' Binding sits outside the Try so the grid always gets the new table, even when it is
        ' empty or partly filled.
        DGVBPFelder.DataSource = Felder
    End Sub

End Class
