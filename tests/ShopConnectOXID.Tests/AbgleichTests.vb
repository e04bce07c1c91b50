Imports System.IO
Imports System.Xml.Linq
Imports FirebirdSql.Data.FirebirdClient
Imports MySql.Data.MySqlClient

' The sync jobs end to end through the sync window FrmAbgleich (and the prerequisites
' check), on the stand-ins: büro+ with its sample data, MariaDB as the shop (database oxid), the
' shop's FTP folder and PHP server of start.sh. The settings are those a user enters on the
' settings pages (selection fields, field lists read with "Feldliste aktualisieren", formulas),
' stored in a settings database made fresh from the schema.

''' <summary>The settings database of AbgleichTests: made from the schema, set up as a user sets up the settings pages.</summary>
Public Class AbgleichUmgebung
    Implements IDisposable

    ''' <summary>
    ''' The settings database for the whole fixture; it is made when the fixture is built and
    ''' disposed in Dispose, after the script folder is removed.
    ''' </summary>
    Public ReadOnly Datenbank As EinstellungenDatenbank
    ''' <summary>
    ''' "abgl" plus the first 16 hex digits of a new GUID gives a 20-character name that differs
    ''' between runs. It names the crypto folder on the shop server and the cache file of the upload
    ''' test, so leftovers from an earlier run never collide with this one.
    ''' </summary>
    Public ReadOnly Krypto As String = "abgl" & Guid.NewGuid().ToString("N").Substring(0, 16)
    ''' <summary>
    ''' When SCO_SHOPROOT is not set, the variable reads as Nothing and the two-argument If falls
    ''' back to the fixed path. A variable set to an empty string is used as it stands.
    ''' </summary>
    Public Shared ReadOnly ShopOrdner As String = If(Environment.GetEnvironmentVariable("SCO_SHOPROOT"), "/var/lib/shopconnectoxid/shop")

    ''' <summary>
    ''' The order of steps matters. The settings database must exist before any parameter is
    ''' written, and the shop connection must be set before the field lists of the shop tables are
    ''' read. Formulas can only be written after their field lists exist, because Formel updates
    ''' rows and fails when none matches.
    ''' </summary>
    Public Sub New()
        Datenbank = New EinstellungenDatenbank()
        ' Writes the MySQL parameters into the new settings database, checks the connection, and
        ' creates the shopconnect table in the shop if it is missing.
        AbgleichTests.MySQL_verbinden()

        ' "Datenbankzugriff -> FTP Server" and the PHP script the page uploads into the crypto folder.
        Param("Shopadresse", "http://127.0.0.1:8088")
        Param("FTPHostname", "127.0.0.1")
        Param("FTPUserID", "shop")
        ' The password goes through FBSetProgrammParameter with the PASSWORD type; Param would
        ' always store it as STRING.
        FBSetProgrammParameter("FTPPassword", FBProgramParameterType.PASSWORD, "shop", "APPPARAMETER", Nothing)
        Param("FTPPort", "2121")
        Param("FTPRootfolder", "")
        Param("FTPSSL", "ohne")
        Param("FTPProtocol", "FTP")
        ' The crypto folder gets the per-run name, so the folder made below and the one the
        ' program addresses over FTP are the same.
        Param("FTPCryptoFolder", Krypto)
        Schalter("FTPPassiv", True)
        Schalter("FTPShowStatus", False)
        Schalter("FTPUseQueue", False)
        ' With one connect attempt and a one-second wait, a failing FTP connection ends quickly
        ' instead of retrying at length.
        Zahl("FTPRetryConnectAttempt", 1)
        Zahl("FTPRetryConnectWaitTimeInSeconds", 1)
        ' The constructor asserts the result of the FTP queue table check, so a failing check
        ' stops the fixture before any test runs.
        Assert.True(FTPBPQueueCheckTable())
        ' Builds the script folder as <shop root>/allerex/shopconnect/<crypto name>, the same path
        ' Dispose deletes later.
        Dim Skriptordner As String = Path.Combine(ShopOrdner, "allerex", "shopconnect", Krypto)
        Directory.CreateDirectory(Skriptordner)
        ' Copies the PHP script from the repository's src/PHPSkripte into that folder; overwrite
        ' is True, so an existing copy does not throw.
        File.Copy(Path.Combine(TestUmgebung.Repo_Ordner(), "src", "PHPSkripte", "delete.tmp4.php"), Path.Combine(Skriptordner, "delete.tmp4.php"), True)

        ' The "Allgemein" pages of Artikel, Kategorien, Hersteller, Adresse and Vorgang.
        Param("BPARTSelFeld_WSHOPID", "SEL1")
        Param("BPARTKATSelFeld_WSHOPID", "SEL1")
        Param("BPHSTADRSelFeld_WSHOPID", "SEL1")
        ' Invoice contacts keep their shop ID in SEL1 and delivery contacts in SEL2. The upload
        ' test reads a contact's shop ID back from Sel1.
        Param("BPAnspSelFeld_RE", "SEL1")
        Param("BPAnspSelFeld_LI", "SEL2")
        Param("BPVPOSelFeld_WSHOPID", "SEL1")
        Schalter("UseIDCrypto", False)
        Param("OXBASISSHOPID", "1")
        Param("ADRUPLOADVORGABE", "ALWAYS")
        ' New addresses fetched from the shop are numbered from 20000. The download test expects
        ' its first customer to get exactly 20000.
        Param("BPAdrNR_Neu_ab", "20000")
        ' With this switch on, the upload deletes shop manufacturers that have no articles, which
        ' the upload test checks with a manufacturer it inserts.
        Schalter("Hersteller_ohne_Artikel_loeschen", True)
        Schalter("VorgangBuchen", True)
        ' Zero days here, so the download does not limit which past documents it checks.
        Zahl("VorgangEinlesenTagePrüfen", 0)
        ' "Vorgang -> Versand" (archived delivery notes) and "Automatik".
        Schalter("Versandstatus_uebermitteln", True)
        ' Archived documents of type 3 count as delivery notes for the shipping status. The
        ' download test appends an archive record with Art = 3.
        Zahl("VersandVorgangartArchiv", 3)
        ' Intervals of one minute. The time-automation test expects the next slot to be one minute
        ' after the tick that started the upload.
        Zahl("IntervallArtikelabgleich", 1)
        Zahl("IntervallBestellungabgleich", 1)
        Zahl("IntervallDBSyncTage", 1)
        ' The old page "Adresse -> VK Preise" (read-only now): the price groups go without a group.
        For i As Integer = 0 To 3
            Param("AdrVKPreisgruppe" & i.ToString, "ohne")
        Next
        ' "Vorgang -> Sondernummer": the shipping costs as an extra position.
        Param("SONDERARTNR1", """VERSAND""")
        Param("SONDERARTMENGE1", "1")
        Param("SONDERARTPREIS1", "oxorder.oxorder_OXDELCOST")
        ' The parameter cache is cleared here, so the field-list steps below read the parameters
        ' just written and not cached values.
        FBHashProgrammParameter.Clear()

        ' "Feldliste aktualisieren" on the mapping pages, then the formulas a user enters there.
        Assert.True(Feldzuweisungsliste_OX_aktualisieren("ARTIKEL", New List(Of String) From {"oxarticles", "oxartextends"}))
        Assert.True(Feldzuweisungsliste_OX_aktualisieren("ARTIKELKATEGORIEN", New List(Of String) From {"oxcategories"}))
        Assert.True(Feldzuweisungsliste_OX_aktualisieren("HERSTELLER", New List(Of String) From {"oxmanufacturers"}))
        Assert.True(Feldzuweisungsliste_OX_aktualisieren("ADRESSEN", New List(Of String) From {"oxuser", "oxaddress"}))
        ' Reads the shop's user groups for ADRESSEN. The group row switched on further down
        ' (SCOADRGRP_Kunde) belongs to what this step produces.
        OxGroups_Einlesen("ADRESSEN")
        ' The büro+ side field lists for addresses, their invoice and delivery entries and
        ' contacts, including the OHNEKK variants. The download formulas below write into these
        ' targets.
        Assert.True(Feldzuweisungsliste_BP_aktualisieren(New List(Of String) From {"ADRESSE", "ANSCHRIFT_RE", "ANSCHRIFT_LI", "ANSPRECHPARTNER_RE", "ANSPRECHPARTNER_LI", "ANSPRECHPARTNER_RE_OHNEKK", "ANSPRECHPARTNER_LI_OHNEKK"}))
        Assert.True(Feldzuweisungsliste_BP_aktualisieren(New List(Of String) From {"VORGANG"}))
        Assert.True(Feldzuweisungsliste_BP_aktualisieren(New List(Of String) From {"VORGANGPOSITION"}))
        ' The settings page is created only to run its default adjustment for each listed table;
        ' Using disposes the form afterwards.
        Using Seite As New FrmEinstSync
            For Each Tabelle As String In {"ARTIKEL", "ARTIKELKATEGORIEN", "HERSTELLER", "VORGANG", "VORGANGPOSITION"}
                Seite.Feldliste_Vorgaben_Anpassen(Tabelle)
            Next
        End Using

        ' From here on, each Formel call asserts that at least one field row was updated. A target
        ' field missing from the field lists above fails with the table and field name as its
        ' message.
        Formel("oxarticles", "OXTITLE", "ARTIKEL.Bez")
        Formel("oxarticles", "OXPRICE", "ARTIKEL.VkPr")
        Formel("oxarticles", "OXACTIVE", "1")
        Formel("oxarticles", "OXSHOPID", "1")
        Formel("oxarticles", "OXEAN", "ARTIKEL.EAN")
        ' The manufacturer ID of an article comes from the manufacturer address number; the upload
        ' test expects it to match the manufacturer's shop ID.
        Formel("oxarticles", "OXMANUFACTURERID", "ARTIKEL.HstAdrNr")
        ' The picture column joins the picture field with the article number. The upload test
        ' expects km-200.png for KM-200 after a direct FTP upload.
        Formel("oxarticles", "OXPIC1", "ARTIKEL.Bild + ARTIKEL.ArtNr")
        Formel("oxartextends", "OXLONGDESC", "ARTIKEL.LBez")
        Formel("oxcategories", "OXTITLE", "ARTIKELKATEGORIEN.Bez")
        Formel("oxcategories", "OXACTIVE", "1")
        Formel("oxcategories", "OXSHOPID", "1")
        ' The manufacturer's shop OXID is taken from the address selection field, where the
        ' program keeps the shop ID of a büro+ address.
        Formel("oxmanufacturers", "OXID", "ADRESSEN.Sel1")
        Formel("oxmanufacturers", "OXTITLE", "ADRESSEN_RE_ANSCHRIFT.Na1")
        Formel("oxmanufacturers", "OXACTIVE", "1")
        Formel("oxmanufacturers", "OXSHOPID", "1")
        Formel("oxuser", "OXUSERNAME", "ADRESSEN_RE_ANSCHRIFT_ASP.EMail1")
        Formel("oxuser", "OXFNAME", "ADRESSEN_RE_ANSCHRIFT_ASP.VNa")
        Formel("oxuser", "OXLNAME", "ADRESSEN_RE_ANSCHRIFT_ASP.NNa")
        Formel("oxuser", "OXSTREET", "ADRESSEN_RE_ANSCHRIFT.Str")
        Formel("oxuser", "OXZIP", "ADRESSEN_RE_ANSCHRIFT.PLZ")
        Formel("oxuser", "OXCITY", "ADRESSEN_RE_ANSCHRIFT.Ort")
        Formel("oxuser", "OXACTIVE", "1")
        Formel("oxuser", "OXSHOPID", "1")
        ' Three quotes inside a VB string produce one quote character, so the formula is the
        ' string literal user; the same pattern gives literals elsewhere in this constructor.
        Formel("oxuser", "OXRIGHTS", """user""")
        Formel("oxaddress", "OXLNAME", "ADRESSEN_LI_ANSCHRIFT.Na1")
        Formel("oxaddress", "OXSTREET", "ADRESSEN_LI_ANSCHRIFT.Str")
        ' The customer group row is switched on with a plain true and no used identifiers, written
        ' straight to the table instead of going through Formel. The upload test expects a contact
        ' to land in the group oxidcustomer.
        FB_Ausfuehren("update FELDZUWEISUNGEN set FELDZUWEISUNG='true', INAKTIV='False' where ZIELTABELLE='OXGROUPSADR' and FELDNAME='SCOADRGRP_Kunde'")
        ' Articles: tiered price, attribute, cross-selling, accessories, documents and links.
        ' "Artikel -> Staffelpreise": the shop has no price groups, so the page works on group 0.
        Dim Staffelpreise As New FrmEinstSyncArtikStaffelpreise
        ' The page is shown inside Ja_sagen, so any message box it raises while loading is
        ' answered with Yes. It waits 300 ms and closes again, which leaves the page's own setup
        ' for group 0 in the settings.
        AbgleichTests.Ja_sagen(Sub()
                                   Staffelpreise.Show()
                                   Warten(300)
                                   Staffelpreise.Close()
                               End Sub)
        Staffelpreise.Dispose()
        ' Switches on the transfer of tiered prices that the upload test checks in
        ' oxprice2article.
        Schalter("ArtikStaffelpreiseuebertragen", True)
        ' Name before the colon, value after it. For KM-200 this gives the attribute ABGL-Farbe
        ' with its search term; the upload test expects KAFFEEMUEHLE, and Shop_aufraeumen deletes
        ' the ABGL-Farbe attribute again.
        Formel("oxobject2attribute", "artikattributeuebernehmen", """ABGL-Farbe:"" + ARTIKEL.Suchbeg")
        ' True when the group name contains "cross" in any case. For example, "Cross-Selling"
        ' lowered contains it and gives true, while "Zubehör" gives false.
        Formel("oxobject2article", "artikreferenzuebernehmen", "if(contains(lower$(ARTIKELZUSAETZE.GrpBez),""cross"")=true,true,false)")
        ' The accessory row is inserted instead of updated, with its used identifiers given
        ' directly. Its formula is the negation of the cross-selling rule, so each
        ' additional-article entry goes to exactly one of the two shop tables.
        FB_Ausfuehren("insert into FELDZUWEISUNGEN (FELDNAME, FELDTYP, QUELLTABELLE, ZIELTABELLE, UPORDOWN, FELDZUWEISUNG, USEDIDENTIFIERS) values ('artikzubehoeruebernehmen', 'BOOLEAN', 'ARTIKELZUSAETZE', 'oxaccessoire2article', 'UP', @P0, 'ARTIKELZUSAETZE.GrpBez')",
                      "if(contains(lower$(ARTIKELZUSAETZE.GrpBez),""cross"")=true,false,true)")
        ' A document is transferred only when its shop flag is set. Its URL is name, dot and
        ' extension, e.g. bedienungsanleitung.txt as the upload test expects.
        Formel("oxmediaurls", "artikdokumentuebernehmen", "DOKUMENTE.WShopKz")
        Formel("oxmediaurls", "OXURL", "DOKUMENTE.Na + ""."" + DOKUMENTE.Ext")
        Formel("oxmediaurls", "OXDESC", "DOKUMENTE.Na")
        ' The link formula is a comparison, so only KM-210 gets the fixed video link and its
        ' description.
        Formel("oxmediaurls", "artiklinkuebernehmen", "ARTIKEL.ArtNr = ""KM-210""")
        Formel("oxmediaurls", "OXURLLINK", """https://video.example.org/km-210""")
        Formel("oxmediaurls", "OXDESCLINK", """Video""")
        ' Download: shop customers (with a customer account), orders and their positions.
        Formel("ADRESSE", "SUCHBEG", "upper$(oxuser.oxuser_OXLNAME_RE)")
        For Each Ziel As String In {"ANSCHRIFT_RE", "ANSCHRIFT_LI"}
            ' The same formulas fill the invoice and the delivery entry. The name is first name,
            ' space, last name, and the street is street, space, number; the download test expects
            ' "Klaus Kunde" and "Gartenweg 7".
            Formel(Ziel, "NA1", "oxuser.oxuser_OXFNAME_RE + "" "" + oxuser.oxuser_OXLNAME_RE")
            Formel(Ziel, "STR", "oxuser.oxuser_OXSTREET_RE + "" "" + oxuser.oxuser_OXSTREETNR_RE")
            Formel(Ziel, "PLZ", "oxuser.oxuser_OXZIP_RE")
            Formel(Ziel, "ORT", "oxuser.oxuser_OXCITY_RE")
            ' The country is the constant 49 for every downloaded entry.
            Formel(Ziel, "LAND", "49")
        Next
        Formel("ANSCHRIFT_RE", "EMAIL1", "oxuser.oxuser_OXUSERNAME_RE")
        For Each Ziel As String In {"ANSPRECHPARTNER_RE", "ANSPRECHPARTNER_LI"}
            Formel(Ziel, "VNA", "oxuser.oxuser_OXFNAME_RE")
            Formel(Ziel, "NNA", "oxuser.oxuser_OXLNAME_RE")
        Next
        Formel("ANSPRECHPARTNER_RE", "EMAIL1", "oxuser.oxuser_OXUSERNAME_RE")
        ' Downloaded orders become documents of type 2 dated with the order date. The download
        ' test expects Art 2 on the booked document.
        Formel("VORGANG", "ART", "2")
        Formel("VORGANG", "DAT", "date(oxorder.oxorder_OXORDERDATE)")
        ' The document keeps the shop order OXID. The download test finds it under "SCO:" followed
        ' by that ID.
        Formel("VORGANG", "WSHOPID", "oxorder.oxorder_OXID")
        Formel("VORGANGPOSITION", "ARTNR", "oxorderarticles.oxorderarticles_OXARTNUM")
        Formel("VORGANGPOSITION", "BEZ", "oxorderarticles.oxorderarticles_OXTITLE")
        Formel("VORGANGPOSITION", "MGE", "oxorderarticles.oxorderarticles_OXAMOUNT")
        ' The position price is the shop's OXBPRICE; for the sample order this gives 89.9 for
        ' KM-200 and 12.9 for KB-500.
        Formel("VORGANGPOSITION", "PREIS", "oxorderarticles.oxorderarticles_OXBPRICE")

        ' "Vorgang -> Bestellstatus": the folders read from the shop and one rule - a booked order
        ' confirmation puts the order into ORDERFOLDER_FINISHED, checked never again.
        FB_Ausfuehren("insert into ABLAUFBESTELLSTATUS (SHOPSTATUS, POS, CHECKNEVERAGAIN, INAKTIV, ISTSTORNO, VVART, VERLEDIGTKZ, VGEBUCHTKZ, VVARTOR, VERLEDIGTKZOR, VGEBUCHTKZOR, VAVART, VAERLEDIGTKZ, VAGEBUCHTKZ, VANICHTVORHANDEN, VAVARTOR, VAERLEDIGTKZOR, VAGEBUCHTKZOR, VANICHTVORHANDENOR, VSDVAVART, VSDNICHTVORHANDEN, VSDAVAVART, VSDANICHTVORHANDEN) " &
                      "values ('ORDERFOLDER_FINISHED', 1, 1, 0, 0, '2', 'egal', 'ja', '-----', 'egal', 'egal', '-----', 'egal', 'egal', 0, '-----', 'egal', 'egal', 0, '-----', 0, '-----', 0)")
        ' Both caches are emptied last, so the first test reads the finished settings, including
        ' the order-status rule row, and no values cached earlier in the constructor.
        FBHashProgrammParameter.Clear()
        HashFeldzuweisungen_leeren()
    End Sub

    ''' <summary>
    ''' Param, Schalter and Zahl differ only in the parameter type they store under the same
    ''' APPPARAMETER table.
    ''' </summary>
    Private Shared Sub Param(ByVal Name As String, ByVal Wert As String)
        FBSetProgrammParameter(Name, FBProgramParameterType.STRING, Wert, "APPPARAMETER", Nothing)
    End Sub

    Private Shared Sub Schalter(ByVal Name As String, ByVal Wert As Boolean)
        FBSetProgrammParameter(Name, FBProgramParameterType.BOOLEAN, Wert, "APPPARAMETER", Nothing)
    End Sub

    ''' <summary>
    ''' Stored as DOUBLE; integer arguments such as 1 or 3 are widened to Double when the call is
    ''' made.
    ''' </summary>
    Private Shared Sub Zahl(ByVal Name As String, ByVal Wert As Double)
        FBSetProgrammParameter(Name, FBProgramParameterType.DOUBLE, Wert, "APPPARAMETER", Nothing)
    End Sub

    ''' <summary>A formula as the mapping editor saves it: the formula and the variables it uses.</summary>
    Public Shared Sub Formel(ByVal Zieltabelle As String, ByVal Feldname As String, ByVal Text As String, Optional ByVal Preisgruppe As String = Nothing)
        ' The used identifiers are derived from the formula text by the report library call, then
        ' saved next to the formula as the editor saves them.
        Dim Benutzt As String = LL19.LL_Get_UsedIdentifierslist(Text)
        ' Only an update: the row must already exist from a field-list refresh. INAKTIV='False'
        ' also activates a row that was inactive.
        Dim SQL As String = "update FELDZUWEISUNGEN set FELDZUWEISUNG=@P0, USEDIDENTIFIERS=@P1, INAKTIV='False' where ZIELTABELLE=@P2 and FELDNAME=@P3"
        ' With a price group, only the row of that group is updated. None of the calls in this
        ' file pass one.
        If Preisgruppe IsNot Nothing Then
            Assert.True(AbgleichTests.FB_Ausfuehren(SQL & " and PRICEGROUP=@P4", Text, Benutzt, Zieltabelle, Feldname, Preisgruppe) > 0, Zieltabelle & "." & Feldname)
        Else
            Assert.True(AbgleichTests.FB_Ausfuehren(SQL, Text, Benutzt, Zieltabelle, Feldname) > 0, Zieltabelle & "." & Feldname)
        End If
    End Sub

    Private Shared Sub FB_Ausfuehren(ByVal SQL As String, ParamArray Werte As Object())
        ' An array passed to a ParamArray parameter is handed on as the array itself, so the
        ' values keep their @P0, @P1 numbering.
        AbgleichTests.FB_Ausfuehren(SQL, Werte)
    End Sub

    ''' <summary>The program caches the mappings (HashGetFeldzuweisung); a changed formula is read anew.</summary>
    Public Shared Sub HashFeldzuweisungen_leeren()
        ' Reaches the private shared cache field by reflection. If the field were renamed,
        ' GetField would return Nothing and the next line would throw.
        Dim Cache = GetType(mdlConnectProgramme).GetField("FeldzuweisungHash", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Static)
        ' The cast expects the cache to be a Dictionary(Of String, String); clearing it makes the
        ' next mapping lookup read the table again.
        CType(Cache.GetValue(Nothing), Dictionary(Of String, String)).Clear()
    End Sub

    ''' <summary>
    ''' Errors while deleting the script folder are swallowed, so the settings database is still
    ''' disposed.
    ''' </summary>
    Public Sub Dispose() Implements IDisposable.Dispose
        Try
            Directory.Delete(Path.Combine(ShopOrdner, "allerex", "shopconnect", Krypto), True)
        Catch ex As Exception
        End Try
        Datenbank.Dispose()
    End Sub
