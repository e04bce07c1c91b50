''' <summary>
''' Edits the formulas for up to ten quantity-price tiers, each with a from-amount, to-amount,
''' absolute and percent box, and keeps every formula as a Feldzuweisungen row for oxprice2article
''' and the chosen price group. Shown fills the demo-article and price-group lists, hides locked
''' tiers and wires every TXTOX box to the shared handlers, then Felderladen loads group "0". A text
''' change in any TXTOX box runs SetVorschau, which writes AktuellesControl's formula back and
''' evaluates it into lblVorschautext, green on success and pink on failure. A one-second timer
''' delays the demo-article lookup that feeds those evaluations.
''' </summary>
Public Class FrmEinstSyncArtikStaffelpreise

    ''' <summary>
    ''' The price box focused last; SetVorschau and CmdLL_FX_Click act on it. Shown sets it to
    ''' txtOXAMOUNT0 until a TXTOX box gets focus.
    ''' </summary>
    Dim AktuellesControl As Control

    ''' <summary>
    ''' Stores three settings as APPPARAMETER program parameters. Shown reads back the transfer flag
    ''' and the demo article text; the price-group flag is not read there but set from the column
    ''' checks in Shown.
    ''' </summary>
    Private Sub FrmEinstSyncArtikelStaffelpreise_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles MyBase.FormClosing
        FBSetProgrammParameter("ArtikStaffelpreiseuebertragen", FBProgramParameterType.BOOLEAN, chkArtikStaffelpreiseuebertragen.Checked, "APPPARAMETER", Nothing)
        ' The full combo text such as "100 - Sample" is stored; Shown cuts it at the separator
        ' before matching items.
        FBSetProgrammParameter("BPVORSCHAUDEMOARTIKNR", FBProgramParameterType.STRING, ComboBPVorschauDemoArtikNr.Text, "APPPARAMETER", Nothing)
        FBSetProgrammParameter("ARTIKStaffelpreisMitPriceGroup",
                            FBProgramParameterType.BOOLEAN,
                            chkARTIKStaffelpreisMitPriceGroup.Checked,
                            "APPPARAMETER",
                            Nothing)
    End Sub

    Private Sub FrmEinstSyncArtikelStaffelpreise_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Protokoll.WriteEntry("Modul: Einstellungen->Artikel Staffelpreise wurde aufgerufen", 999)
    End Sub

    ''' <summary>
    ''' Handler added in Shown to the TXTOX boxes. It makes the focused box the only green one,
    ''' stores it in AktuellesControl and previews its formula, but unlike SetVorschau it writes
    ''' nothing to the database. CmdPrüfen and the autofill buttons rely on this handler running
    ''' when they move focus.
    ''' </summary>
    Private Sub PreisGotFocus(sender As Object, e As EventArgs)
        Dim ctl As TextBox = CType(sender, TextBox)

        If ctl.Name.ToUpper.StartsWith("TXTOX") = True Then

            Dim ct2 As Control

            For Each ct2 In AllControls(Me)
                If ct2.Name.ToUpper.StartsWith("TXTOX") = True Then
                    CType(ct2, TextBox).BackColor = Color.White
                End If
            Next

            ctl.BackColor = Color.LightGreen
            AktuellesControl = ctl

            ' An empty box clears the preview text but keeps the label's previous color, so
            ' CmdPrüfen counts empty boxes as passing.
            If ctl.Text <> "" Then
                Try
                    ' The ¶ marks in the result become line breaks; a failed evaluation only turns
                    ' the label pink and leaves the earlier preview text in place.
                    lblVorschautext.Text = Replacestr(CStr(LL.EvaluateExpression(ctl.Text, False)), "¶", vbCrLf)
                    lblVorschautext.BackColor = Color.LightGreen
                Catch ex As Exception
                    lblVorschautext.BackColor = Color.LightPink
                End Try
            Else
                lblVorschautext.Text = ""
            End If

        End If
    End Sub

    ''' <summary>
    ''' Loads the formulas of the group in ComboPriceGroup into the boxes. A group with no rows yet
    ''' is first seeded from group A: each A row is copied with Feldzuweisung, Vorgabe and
    ''' UsedIdentifiers empty and Pricegroup set to the selected group, then the select runs again.
    ''' Choosing B for the first time thus yields B rows whose empty formulas clear the matching
    ''' boxes. If group A has no rows either, nothing is inserted and the boxes keep their text.
    ''' </summary>
    Sub Felderladen()
        Dim fs As String
        Dim feldzuw As String

        fs = "Select Feldname,Feldzuweisung from Feldzuweisungen where ZielTABELLE='oxprice2article' and pricegroup='" & ComboPriceGroup.Text.Replace("'", "''") & "';"
        FBFillDataset("Feldzuweisungen_oxprice2article", FBDataAdapter_FELDZUWEISUNGEN_OXPRICE2ARTICLE, "", fs, "", Nothing, Nothing)

        Me.Cursor = Cursors.WaitCursor

        If FBDataset.Tables("Feldzuweisungen_oxprice2article").Rows.Count = 0 Then
            fs = "Select * from Feldzuweisungen where zieltabelle='oxprice2article' and pricegroup='A';"
            FBFillDataset("Feldzuweisungen_oxprice2article", FBDataAdapter_FELDZUWEISUNGEN_OXPRICE2ARTICLE, "", fs, "", Nothing, Nothing)
            If Not IsNothing(FBDataset.Tables("Feldzuweisungen_oxprice2article")) Then
                For Each r As DataRow In FBDataset.Tables("Feldzuweisungen_oxprice2article").Rows
                    ' One INSERT per group A row. Feldbeschreibung, Vorgabebez and PossibleValues
                    ' have single quotes doubled, while Feldlaenge, Protokollstufe and Invisible
                    ' go in unquoted as numbers.
                    fs = "INSERT INTO Feldzuweisungen (Feldname,Feldtyp,Feldbeschreibung,Quelltabelle,"
                    fs = fs & "Zieltabelle,Feldzuweisung,Vorgabe,Vorgabebez,Feldnoupdate,HTML,HTML_Schriftart,"
                    fs = fs & "Pflicht,UPORDOWN,SUBSHOP,INAKTIV,Feldlaenge,Gesperrt,UsedIdentifiers,"
                    fs = fs & "PossibleValues,Protokollstufe,History,Invisible,Pricegroup) values ("
                    fs = fs & "'" & r("Feldname").ToString & "',"
                    fs = fs & "'" & r("Feldtyp").ToString & "',"
                    fs = fs & "'" & r("Feldbeschreibung").ToString.Replace("'", "''") & "',"
                    fs = fs & "'" & r("Quelltabelle").ToString & "',"
                    fs = fs & "'" & r("Zieltabelle").ToString & "',"
                    fs = fs & "'" & "" & "',"
                    fs = fs & "'" & "" & "',"
                    fs = fs & "'" & r("Vorgabebez").ToString.Replace("'", "''") & "',"
                    fs = fs & "'" & r("Feldnoupdate").ToString & "',"
                    fs = fs & "'" & r("HTML").ToString & "',"
                    fs = fs & "'" & r("HTML_Schriftart").ToString & "',"
                    fs = fs & "'" & r("Pflicht").ToString & "',"
                    fs = fs & "'" & r("UPORDOWN").ToString & "',"
                    fs = fs & "'" & r("SUBSHOP").ToString & "',"
                    fs = fs & "'" & r("INAKTIV").ToString & "',"
                    fs = fs & r("Feldlaenge").ToString & ","
                    fs = fs & "'" & r("Gesperrt").ToString & "',"
                    fs = fs & "'" & "" & "',"
                    fs = fs & "'" & r("PossibleValues").ToString.Replace("'", "''") & "',"
                    fs = fs & r("Protokollstufe").ToString & ","
                    fs = fs & "'" & r("History").ToString & "',"
                    fs = fs & r("Invisible").ToString & ","
                    ' The copy takes the selected group, so the repeated select below finds the
                    ' new rows.
                    fs = fs & "'" & ComboPriceGroup.Text.Replace("'", "''") & "'"
                    fs = fs & ")"
                    FBExecuteSQLNonQuery(fs, Nothing, "")
                Next
            End If
            fs = "Select Feldname,Feldzuweisung from Feldzuweisungen where ZielTABELLE='oxprice2article' and pricegroup='" & ComboPriceGroup.Text.Replace("'", "''") & "';"
            FBFillDataset("Feldzuweisungen_oxprice2article", FBDataAdapter_FELDZUWEISUNGEN_OXPRICE2ARTICLE, "", fs, "", Nothing, Nothing)
        End If

        ' Feldname is compared case-sensitively against lower-case names. A box with no matching
        ' row keeps the text it had, so it is not cleared when the group changes. Each Text
        ' assignment fires PreisTextChanged, so SetVorschau writes AktuellesControl, if any, back
        ' under the group now selected in ComboPriceGroup.
        For Each r As DataRow In FBDataset.Tables("Feldzuweisungen_oxprice2article").Rows
            ' Exact equality keeps oxamount0 apart from oxamountto0, which a prefix test would mix
            ' up.
            If StringNOTDBNull(r("FELDNAME"), "") = "oxamount0" Then
                feldzuw = StringNOTDBNull(r("Feldzuweisung"), "")
                txtOXAMOUNT0.Text = feldzuw
            End If
            If StringNOTDBNull(r("FELDNAME"), "") = "oxamount1" Then
                feldzuw = StringNOTDBNull(r("Feldzuweisung"), "")
                txtOXAMOUNT1.Text = feldzuw
            End If
            If StringNOTDBNull(r("FELDNAME"), "") = "oxamount2" Then
                feldzuw = StringNOTDBNull(r("Feldzuweisung"), "")
                txtOXAMOUNT2.Text = feldzuw
            End If
            If StringNOTDBNull(r("FELDNAME"), "") = "oxamount3" Then
                feldzuw = StringNOTDBNull(r("Feldzuweisung"), "")
                txtOXAMOUNT3.Text = feldzuw
            End If
            If StringNOTDBNull(r("FELDNAME"), "") = "oxamount4" Then
                feldzuw = StringNOTDBNull(r("Feldzuweisung"), "")
                txtOXAMOUNT4.Text = feldzuw
            End If
            If StringNOTDBNull(r("FELDNAME"), "") = "oxamount5" Then
                feldzuw = StringNOTDBNull(r("Feldzuweisung"), "")
                txtOXAMOUNT5.Text = feldzuw
            End If
            If StringNOTDBNull(r("FELDNAME"), "") = "oxamount6" Then
                feldzuw = StringNOTDBNull(r("Feldzuweisung"), "")
                txtOXAMOUNT6.Text = feldzuw
            End If
            If StringNOTDBNull(r("FELDNAME"), "") = "oxamount7" Then
                feldzuw = StringNOTDBNull(r("Feldzuweisung"), "")
                txtOXAMOUNT7.Text = feldzuw
            End If
            If StringNOTDBNull(r("FELDNAME"), "") = "oxamount8" Then
                feldzuw = StringNOTDBNull(r("Feldzuweisung"), "")
                txtOXAMOUNT8.Text = feldzuw
            End If
            If StringNOTDBNull(r("FELDNAME"), "") = "oxamount9" Then
                feldzuw = StringNOTDBNull(r("Feldzuweisung"), "")
                txtOXAMOUNT9.Text = feldzuw
            End If

            If StringNOTDBNull(r("FELDNAME"), "") = "oxaddperc0" Then
                feldzuw = StringNOTDBNull(r("Feldzuweisung"), "")
                txtOXADDPERC0.Text = feldzuw
            End If
            If StringNOTDBNull(r("FELDNAME"), "") = "oxaddperc1" Then
                feldzuw = StringNOTDBNull(r("Feldzuweisung"), "")
                txtOXADDPERC1.Text = feldzuw
            End If
            If StringNOTDBNull(r("FELDNAME"), "") = "oxaddperc2" Then
                feldzuw = StringNOTDBNull(r("Feldzuweisung"), "")
                txtOXADDPERC2.Text = feldzuw
            End If
            If StringNOTDBNull(r("FELDNAME"), "") = "oxaddperc3" Then
                feldzuw = StringNOTDBNull(r("Feldzuweisung"), "")
                txtOXADDPERC3.Text = feldzuw
            End If
            If StringNOTDBNull(r("FELDNAME"), "") = "oxaddperc4" Then
                feldzuw = StringNOTDBNull(r("Feldzuweisung"), "")
                txtOXADDPERC4.Text = feldzuw
            End If
            If StringNOTDBNull(r("FELDNAME"), "") = "oxaddperc5" Then
                feldzuw = StringNOTDBNull(r("Feldzuweisung"), "")
                txtOXADDPERC5.Text = feldzuw
            End If
            If StringNOTDBNull(r("FELDNAME"), "") = "oxaddperc6" Then
                feldzuw = StringNOTDBNull(r("Feldzuweisung"), "")
                txtOXADDPERC6.Text = feldzuw
            End If
            If StringNOTDBNull(r("FELDNAME"), "") = "oxaddperc7" Then
                feldzuw = StringNOTDBNull(r("Feldzuweisung"), "")
                txtOXADDPERC7.Text = feldzuw
            End If
            If StringNOTDBNull(r("FELDNAME"), "") = "oxaddperc8" Then
                feldzuw = StringNOTDBNull(r("Feldzuweisung"), "")
                txtOXADDPERC8.Text = feldzuw
            End If
            If StringNOTDBNull(r("FELDNAME"), "") = "oxaddperc9" Then
                feldzuw = StringNOTDBNull(r("Feldzuweisung"), "")
                txtOXADDPERC9.Text = feldzuw
            End If

            If StringNOTDBNull(r("FELDNAME"), "") = "oxaddabs0" Then
                feldzuw = StringNOTDBNull(r("Feldzuweisung"), "")
                txtOXADDABS0.Text = feldzuw
            End If
            If StringNOTDBNull(r("FELDNAME"), "") = "oxaddabs1" Then
                feldzuw = StringNOTDBNull(r("Feldzuweisung"), "")
                txtOXADDABS1.Text = feldzuw
            End If
            If StringNOTDBNull(r("FELDNAME"), "") = "oxaddabs2" Then
                feldzuw = StringNOTDBNull(r("Feldzuweisung"), "")
                txtOXADDABS2.Text = feldzuw
            End If
            If StringNOTDBNull(r("FELDNAME"), "") = "oxaddabs3" Then
                feldzuw = StringNOTDBNull(r("Feldzuweisung"), "")
                txtOXADDABS3.Text = feldzuw
            End If
            If StringNOTDBNull(r("FELDNAME"), "") = "oxaddabs4" Then
                feldzuw = StringNOTDBNull(r("Feldzuweisung"), "")
                txtOXADDABS4.Text = feldzuw
            End If
            If StringNOTDBNull(r("FELDNAME"), "") = "oxaddabs5" Then
                feldzuw = StringNOTDBNull(r("Feldzuweisung"), "")
                txtOXADDABS5.Text = feldzuw
            End If
            If StringNOTDBNull(r("FELDNAME"), "") = "oxaddabs6" Then
                feldzuw = StringNOTDBNull(r("Feldzuweisung"), "")
                txtOXADDABS6.Text = feldzuw
            End If
            If StringNOTDBNull(r("FELDNAME"), "") = "oxaddabs7" Then
                feldzuw = StringNOTDBNull(r("Feldzuweisung"), "")
                txtOXADDABS7.Text = feldzuw
            End If
            If StringNOTDBNull(r("FELDNAME"), "") = "oxaddabs8" Then
                feldzuw = StringNOTDBNull(r("Feldzuweisung"), "")
                txtOXADDABS8.Text = feldzuw
            End If
            If StringNOTDBNull(r("FELDNAME"), "") = "oxaddabs9" Then
                feldzuw = StringNOTDBNull(r("Feldzuweisung"), "")
                txtOXADDABS9.Text = feldzuw
            End If

            If StringNOTDBNull(r("FELDNAME"), "") = "oxamountto0" Then
                feldzuw = StringNOTDBNull(r("Feldzuweisung"), "")
                txtOXAMOUNTTO0.Text = feldzuw
            End If
            If StringNOTDBNull(r("FELDNAME"), "") = "oxamountto1" Then
                feldzuw = StringNOTDBNull(r("Feldzuweisung"), "")
                txtOXAMOUNTTO1.Text = feldzuw
            End If
            If StringNOTDBNull(r("FELDNAME"), "") = "oxamountto2" Then
                feldzuw = StringNOTDBNull(r("Feldzuweisung"), "")
                txtOXAMOUNTTO2.Text = feldzuw
            End If
            If StringNOTDBNull(r("FELDNAME"), "") = "oxamountto3" Then
                feldzuw = StringNOTDBNull(r("Feldzuweisung"), "")
                txtOXAMOUNTTO3.Text = feldzuw
            End If
            If StringNOTDBNull(r("FELDNAME"), "") = "oxamountto4" Then
                feldzuw = StringNOTDBNull(r("Feldzuweisung"), "")
                txtOXAMOUNTTO4.Text = feldzuw
            End If
            If StringNOTDBNull(r("FELDNAME"), "") = "oxamountto5" Then
                feldzuw = StringNOTDBNull(r("Feldzuweisung"), "")
                txtOXAMOUNTTO5.Text = feldzuw
            End If
            If StringNOTDBNull(r("FELDNAME"), "") = "oxamountto6" Then
                feldzuw = StringNOTDBNull(r("Feldzuweisung"), "")
                txtOXAMOUNTTO6.Text = feldzuw
            End If
            If StringNOTDBNull(r("FELDNAME"), "") = "oxamountto7" Then
                feldzuw = StringNOTDBNull(r("Feldzuweisung"), "")
                txtOXAMOUNTTO7.Text = feldzuw
            End If
            If StringNOTDBNull(r("FELDNAME"), "") = "oxamountto8" Then
                feldzuw = StringNOTDBNull(r("Feldzuweisung"), "")
                txtOXAMOUNTTO8.Text = feldzuw
            End If
            If StringNOTDBNull(r("FELDNAME"), "") = "oxamountto9" Then
                feldzuw = StringNOTDBNull(r("Feldzuweisung"), "")
                txtOXAMOUNTTO9.Text = feldzuw
            End If
        Next

        Me.Cursor = Cursors.Default
    End Sub

    ''' <summary>
    ''' Runs after the form is visible. The price handlers are wired before Felderladen is called,
    ''' so its Text assignments already reach SetVorschau and AktuellesControl must be set by then.
    ''' </summary>
    Private Sub FrmEinstSyncArtikelStaffelpreise_Shown(sender As Object, e As EventArgs) Handles MyBase.Shown
        Dim Nummer As String = ""
        Dim i As Integer = 0
        Dim j As Integer = 0
        Dim s As String

        ' Cancelling any range makes the record count and the article walk below cover all
        ' articles in Nr order.
        If BPArtikel.IsRanged Then BPArtikel.CancelRange()
        BPArtikel.Indices("Nr").Select()
        BPArtikel.First()
        If BPArtikel.RecordCount = 0 Then
            Try
                If BPArtikel.RecordCount = 0 Then
                    MessageBox.Show("Bitte legen Sie im büro+ einen Artikel an - nur so können Sie die Funktionsweise richtig erkennen.")
                End If
            Catch ex As Exception

            End Try

        End If

        Nummer = StringNOTDBNull(FBGetProgrammParameter("BPVORSCHAUDEMOARTIKNR", FBProgramParameterType.STRING, "APPPARAMETER", Nothing), "").Trim
        If Nummer = "" Then
            'hier keine Nummer mehr eingetragen -> dann Sprung auf den ersten Eintrag
            Try
                ' Assigning index 0 to a combo with no items throws ArgumentOutOfRangeException;
                ' the empty Catch absorbs it.
                ComboBPVorschauDemoArtikNr.SelectedIndex = 0
            Catch ex As Exception

            End Try
        Else
            ' Keeps the part before the first " -" separator, so "100 - Sample" gives "100".
            If InStr(Nummer, " -") > 0 Then
                Nummer = Microsoft.VisualBasic.Left(Nummer, InStr(Nummer, " -") - 1)
                Nummer = Trim(Nummer)
            End If

            ' Picks the first item whose text begins with the number followed by " -"; with no
            ' match the selection is left as it was.
            For i = 0 To ComboBPVorschauDemoArtikNr.Items.Count - 1
                If ComboBPVorschauDemoArtikNr.Items(i).ToString.StartsWith(Nummer + " -") Then
                    ComboBPVorschauDemoArtikNr.SelectedIndex = i
                    Exit For
                End If
            Next
        End If

        ' Uses the checkbox's design-time state; loading the stored flag further down reruns this
        ' through CheckedChanged whenever the value changes.
        Staffelpreise_aktivieren()

        Meldung = "Hier legen Sie fest, ob Staffelpreise in den Shop übertragen werden sollen - und wenn ja, von welcher Preisgruppe die Werte kommen." & vbNewLine
        Meldung &= "Hinweis: Die Feldzuweisung für die erste Preisgruppe lautet: " & vbNewLine
        s = "Select Feldzuweisung from Feldzuweisungen where Feldname='OXPRICE' and ZielTabelle='oxarticles';"
        Meldung &= FBGetOneStringValue(s, "FEHLERFEHLERFEHLER", Nothing)
        lblHinweis.Text = Meldung

        'Die nicht freigeschalteten Staffelpreise verstecken:
        If BPAnzahl_Freigeschalteter_Rabattgruppen < 9 Then
            ' Hides every tier above the unlocked count. With 5 unlocked, i runs 6 to 9 and hides
            ' the boxes ending in those digits plus labels LBL6 to LBL9; CmdPrüfen skips hidden
            ' boxes and the autofill buttons cannot focus them.
            For i = BPAnzahl_Freigeschalteter_Rabattgruppen + 1 To 9
                For Each ctl In AllControls(Me) 'ctl=control, kann alles sein.
                    'Ausblendung der Felder in der Oberfläche:
                    If ctl.Name.EndsWith(i.ToString) And ctl.Name.ToUpper.StartsWith("TXTOX") Then
                        ctl.Visible = False
                    End If
                    If ctl.Name.ToUpper = "LBL" + i.ToString Then
                        ctl.Visible = False
                    End If
                Next
            Next i
        End If

        ComboBPVorschauDemoArtikNr.Items.Clear()

        If BPArtikel.IsRanged Then BPArtikel.CancelRange()
        BPArtikel.Indices("Nr").Select()
        BPArtikel.First()

        ' Lists at most the first ten articles in Nr order as "ArtNr - Suchbeg", the format the
        ' timer lookup splits at " - ".
        While Not BPArtikel.Eof And j < 10

            ComboBPVorschauDemoArtikNr.Items.Add(StringNOTDBNull(BPARTIKEL_ARTNR.Text, "") & " - " & StringNOTDBNull(BPArtikel.Fields("Suchbeg").Text, ""))

            j += 1
            BPArtikel.Next()
        End While

        'Hier dem Benutzer die zuletzt selektierte Demoartikelnummer anzeigen.
        Nummer = StringNOTDBNull(FBGetProgrammParameter("BPVORSCHAUDEMOARTIKNR", FBProgramParameterType.STRING, "APPPARAMETER", Nothing), "").Trim
        If Nummer <> "" Then
            ' A change of the combo text starts the one-second timer that loads this article for
            ' the preview.
            ComboBPVorschauDemoArtikNr.Text = Nummer
        ElseIf ComboBPVorschauDemoArtikNr.Items.Count > 0 Then
            ComboBPVorschauDemoArtikNr.SelectedIndex = 0
        End If

        ' Setting Checked raises CheckedChanged only when the value differs, which then reruns
        ' Staffelpreise_aktivieren.
        chkArtikStaffelpreiseuebertragen.Checked = CBool(FBGetProgrammParameter("ArtikStaffelpreiseuebertragen", FBProgramParameterType.BOOLEAN, "APPPARAMETER", Nothing))

        Dim ctl2 As Control

        ' Every control whose name starts with TXTOX gets the three price handlers, which treat it
        ' as a TextBox.
        For Each ctl2 In AllControls(Me)
            If ctl2.Name.ToUpper.StartsWith("TXTOX") = True Then
                AddHandler ctl2.GotFocus, AddressOf PreisGotFocus
                AddHandler ctl2.KeyDown, AddressOf PreisKeyDown
                AddHandler ctl2.TextChanged, AddressOf PreisTextChanged
            End If
            If ctl2.Name.ToUpper = "TXTOXAMOUNT0" Then
                AktuellesControl = ctl2
            End If

        Next

        Dim ConPG As Boolean = False

        ComboPriceGroup.Items.Clear()

        ' Group "0" is always offered, so the list is never empty and the MaxDropDownItems
        ' assignment below gets at least 1.
        ComboPriceGroup.Items.Add("0")

        ' Price groups are offered when oxprice2article has OXPRICEGROUP, or has netgroupid while
        ' the license flag StaffelpreiseKundengruppen is set.
        If MySQLFieldExists("OXPRICE2ARTICLE", "OXPRICEGROUP") Then
            ConPG = True
        End If
        If MySQLFieldExists("oxprice2article", "netgroupid") = True And CSProgrammLizenz.StaffelpreiseKundengruppen = True Then
            ConPG = True
        End If
        If ConPG Then
            chkARTIKStaffelpreisMitPriceGroup.Checked = True
            chkARTIKStaffelpreisMitPriceGroup.Text = "Staffelpreise mit Preisgruppen möglich"
            ComboPriceGroup.Enabled = True
            ' Each letter is added only when OXARTICLES has the matching column, so OXPRICEC adds
            ' C.
            If MySQLFieldExists("OXARTICLES", "OXPRICEA") Then ComboPriceGroup.Items.Add("A")
            If MySQLFieldExists("OXARTICLES", "OXPRICEB") Then ComboPriceGroup.Items.Add("B")
            If MySQLFieldExists("OXARTICLES", "OXPRICEC") Then ComboPriceGroup.Items.Add("C")
            If MySQLFieldExists("OXARTICLES", "OXPRICED") Then ComboPriceGroup.Items.Add("D")
            If MySQLFieldExists("OXARTICLES", "OXPRICEE") Then ComboPriceGroup.Items.Add("E")
            If MySQLFieldExists("OXARTICLES", "OXPRICEF") Then ComboPriceGroup.Items.Add("F")
            If MySQLFieldExists("OXARTICLES", "OXPRICEG") Then ComboPriceGroup.Items.Add("G")
            If MySQLFieldExists("OXARTICLES", "OXPRICEH") Then ComboPriceGroup.Items.Add("H")
            If MySQLFieldExists("OXARTICLES", "OXPRICEI") Then ComboPriceGroup.Items.Add("I")
            If MySQLFieldExists("OXARTICLES", "OXPRICEJ") Then ComboPriceGroup.Items.Add("J")
            If MySQLFieldExists("OXARTICLES", "OXPRICEK") Then ComboPriceGroup.Items.Add("K")
            If MySQLFieldExists("OXARTICLES", "OXPRICEL") Then ComboPriceGroup.Items.Add("L")
            If MySQLFieldExists("OXARTICLES", "OXPRICEM") Then ComboPriceGroup.Items.Add("M")
            If MySQLFieldExists("OXARTICLES", "OXPRICEN") Then ComboPriceGroup.Items.Add("N")
            If MySQLFieldExists("OXARTICLES", "OXPRICEO") Then ComboPriceGroup.Items.Add("O")
            If MySQLFieldExists("OXARTICLES", "OXPRICEP") Then ComboPriceGroup.Items.Add("P")
            If MySQLFieldExists("OXARTICLES", "OXPRICEQ") Then ComboPriceGroup.Items.Add("Q")
            If MySQLFieldExists("OXARTICLES", "OXPRICER") Then ComboPriceGroup.Items.Add("R")
            If MySQLFieldExists("OXARTICLES", "OXPRICES") Then ComboPriceGroup.Items.Add("S")
            If MySQLFieldExists("OXARTICLES", "OXPRICET") Then ComboPriceGroup.Items.Add("T")
            If MySQLFieldExists("OXARTICLES", "OXPRICEU") Then ComboPriceGroup.Items.Add("U")
            If MySQLFieldExists("OXARTICLES", "OXPRICEV") Then ComboPriceGroup.Items.Add("V")
            If MySQLFieldExists("OXARTICLES", "OXPRICEW") Then ComboPriceGroup.Items.Add("W")
            If MySQLFieldExists("OXARTICLES", "OXPRICEX") Then ComboPriceGroup.Items.Add("X")
            If MySQLFieldExists("OXARTICLES", "OXPRICEY") Then ComboPriceGroup.Items.Add("Y")
            If MySQLFieldExists("OXARTICLES", "OXPRICEZ") Then ComboPriceGroup.Items.Add("Z")
        Else
            ComboPriceGroup.Enabled = False
            chkARTIKStaffelpreisMitPriceGroup.Checked = False
            chkARTIKStaffelpreisMitPriceGroup.Text = "Staffelpreise mit Preisgruppen nicht möglich"
        End If

        ComboPriceGroup.Text = "0"
        ' Sizes the drop-down to show every group without scrolling.
        ComboPriceGroup.MaxDropDownItems = ComboPriceGroup.Items.Count

        Felderladen()

        ' Previews txtOXAMOUNT0 without touching the label color; an evaluation failure is ignored
        ' here.
        If txtOXAMOUNT0.Text <> "" Then
            Try
                lblVorschautext.Text = Replacestr(CStr(LL.EvaluateExpression(txtOXAMOUNT0.Text, False)), "¶", vbCrLf)
            Catch ex As Exception

            End Try
        Else
            lblVorschautext.Text = ""
        End If
        ' Focus fires PreisGotFocus, which marks txtOXAMOUNT0 before SetVorschau runs. When the
        ' boxes are disabled, focus fails and AktuellesControl stays txtOXAMOUNT0 from above.
        txtOXAMOUNT0.Focus()
        SetVorschau()

    End Sub 'frmEinstSyncArtikelStaffelpreise_Shown

    ''' <summary>
    ''' Each change restarts the 1000 ms timer, so typing 1, 0, 0 quickly leads to a single lookup
    ''' for "100" one second after the last key.
    ''' </summary>
    Private Sub ComboBPVorschauDemoArtikNr_TextChanged(sender As Object, e As EventArgs) Handles ComboBPVorschauDemoArtikNr.TextChanged
        Timer_VorschauDemoNr.Stop()
        Timer_VorschauDemoNr.Interval = 1000
        Timer_VorschauDemoNr.Start()
    End Sub

    ''' <summary>
    ''' Opens LlDlgEditLine for AktuellesControl with its text in s and the string built in
    ''' sExpression. The returned s replaces the box text, whose TextChanged already runs
    ''' SetVorschau; the explicit call covers an unchanged text, which raises no TextChanged.
    ''' AktuellesControl must have been set by Shown before this runs.
    ''' </summary>
    Private Sub CmdLL_FX_Click(sender As Object, e As EventArgs) Handles cmdLL_FX.Click
        Dim sExpression As String = ""
        Dim iType As combit.ListLabel19.LlFieldType = CType(&H8000000, combit.ListLabel19.LlFieldType)
        Dim s As String
        Dim b As Boolean = False

        'Funktion checken
        LL.Core.LlSetOption(combit.ListLabel19.LlOption.HelpAvailable, 0)
        LL.Core.LlSetOption(combit.ListLabel19.LlOption.SortVariables, 0)
        s = AktuellesControl.Text
        sExpression = ""

        ' TXTOXAMOUNTTO is tested first because those names also start with TXTOXAMOUNT, and the
        ' empty-string guards keep later tests from overwriting it. txtOXAMOUNTTO3 gives
        ' "Staffelpreis 3 Menge bis", txtOXAMOUNT3 gives "Staffelpreis 3 Menge ab".
        If AktuellesControl.Name.ToUpper.StartsWith("TXTOXAMOUNTTO") Then
            sExpression = "Staffelpreis " & Microsoft.VisualBasic.Right(AktuellesControl.Name, 1) & " Menge bis"
        End If

        If AktuellesControl.Name.ToUpper.StartsWith("TXTOXAMOUNT") And sExpression = "" Then
            sExpression = "Staffelpreis " & Microsoft.VisualBasic.Right(AktuellesControl.Name, 1) & " Menge ab"
        End If

        If AktuellesControl.Name.ToUpper.StartsWith("TXTOXADDABS") And sExpression = "" Then
            sExpression = "Staffelpreis " & Microsoft.VisualBasic.Right(AktuellesControl.Name, 1)
        End If

        If AktuellesControl.Name.ToUpper.StartsWith("TXTOXADDPERC") And sExpression = "" Then
            sExpression = "Staffelpreis " & Microsoft.VisualBasic.Right(AktuellesControl.Name, 1) & " in Prozent"
        End If

        LL.Fields.Clear()
        b = False
        Try
            LL.Core.LlDlgEditLine(Me.Handle, s, iType, sExpression, b)

            AktuellesControl.Text = s
            SetVorschau()
        Catch ex As Exception
            ' An exception from the dialog or the write-back is logged and shown; the box keeps
            ' the text it had at that point.
            Meldung = ex.Message
            Protokoll.WriteErrorEntry("CmdLL_FX_Click:" & Meldung)
            MessageBox.Show(Meldung)
        End Try

    End Sub

    ''' <summary>
    ''' Ctrl+A selects the whole formula. F2 opens FrmFeldlupe on a copy of the text and writes it
    ''' back only on OK, and through TextChanged that write also saves it.
    ''' </summary>
    Private Sub PreisKeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs)
        If e.Control And e.KeyCode = Keys.A Then
            CType(sender, TextBox).SelectAll()
        ElseIf e.KeyCode = Keys.F2 Then
            FrmFeldlupe.txtFeld.Text = CType(sender, TextBox).Text
            If FrmFeldlupe.ShowDialog = Windows.Forms.DialogResult.OK Then
                CType(sender, TextBox).Text = FrmFeldlupe.txtFeld.Text
            End If
            ' Disposing the default instance makes the next F2 access create a fresh form.
            FrmFeldlupe.Dispose()
        End If
    End Sub

    ''' <summary>
    ''' Saves AktuellesControl's formula and previews it. The field name is the box name without its
    ''' first three characters, lower-cased: txtOXADDABS4 gives oxaddabs4, the Feldname the UPDATE
    ''' matches together with the selected price group. UsedIdentifiers is filled from
    ''' LL_Get_UsedIdentifierslist on the same text. The label ends green or pink, as in
    ''' PreisGotFocus.
    ''' </summary>
    Sub SetVorschau()
        Dim feldname As String = ""
        Dim ausdruck As String = ""
        Dim zeichenfolge As String = ""

        If IsNothing(AktuellesControl) = False Then
            ' The type name must equal TextBox exactly, so a subclass of TextBox is neither saved
            ' nor previewed.
            If AktuellesControl.GetType().ToString = "System.Windows.Forms.TextBox" Then
                feldname = Mid(CType(AktuellesControl, TextBox).Name, 4).ToLower
                ausdruck = CType(AktuellesControl, TextBox).Text
                Try
                    zeichenfolge = LL_Get_UsedIdentifierslist(ausdruck)
                    If Not FBExecuteSQLNonQuery("update Feldzuweisungen set Feldzuweisung='" & Replacestr(ausdruck, "'", "''") _
                                         & "', UsedIdentifiers='" & zeichenfolge _
                                         & "' where Feldzuweisungen.feldname='" & feldname & "' and pricegroup='" & ComboPriceGroup.Text.Replace("'", "''") & "';", Nothing, Meldung) Then Throw New Exception(Meldung)
                Catch ex As Exception
                    ' A failed save is logged and reported; the preview below still runs.
                    Meldung = ex.Message
                    Protokoll.WriteErrorEntry("ArtikStaffelpreise SetVorschau: " & Meldung)
                    MessageBox.Show("Die Formel konnte nicht gespeichert werden: " & Meldung)
                End Try
                Try
                    lblVorschautext.Text = Replacestr(CStr(LL.EvaluateExpression(ausdruck, False)), "¶", vbCrLf)
                    lblVorschautext.BackColor = Color.LightGreen
                Catch ex As Exception
                    lblVorschautext.BackColor = Color.LightPink
                End Try
            End If
        End If
    End Sub

    ''' <summary>
    ''' Raised by every TXTOX box, but SetVorschau works on AktuellesControl, not on sender. Filling
    ''' many boxes in code therefore rewrites only the current box each time, which is why the
    ''' autofill buttons focus each box in turn.
    ''' </summary>
    Private Sub PreisTextChanged(sender As Object, e As EventArgs)
        SetVorschau()
    End Sub

    Private Sub ChkArtikStaffelpreiseuebertragen_CheckedChanged(sender As Object, e As EventArgs) Handles chkArtikStaffelpreiseuebertragen.CheckedChanged
        Staffelpreise_aktivieren()
    End Sub 'chkArtikStaffelpreiseuebertragen_CheckedChanged

    ''' <summary>
    ''' Enables the TXTOX boxes, the preview label and the formula button together with the transfer
    ''' checkbox.
    ''' </summary>
    Sub Staffelpreise_aktivieren()
        For Each ctl In AllControls(Me) 'ctl=control, kann alles sein.
            If ctl.Name.ToUpper.StartsWith("TXTOX") Then ctl.Enabled = chkArtikStaffelpreiseuebertragen.Checked
        Next
        lblVorschautext.Enabled = chkArtikStaffelpreiseuebertragen.Checked
        cmdLL_FX.Enabled = chkArtikStaffelpreiseuebertragen.Checked
    End Sub

    ''' <summary>
    ''' Shows an overlay: the description label, a combo of sales price groups and three buttons at
    ''' fixed positions. The combo lists 0 through BPAnzahl_freigeschalteter_Preise inclusive, so a
    ''' count of 3 yields 0, 1, 2 and 3, and it starts on 0.
    ''' </summary>
    Private Sub CmdVerkaufspreisgruppeAutofill_Click(sender As Object, e As EventArgs) Handles cmdVerkaufspreisgruppeAutofill.Click
        Dim position As Point = New Point

        lblVerkaufspreisgruppeBeschreibung.Left = 22
        lblVerkaufspreisgruppeBeschreibung.Top = 135
        lblVerkaufspreisgruppeBeschreibung.Height = 320
        lblVerkaufspreisgruppeBeschreibung.Width = 620
        lblVerkaufspreisgruppeBeschreibung.Visible = True
        lblVerkaufspreisgruppeBeschreibung.BringToFront()
        Meldung = "Hier haben Sie die Möglichkeit alle Felder mit optimalen Vorgabewerten von Allerex für dieses Formular zu füllen." & vbNewLine
        Meldung &= "Stellen Sie die Verkaufspreisgruppe in der Auswahlliste ein, deren Preise Sie im Shop sehen möchten." & vbNewLine
        Meldung &= "Eigene Einstellungen gehen dabei verloren."
        lblVerkaufspreisgruppeBeschreibung.Text = Meldung

        lblVerkaufspreisgruppe.Text = "VKGruppe"
        lblVerkaufspreisgruppe.Left = 110
        lblVerkaufspreisgruppe.Top = 200
        lblVerkaufspreisgruppe.Visible = True
        lblVerkaufspreisgruppe.BringToFront()

        ComboVerkaufspreisgruppe.Items.Clear()

        Dim i As Integer
        For i = 0 To BPAnzahl_freigeschalteter_Preise
            ComboVerkaufspreisgruppe.Items.Add(i.ToString)
        Next

        ComboVerkaufspreisgruppe.SelectedIndex = 0
        position.X = 50
        position.Y = 200
        ComboVerkaufspreisgruppe.Location = position
        ComboVerkaufspreisgruppe.Width = 50
        ComboVerkaufspreisgruppe.Visible = True
        ComboVerkaufspreisgruppe.BringToFront()

        cmdVKPreisgruppePREIS.Left = 50
        cmdVKPreisgruppePREIS.Top = 240
        cmdVKPreisgruppePREIS.Visible = True
        cmdVKPreisgruppePREIS.BringToFront()

        cmdVKPreisgruppeProzent.Left = 200
        cmdVKPreisgruppeProzent.Top = 240
        cmdVKPreisgruppeProzent.Visible = True
        cmdVKPreisgruppeProzent.BringToFront()

        cmdVKPreisgruppeAbbruch.Left = 350
        cmdVKPreisgruppeAbbruch.Top = 240
        cmdVKPreisgruppeAbbruch.Visible = True
        cmdVKPreisgruppeAbbruch.BringToFront()

    End Sub

    ''' <summary>
    ''' Hides the six overlay controls; both fill buttons end by clicking it.
    ''' </summary>
    Private Sub CmdVKPreisgruppeAbbruch_Click(sender As Object, e As EventArgs) Handles cmdVKPreisgruppeAbbruch.Click
        ComboVerkaufspreisgruppe.Visible = False
        lblVerkaufspreisgruppeBeschreibung.Visible = False
        cmdVKPreisgruppePREIS.Visible = False
        cmdVKPreisgruppeProzent.Visible = False
        cmdVKPreisgruppeAbbruch.Visible = False
        lblVerkaufspreisgruppe.Visible = False
    End Sub

    ''' <summary>
    ''' Fills the tiers from the chosen sales price group with absolute prices: with group 2,
    ''' txtOXADDABS0 becomes VAL(ARTIKEL.Vk2__Rab0__Pr), and every percent box becomes 0.
    ''' </summary>
    Private Sub CmdVKPreisgruppePREIS_Click(sender As Object, e As EventArgs) Handles cmdVKPreisgruppePREIS.Click
        Cursor.Current = Cursors.WaitCursor

        Set_Mengen_staffel()

        txtOXADDABS0.Text = "VAL(ARTIKEL.Vk" + ComboVerkaufspreisgruppe.Text + "__Rab0__Pr)"
        txtOXADDABS1.Text = "VAL(ARTIKEL.Vk" + ComboVerkaufspreisgruppe.Text + "__Rab1__Pr)"
        txtOXADDABS2.Text = "VAL(ARTIKEL.Vk" + ComboVerkaufspreisgruppe.Text + "__Rab2__Pr)"
        txtOXADDABS3.Text = "VAL(ARTIKEL.Vk" + ComboVerkaufspreisgruppe.Text + "__Rab3__Pr)"
        txtOXADDABS4.Text = "VAL(ARTIKEL.Vk" + ComboVerkaufspreisgruppe.Text + "__Rab4__Pr)"
        txtOXADDABS5.Text = "VAL(ARTIKEL.Vk" + ComboVerkaufspreisgruppe.Text + "__Rab5__Pr)"
        txtOXADDABS6.Text = "VAL(ARTIKEL.Vk" + ComboVerkaufspreisgruppe.Text + "__Rab6__Pr)"
        txtOXADDABS7.Text = "VAL(ARTIKEL.Vk" + ComboVerkaufspreisgruppe.Text + "__Rab7__Pr)"
        txtOXADDABS8.Text = "VAL(ARTIKEL.Vk" + ComboVerkaufspreisgruppe.Text + "__Rab8__Pr)"
        txtOXADDABS9.Text = "VAL(ARTIKEL.Vk" + ComboVerkaufspreisgruppe.Text + "__Rab9__Pr)"

        txtOXADDPERC0.Text = "0"
        txtOXADDPERC1.Text = "0"
        txtOXADDPERC2.Text = "0"
        txtOXADDPERC3.Text = "0"
        txtOXADDPERC4.Text = "0"
        txtOXADDPERC5.Text = "0"
        txtOXADDPERC6.Text = "0"
        txtOXADDPERC7.Text = "0"
        txtOXADDPERC8.Text = "0"
        txtOXADDPERC9.Text = "0"

        ' Focusing each box runs PreisGotFocus, which makes it AktuellesControl, so SetVorschau
        ' then saves that box. A hidden or disabled box cannot take focus, so SetVorschau saves
        ' the previous box again and the unfocusable one is not written.
        For Each ctl In AllControls(Me)
            If ctl.Name.ToUpper.StartsWith("TXTOX") Then
                ctl.Focus()
                SetVorschau()
            End If
        Next

        ' Closes the overlay through the cancel button's handler.
        cmdVKPreisgruppeAbbruch.PerformClick()

        Cursor.Current = Cursors.Default

    End Sub

    ''' <summary>
    ''' Same fill as the price variant, but the percent boxes get the Sz fields and every absolute
    ''' box becomes 0.
    ''' </summary>
    Private Sub CmdVKPreisgruppeProzent_Click(sender As Object, e As EventArgs) Handles cmdVKPreisgruppeProzent.Click
        Cursor.Current = Cursors.WaitCursor

        Set_Mengen_staffel()

        txtOXADDPERC0.Text = "VAL(ARTIKEL.Vk" + ComboVerkaufspreisgruppe.Text + "__Rab0__Sz)"
        txtOXADDPERC1.Text = "VAL(ARTIKEL.Vk" + ComboVerkaufspreisgruppe.Text + "__Rab1__Sz)"
        txtOXADDPERC2.Text = "VAL(ARTIKEL.Vk" + ComboVerkaufspreisgruppe.Text + "__Rab2__Sz)"
        txtOXADDPERC3.Text = "VAL(ARTIKEL.Vk" + ComboVerkaufspreisgruppe.Text + "__Rab3__Sz)"
        txtOXADDPERC4.Text = "VAL(ARTIKEL.Vk" + ComboVerkaufspreisgruppe.Text + "__Rab4__Sz)"
        txtOXADDPERC5.Text = "VAL(ARTIKEL.Vk" + ComboVerkaufspreisgruppe.Text + "__Rab5__Sz)"
        txtOXADDPERC6.Text = "VAL(ARTIKEL.Vk" + ComboVerkaufspreisgruppe.Text + "__Rab6__Sz)"
        txtOXADDPERC7.Text = "VAL(ARTIKEL.Vk" + ComboVerkaufspreisgruppe.Text + "__Rab7__Sz)"
        txtOXADDPERC8.Text = "VAL(ARTIKEL.Vk" + ComboVerkaufspreisgruppe.Text + "__Rab8__Sz)"
        txtOXADDPERC9.Text = "VAL(ARTIKEL.Vk" + ComboVerkaufspreisgruppe.Text + "__Rab9__Sz)"

        txtOXADDABS0.Text = "0"
        txtOXADDABS1.Text = "0"
        txtOXADDABS2.Text = "0"
        txtOXADDABS3.Text = "0"
        txtOXADDABS4.Text = "0"
        txtOXADDABS5.Text = "0"
        txtOXADDABS6.Text = "0"
        txtOXADDABS7.Text = "0"
        txtOXADDABS8.Text = "0"
        txtOXADDABS9.Text = "0"

        ' As in the price variant, focus moves through every box so SetVorschau writes each
        ' focusable one.
        For Each ctl In AllControls(Me)
            If ctl.Name.ToUpper.StartsWith("TXTOX") Then
                ctl.Focus()
                SetVorschau()
            End If
        Next

        cmdVKPreisgruppeAbbruch.PerformClick()

        Cursor.Current = Cursors.Default

    End Sub

    ''' <summary>
    ''' Writes the from- and to-amount formulas for all ten tiers from the group in
    ''' ComboVerkaufspreisgruppe. Tier n starts at the group's Rab n quantity and ends one below
    ''' tier n+1's start when that start is above 0, else at 99999999. Tier n+1 is referenced only
    ''' while more than n tiers are unlocked.
    ''' </summary>
    Sub Set_Mengen_staffel()

        txtOXAMOUNT0.Text = "VAL(ARTIKEL.Vk" + ComboVerkaufspreisgruppe.Text + "__Rab0__Mge)"
        txtOXAMOUNT1.Text = "VAL(ARTIKEL.Vk" + ComboVerkaufspreisgruppe.Text + "__Rab1__Mge)"
        txtOXAMOUNT2.Text = "VAL(ARTIKEL.Vk" + ComboVerkaufspreisgruppe.Text + "__Rab2__Mge)"
        txtOXAMOUNT3.Text = "VAL(ARTIKEL.Vk" + ComboVerkaufspreisgruppe.Text + "__Rab3__Mge)"
        txtOXAMOUNT4.Text = "VAL(ARTIKEL.Vk" + ComboVerkaufspreisgruppe.Text + "__Rab4__Mge)"
        txtOXAMOUNT5.Text = "VAL(ARTIKEL.Vk" + ComboVerkaufspreisgruppe.Text + "__Rab5__Mge)"
        txtOXAMOUNT6.Text = "VAL(ARTIKEL.Vk" + ComboVerkaufspreisgruppe.Text + "__Rab6__Mge)"
        txtOXAMOUNT7.Text = "VAL(ARTIKEL.Vk" + ComboVerkaufspreisgruppe.Text + "__Rab7__Mge)"
        txtOXAMOUNT8.Text = "VAL(ARTIKEL.Vk" + ComboVerkaufspreisgruppe.Text + "__Rab8__Mge)"
        txtOXAMOUNT9.Text = "VAL(ARTIKEL.Vk" + ComboVerkaufspreisgruppe.Text + "__Rab9__Mge)"

        If BPAnzahl_Freigeschalteter_Rabattgruppen > 0 Then
            ' With group 1 and a Rab1 quantity of 10, tier 0's to-amount evaluates to 9; with a
            ' Rab1 quantity of 0 it evaluates to 99999999.
            txtOXAMOUNTTO0.Text = "IF(VAL(ARTIKEL.Vk" + ComboVerkaufspreisgruppe.Text + "__Rab1__Mge)>0,VAL(ARTIKEL.Vk" + ComboVerkaufspreisgruppe.Text + "__Rab1__Mge)-1,99999999)"
        Else
            ' With no tiers unlocked, tier 0 is open-ended.
            txtOXAMOUNTTO0.Text = "99999999"
        End If

        If BPAnzahl_Freigeschalteter_Rabattgruppen > 1 Then
            txtOXAMOUNTTO1.Text = "IF(VAL(ARTIKEL.Vk" + ComboVerkaufspreisgruppe.Text + "__Rab2__Mge)>0,VAL(ARTIKEL.Vk" + ComboVerkaufspreisgruppe.Text + "__Rab2__Mge)-1,99999999)"
        Else
            txtOXAMOUNTTO1.Text = "99999999"
        End If

        If BPAnzahl_Freigeschalteter_Rabattgruppen > 2 Then
            txtOXAMOUNTTO2.Text = "IF(VAL(ARTIKEL.Vk" + ComboVerkaufspreisgruppe.Text + "__Rab3__Mge)>0,VAL(ARTIKEL.Vk" + ComboVerkaufspreisgruppe.Text + "__Rab3__Mge)-1,99999999)"
        Else
            txtOXAMOUNTTO2.Text = "99999999"
        End If

        If BPAnzahl_Freigeschalteter_Rabattgruppen > 3 Then
            txtOXAMOUNTTO3.Text = "IF(VAL(ARTIKEL.Vk" + ComboVerkaufspreisgruppe.Text + "__Rab4__Mge)>0,VAL(ARTIKEL.Vk" + ComboVerkaufspreisgruppe.Text + "__Rab4__Mge)-1,99999999)"
        Else
            txtOXAMOUNTTO3.Text = "99999999"
        End If

        If BPAnzahl_Freigeschalteter_Rabattgruppen > 4 Then
            txtOXAMOUNTTO4.Text = "IF(VAL(ARTIKEL.Vk" + ComboVerkaufspreisgruppe.Text + "__Rab5__Mge)>0,VAL(ARTIKEL.Vk" + ComboVerkaufspreisgruppe.Text + "__Rab5__Mge)-1,99999999)"
        Else
            txtOXAMOUNTTO4.Text = "99999999"
        End If

        If BPAnzahl_Freigeschalteter_Rabattgruppen > 5 Then
            txtOXAMOUNTTO5.Text = "IF(VAL(ARTIKEL.Vk" + ComboVerkaufspreisgruppe.Text + "__Rab6__Mge)>0,VAL(ARTIKEL.Vk" + ComboVerkaufspreisgruppe.Text + "__Rab6__Mge)-1,99999999)"
        Else
            txtOXAMOUNTTO5.Text = "99999999"
        End If

        If BPAnzahl_Freigeschalteter_Rabattgruppen > 6 Then
            txtOXAMOUNTTO6.Text = "IF(VAL(ARTIKEL.Vk" + ComboVerkaufspreisgruppe.Text + "__Rab7__Mge)>0,VAL(ARTIKEL.Vk" + ComboVerkaufspreisgruppe.Text + "__Rab7__Mge)-1,99999999)"
        Else
            txtOXAMOUNTTO6.Text = "99999999"
        End If

        If BPAnzahl_Freigeschalteter_Rabattgruppen > 7 Then
            txtOXAMOUNTTO7.Text = "IF(VAL(ARTIKEL.Vk" + ComboVerkaufspreisgruppe.Text + "__Rab8__Mge)>0,VAL(ARTIKEL.Vk" + ComboVerkaufspreisgruppe.Text + "__Rab8__Mge)-1,99999999)"
        Else
            txtOXAMOUNTTO7.Text = "99999999"
        End If

        If BPAnzahl_Freigeschalteter_Rabattgruppen > 8 Then
            txtOXAMOUNTTO8.Text = "IF(VAL(ARTIKEL.Vk" + ComboVerkaufspreisgruppe.Text + "__Rab9__Mge)>0,VAL(ARTIKEL.Vk" + ComboVerkaufspreisgruppe.Text + "__Rab9__Mge)-1,99999999)"
        Else
            txtOXAMOUNTTO8.Text = "99999999"
        End If

        'Die letzte Grenze ist keine Rabattgruppe! 
        txtOXAMOUNTTO9.Text = "99999999"

    End Sub

    ''' <summary>
    ''' Reloads the boxes for the newly selected group.
    ''' </summary>
    Private Sub ComboPriceGroup_SelectedIndexChanged(sender As Object, e As EventArgs) Handles ComboPriceGroup.SelectedIndexChanged
        Felderladen()
    End Sub

    ''' <summary>
    ''' Stopping first makes the lookup run once per restart of the timer.
    ''' </summary>
    Private Sub Timer_VorschauDemoNr_Tick(sender As Object, e As EventArgs) Handles Timer_VorschauDemoNr.Tick
        Timer_VorschauDemoNr.Stop()
        ComboOXVorschauDemoNr_Textchange()
    End Sub

    ''' <summary>
    ''' Finds the demo article in the combo, loads it and its tax-key row through
    ''' LL_GetVariables_From_BP, then previews. The number is the text before the first " - ", so
    ''' "100 - Sample" looks up 100 and plain "100" is used as is.
    ''' </summary>
    Sub ComboOXVorschauDemoNr_Textchange()
        Dim Nr As String = ""
        Dim isError As Boolean = False

        Nr = ComboBPVorschauDemoArtikNr.Text
        If InStr(Nr, " - ") > 0 Then Nr = Microsoft.VisualBasic.Left(Nr, InStr(Nr, " - ") - 1).Trim
        Nr = Trim(Nr)

        If BPArtikel.IsRanged Then BPArtikel.CancelRange()
        BPArtikel.First()
        BPArtikel.Indices("Nr").Select()
        ' The key value goes in through BPARTIKEL_ARTNR between SetKey and GotoKey on the Nr
        ' index.
        BPArtikel.SetKey()
        BPARTIKEL_ARTNR.AsString = Nr

        ' An unknown number turns combo and label pink, disables the formula button and returns
        ' before any variables load or SetVorschau runs.
        If Not BPArtikel.GotoKey Then
            lblVorschautext.Text = "<DER DEMO ARTIKEL KANN NICHT GEFUNDEN WERDEN - BITTE GÜLTIGE ARTNR EINTRAGEN>"
            Protokoll.WriteErrorEntry("DemoArtikel: *" + Nr + "* kann nicht gefunden werden.")
            ComboBPVorschauDemoArtikNr.BackColor = Color.LightPink
            lblVorschautext.BackColor = Color.LightPink
            cmdLL_FX.Enabled = False
            Exit Sub
        Else
            lblVorschautext.Text = ""
        End If
        LL_GetVariables_From_BP("ARTIKEL", "ARTIKEL", True, Nothing, False, CSProgrammLizenz.ModulGeschwindigkeit)
        'Die Werte: u_Ust aus Mandant_ust lesen und nach ll übertragen.
        isError = False
        If BPMandant_Ust.IsRanged Then BPMandant_Ust.CancelRange()
        BPMandant_Ust.Indices("NR").Select()
        BPMandant_Ust.SetKey()
        ' The article's tax key is read as text and converted with Val, so a non-numeric key
        ' becomes 0.
        BPMandant_Ust.Fields("StSchl").AsInteger = CInt(Val(StringNOTDBNull(BPARTIKEL_STSCHL.Text, "")))
        ' A missing tax-key row is logged and passed on as isError instead of stopping the
        ' preview.
        If Not BPMandant_Ust.GotoKey Then
            isError = True
            Protokoll.WriteErrorEntry("Zu dieser Artikelnummer wurde kein Steuerschlüssel gefunden. Wählen Sie einen Artikel aus, der einen Eintrag hat.")
        End If
        LL_GetVariables_From_BP("MANDANT_UST", "ARTIKEL_STSCHL_MANDANT_UST", False, Nothing, isError, CSProgrammLizenz.ModulGeschwindigkeit)

        ComboBPVorschauDemoArtikNr.BackColor = Color.LightGreen
        ' Re-enables the formula button that a failed lookup disabled, but only while the transfer
        ' checkbox is set.
        cmdLL_FX.Enabled = chkArtikStaffelpreiseuebertragen.Checked

        ' Saves and previews the current box against the newly loaded article.
        SetVorschau()
    End Sub

    ''' <summary>
    ''' Checks the visible from-amount, to-amount and absolute boxes by focusing each: the label is
    ''' set green, Select runs PreisGotFocus, and a pink label afterwards means the formula failed
    ''' to evaluate. Percent boxes are not checked, empty boxes leave the label green and pass, and
    ''' nothing is written to the database.
    ''' </summary>
    Private Sub CmdPrüfen_Click(sender As Object, e As EventArgs) Handles CmdPrüfen.Click
        Dim errmeldung As String = ""
        Dim nummer As String

        For Each ctl As Control In AllControls(Me)
            ' A name length of 12 fits txtOXAMOUNT0 to txtOXAMOUNT9 and excludes the 14-character
            ' txtOXAMOUNTTO names.
            If ctl.Name.ToUpper.StartsWith("TXTOXAMOUNT") And ctl.Name.Length = 12 And ctl.Visible Then 'nur von oxamount0-9
                nummer = Microsoft.VisualBasic.Right(ctl.Name, 1)
                lblVorschautext.BackColor = Color.LightGreen
                ctl.Select()
                If lblVorschautext.BackColor = Color.LightPink Then
                    errmeldung &= "ab Menge " & nummer & vbNewLine
                End If
            End If
            If ctl.Name.ToUpper.StartsWith("TXTOXAMOUNTTO") And ctl.Visible Then 'beinhaltet oxamountto0-9
                nummer = Microsoft.VisualBasic.Right(ctl.Name, 1)
                lblVorschautext.BackColor = Color.LightGreen
                ctl.Select()
                If lblVorschautext.BackColor = Color.LightPink Then
                    errmeldung &= "bis Menge " & nummer & vbNewLine
                End If
            End If
            If ctl.Name.ToUpper.StartsWith("TXTOXADDABS") And ctl.Visible Then
                nummer = Microsoft.VisualBasic.Right(ctl.Name, 1)
                lblVorschautext.BackColor = Color.LightGreen
                ctl.Select()
                If lblVorschautext.BackColor = Color.LightPink Then
                    errmeldung &= "Preis " & nummer & vbNewLine
                End If
            End If
        Next

        If errmeldung <> "" Then
            MessageBox.Show("Es gibt Fehler in folgenden Feldern: " & vbNewLine & errmeldung)
        Else
            MessageBox.Show("Keine Fehler gefunden.")
        End If

    End Sub
End Class
