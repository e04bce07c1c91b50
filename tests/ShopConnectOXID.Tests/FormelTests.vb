Imports System.Drawing
Imports System.Globalization
Imports combit.ListLabel19

' The formula engine (List & Label stand-in) on the program's own formulas, and the
' field-mapping rules around it (used identifiers, the variables a sync needs, inactive mappings).
Public Class FormelTests

    ''' <summary>
    ''' The defaults (Vorgabe) the program writes into FELDZUWEISUNGEN when the field list is
    ''' refreshed, evaluated over the demo record the mapping editor loads. Every default of the
    ''' mode must evaluate; the listed ones to the given values.
    ''' </summary>
    <Theory>
    <InlineData("VORGANGDOWNLOAD", "{Bestellung}", "BEZ=Shopbestellung vom: 14.12.2026 10:11:12 Bestellnummer: {Nr}|RELAND=276|LILAND=276|GSPKZ=False")>
    <InlineData("VORGANGPOSITIONDOWNLOAD", "{Position}", "PREIS=12.9|PRNT=12.06")>
    <InlineData("ARTIKELUPLOAD", "KB-500", "OXHIDDEN=0|OXSHOWCUSTOMAGREEMENT=1|OXMAPID=2|OXID=KB500-SHOP|OXDELIVERY=NULL")>
    Public Sub Vorgaben_des_Programms_ergeben_die_erwarteten_Werte(ByVal Modus As String, ByVal Demonummer As String, ByVal Erwartet As String)
        Shopdaten_anlegen()
        TestUmgebung.BP_vorbereiten()
        ' OXID of an article comes from its shop-ID selection field (page "Artikel Allgemein").
        Dim AltSelFeld As Object = FBGetProgrammParameter("BPARTSelFeld_WSHOPID", FBProgramParameterType.STRING, "APPPARAMETER", Nothing)
        Dim AltCrypto As Object = FBGetProgrammParameter("UseIDCrypto", FBProgramParameterType.BOOLEAN, "APPPARAMETER", Nothing)
        Dim AltFormeln = If(Modus = "ARTIKELUPLOAD", {"oxarticles", "oxartextends", "oxobject2seodata"}, {}).Select(Function(t) Zuweisungen_merken(t)).ToList()
        FBSetProgrammParameter("BPARTSelFeld_WSHOPID", FBProgramParameterType.STRING, "Sel1", "APPPARAMETER", Nothing)
        FBSetProgrammParameter("UseIDCrypto", FBProgramParameterType.BOOLEAN, False, "APPPARAMETER", Nothing)

        Dim Form As FrmEinstSync = Nothing
        Try
            Form = EinstSync_mit_Feldliste(CType([Enum].Parse(GetType(EinstFormluarAufrufName), Modus), EinstFormluarAufrufName))
            ' The demo article's shop ID (in the test's own copy of the büro+ data).
            BPArtikel.Indices("Nr").Select()
            BPArtikel.SetKey()
            BPArtikel.Fields("ArtNr").AsString = "KB-500"
            Assert.True(BPArtikel.GotoKey())
            BPArtikel.Edit()
            BPArtikel.Fields("Sel1").AsString = "KB500-SHOP"
            BPArtikel.Post()
            Vorschaunummer_setzen(Form, Demo(Demonummer))
            Assert.Equal(Color.LightGreen, Form.ComboVorschauDemoNr.BackColor)

            Dim Werte As New Dictionary(Of String, String)
            Dim Fehler As New List(Of String)
            Dim Tabelle As DataTable = FBDataset.Tables("FELDZUWEISUNGEN")
            For Each Zeile As DataRow In Tabelle.Rows
                Dim Vorgabe As String = StringNOTDBNull(Zeile("VORGABE"), "").Trim
                If Vorgabe = "" OrElse Vorgabe = "<MAGICBUTTON>" Then Continue For
                Try
                    Werte(CStr(Zeile("FELDNAME")).ToUpper) = Text(LL19.LL.EvaluateExpression(Vorgabe, True))
                Catch ex As ListLabelException
                    Fehler.Add(CStr(Zeile("FELDNAME")) & ": " & Vorgabe & " - " & ex.Message)
                End Try
            Next
            Assert.Empty(Fehler)
            For Each Paar As String In Erwartet.Replace("{Nr}", CStr(Bestellnummer)).Split("|"c)
                Dim Teile As String() = Paar.Split({"="c}, 2)
                Assert.True(Werte.ContainsKey(Teile(0)), "keine Vorgabe für " & Teile(0))
                Assert.Equal(Teile(1), Werte(Teile(0)))
            Next
        Finally
            If Not IsNothing(Form) Then Schliessen(Form)
            AltFormeln.ForEach(AddressOf Zuweisungen_zuruecksetzen)
            FBSetProgrammParameter("BPARTSelFeld_WSHOPID", FBProgramParameterType.STRING, If(AltSelFeld, ""), "APPPARAMETER", Nothing)
            FBSetProgrammParameter("UseIDCrypto", FBProgramParameterType.BOOLEAN, BooleanNotDBnull(AltCrypto, False), "APPPARAMETER", Nothing)
            Shopdaten_loeschen()
        End Try
    End Sub

    ''' <summary>
    ''' The rules the defaults and the "Magic" formulas rest on: NULL and dummy dates
    ''' (OXDELIVERY), a shop number text against a number, nested IF over several lines, texts
    ''' with "¶", names and functions in any case, and the fixed value lists of LL_Define_Fields
    ''' whose names hold characters a formula cannot (written as "_").
    ''' </summary>
    <Fact>
    Public Sub Formeln_der_Vorgaben_und_von_Magic_ueber_eigenen_Werten()
        TestUmgebung.BP_vorbereiten()
        Dim LL As ListLabel = LL19.LL
        LL.Variables.Clear()
        Dim Lieferung As String = "if(nullsafe(ARTIKEL_BESTELLEINGANG.LiefDat,'01.01.2200')='01.01.2200',null (),ARTIKEL_BESTELLEINGANG.LiefDat)"
        LL.Variables.Add("ARTIKEL_BESTELLEINGANG.LiefDat", New Date(2200, 1, 1))
        Assert.Null(LL.EvaluateExpression(Lieferung))
        LL.Variables.Add("ARTIKEL_BESTELLEINGANG.LiefDat", Nothing)
        Assert.Null(LL.EvaluateExpression(Lieferung))
        LL.Variables.Add("ARTIKEL_BESTELLEINGANG.LiefDat", New Date(2027, 3, 1))
        Assert.Equal(New Date(2027, 3, 1), LL.EvaluateExpression(Lieferung))

        ' A download row as the editor and the sync load it (AddFromDataRow: "table.column").
        Dim Bestellung As New DataTable("oxorder")
        Bestellung.Columns.Add("oxorder_OXBILLCOUNTRYID", GetType(String))
        Bestellung.Columns.Add("oxcountry_OXUNNUM3_RE", GetType(String))
        Bestellung.Columns.Add("oxcountry_OXUNNUM3_LI", GetType(String))
        Bestellung.Columns.Add("oxorder_OXTOTALORDERSUM", GetType(Decimal))
        Bestellung.Rows.Add("a7c40f6320aeb2ec2.72885259", "040", DBNull.Value, 49.9D)
        LL.Variables.AddFromDataRow(Bestellung.Rows(0))
        Assert.Equal(40.0, LL.EvaluateExpression("if(val(oxorder.oxcountry_OXUNNUM3_LI)<>0,val(oxorder.oxcountry_OXUNNUM3_LI),val(oxorder.oxcountry_OXUNNUM3_RE))"))
        Dim Magic As String = "IF(oxorder.oxorder_OXBILLCOUNTRYID='a7c40f631fc920687.20179984',276," & vbCrLf &
                              "IF(oxorder.oxorder_OXBILLCOUNTRYID='a7c40f6320aeb2ec2.72885259',40," & vbCrLf & "276" & vbCrLf & "))"
        Assert.Equal(40.0, LL.EvaluateExpression(Magic))
        Assert.Equal(False, LL.EvaluateExpression("if(OXORDER.oxorder_oxbillcountryid='x' or oxorder.oxorder_oxbillcountryid='y',true,false)"))
        Assert.Equal("49,90 EUR", LL.EvaluateExpression("StrSubst$(Str$(oxorder.oxorder_OXTOTALORDERSUM,0,2),'.',',') + ' EUR'"))
        Assert.Equal("Zeile 1¶Zeile 2", LL.EvaluateExpression("'Zeile 1' +¶'¶Zeile 2'"))
        Assert.Equal(True, LL.EvaluateExpression("if(contains(lower$('Cross-Selling'),""cross"")=true,true,false)"))
        Assert.Equal("", LL.EvaluateExpression("IF(NULLSAFE(oxorder.oxcountry_OXUNNUM3_LI)<>'','Land:' + oxorder.oxcountry_OXUNNUM3_LI + CHR$(13) + CHR$(10))"))

        ' Fixed values: the target field's list (LL_Define_Fields) replaces the previous one.
        LL_Define_Fields_LastField = ""
        LL_Define_Fields("VORGANG.ZAHLART", True)
        Assert.Equal(14.0, LL.EvaluateExpression("Zahlart:Über_Kreditkarte"))
        Assert.Equal(4.0, LL.EvaluateExpression("Zahlart:Über_DTA__Lastschrift___Überweisung___veraltet_"))
        LL_Define_Fields("VORGANG.VSDART", True)
        Assert.Equal(2.0, LL.EvaluateExpression("Versandart:Abholung"))
        Assert.Throws(Of ListLabelException)(Function() LL.EvaluateExpression("Zahlart:Bar"))
    End Sub

    <Fact>
    Public Sub Verwendete_Bezeichner_einer_Formel()
        Assert.Equal("ARTIKEL_BESTELLEINGANG.LIEFDAT", LL_Get_UsedIdentifierslist("if(nullsafe(ARTIKEL_BESTELLEINGANG.LiefDat,'01.01.2200')='01.01.2200',null (),ARTIKEL_BESTELLEINGANG.LiefDat)"))
        Assert.Equal("OXORDER.OXORDER_OXORDERDATE,OXORDER.OXORDER_OXORDERNR",
                     LL_Get_UsedIdentifierslist("'Shopbestellung vom: ' + locdate$(date(oxorder.oxorder_OXORDERDATE),""de-de"") + "" "" + loctime$(date(oxorder.oxorder_OXORDERDATE),""de-de"") + ' Bestellnummer: ' + str$(oxorder.oxorder_OXORDERNR,0,0)"))
        Assert.Equal("ARTIKEL.WSHOPKZ,ARTIKEL.VKPR", LL_Get_UsedIdentifierslist("not ARTIKEL.WShopKz and true or ARTIKEL.VkPr mod 2 = 1.5 // ARTIKEL.Kommentar" & vbCrLf & "/* ARTIKEL.Bez */"))
        Assert.Equal("OXORDER.OXORDER_OXDELTYPE,VERSANDART:DHL_PAKET,VERSANDART:ABHOLUNG",
                     LL_Get_UsedIdentifierslist("IF(oxorder.oxorder_OXDELTYPE='oxidstandard', Versandart:DHL_Paket ,¶Versandart:Abholung)"))
        Assert.Equal("", LL_Get_UsedIdentifierslist(""))
    End Sub

    ''' <summary>
    ''' The variables a sync loads (GetBenötigteZuweisungsVariablen) and a single mapping
    ''' (GetFeldzuweisung): inactive mappings count for nothing, the direction filters, the
    ''' upload condition of the base table is included, and a mapping without a stored list is
    ''' read from its formula.
    ''' </summary>
    <Fact>
    Public Sub Benoetigte_Variablen_und_Feldzuweisung_einer_Zieltabelle()
        TestUmgebung.Einstellungen_vorbereiten()
        Dim Tabelle As String = "s8t" & Lauf.ToString
        FB_Ausfuehren("delete from FELDZUWEISUNGEN where ZIELTABELLE=@p0 or FELDNAME=@p1", Tabelle, Tabelle & "basis_upload_bedingung")
        Try
            Zuweisung_anlegen(Tabelle, "FELD_A", "ARTIKEL.Bez", "ARTIKEL.BEZ", "UP", "False")
            Zuweisung_anlegen(Tabelle, "FELD_B", "ARTIKEL.ArtNr + WARENGRUPPEN.Bez", Nothing, "UP", "False")
            Zuweisung_anlegen(Tabelle, "FELD_INAKTIV", "ARTIKEL.Gew", "ARTIKEL.GEW", "UP", "True")
            Zuweisung_anlegen(Tabelle, "FELD_DOWN", "oxorder.oxorder_OXORDERNR", "OXORDER.OXORDER_OXORDERNR", "DOWN", "False")
            Zuweisung_anlegen("allgemein", Tabelle & "basis_upload_bedingung", "ARTIKEL.WShopKz", "ARTIKEL.WSHOPKZ", "UP", "False")

            Dim Tabellen As New HashSet(Of String)({Tabelle})
            Dim Vorhanden As New HashSet(Of String)({"ARTIKEL.ID"})
            Dim Variablen As HashSet(Of String) = GetBenötigteZuweisungsVariablen(Tabellen, Vorhanden, Tabelle.ToUpper & "BASIS", "UP", False, Nothing)
            Assert.Equal({"ARTIKEL.BEZ", "ARTIKEL.ID", "ARTIKEL.ARTNR", "ARTIKEL.WSHOPKZ", "WARENGRUPPEN.BEZ"}.OrderBy(Function(x) x), Variablen.OrderBy(Function(x) x))
            Assert.Same(Vorhanden, Variablen)
            Variablen = GetBenötigteZuweisungsVariablen(Tabellen, Nothing, "", "", False, Nothing)
            Assert.Contains("OXORDER.OXORDER_OXORDERNR", Variablen)
            Assert.DoesNotContain("ARTIKEL.WSHOPKZ", Variablen)

            Assert.Equal("ARTIKEL.Bez", GetFeldzuweisung(Tabelle.ToUpper, "feld_a", -100, Nothing))
            Assert.Equal("", GetFeldzuweisung(Tabelle, "FELD_INAKTIV", -100, Nothing))
            Assert.Equal("", GetFeldzuweisung(Tabelle, "GIBT_ES_NICHT", -100, Nothing))
        Finally
            FB_Ausfuehren("delete from FELDZUWEISUNGEN where ZIELTABELLE=@p0 or FELDNAME=@p1", Tabelle, Tabelle & "basis_upload_bedingung")
        End Try
    End Sub

    Private Sub Zuweisung_anlegen(ByVal Zieltabelle As String, ByVal Feldname As String, ByVal Formel As String, ByVal Bezeichner As String, ByVal Richtung As String, ByVal Inaktiv As String)
        FB_Ausfuehren("insert into FELDZUWEISUNGEN (ZIELTABELLE, FELDNAME, FELDZUWEISUNG, USEDIDENTIFIERS, UPORDOWN, INAKTIV) values (@p0, @p1, @p2, @p3, @p4, @p5)",
                      Zieltabelle, Feldname, Formel, Bezeichner, Richtung, Inaktiv)
    End Sub

    ''' <summary>A formula result as text: NULL, True/False, numbers and dates in a fixed form.</summary>
    Private Function Text(ByVal Wert As Object) As String
        If Wert Is Nothing Then Return "NULL"
        If TypeOf Wert Is Double Then Return DirectCast(Wert, Double).ToString("0.##########", CultureInfo.InvariantCulture)
        If TypeOf Wert Is Date Then Return DirectCast(Wert, Date).ToString("dd.MM.yyyy HH:mm:ss", CultureInfo.InvariantCulture)
        Return Wert.ToString
    End Function

End Class