End Class

''' <summary>
''' IClassFixture makes xUnit build one AbgleichUmgebung for all tests of this class, while the
''' class itself is created anew for each test. The constructor and Dispose below therefore run
''' around every single test.
''' </summary>
Public Class AbgleichTests
    Implements IClassFixture(Of AbgleichUmgebung)
    Implements IDisposable

    ''' <summary>
    ''' The shared fixture, handed in by xUnit.
    ''' </summary>
    Private ReadOnly Umgebung As AbgleichUmgebung
    ''' <summary>
    ''' Set by Abgleich_oeffnen; Dispose switches its automation off and disposes it after each
    ''' test.
    ''' </summary>
    Private Fenster As FrmAbgleich

    ''' <summary>The sample articles of büro+ (the ones in the shop and ER-01, which is not).</summary>
    Private Shared ReadOnly Artikelnummern As String() = {"KM-200", "KB-500", "FB-10", "ER-01", "KM-210", "KB-1000", "ES-250", "FH-4", "MK-05", "ED-30", "KL-1"}
    ''' <summary>
    ''' Shop_aufraeumen uses these user names to find the shop users these tests create, together
    ''' with their groups, addresses and shopconnect records.
    ''' </summary>
    Private Shared ReadOnly Kundenmails As String() = {"anna.meier@example.org", "peter.schmidt@schmidt-kg.example", "eva.berger@schmidt-kg.example"}

    ''' <summary>
    ''' Per-test reset. büro+ is prepared again, the shop is reconnected and cleaned, the comparison
    ''' and duplicate tables are emptied, and the release and sync parameters are set to a state in
    ''' which both syncs may run.
    ''' </summary>
    Public Sub New(ByVal Umgebung As AbgleichUmgebung)
        Me.Umgebung = Umgebung
        TestUmgebung.BP_vorbereiten()
        MySQL_verbinden()
        Shop_aufraeumen()
        ' These comparison, duplicate and FTP-file tables are filled by the DB sync and the syncs;
        ' emptying them keeps one test's data out of the next.
        For Each Tabelle As String In {"SYNC_N_ARTIKEL", "SYNC_N_ARTIKELKATEGORIEN", "SYNC_N_HERSTELLER", "SYNC_O_ARTICLES", "SYNC_O_CATEGORIES", "SYNC_O_MANUFACTURERS", "USER_DUBLETTE", "SYNC_FTPFILES"}
            FB_Ausfuehren("delete from " & Tabelle)
        Next
        ' A failing delete of the FTP queue is ignored here, unlike the deletes above, which
        ' throw.
        Try
            FB_Ausfuehren("delete from FTPQUEUE")
        Catch ex As Exception
        End Try
        ' Removes every stored last-sync time. Tests that expect no successful run read such a
        ' parameter back with a year of 1900.
        FB_Ausfuehren("delete from APPPARAMETER where PARANAME starting with 'SYNCZEIT'")
        ' With the release set, the syncs are not stopped by the prerequisites check. The
        ' prerequisites test clears it itself.
        FBSetProgrammParameter("PrecheckOK", FBProgramParameterType.BOOLEAN, True, "APPPARAMETER", Nothing)
        ' A DB sync date of now keeps the DB sync from being due; the DB sync test sets it back to
        ' 1900 to force it.
        FBSetProgrammParameter("DBSyncDatum", FBProgramParameterType.DATE, Now, "APPPARAMETER", Nothing)
        FBSetProgrammParameter("FTPUseQueue", FBProgramParameterType.BOOLEAN, False, "APPPARAMETER", Nothing)
        FBSetProgrammParameter("DublettenCheckAktiv", FBProgramParameterType.BOOLEAN, False, "APPPARAMETER", Nothing)
        FBSetProgrammParameter("MEDIAABARBEITEN", FBProgramParameterType.BOOLEAN, False, "APPPARAMETER", Nothing)
        ' Both caches are cleared after the parameters above were written, so the program reads
        ' the values of this test.
        FBHashProgrammParameter.Clear()
        AbgleichUmgebung.HashFeldzuweisungen_leeren()
        ' Resets the shared program state that a window or an earlier test may have changed.
        ProgrammStartParameter = ""
        DBSync_gestartet = False
        AutomaticShutDownCounter = 0
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Try
            ' The time automation is unchecked and the sync timer stopped before the window is
            ' disposed. Any failure is ignored, so the shop cleanup still runs.
            If Fenster IsNot Nothing AndAlso Not Fenster.IsDisposed Then
                Fenster.ChkZeitautomatikUpload.Checked = False
                Fenster.ChkZeitautomatikDownload.Checked = False
                Fenster.TimerAbgleichen.Stop()
                Fenster.Dispose()
            End If
        Catch ex As Exception
        End Try
        Try
            Shop_aufraeumen()
        Catch ex As Exception
        End Try
    End Sub

