' Lets the user pick which address selection field holds the shop manufacturer OXID, or shows that
' crypto IDs are used instead. Load fills the form fields from the APPPARAMETER store. Shown then
' reads the UseIDCrypto parameter, fills the combo with the address selection fields, reselects
' the stored one and lists manufacturers that have no articles. On closing, the chosen field is
' written into the OXID mapping rows of Feldzuweisungen, and the form fields are saved back.
Imports PureComponents.EntrySet
Public Class FrmEinstSyncHerstellerAllgemein

    ''' <summary>
    ''' Set in Shown from the program parameter and read again on closing, so the closing branch
    ''' matches what the form displayed.
    ''' </summary>
    Private UseIDCrypto As Boolean

    Private Sub FrmEinstSyncHerstellerAllgemein_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        Dim fSQLString As String : Dim fFehler As String

        ' With crypto IDs only the Feldzuweisung column is set; otherwise Feldzuweisung, Vorgabe
        ' and UsedIdentifiers all get the upper-cased text with quotes doubled, e.g. text "sel3"
        ' becomes 'ADRESSEN.SEL3'.
        If UseIDCrypto Then
            fSQLString = "Update Feldzuweisungen set " &
                                   " Feldzuweisung='CRYPTOID'" &
                                   " where Feldzuweisungen.Quelltabelle='HERSTELLER' and zieltabelle='oxmanufacturers' and Feldname='OXID';"
            fFehler = ""
            FBExecuteSQLNonQuery(fSQLString, Nothing, fFehler)
        Else
            fSQLString = "Update Feldzuweisungen set " &
                                " Feldzuweisung='ADRESSEN." & txtBPHSTADRSelFeld_WSHOPID.Text.ToUpper.Replace("'", "''") & "'" &
                                " where Feldzuweisungen.Quelltabelle='HERSTELLER' and zieltabelle='oxmanufacturers' and Feldname='OXID';"
            fFehler = ""
            FBExecuteSQLNonQuery(fSQLString, Nothing, fFehler)
            fSQLString = "Update Feldzuweisungen set " &
                                " Vorgabe='ADRESSEN." & txtBPHSTADRSelFeld_WSHOPID.Text.ToUpper.Replace("'", "''") & "'" &
                                " where Feldzuweisungen.Quelltabelle='HERSTELLER' and zieltabelle='oxmanufacturers' and Feldname='OXID';"
            fFehler = ""
            FBExecuteSQLNonQuery(fSQLString, Nothing, fFehler)
            fSQLString = "Update Feldzuweisungen set " &
                                " UsedIdentifiers='ADRESSEN." & txtBPHSTADRSelFeld_WSHOPID.Text.ToUpper.Replace("'", "''") & "'" &
                                " where Feldzuweisungen.Quelltabelle='HERSTELLER' and zieltabelle='oxmanufacturers' and Feldname='OXID';"
            fFehler = ""
            FBExecuteSQLNonQuery(fSQLString, Nothing, fFehler)

        End If
        ' Runs after the mapping updates in both branches, so the text box value is also kept
        ' among the stored parameters.
        Pure_Formularfelder_Schreiben(Me, "APPPARAMETER", Nothing, Nothing)

    End Sub

    Private Sub FrmEinstSyncHerstellerAllgemein_Load(sender As Object, e As EventArgs) Handles Me.Load
        Pure_Formularfelder_Laden(Me, "APPPARAMETER", Nothing, Nothing)
        Protokoll.WriteEntry("Modul: Einstellungen->Hersteller Allgemein wurde aufgerufen", 999)
    End Sub

    Private Sub FrmEinstSyncHerstellerAllgemein_Shown(sender As Object, e As EventArgs) Handles Me.Shown
        Dim fBPSelFeldText As String

        ' A DBNull parameter counts as False, which leads to the selection-field branch.
        UseIDCrypto = BooleanNotDBnull(FBGetProgrammParameter("UseIDCrypto", FBProgramParameterType.BOOLEAN, "APPPARAMETER", Nothing), False)


        ' Outside the IDE the text box is shrunk to zero size rather than removed, because closing
        ' code and Comboseleintragen still read its value.
        If IsIde() = False Then
            txtBPHSTADRSelFeld_WSHOPID.Size = New Size(0, 0)
        End If

        Me.ComboBPHSTADRSelFeld_WSHOPID.Items.Clear()
        If UseIDCrypto Then
            Me.ComboBPHSTADRSelFeld_WSHOPID.Enabled = False
            Me.lblBPHstAdrSelFeld_WSHOPID.Text = "Selektionsfeld des Herstellers, in dem die OXID steht - WIRD NICHT BENÖTIGT, da mit Crypto-ID gearbeitet wird."
            Me.ComboBPHSTADRSelFeld_WSHOPID.Text = "CRYPTOID"
        Else

            ' Each item reads "SEL<n> - info - type"; only the part before the first hyphen is
            ' stored in the text box.
            For Each _Value As DictionaryEntry In BPSelFeldAdressen
                BPSelFeld = _Value.Value

                fBPSelFeldText = "SEL" & BPSelFeld.SelNumber & " - " & BPSelFeld.Fieldinfo & " - " & BPSelFeld.Fieldtype.ToString
                Me.ComboBPHSTADRSelFeld_WSHOPID.Items.Add(fBPSelFeldText)
            Next

            ' Load runs before Shown, so the text box already holds the stored value that this
            ' matches against the items just added.
            Comboseleintragen()

        End If

        'Hersteller ohne Artikel ermitteln
        Dim fSQLString As String
        fSQLString = " SELECT "
        fSQLString &= "  `oxmanufacturers`.`OXSHORTDESC`,"
        fSQLString &= " `oxmanufacturers`.`OXID`"
        fSQLString &= " FROM"
        fSQLString &= " `oxmanufacturers`"
        ' The outer join with the IS NULL test keeps only manufacturers that no article refers to;
        ' grouping by OXID gives one row per manufacturer.
        fSQLString &= " LEFT OUTER JOIN `oxarticles` ON (`oxmanufacturers`.`OXID` = `oxarticles`.`OXMANUFACTURERID`)"
        fSQLString &= " WHERE"
        fSQLString &= " `oxarticles`.`OXARTNUM` IS NULL"
        fSQLString &= " GROUP BY"
        fSQLString &= " `oxmanufacturers`.`OXID`"

        MySQLFillDataset("manufacturer", 538, "", fSQLString, "")


        ' A missing result table and an empty one both produce the same message.
        If IsNothing(MySQLDataset.Tables("manufacturer")) Then
            Me.LblHersteller_ohne_Artikel_loeschen.Text = "Alle Hersteller haben jeweils mind. 1 Artikel zugewiesen."
            Exit Sub
        End If

        If MySQLDataset.Tables("manufacturer").Rows.Count = 0 Then
            Me.LblHersteller_ohne_Artikel_loeschen.Text = "Alle Hersteller haben jeweils mind. 1 Artikel zugewiesen."
            Exit Sub
        End If

        ' Meldung is overwritten here, then gets one short description per line.
        Meldung = "Folgende Hersteller haben keine Artikel zugewiesen und würden beim nächsten Abgleich gelöscht werden:" & vbCrLf

        For Each fdatlrow As DataRow In MySQLDataset.Tables("manufacturer").Rows
            Meldung &= fdatlrow("OXSHORTDESC").ToString & vbCrLf
        Next

        Me.LblHersteller_ohne_Artikel_loeschen.Text = Meldung

    End Sub

    Private Sub ComboBPHstAdrSelFeld_WSHOPID_SelectedIndexChanged(sender As Object, e As EventArgs) Handles ComboBPHSTADRSelFeld_WSHOPID.SelectedIndexChanged
        Me.txtBPHSTADRSelFeld_WSHOPID.Focus()
        ' Keeps the trimmed text before the first hyphen, so "SEL3 - Name - String" gives "SEL3".
        Me.txtBPHSTADRSelFeld_WSHOPID.Text = Trim(Strings.Left(Me.ComboBPHSTADRSelFeld_WSHOPID.Text, InStr(Me.ComboBPHSTADRSelFeld_WSHOPID.Text, "-", CompareMethod.Binary) - 1))
    End Sub

    Sub Comboseleintragen()
        Dim fSuchVonID As String : Dim fpos As Integer
        fSuchVonID = ""
        fpos = 0
        fSuchVonID = Trim(Me.txtBPHSTADRSelFeld_WSHOPID.Text)
        For fpos = 0 To Me.ComboBPHSTADRSelFeld_WSHOPID.Items.Count - 1
            ' Selects the first item whose prefix equals the trimmed text box value; with no match
            ' the selection stays unset. Setting SelectedIndex triggers the change handler, which
            ' writes the same prefix back.
            If Trim(Strings.Left(Me.ComboBPHSTADRSelFeld_WSHOPID.Items(fpos).ToString, InStr(Me.ComboBPHSTADRSelFeld_WSHOPID.Items(fpos).ToString, "-", CompareMethod.Binary) - 1)) = fSuchVonID Then
                Me.ComboBPHSTADRSelFeld_WSHOPID.SelectedIndex = fpos
                Exit For
            End If
        Next

    End Sub

End Class