#Region "Hilfen"

    ''' <summary>The shop database as entered on the page "OXID MySQL" (steps 2 to 4: database and table shopconnect).</summary>
    Friend Shared Sub MySQL_verbinden()
        ' The settings of the shop database page. The parameter cache is cleared after writing
        ' them, so the check below reads the new values.
        FBSetProgrammParameter("MySQLServerIP", FBProgramParameterType.STRING, "127.0.0.1", "APPPARAMETER", Nothing)
        FBSetProgrammParameter("MySQLPort", FBProgramParameterType.STRING, "3306", "APPPARAMETER", Nothing)
        FBSetProgrammParameter("MySQLDatabase", FBProgramParameterType.STRING, "oxid", "APPPARAMETER", Nothing)
        FBSetProgrammParameter("MySQLUserID", FBProgramParameterType.STRING, "oxid", "APPPARAMETER", Nothing)
        FBSetProgrammParameter("MySQLPassword", FBProgramParameterType.PASSWORD, "oxid", "APPPARAMETER", Nothing)
        FBSetProgrammParameter("SSHUse", FBProgramParameterType.BOOLEAN, False, "APPPARAMETER", Nothing)
        FBHashProgrammParameter.Clear()
        ' An open connection is closed, so the table check connects with the settings just
        ' written.
        If Not IsNothing(MySQLVerbindung) Then MySQLVerbindung.Close()
        ' On failure the assert message carries the program's last message text.
        Assert.True(Mysql_CheckTableState(), "MySQL: " & mdlAllgemein.Meldung)
        ' The shopconnect table holds the program's links between shop IDs and büro+ references;
        ' it is created when the shop lacks it.
        If Not MySQLExistsTable("shopconnect") Then OXID_Check_shopconnect_Table()
    End Sub

    ''' <summary>Removes what these tests put into the shop (and what an earlier, broken run left).</summary>
    Private Shared Sub Shop_aufraeumen()
        ' Quotes each value and doubles any single quote, then joins them with commas. For
        ' example, {"KM-200", "FB-10"} gives 'KM-200','FB-10', and O'Neil becomes 'O''Neil'.
        Dim Liste = Function(Werte As IEnumerable(Of String)) String.Join(",", Werte.Select(Function(w) "'" & w.Replace("'", "''") & "'"))
        ' A subquery that selects the OXIDs of the sample articles by article number, plus every
        ' article whose OXID starts with abgl.
        Dim Artikel As String = "select OXID from oxarticles where OXARTNUM in (" & Liste(Artikelnummern) & ") or OXID like 'abgl%'"
        ' Dependent rows are deleted before the rows they point to, because their subqueries read
        ' oxarticles, oxcategories, oxmanufacturers, oxuser and oxorder. Deleting the parents
        ' first would leave those rows unreachable. The same holds for the SEO rows, the
        ' shopconnect records and the user groups.
        For Each Befehl As String In {
                "delete from oxartextends where OXID in (" & Artikel & ")",
                "delete from oxobject2category where OXOBJECTID in (" & Artikel & ")",
                "delete from oxaccessoire2article where OXARTICLENID in (" & Artikel & ") or OXOBJECTID in (" & Artikel & ")",
                "delete from oxobject2article where OXARTICLENID in (" & Artikel & ") or OXOBJECTID in (" & Artikel & ")",
                "delete from oxmediaurls where OXOBJECTID in (" & Artikel & ")",
                "delete from oxprice2article where OXARTID in (" & Artikel & ")",
                "delete from oxobject2attribute where OXOBJECTID in (" & Artikel & ")",
                "delete from oxobject2seodata where OXOBJECTID in (" & Artikel & ")",
                "delete from oxarticles where OXARTNUM in (" & Liste(Artikelnummern) & ") or OXID like 'abgl%'",
                "delete from oxattribute where OXTITLE = 'ABGL-Farbe'",
                "delete from oxobject2seodata where OXOBJECTID in (select OXID from oxcategories where OXTITLE in ('Küche','Kaffee','Zubehör'))",
                "delete from oxcategories where OXTITLE in ('Küche','Kaffee','Zubehör')",
                "delete from oxobject2seodata where OXOBJECTID in (select OXID from oxmanufacturers where OXTITLE in ('Kaffeewerk AG','Mühlenbau GmbH') or OXID like 'abgl%')",
                "delete from oxmanufacturers where OXTITLE in ('Kaffeewerk AG','Mühlenbau GmbH') or OXID like 'abgl%'",
                "delete from shopconnect where OXID like 'abgl%' or OXREFID like 'abgl%' or OXREFID in (select OXID from oxuser where OXUSERNAME in (" & Liste(Kundenmails) & "))",
                "delete from oxobject2group where OXOBJECTID in (select OXID from oxuser where OXUSERNAME in (" & Liste(Kundenmails) & ") or OXID like 'abgl%')",
                "delete from oxaddress where OXUSERID in (select OXID from oxuser where OXUSERNAME in (" & Liste(Kundenmails) & ") or OXID like 'abgl%')",
                "delete from oxuser where OXUSERNAME in (" & Liste(Kundenmails) & ") or OXID like 'abgl%'",
                "delete from oxorderarticles where OXORDERID like 'abgl%'",
                "delete from oxorder where OXID like 'abgl%'"}
            ' Each statement runs on its own connection; a failing statement throws and stops the
            ' rest.
            MariaDB_Ausfuehren(Befehl)
        Next
        ' The picture and the document the uploads put on the FTP server.
        Dim Bilder As String = Path.Combine(AbgleichUmgebung.ShopOrdner, "out", "pictures", "master", "product", "1")
        ' Deletes every file starting with "km-200." in any extension, covering both a direct
        ' upload and a queued one.
        If Directory.Exists(Bilder) Then
            For Each Datei As String In Directory.GetFiles(Bilder)
                If Path.GetFileName(Datei).ToLower.StartsWith("km-200.") Then File.Delete(Datei)
            Next
        End If
        ' The document the upload puts into the shop's media folder.
        Dim Dokument As String = Path.Combine(AbgleichUmgebung.ShopOrdner, "out", "media", "bedienungsanleitung.txt")
        If File.Exists(Dokument) Then File.Delete(Dokument)
    End Sub

    Friend Shared Function MariaDB_Ausfuehren(ByVal SQL As String, ParamArray Werte As Object()) As Integer
        Using Verbindung = MariaDB(), Befehl As New MySqlCommand(SQL, Verbindung)
            For i As Integer = 0 To Werte.Length - 1
                Befehl.Parameters.AddWithValue("@P" & i.ToString, Werte(i))
            Next
            Return Befehl.ExecuteNonQuery()
        End Using
    End Function

    ''' <summary>
    ''' Converts the single value that MariaDB_Wert returns to Long, as the count queries of the
    ''' asserts need.
    ''' </summary>
    Private Shared Function MariaDB_Anzahl(ByVal SQL As String, ParamArray Werte As Object()) As Long
        Return Convert.ToInt64(MariaDB_Wert(SQL, Werte))
    End Function

    Friend Shared Function FB_Ausfuehren(ByVal SQL As String, ParamArray Werte As Object()) As Integer
        Using Verbindung As New FbConnection(FBcsb.ToString)
            Verbindung.Open()
            Using Befehl As New FbCommand(SQL, Verbindung)
                For i As Integer = 0 To Werte.Length - 1
                    Befehl.Parameters.AddWithValue("@P" & i.ToString, Werte(i))
                Next
                Return Befehl.ExecuteNonQuery()
            End Using
        End Using
    End Function

    ''' <summary>
    ''' Returns the first column of the first row, or Nothing when the query finds no row.
    ''' </summary>
    Private Shared Function FB_Wert(ByVal SQL As String, ParamArray Werte As Object()) As Object
        Using Verbindung As New FbConnection(FBcsb.ToString)
            Verbindung.Open()
            Using Befehl As New FbCommand(SQL, Verbindung)
                For i As Integer = 0 To Werte.Length - 1
                    Befehl.Parameters.AddWithValue("@P" & i.ToString, Werte(i))
                Next
                Return Befehl.ExecuteScalar()
            End Using
        End Using
    End Function

    ''' <summary>
    ''' The cache is cleared first, so the value the program stored during the test is read from the
    ''' table and not from a cached copy.
    ''' </summary>
    Private Shared Function Parameter(ByVal Name As String, ByVal Typ As FBProgramParameterType) As Object
        FBHashProgrammParameter.Clear()
        Return FBGetProgrammParameter(Name, Typ, "APPPARAMETER", Nothing)
    End Function

    ''' <summary>The records of a büro+ table in the data file as the stand-in saved it.</summary>
    Private Shared Function BP_Saetze(ByVal Tabelle As String) As List(Of XElement)
        ' Loads the data file anew on each call, so the records reflect what büro+ has saved at
        ' that moment. Only the elements under Daten with the given table name are returned.
        Return XDocument.Load(TestUmgebung.BPDatendatei).Root.Element("Daten").Elements(Tabelle).ToList()
    End Function

    ''' <summary>
    ''' A missing record or attribute gives an empty string, so the lookups in the asserts compare
    ''' instead of throwing.
    ''' </summary>
    Private Shared Function Attr(ByVal Satz As XElement, ByVal Name As String) As String
        If IsNothing(Satz) OrElse IsNothing(Satz.Attribute(Name)) Then Return ""
        Return Satz.Attribute(Name).Value
    End Function

    ''' <summary>Runs Aktion and answers every message box with Yes (an OK box just closes); returns their texts.</summary>
    Friend Shared Function Ja_sagen(ByVal Aktion As Action, ParamArray Bleiben As Form()) As List(Of String)
        ' The texts of every box answered, in the order they were handled.
        Dim Texte As New List(Of String)
        ' A Windows Forms timer ticks on the UI thread, every 150 ms, and only while Aktion lets
        ' messages be processed, as a modal box's own loop does.
        Dim Uhr As New Timer With {.Interval = 150}
        AddHandler Uhr.Tick, Sub()
                                 ' The open forms are copied first, because answering a box closes
                                 ' it and changes Application.OpenForms while the loop runs.
                                 For Each f As Form In Application.OpenForms.Cast(Of Form)().ToList()
                                     ' Only modal forms are answered. Forms passed in Bleiben are
                                     ' left alone even when modal, such as the window under test
                                     ' or a dialog the test works with.
                                     If Not f.Modal OrElse Bleiben.Contains(f) Then Continue For
                                     ' The program's message boxes keep their text in a private
                                     ' field msgbox_text; for other modal forms the caption is
                                     ' recorded instead.
                                     Dim Feld = f.GetType().GetField("msgbox_text", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance)
                                     Texte.Add(If(IsNothing(Feld), f.Text, CStr(Feld.GetValue(f))))
                                     ' Setting DialogResult on a modal form ends its modal loop
                                     ' with Yes.
                                     f.DialogResult = DialogResult.Yes
                                 Next
                             End Sub
        ' Stop and Dispose run in Finally, so a failing Aktion cannot leave the timer answering
        ' boxes in a later test.
        Uhr.Start()
        Try
            Aktion()
        Finally
            Uhr.Stop()
            Uhr.Dispose()
        End Try
        Return Texte
    End Function

    ''' <summary>Opens the sync window as the main window does (AbgleichOeffnen) and waits for Shown.</summary>
    Private Function Abgleich_oeffnen() As FrmAbgleich
        ' The window is stored in the globals the main window fills, so program code that reaches
        ' the sync window through them finds this instance.
        Fenster = New FrmAbgleich
        AnzeigeFormular = Fenster
        mdlGlobal.frmAbgleich = Fenster
        ' The window itself is passed in Bleiben; boxes raised while it opens are answered, and
        ' the 400 ms wait lets it process its load and Shown handling.
        Ja_sagen(Sub()
                     Fenster.Show()
                     Warten(400)
                 End Sub, Fenster)
        Return Fenster
    End Function

    ''' <summary>The events of a status grid of the sync window.</summary>
    Private Shared Function Ereignisse(ByVal Grid As PureComponents.EntrySet.Lists.LightGrid) As String
        ' All cells of all rows, row by row and left to right, joined with " | ". The tests only
        ' search this text with Contains.
        Dim Texte As New List(Of String)
        For Each Zeile As DataGridViewRow In Grid.Grid.Rows
            For Each Zelle As DataGridViewCell In Zeile.Cells
                Texte.Add(Convert.ToString(Zelle.Value))
            Next
        Next
        Return String.Join(" | ", Texte)
    End Function

    ''' <summary>
    ''' Clicks the upload button with the window exempt from answering. The returned list holds the
    ''' texts of the boxes the upload raised, which some asserts search.
    ''' </summary>
    Private Function Upload() As List(Of String)
        Return Ja_sagen(Sub() Fenster.CmdSyncUpload.PerformClick(), Fenster)
    End Function

    Private Function Download() As List(Of String)
        Return Ja_sagen(Sub() Fenster.CmdSyncBestellungen.PerformClick(), Fenster)
    End Function

    ''' <summary>A shop customer with one order of two articles (and shipping costs), as the shop writes them.</summary>
    Private Shared Sub Shopbestellung(ByVal Kunde As String, ByVal Bestellung As String, ByVal Mail As String, ByVal Strasse As String, ByVal Nr As String, ByVal PLZ As String, ByVal Ort As String, Optional ByVal MitBestellung As Boolean = True)
        ' The user always has first name Klaus and last name Kunde; the shop fields the download
        ' formulas read (name, street, number, ZIP, city) come from the arguments.
        MariaDB_Ausfuehren("insert into oxuser (OXID, OXUSERNAME, OXFNAME, OXLNAME, OXSTREET, OXSTREETNR, OXZIP, OXCITY, OXCOUNTRYID, OXCREATE, OXREGISTER) values (@P0, @P1, 'Klaus', 'Kunde', @P2, @P3, @P4, @P5, 'a7c40f631fc920687.20179984', NOW(), NOW())",
                           Kunde, Mail, Strasse, Nr, PLZ, Ort)
        ' Without an order only the user is written, so Bestellung may then be Nothing.
        If Not MitBestellung Then Exit Sub
        ' One order with the fixed number 880001, a delivery cost of 4.9 and the folder
        ' ORDERFOLDER_NEW. The download test expects the order-status rule to move it to
        ' ORDERFOLDER_FINISHED.
        MariaDB_Ausfuehren("insert into oxorder (OXID, OXSHOPID, OXUSERID, OXORDERDATE, OXORDERNR, OXBILLEMAIL, OXBILLFNAME, OXBILLLNAME, OXBILLSTREET, OXBILLSTREETNR, OXBILLCITY, OXBILLZIP, OXBILLCOUNTRYID, OXPAYMENTTYPE, OXTOTALBRUTSUM, OXTOTALORDERSUM, OXDELCOST, OXFOLDER) " &
                           "values (@P0, 1, @P1, NOW(), 880001, @P2, 'Klaus', 'Kunde', @P3, @P4, @P5, @P6, 'a7c40f631fc920687.20179984', 'oxidinvoice', 102.8, 107.7, 4.9, 'ORDERFOLDER_NEW')",
                           Bestellung, Kunde, Mail, Strasse, Nr, Ort, PLZ)
        ' Position IDs are "abglpos", the last 20 characters of the order ID and "1" or "2". For
        ' abglorder00000000000000000000001 that gives abglpos00000000000000000001 followed by 1 or
        ' 2, 28 characters each, so the order ID must be at least 20 characters long.
        MariaDB_Ausfuehren("insert into oxorderarticles (OXID, OXORDERID, OXAMOUNT, OXARTNUM, OXTITLE, OXBPRICE, OXNPRICE, OXPRICE, OXBRUTPRICE, OXVAT) values " &
                           "(@P1, @P0, 2, 'KM-200', 'Kaffeemühle KM-200', 89.9, 75.55, 89.9, 179.8, 19), (@P2, @P0, 1, 'KB-500', 'Kaffeebohnen 500 g', 12.9, 12.06, 12.9, 12.9, 7)",
                           Bestellung, "abglpos" & Bestellung.Substring(Bestellung.Length - 20) & "1", "abglpos" & Bestellung.Substring(Bestellung.Length - 20) & "2")
    End Sub

    ''' <summary>Clicks a row of a LightGrid as the user does (the grid's CellClick).</summary>
    Private Shared Sub Zeile_anklicken(ByVal Grid As PureComponents.EntrySet.Lists.LightGrid, ByVal Zeile As Integer)
        ' The last column's cell becomes the current cell first, so the grid's selection matches
        ' the click raised next.
        Dim Tabelle As DataGridView = Grid.Grid
        Tabelle.CurrentCell = Tabelle.Rows(Zeile).Cells(Tabelle.Columns.Count - 1)
        ' OnCellClick is protected, so it is invoked by reflection with the same column and row.
        ' This raises CellClick as a user's click would.
        Dim Klick = GetType(DataGridView).GetMethod("OnCellClick", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance)
        Klick.Invoke(Tabelle, {New DataGridViewCellEventArgs(Tabelle.Columns.Count - 1, Zeile)})
    End Sub

#End Region

#Region "Voraussetzungen prüfen"

    ''' <summary>Opens the prerequisites check as the main window does and presses "Prüfen"; returns the grid's events.</summary>
    Private Shared Function Voraussetzungen_pruefen(ByRef Freischaltung As String, ByRef Freigabeknopf As Boolean) As List(Of String)
        ' A new check form per call; it is passed in Bleiben, so only other modal boxes are
        ' answered while it works.
        Dim Pruefung As New FrmVoraussetzungenPrüfen
        Try
            Ja_sagen(Sub()
                         Pruefung.Show()
                         Warten(200)
                         Pruefung.cmdprüfen.PerformClick()
                     End Sub, Pruefung)
            ' Read after the check has run: the release text and whether the button to set the
            ' release by hand is shown.
            Freischaltung = Pruefung.LblFreischaltung.Text
            Freigabeknopf = Pruefung.CmdSetPrecheckOK.Visible
            ' The third column of each result row holds the event text that the asserts search.
            Return Pruefung.DGVBPCheck.Rows.Cast(Of DataGridViewRow)().Select(Function(r) Convert.ToString(r.Cells(2).Value)).ToList()
        Finally
            ' Closing and disposing run even when the check throws, so no check form stays open
            ' for the next test.
            Pruefung.Close()
            Pruefung.Dispose()
        End Try
    End Function

    ''' <summary>
    ''' First a full check with all settings passes. Then an empty selection field must give a red
    ''' row, withdraw the release and force the DB sync. Finally both syncs must refuse to run
    ''' without the release.
    ''' </summary>
    <Fact>
    Public Sub Voraussetzungen_pruefen_gibt_frei_oder_sperrt_mit_roten_Zeilen_und_die_Freigabe_sperrt_den_Abgleich()
        Dim Freischaltung As String = "", Freigabeknopf As Boolean
        Dim Zeilen = Voraussetzungen_pruefen(Freischaltung, Freigabeknopf)
        Assert.True(CBool(Parameter("PrecheckOK", FBProgramParameterType.BOOLEAN)), Freischaltung & vbLf & String.Join(vbLf, Zeilen))
        Assert.NotEqual("KEINE FREISCHALTUNG", Freischaltung)
        Assert.False(Freigabeknopf)
        Assert.Contains("SEL1 als Selektionsfeld für OXID Artikel gefunden.", Zeilen)
        Assert.True(Zeilen.Any(Function(z) z.Contains("Shopcache konnte geleert werden")), String.Join(vbLf, Zeilen))

        ' A selection field not assigned: red row, no release, the DB sync is forced.
        FBSetProgrammParameter("BPARTSelFeld_WSHOPID", FBProgramParameterType.STRING, "", "APPPARAMETER", Nothing)
        ' The field is restored in Finally, so a failing check does not leave the next tests
        ' without the article selection field.
        Try
            Zeilen = Voraussetzungen_pruefen(Freischaltung, Freigabeknopf)
        Finally
            FBSetProgrammParameter("BPARTSelFeld_WSHOPID", FBProgramParameterType.STRING, "SEL1", "APPPARAMETER", Nothing)
        End Try
        Assert.True(Zeilen.Any(Function(z) z.Contains("Das Selektionsfeld für Artikel OXID - SCOWSHOPID wurde nicht zugewiesen")), String.Join(vbLf, Zeilen))
        Assert.Equal("KEINE FREISCHALTUNG", Freischaltung)
        Assert.True(Freigabeknopf)
        Assert.False(CBool(Parameter("PrecheckOK", FBProgramParameterType.BOOLEAN)))
        ' A failed check sets the DB sync date to a day in 1900, which makes the DB sync due.
        Assert.Equal(1900, CDate(Parameter("DBSyncDatum", FBProgramParameterType.DATE)).Year)

        ' Without the release both syncs stop with the hint and leave the shop alone.
        FBSetProgrammParameter("DBSyncDatum", FBProgramParameterType.DATE, Now, "APPPARAMETER", Nothing)
        ' The DB sync date was set back just before this, so the syncs are stopped only by the
        ' missing release and not by a due DB sync.
        Abgleich_oeffnen()
        Dim Texte = Upload()
        Texte.AddRange(Download())
        ' Exactly two box texts mention the check, one from the upload and one from the download.
        ' KM-200 is still missing from the shop because Shop_aufraeumen removed it.
        Assert.Equal(2, Texte.Where(Function(t) t.Contains("Voraussetzungen prüfen")).Count)
        Assert.Contains("Voraussetzungen prüfen wurde nicht ausgeführt!", Ereignisse(Fenster.DGVSyncUpload))
        Assert.Equal(0L, MariaDB_Anzahl("select count(*) from oxarticles where OXARTNUM='KM-200'"))
    End Sub

#End Region

#Region "DB sync"

    ''' <summary>
    ''' An old article only in the shop and a DB sync date of 1900 make the DB sync due. The test
    ''' checks that both syncs are locked until it has run and that it fills the comparison tables
    ''' from both sides.
    ''' </summary>
    <Fact>
    Public Sub DBSync_fuellt_die_Vergleichstabellen_aus_buero_und_Shop()
        ' The 32-character OXID starts with abgl, so Shop_aufraeumen removes this article after
        ' the test.
        MariaDB_Ausfuehren("insert into oxarticles (OXID, OXSHOPID, OXARTNUM, OXTITLE) values ('abglalt0000000000000000000000001', 1, 'ABGL-ALT', 'Altartikel')")
        FBSetProgrammParameter("DBSyncDatum", FBProgramParameterType.DATE, New Date(1900, 1, 1), "APPPARAMETER", Nothing)
        Abgleich_oeffnen()
        ' Due: both syncs locked until it has run.
        Assert.False(Fenster.CmdSyncUpload.Enabled)
        ' The window states the reason for the lock in its upload status grid.
        Assert.Contains("DBSync notwendig!", Ereignisse(Fenster.DGVSyncUpload))

        ' The form's default instance, the one the window opens; it is passed in Bleiben, so
        ' Ja_sagen does not answer it.
        Dim Sync As FrmDBSync = ShopConnectOXID.My.MyProject.Forms.FrmDBSync
        Try
            ' The click returns while the DB sync form stays open, which the next assert checks.
            Ja_sagen(Sub() Fenster.CmdDBSync.PerformClick(), Fenster, Sync)
            Assert.True(Sync.Visible)
            ' Ten of the eleven sample articles have the shop flag; ER-01 is the one left out.
            Assert.Equal(10L, CLng(FB_Wert("select count(*) from SYNC_N_ARTIKEL where WSHOPKZ=1")))
            Assert.Equal(3L, CLng(FB_Wert("select count(*) from SYNC_N_ARTIKELKATEGORIEN")))
            ' The article found only in the shop lands in the shop-side comparison table.
            Assert.Equal(1L, CLng(FB_Wert("select count(*) from SYNC_O_ARTICLES where OXID='abglalt0000000000000000000000001'")))
            Assert.Equal(Today, CDate(Parameter("DBSyncDatum", FBProgramParameterType.DATE)).Date)
            ' büro+ got a shop ID for each article in its selection field.
            Assert.All(BP_Saetze("Artikel").Where(Function(a) Attr(a, "WShopKz") = "True"), Sub(a) Assert.Equal(32, Attr(a, "Sel1").Length))
            ' The form's own close button ends the DB sync; the wait lets the window react before
            ' its state is checked.
            Sync.CmdSchliessen.PerformClick()
            Warten(200)
        Finally
            ' When an assert fails earlier, the DB sync form is still closed, so it does not block
            ' later tests.
            If Not Sync.IsDisposed Then Sync.Close()
        End Try
        ' After closing, the upload is enabled again and the global DB sync flag is reset.
        Assert.True(Fenster.CmdSyncUpload.Enabled)
        Assert.False(DBSync_gestartet)
    End Sub

#End Region

#Region "Upload"

    <Fact>
    Public Sub Upload_uebertraegt_Adressen_Kategorien_Artikel_Hersteller_Lager_und_leert_den_Shopcache()
        ' büro+: a reference group and a cross-selling entry, an accessory, a fresh stock change.
        BPArtikel.Indices("Nr").Select()
        ' After this loop the table stays positioned on KM-210, the last key found, so the next
        ' Edit changes KM-210's long description.
        For Each Nr As String In {"KM-200", "KM-210"}
            BPArtikel.SetKey()
            BPArtikel.Fields("ArtNr").AsString = Nr
            Assert.True(BPArtikel.GotoKey())
            BPArtikel.Edit()
            BPArtikel.Fields("Ref").AsString = "MUEHLEN"
            BPArtikel.Post()
        Next
        ' KM-210's long description with a backslash.
        BPArtikel.Edit()
        ' A backslash in the text; the upload test expects it unchanged in oxartextends.
        BPArtikel.Fields("LBez").AsString = "Mahlgrad fein\grob"
        BPArtikel.Post()
        ' Entries are {article, additional article, group}. The asserts below expect FH-4 as the
        ' accessory of KM-210 and KM-210 as the cross-selling article of KM-200, so the second
        ' column is the article that gets the entry.
        For Each Zusatz As String() In {New String() {"FH-4", "KM-210", "Zubehör"}, New String() {"KM-210", "KM-200", "Cross-Selling"}}
            BPArtikelZusaetze.Append()
            BPArtikelZusaetze.Fields("ArtNr").AsString = Zusatz(0)
            BPArtikelZusaetze.Fields("ZArtNr").AsString = Zusatz(1)
            BPArtikelZusaetze.Fields("GrpBez").AsString = Zusatz(2)
            BPArtikelZusaetze.Post()
        Next
        ' Stock of KB-500 in store 1 set to 77; after the upload the shop's OXSTOCK for KB-500
        ' must be 77.
        BPLager.Indices("LagNr").Select()
        BPLager.SetKey()
        BPLager.Fields("LagNr").AsString = "1"
        BPLager.Fields("ArtNr").AsString = "KB-500"
        Assert.True(BPLager.GotoKey())
        BPLager.Edit()
        BPLager.Fields("Bstd").AsFloat = 77
        BPLager.Post()
        ' Shop: a manufacturer without articles, a file the shop cache holds.
        MariaDB_Ausfuehren("insert into oxmanufacturers (OXID, OXSHOPID, OXTITLE) values ('abglhst000000000000000000000001', 1, 'ABGL Altbestand')")
        ' A file in the shop's tmp folder, named with the crypto name; after the upload, the
        ' cache-emptying script must have removed it.
        Dim Cachedatei As String = Path.Combine(AbgleichUmgebung.ShopOrdner, "tmp", "abgl-" & Umgebung.Krypto & ".txt")
        File.WriteAllText(Cachedatei, "cache")
        ' "Artikel -> Staffelpreise": the tiers of büro+ sales price group 0 (autofill "Preisrabatt").
        Dim Staffelpreise As New FrmEinstSyncArtikStaffelpreise
        ' Autofill fills the tiers from sales price group 0 and the second button applies them.
        ' The page is exempt from answering, and the other boxes are answered Yes.
        Ja_sagen(Sub()
                     Staffelpreise.Show()
                     Warten(300)
                     Staffelpreise.cmdVerkaufspreisgruppeAutofill.PerformClick()
                     Staffelpreise.cmdVKPreisgruppePREIS.PerformClick()
                     Staffelpreise.Close()
                 End Sub, Staffelpreise)
        Staffelpreise.Dispose()
        ' Two attribute lines, the second with its position.
        AbgleichUmgebung.Formel("oxobject2attribute", "artikattributeuebernehmen", """ABGL-Farbe:"" + ARTIKEL.Suchbeg + ""¶@2-ABGL-Gruppe:Kaffee""")
        ' The formula changed after the fixture was built, so the mapping cache is emptied before
        ' the window reads it.
        AbgleichUmgebung.HashFeldzuweisungen_leeren()

        ' The window is opened only after all changes, so it starts with the büro+ data and
        ' settings prepared above.
        Abgleich_oeffnen()
        Dim Texte = Upload()
        Dim Log As String = Ereignisse(Fenster.DGVSyncUpload)
        ' The stock and sales step is checked as finished. On failure the message carries the
        ' upload log and the box texts.
        Assert.True(BGWUP_LagerundUmsatz_Status = BGW_Status.FERTIG, Log & " / " & String.Join(" / ", Texte))

        ' Addresses: the contact with its shop ID in büro+, the user group.
        Dim Anna = BP_Saetze("Ansprechpartner").First(Function(a) Attr(a, "EMail1") = "anna.meier@example.org")
        ' The contact's selection field holds the shop user ID the upload assigned; it is used to
        ' find the user in the shop.
        Dim AnnaID As String = Attr(Anna, "Sel1")
        Assert.Equal("Meier|Lindenstraße 12|Köln", CStr(MariaDB_Wert("select concat(OXLNAME,'|',OXSTREET,'|',OXCITY) from oxuser where OXID=@P0", AnnaID)))
        Assert.Equal(1L, MariaDB_Anzahl("select count(*) from oxobject2group where OXOBJECTID=@P0 and OXGROUPSID='oxidcustomer'", AnnaID))
        ' Categories: the tree with its root.
        Dim Kueche As String = Attr(BP_Saetze("ArtikelKategorien").First(Function(k) Attr(k, "Nr") = "1"), "Sel1")
        ' The top category (number 1) has parent oxrootid and is its own root; the child "Kaffee"
        ' (number 2) has that category as both parent and root.
        Assert.Equal("oxrootid|" & Kueche, CStr(MariaDB_Wert("select concat(OXPARENTID,'|',OXROOTID) from oxcategories where OXID=@P0", Kueche)))
        Assert.Equal(Kueche & "|" & Kueche, CStr(MariaDB_Wert("select concat(OXPARENTID,'|',OXROOTID) from oxcategories where OXTITLE='Kaffee' and OXID=@P0", Attr(BP_Saetze("ArtikelKategorien").First(Function(k) Attr(k, "Nr") = "2"), "Sel1"))))
        ' Articles with the computed values; ER-01 is not for the shop.
        Dim KM200 As String = Attr(BP_Saetze("Artikel").First(Function(a) Attr(a, "ArtNr") = "KM-200"), "Sel1")
        ' Each article's shop ID is read from its selection field in the saved büro+ data.
        Dim KM210 As String = Attr(BP_Saetze("Artikel").First(Function(a) Attr(a, "ArtNr") = "KM-210"), "Sel1")
        Dim FH4 As String = Attr(BP_Saetze("Artikel").First(Function(a) Attr(a, "ArtNr") = "FH-4"), "Sel1")
        ' Title, price and EAN from the article formulas, joined with "|" in SQL for one compare.
        Assert.Equal("Kaffeemühle KM-200|89.9|4006381333931", CStr(MariaDB_Wert("select concat(OXTITLE,'|',OXPRICE,'|',OXEAN) from oxarticles where OXID=@P0", KM200)))
        Assert.Equal(0L, MariaDB_Anzahl("select count(*) from oxarticles where OXARTNUM='ER-01'"))
        Assert.Equal("Elektrische Kaffeemühle mit Kegelmahlwerk.", CStr(MariaDB_Wert("select OXLONGDESC from oxartextends where OXID=@P0", KM200)))
        Assert.Equal("Mahlgrad fein\grob", CStr(MariaDB_Wert("select OXLONGDESC from oxartextends where OXID=@P0", KM210)))
        ' KM-200 is in exactly one category.
        Assert.Equal(1L, MariaDB_Anzahl("select count(*) from oxobject2category where OXOBJECTID=@P0", KM200))
        ' The picture went up directly by FTP.
        Assert.Equal("km-200.png", CStr(MariaDB_Wert("select OXPIC1 from oxarticles where OXID=@P0", KM200)))
        ' The picture file is on the shop server after a direct FTP upload, not through the queue.
        Assert.True(File.Exists(Path.Combine(AbgleichUmgebung.ShopOrdner, "out", "pictures", "master", "product", "1", "km-200.png")))
        ' Tiered price, attribute, cross-selling, accessory, document and link.
        Assert.Equal("1|9|89.9 10|49|84.9 50|99999999|79.9", CStr(MariaDB_Wert("select group_concat(concat(OXAMOUNT,'|',OXAMOUNTTO,'|',OXADDABS) order by OXAMOUNT separator ' ') from oxprice2article where OXARTID=@P0", KM200)))
        ' The search term of KM-200 becomes the value of the attribute ABGL-Farbe.
        Assert.Equal("KAFFEEMUEHLE", CStr(MariaDB_Wert("select o.OXVALUE from oxobject2attribute o join oxattribute a on a.OXID=o.OXATTRID where a.OXTITLE='ABGL-Farbe' and o.OXOBJECTID=@P0", KM200)))
        ' The second formula line, which starts with @2, gives the attribute ABGL-Gruppe position
        ' 2 and value Kaffee.
        Assert.Equal("Kaffee|2", CStr(MariaDB_Wert("select concat(o.OXVALUE,'|',a.OXPOS) from oxobject2attribute o join oxattribute a on a.OXID=o.OXATTRID where a.OXTITLE='ABGL-Gruppe' and o.OXOBJECTID=@P0", KM200)))
        ' Cross-selling by the default rule: only an article in a "Cross-Selling" group gets its references.
        Assert.Equal(KM210, CStr(MariaDB_Wert("select OXOBJECTID from oxobject2article where OXARTICLENID=@P0", KM200)))
        ' KM-210's entry for KM-200 is in the group "Zubehör" and not a cross-selling group, so
        ' KM-210 gets no cross-selling row.
        Assert.Equal(0L, MariaDB_Anzahl("select count(*) from oxobject2article where OXARTICLENID=@P0", KM210))
        Assert.Equal(0L, MariaDB_Anzahl("select count(*) from oxaccessoire2article where OXARTICLENID=@P0", KM200))
        ' The accessory table holds the opposite case: the "Zubehör" entry of FH-4 under KM-210.
        Assert.Equal(FH4, CStr(MariaDB_Wert("select OXOBJECTID from oxaccessoire2article where OXARTICLENID=@P0", KM210)))
        ' The document row and its file in the media folder follow from the URL and description
        ' formulas.
        Assert.Equal("bedienungsanleitung.txt|Bedienungsanleitung", CStr(MariaDB_Wert("select concat(OXURL,'|',OXDESC) from oxmediaurls where OXOBJECTID=@P0", KM200)))
        Assert.True(File.Exists(Path.Combine(AbgleichUmgebung.ShopOrdner, "out", "media", "bedienungsanleitung.txt")))
        ' Only KM-210 matches the link formula and gets the fixed link with the description Video.
        Assert.Equal("https://video.example.org/km-210|Video", CStr(MariaDB_Wert("select concat(OXURL,'|',OXDESC) from oxmediaurls where OXOBJECTID=@P0", KM210)))
        ' Manufacturers from the articles' manufacturer addresses; the one without articles is gone.
        Dim Muehlenbau As String = Attr(BP_Saetze("Adressen").First(Function(a) Attr(a, "AdrNr") = "70002"), "Sel1")
        ' The manufacturer comes from address 70002, which the manufacturer formulas map to title
        ' and OXID.
        Assert.Equal("Mühlenbau GmbH", CStr(MariaDB_Wert("select OXTITLE from oxmanufacturers where OXID=@P0", Muehlenbau)))
        Assert.Equal(Muehlenbau, CStr(MariaDB_Wert("select OXMANUFACTURERID from oxarticles where OXID=@P0", KM200)))
        ' The manufacturer inserted without articles was deleted by the upload.
        Assert.Equal(0L, MariaDB_Anzahl("select count(*) from oxmanufacturers where OXID='abglhst000000000000000000000001'"))
        ' Stock of the changed article; the shop cache emptied by the PHP script.
        Assert.Equal(77.0, Convert.ToDouble(MariaDB_Wert("select OXSTOCK from oxarticles where OXARTNUM='KB-500'")))
        ' The PHP script in the crypto folder emptied the shop cache, so the test file is gone.
        Assert.False(File.Exists(Cachedatei))
        ' The upload stored today as its last successful run.
        Assert.Equal(Today, CDate(Parameter("SYNCZEIT_ARTIK_LTZERFOLG", FBProgramParameterType.DATE)).Date)

        ' A second run finds the articles in the comparison table and changes nothing twice.
        Upload()
        ' After the second upload there are still exactly ten shop articles and three categories,
        ' so the comparison table kept the first run from inserting them again.
        Assert.Equal(10L, MariaDB_Anzahl("select count(*) from oxarticles where OXARTNUM in ('KM-200','KB-500','FB-10','KM-210','KB-1000','ES-250','FH-4','MK-05','ED-30','KL-1')"))
        Assert.Equal(3L, MariaDB_Anzahl("select count(*) from oxcategories where OXTITLE in ('Küche','Kaffee','Zubehör')"))
    End Sub

    <Fact>
    Public Sub Upload_gibt_Bilder_an_die_FTP_Warteschlange_die_sie_hochlaedt()
        ' With the FTP queue on, uploads are written to FTPQUEUE instead of going up at once; the
        ' cache is cleared, so the window reads the switch.
        FBSetProgrammParameter("FTPUseQueue", FBProgramParameterType.BOOLEAN, True, "APPPARAMETER", Nothing)
        FBHashProgrammParameter.Clear()
        ' The folder where the picture lands once the queue has uploaded it.
        Dim Bild As String = Path.Combine(AbgleichUmgebung.ShopOrdner, "out", "pictures", "master", "product", "1", "km-200.png")
        Abgleich_oeffnen()
        Upload()
        Dim KM200 As String = Attr(BP_Saetze("Artikel").First(Function(a) Attr(a, "ArtNr") = "KM-200"), "Sel1")
        ' The column gets the picture's name with ".jpg" at once; the queue uploads the picture later.
        Assert.Equal("km-200.jpg", CStr(MariaDB_Wert("select OXPIC1 from oxarticles where OXID=@P0", KM200)).ToLower)
        ' At least two queue rows for KM-200. On failure, Firebird's list() joins all queue rows
        ' into one text for the message.
        Assert.True(CLng(FB_Wert("select count(*) from FTPQUEUE where ARTNR='KM-200'")) >= 2, "Warteschlange: " & Convert.ToString(FB_Wert("select list(ARTNR || ':' || FIELDNAME || ':' || FILENAME, ' / ') from FTPQUEUE")))
        ' Right after the upload no KM-200 picture is on the server yet.
        Assert.DoesNotContain(Directory.GetFiles(Path.GetDirectoryName(Bild)), Function(d) Path.GetFileName(d).ToLower.StartsWith("km-200."))

        ' "Media Warteschlange abarbeiten": the queue timer uploads and empties the queue.
        Ja_sagen(Sub()
                     ' Checking the box starts the queue processing. The loop polls every 300 ms
                     ' for up to 30 seconds until the queue table is empty.
                     Fenster.ChkMediaabarbeiten.Checked = True
                     Dim Ende As Date = Now.AddSeconds(30)
                     Do While Now < Ende AndAlso CLng(FB_Wert("select count(*) from FTPQUEUE")) > 0
                         Warten(300)
                     Loop
                     ' Processing is switched off again, and the 1.5-second wait lets the last
                     ' timer run end before the asserts.
                     Fenster.ChkMediaabarbeiten.Checked = False
                     Warten(1500)
                 End Sub, Fenster)
        ' The queue is empty, and the picture and the document are now in the shop folders.
        Assert.Equal(0L, CLng(FB_Wert("select count(*) from FTPQUEUE")))
        Assert.Contains(Directory.GetFiles(Path.GetDirectoryName(Bild)), Function(d) Path.GetFileName(d).ToLower.StartsWith("km-200."))
        Assert.True(File.Exists(Path.Combine(AbgleichUmgebung.ShopOrdner, "out", "media", "bedienungsanleitung.txt")))
    End Sub

#End Region

#Region "Download"

    ''' <summary>
    ''' One shop customer with an order is fetched once. The test then checks the address, the
    ''' booked document and the order status, that a second download fetches nothing again, that a
    ''' customer stored in the second of the last run is still read, and that the shipping status of
    ''' an archived delivery note is sent back.
    ''' </summary>
    <Fact>
    Public Sub Download_holt_Kunden_und_Bestellungen_einmal_und_meldet_Versand_und_Bestellstatus_zurueck()
        ' The 32-character IDs start with abgl, so Shop_aufraeumen removes the user, order and
        ' positions afterwards.
        Shopbestellung("abglkunde00000000000000000000001", "abglorder00000000000000000000001", "klaus.kunde@abgl.example", "Gartenweg", "7", "53111", "Bonn")
        ' The document description is taken from the order's payment text; the assert below
        ' expects Rechnung.
        AbgleichUmgebung.Formel("VORGANG", "BEZ", "oxorder.oxpayments_OXDESC")
        AbgleichUmgebung.HashFeldzuweisungen_leeren()
        Abgleich_oeffnen()
        Dim Texte = Download()
        ' The order step is checked as finished. On failure the message carries the download log
        ' and the box texts.
        Assert.True(BGWDown_Order_Status = BGW_Status.FERTIG, Ereignisse(Fenster.DGVSyncBestellungen) & " / " & String.Join(" / ", Texte))

        ' The customer: a new büro+ address from number 20000 on, with entry and contact.
        Dim Kontakt = BP_Saetze("Ansprechpartner").Single(Function(a) Attr(a, "Sel1") = "abglkunde00000000000000000000001")
        ' Address number 20000 is the first free number from the BPAdrNR_Neu_ab setting.
        Assert.Equal("20000|Klaus|Kunde|klaus.kunde@abgl.example", String.Join("|", Attr(Kontakt, "AdrNr"), Attr(Kontakt, "VNa"), Attr(Kontakt, "NNa"), Attr(Kontakt, "EMail1")))
        ' Na1 and Str are built as first name + space + last name and street + space + number by
        ' the download formulas.
        Dim Anschrift = BP_Saetze("Anschriften").Single(Function(a) Attr(a, "AdrNr") = "20000")
        Assert.Equal("Klaus Kunde|Gartenweg 7|53111|Bonn", String.Join("|", Attr(Anschrift, "Na1"), Attr(Anschrift, "Str"), Attr(Anschrift, "PLZ"), Attr(Anschrift, "Ort")))
        ' The search term is the upper-cased last name, Kunde giving KUNDE.
        Assert.Equal("KUNDE", Attr(BP_Saetze("Adressen").Single(Function(a) Attr(a, "AdrNr") = "20000"), "Suchbeg"))
        ' The shopconnect record links the shop user to the new address number.
        Assert.Equal("20000", CStr(MariaDB_Wert("select SCREFERENCE from shopconnect where OXREFID='abglkunde00000000000000000000001' and OXREFFIELDNAME='oxuserid'")))

        ' The order: a booked document with the two positions and the shipping costs.
        Dim Vorgang = BP_Saetze("Vorgang").Single(Function(v) Attr(v, "WShopID") = "SCO:abglorder00000000000000000000001")
        ' The document number assigned in büro+ links the positions and the shopconnect record
        ' below.
        Dim Beleg As String = Attr(Vorgang, "BelegNr")
        ' Type 2 and booked, from the constant formula and the booking switch; the description
        ' comes from the payment text.
        Assert.Equal("2|20000|True|Rechnung", String.Join("|", Attr(Vorgang, "Art"), Attr(Vorgang, "AdrNr"), Attr(Vorgang, "GebuchtKz"), Attr(Vorgang, "Bez")))
        ' Each position as article:quantity:unit price, in the order saved.
        Dim Positionen = BP_Saetze("VorgangPosition").Where(Function(p) Attr(p, "BelegNr") = Beleg).Select(Function(p) Attr(p, "ArtNr") & ":" & Attr(p, "Mge") & ":" & Attr(p, "EPr")).ToList()
        ' The two order positions and the VERSAND extra position with the delivery cost of 4.9.
        Assert.Equal({"KM-200:2:89.9", "KB-500:1:12.9", "VERSAND:1:4.9"}, Positionen.ToArray())
        ' The link from the order to the document number. Rows whose reference starts with
        ' "sonder" are left out of this lookup.
        Assert.Equal(Beleg, CStr(MariaDB_Wert("select SCREFERENCE from shopconnect where OXID='abglorder00000000000000000000001' and OXTABLE='oxorder' and OXREFFIELDNAME='oxid' and SCREFERENCE not like 'sonder%'")))
        ' Order status: the rule for a booked order confirmation.
        Assert.Equal("ORDERFOLDER_FINISHED", CStr(MariaDB_Wert("select OXFOLDER from oxorder where OXID='abglorder00000000000000000000001'")))

        ' The markers keep customer and order from being fetched a second time.
        Download()
        ' One document and one address starting with 2000 after the second download, so the stored
        ' markers kept both from being fetched twice.
        Assert.Single(BP_Saetze("Vorgang").Where(Function(v) Attr(v, "WShopID") = "SCO:abglorder00000000000000000000001"))
        Assert.Single(BP_Saetze("Adressen").Where(Function(a) Attr(a, "AdrNr").StartsWith("2000")))

        ' A customer stored in the same second as the last download started is read by the next.
        Shopbestellung("abglkunde00000000000000000000002", Nothing, "petra.kunde@abgl.example", "Bergstraße", "3", "50667", "Köln", False)
        ' The start time of the last address download, as the program stored it.
        Dim Zuletzt As Date = CDate(Parameter("SYNCZEIT_ADRESSENDOWN_LTZERFOLG", FBProgramParameterType.DATE))
        ' The user's timestamp is set to that time cut to whole seconds: subtracting Ticks Mod
        ' TicksPerSecond drops the fraction, so 10:15:30.75 becomes 10:15:30. The next download
        ' must still read this user.
        MariaDB_Ausfuehren("update oxuser set OXTIMESTAMP=@P0 where OXID='abglkunde00000000000000000000002'", Zuletzt.AddTicks(-(Zuletzt.Ticks Mod TimeSpan.TicksPerSecond)))

        ' The delivery note in the archive with its parcel: the shipping status goes to the shop.
        BPVorgangArchiv.Append()
        ' An archived delivery note of type 3 for the customer, carrying the same shop ID as the
        ' fetched order, so the shipping status can be matched to that order.
        BPVorgangArchiv.Fields("BelegNr").AsString = "LS09001"
        BPVorgangArchiv.Fields("Art").AsInteger = 3
        BPVorgangArchiv.Fields("AdrNr").AsString = "20000"
        BPVorgangArchiv.Fields("WShopID").AsString = "SCO:abglorder00000000000000000000001"
        BPVorgangArchiv.Post()
        BPVersandArchiv.Append()
        BPVersandArchiv.Fields("BelegNr").AsString = "LS09001"
        BPVersandArchiv.Fields("PktNr").AsString = "00340434161234567890"
        ' The parcel number and date of the delivery note; the shop's track code and send date are
        ' checked against them after the next download.
        BPVersandArchiv.Fields("Dat").AsDateTime = New Date(2026, 3, 4, 10, 0, 0)
        BPVersandArchiv.Post()
        ' This download sends the shipping status and also reads the second customer stored above.
        Download()
        Assert.Equal("00340434161234567890|2026-03-04", CStr(MariaDB_Wert("select concat(OXTRACKCODE,'|',date(OXSENDDATE)) from oxorder where OXID='abglorder00000000000000000000001'")))
        ' A shopconnect record with the reference versandstatus marks that the shipping status was
        ' sent for this order.
        Assert.Equal(1L, MariaDB_Anzahl("select count(*) from shopconnect where OXID='abglorder00000000000000000000001' and SCREFERENCE='versandstatus'"))
        ' The customer stored in the second of the last run now has a contact in büro+.
        Assert.Single(BP_Saetze("Ansprechpartner").Where(Function(a) Attr(a, "Sel1") = "abglkunde00000000000000000000002"))
    End Sub

    ''' <summary>
    ''' With the duplicate check on, three shop customers at the address of büro+ address 10001 are
    ''' parked instead of imported. The test resolves them one as a new address, one as a contact of
    ''' 10001, and deletes the rest.
    ''' </summary>
    <Fact>
    Public Sub Adressdubletten_werden_geparkt_gezeigt_und_als_Adresse_Ansprechpartner_oder_geloescht_erledigt()
        ' The switch is read through the parameter cache, so the cache is cleared after writing
        ' it.
        FBSetProgrammParameter("DublettenCheckAktiv", FBProgramParameterType.BOOLEAN, True, "APPPARAMETER", Nothing)
        FBHashProgrammParameter.Clear()
        ' Three shop customers living where Anna Meier (10001) lives, one with an order.
        Shopbestellung("abgldub0000000000000000000000001", "abglorder00000000000000000000002", "dublette1@abgl.example", "Lindenstraße", "12", "50667", "Köln")
        ' The second and third customers have no order, only the user row.
        Shopbestellung("abgldub0000000000000000000000002", Nothing, "dublette2@abgl.example", "Lindenstraße", "12", "50667", "Köln", False)
        Shopbestellung("abgldub0000000000000000000000003", Nothing, "dublette3@abgl.example", "Lindenstraße", "12", "50667", "Köln", False)
        Abgleich_oeffnen()
        Download()
        ' All three are parked in USER_DUBLETTE, and the window's button shows the count.
        Assert.Equal(3L, CLng(FB_Wert("select count(*) from USER_DUBLETTE")))
        Assert.Equal("3 Adressdubletten gefunden", Fenster.CmdAdrDublette.Text)
        ' The order of a parked customer waits.
        Assert.DoesNotContain(BP_Saetze("Vorgang"), Function(v) Attr(v, "WShopID") = "SCO:abglorder00000000000000000000002")
        ' Nothing was imported: neither the order of the parked customer nor an address in the
        ' 2000x range.
        Assert.Empty(BP_Saetze("Adressen").Where(Function(a) Attr(a, "AdrNr").StartsWith("2000")))

        ' The click opens the duplicates form without a modal loop, so no Ja_sagen is needed to
        ' open it.
        Fenster.CmdAdrDublette.PerformClick()
        Dim Dubletten As FrmAdressDubletten = ShopConnectOXID.My.MyProject.Forms.FrmAdressDubletten
        Try
            ' The wait gives the form time to load its grids before they are checked.
            Warten(400)
            Assert.True(Dubletten.Visible)
            ' All three parked customers with a customer account are listed.
            Assert.Equal(3, Dubletten.DGVSHOP_mitKK.Grid.Rows.Count)

            ' The first one becomes a new büro+ address with its shop marker.
            Ja_sagen(Sub()
                         ' The first row is chosen and turned into a new address; boxes are
                         ' answered, and the window and the form are left alone.
                         Zeile_anklicken(Dubletten.DGVSHOP_mitKK, 0)
                         Warten(200)
                         Dubletten.CmdNeueAdr.PerformClick()
                         Warten(200)
                     End Sub, Fenster, Dubletten)
            ' One fewer parked customer. Exactly one contact carries a shop ID starting with
            ' abgldub, under a new number from 20000 on.
            Assert.Equal(2L, CLng(FB_Wert("select count(*) from USER_DUBLETTE")))
            Dim Neu = BP_Saetze("Ansprechpartner").Where(Function(a) Attr(a, "Sel1").StartsWith("abgldub")).ToList()
            Assert.Single(Neu)
            Assert.StartsWith("2000", Attr(Neu(0), "AdrNr"))
            ' The new address is linked in shopconnect to that contact's shop user.
            Assert.Equal(Attr(Neu(0), "AdrNr"), CStr(MariaDB_Wert("select SCREFERENCE from shopconnect where OXREFID=@P0", Attr(Neu(0), "Sel1"))))

            ' The next one becomes a contact of the büro+ address shown for it (10001).
            Ja_sagen(Sub()
                         ' After the first was resolved, the next customer is again row 0. The
                         ' matching büro+ address is chosen in the second grid, and the customer
                         ' is added there as a contact.
                         Zeile_anklicken(Dubletten.DGVSHOP_mitKK, 0)
                         Warten(200)
                         Assert.True(Dubletten.DGVBP.Grid.Rows.Count > 0)
                         Zeile_anklicken(Dubletten.DGVBP, 0)
                         Warten(200)
                         Dubletten.CmdNeuerAsp.PerformClick()
                         Warten(200)
                     End Sub, Fenster, Dubletten)
            ' One parked customer is left, and address 10001 now has a contact from the shop.
            Assert.Equal(1L, CLng(FB_Wert("select count(*) from USER_DUBLETTE")))
            Assert.Single(BP_Saetze("Ansprechpartner").Where(Function(a) Attr(a, "AdrNr") = "10001" AndAlso Attr(a, "Sel1").StartsWith("abgldub")))

            ' "Alle Dubletten löschen" empties the list.
            Ja_sagen(Sub() Dubletten.CmdAlleLöschen.PerformClick(), Fenster, Dubletten)
            ' "Alle Dubletten löschen" empties the table, and the window's button text changes to
            ' the no-duplicates text.
            Assert.Equal(0L, CLng(FB_Wert("select count(*) from USER_DUBLETTE")))
            ' The form is closed with its own button; Finally still closes it when an assert fails
            ' earlier.
            Dubletten.CmdExit.PerformClick()
            Warten(200)
        Finally
            If Not Dubletten.IsDisposed Then Dubletten.Close()
        End Try
        Assert.Equal("keine Adressdublette zuzuweisen", Fenster.CmdAdrDublette.Text)
    End Sub

#End Region

#Region "Zeitautomatik, Abbruch, Schliessen"

    ''' <summary>
    ''' Checking the upload automation starts an upload at once and shows the next slot one interval
    ''' later. Unchecking switches it off, and an order interval of 0 blocks the download
    ''' automation.
    ''' </summary>
    <Fact>
    Public Sub Zeitautomatik_gleicht_gleich_ab_und_plant_den_naechsten_Abgleich()
        Abgleich_oeffnen()
        ' Taken before the tick, so the slot can be matched against either minute when a minute
        ' change falls between tick and assert.
        Dim Vorher As Date = Now
        ' Checking the box runs the upload inside Ja_sagen, so its boxes are answered.
        Ja_sagen(Sub()
                     Fenster.ChkZeitautomatikUpload.Checked = True
                     Warten(300)
                 End Sub, Fenster)
        ' Ticking it starts the upload at once; the next one comes after the interval.
        Assert.Equal(Today, CDate(Parameter("SYNCZEIT_ARTIK_LTZERFOLG", FBProgramParameterType.DATE)).Date)
        ' The upload ran: today is stored as its last success, and KM-200 is in the shop.
        Assert.Equal(1L, MariaDB_Anzahl("select count(*) from oxarticles where OXARTNUM='KM-200'"))
        ' The slot is the minute of the tick that started the upload, which may lie before a minute change.
        Assert.True({Vorher, Now}.Any(Function(t) Fenster.ChkZeitautomatikUpload.Text.StartsWith("Zeitautomatik - Abgleich: " & Format(t.AddMinutes(1), "HH:mm"))), Fenster.ChkZeitautomatikUpload.Text)
        ' For example, a tick at 10:59:59.9 gives the slot 11:00 from Vorher, while Now may
        ' already be 11:00 and give 11:01; either start of the text passes.
        Fenster.ChkZeitautomatikUpload.Checked = False
        ' Unchecking restores the text and sets the upload status to AUS.
        Assert.Equal("Zeitautomatik deaktiviert.", Fenster.ChkZeitautomatikUpload.Text)
        Assert.Equal(Abgleich_Status.AUS, Status_Artikelabgleich)

        ' An interval of 0 turns the automation off.
        FBSetProgrammParameter("IntervallBestellungabgleich", FBProgramParameterType.DOUBLE, 0.0, "APPPARAMETER", Nothing)
        ' The interval is set back to 1 in Finally, so later tests keep a working download
        ' automation.
        Try
            ' The window is closed and opened again after the interval was changed, before the
            ' download automation is checked.
            Fenster.Close()
            Fenster.Dispose()
            Abgleich_oeffnen()
            Fenster.ChkZeitautomatikDownload.Checked = True
            ' With an interval of 0 the box shows the hint instead of a slot.
            Assert.Equal("Abgleichintervall 0 Min hinterlegt - Automatik nicht möglich!", Fenster.ChkZeitautomatikDownload.Text)
            ' No download ran, so its last-success time still has the year 1900.
            Assert.Equal(1900, CDate(Parameter("SYNCZEIT_BESTELLUNGEN_LTZERFOLG", FBProgramParameterType.DATE)).Year)
        Finally
            FBSetProgrammParameter("IntervallBestellungabgleich", FBProgramParameterType.DOUBLE, 1.0, "APPPARAMETER", Nothing)
        End Try
    End Sub

    <Fact>
    Public Sub Abbruch_beendet_den_laufenden_Upload()
        ' The upload is aborted from within its first progress report of the article worker, so it
        ' stops while articles are running.
        Abgleich_oeffnen()
        Dim Geklickt As Boolean = False
        ' The BackgroundWorker raises ProgressChanged on the UI thread that created it, so the
        ' abort button can be clicked from the handler.
        AddHandler Fenster.BGWUp_Artikel.ProgressChanged, Sub()
                                                              ' The flag makes only the first progress report
                                                              ' click the abort button.
                                                              If Not Geklickt Then
                                                                  Geklickt = True
                                                                  Fenster.CmdUploadAbbruch.PerformClick()
                                                              End If
                                                          End Sub
        Upload()
        Assert.True(Geklickt)
        ' The article worker ends with the ABBRUCH status, and the abort shows in the upload log.
        Assert.Equal(BGW_Status.ABBRUCH, BGWUP_Artikel_Status)
        Assert.Contains("Abbruch", Ereignisse(Fenster.DGVSyncUpload))
        ' The steps after the articles did not run.
        Assert.Equal(0L, MariaDB_Anzahl("select count(*) from oxmanufacturers where OXTITLE='Kaffeewerk AG'"))
        ' The manufacturer step never ran, and no successful article upload was stored.
        Assert.Equal(1900, CDate(Parameter("SYNCZEIT_ARTIK_LTZERFOLG", FBProgramParameterType.DATE)).Year)
    End Sub

    <Fact>
    Public Sub Schliessen_schliesst_das_Fenster_ausser_waehrend_des_DBSyncs()
        ' While the DB sync form is open, the window refuses to close and says so. Once it ends,
        ' the window closes, and the media-processing switch is saved.
        Abgleich_oeffnen()
        Dim Sync As FrmDBSync = ShopConnectOXID.My.MyProject.Forms.FrmDBSync
        ' The DB sync form is left alone, so it stays open for the close attempt.
        Ja_sagen(Sub() Fenster.CmdDBSync.PerformClick(), Fenster, Sync)
        Try
            ' Not wrapped in Ja_sagen: the refusal is written to the status grid and not raised as
            ' a box.
            Fenster.ToolStripMenuItemSchliessen.PerformClick()
            Assert.True(Fenster.Visible)
            Assert.Contains("Solange DBSync läuft kann hier nicht geschlossen werden.", Ereignisse(Fenster.DGVSyncUpload))
        Finally
            ' The DB sync is ended in Finally, so a failed assert still leaves no DB sync form
            ' open.
            Sync.CmdSchliessen.PerformClick()
            Warten(200)
        End Try
        ' The switch is on at closing time, so the close saves it.
        Fenster.ChkMediaabarbeiten.Checked = True
        ' Boxes raised while closing are answered Yes, and the window stays exempt.
        Ja_sagen(Sub() Fenster.ToolStripMenuItemSchliessen.PerformClick(), Fenster)
        Warten(200)
        Assert.False(Fenster.Visible)
        ' MEDIAABARBEITEN is read from the table after closing and is True, the state of the
        ' checkbox when the window closed.
        Assert.True(CBool(Parameter("MEDIAABARBEITEN", FBProgramParameterType.BOOLEAN)))
    End Sub

#End Region

End Class
