Imports System.Drawing
Imports System.IO
Imports FirebirdSql.Data.FirebirdClient
Imports MySql.Data.MySqlClient

' The program's own general logic. The watermark page's preview, the log sent by
' e-mail from the page "Diagnose", the precheck on a settings database fresh from the schema,
' the demo state of the licence check, the stored passwords' encryption rules and the order
' folders read from the shop's oxconfig. Settings database: a fresh one (EinstellungenDatenbank);
' büro+: a fresh copy of the sample for each test; shop: the MariaDB of start.sh.
Public Class AllgemeinTests
    Implements IClassFixture(Of EinstellungenDatenbank)

    Public Sub New(ByVal Datenbank As EinstellungenDatenbank)
        TestUmgebung.BP_vorbereiten()
        FBHashProgrammParameter.Clear()
        ' As the main window sets it after the login.
        TempOrdner_Artikel = CommonAppDataFolder & "\TEMP_ARTIKEL"
        Directory.CreateDirectory(TempOrdner_Artikel)
    End Sub

#Region "Hilfen"

    ''' <summary>A PNG picture of one colour.</summary>
    Private Shared Function Bild(ByVal Breite As Integer, ByVal Hoehe As Integer, ByVal Farbe As Color) As Byte()
        Using Neu As New Bitmap(Breite, Hoehe), g As Graphics = Graphics.FromImage(Neu), Strom As New MemoryStream
            g.Clear(Farbe)
            Neu.Save(Strom, Imaging.ImageFormat.Png)
            Return Strom.ToArray
        End Using
    End Function

    ''' <summary>Sets a picture field of the büro+ record found by the index key.</summary>
    Private Shared Sub Bild_setzen(ByVal Tabelle As BpNT.AutoDataSet, ByVal Schluesselfeld As String, ByVal Schluessel As String, ByVal Feld As String, ByVal Inhalt As Byte())
        Tabelle.Indices("Nr").Select()
        Tabelle.SetKey()
        Tabelle.Fields(Schluesselfeld).AsString = Schluessel
        Assert.True(Tabelle.GotoKey(), Schluessel)
        Tabelle.Edit()
        Tabelle.Fields(Feld).Value = Inhalt
        Tabelle.Post()
    End Sub

    ''' <summary>Counts the pixels of a third of the picture (column, row 0 to 2) that match.</summary>
    Private Shared Function Zaehlen(ByVal Vorschau As Image, ByVal Spalte As Integer, ByVal Zeile As Integer, ByVal Passt As Func(Of Color, Boolean)) As Integer
        Dim Pixel As Bitmap = CType(Vorschau, Bitmap)
        Dim Anzahl As Integer = 0
        For x As Integer = Spalte * Pixel.Width \ 3 To (Spalte + 1) * Pixel.Width \ 3 - 1
            For y As Integer = Zeile * Pixel.Height \ 3 To (Zeile + 1) * Pixel.Height \ 3 - 1
                If Passt(Pixel.GetPixel(x, y)) Then Anzahl += 1
            Next
        Next
        Return Anzahl
    End Function

    ''' <summary>The darkest grey value (0 to 255) of the picture.</summary>
    Private Shared Function Dunkelster(ByVal Vorschau As Image) As Integer
        Dim Pixel As Bitmap = CType(Vorschau, Bitmap)
        Dim Wert As Integer = 255
        For x As Integer = 0 To Pixel.Width - 1
            For y As Integer = 0 To Pixel.Height - 1
                Dim c As Color = Pixel.GetPixel(x, y)
                Wert = Math.Min(Wert, (CInt(c.R) + c.G + c.B) \ 3)
            Next
        Next
        Return Wert
    End Function

    Private Shared Function Dunkel(ByVal c As Color) As Boolean
        Return (CInt(c.R) + c.G + c.B) \ 3 < 128
    End Function

    Private Shared Function Rot(ByVal c As Color) As Boolean
        Return c.R > 150 AndAlso c.G < 90 AndAlso c.B < 90
    End Function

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

#End Region

    <Fact>
    Public Sub Wasserzeichen_Vorschau_zeigt_Text_und_Logo_wie_eingestellt()
        ' An article picture (white) and the firm's logo 1 (red) in büro+.
        Bild_setzen(BPArtikel, "ArtNr", "KB-500", "Bild", Bild(300, 150, Color.White))
        Bild_setzen(BPMandant, "Nr", "1", "Bild", Bild(60, 30, Color.Red))
        Dim Seite As New FrmEinstSyncArtikWasserzeichen
        Try
            Dim Meldungen As List(Of String) = TestUmgebung.Dialoge_schliessen(
                Sub()
                    Seite.Show()
                    Warten(100)
                    ' Choosing the article loads its picture as the preview's original.
                    Assert.Contains("KB-500", Seite.ComboWatermark_BPARTNR.Items.Cast(Of Object).Select(Function(o) o.ToString))
                    Seite.ComboWatermark_BPARTNR.SelectedItem = "KB-500"
                    Assert.Equal(New Size(300, 150), Seite.PBOriginal.Image.Size)

                    ' Text, fully opaque, top left.
                    Seite.TxtWatermark_Text.Text = "SCO SCO"
                    Seite.chkWatermark_use_Text.Checked = True
                    Seite.ComboWatermark_Text_Transparency.SelectedItem = "100%"
                    Seite.RadPosition1.PerformClick()
                    Assert.Equal(New Size(300, 150), Seite.PBBild.Image.Size)
                    Assert.True(Zaehlen(Seite.PBBild.Image, 0, 0, AddressOf Dunkel) > 20, "kein Text oben links")
                    Assert.Equal(0, Zaehlen(Seite.PBBild.Image, 2, 2, AddressOf Dunkel))
                    Dim Deckend As Integer = Dunkelster(Seite.PBBild.Image)

                    ' Bottom right, and a quarter opaque: lighter.
                    Seite.RadPosition9.PerformClick()
                    Assert.Equal(0, Zaehlen(Seite.PBBild.Image, 0, 0, AddressOf Dunkel))
                    Assert.True(Zaehlen(Seite.PBBild.Image, 2, 2, AddressOf Dunkel) > 20, "kein Text unten rechts")
                    Seite.ComboWatermark_Text_Transparency.SelectedItem = "25%"
                    Assert.True(Dunkelster(Seite.PBBild.Image) > Deckend + 100, "25% ist nicht heller als 100%")

                    ' The logo top right; in grey scale it is no longer red.
                    Seite.chkWatermark_use_Graphic.Checked = True
                    Seite.ComboWatermark_Graphic_Transparency.SelectedItem = "100%"
                    Seite.NUDWatermark_Graphic_Scale.Value = 20
                    Seite.txtWatermark_LOGONR.Text = ""
                    Seite.RadWZBMandLogo1.PerformClick()
                    Assert.NotNull(Seite.PBoxWZB.Image)
                    Seite.RadWZBPosition3.PerformClick()
                    Assert.True(Zaehlen(Seite.PBBild.Image, 2, 0, AddressOf Rot) > 100, "kein Logo oben rechts")
                    Assert.Equal(0, Zaehlen(Seite.PBBild.Image, 0, 2, AddressOf Rot))
                    Seite.chkWatermark_Graphic_Convert2Grey.Checked = True
                    Assert.Equal(0, Zaehlen(Seite.PBBild.Image, 2, 0, AddressOf Rot))
                    Assert.True(Zaehlen(Seite.PBBild.Image, 2, 0, Function(c) c.R < 200 AndAlso Math.Abs(CInt(c.R) - c.G) < 10) > 100, "kein graues Logo")

                    ' Text off: only the logo is left.
                    Seite.chkWatermark_use_Text.Checked = False
                    Assert.Equal(0, Zaehlen(Seite.PBBild.Image, 2, 2, Function(c) c.R < 250))
                End Sub, Seite)
            Assert.Empty(Meldungen)
        Finally
            Seite.Close()
            Seite.Dispose()
            ' The page leaves the article picture and the logo it loaded in the temp folder.
            For Each Datei As String In Directory.GetFiles(TempOrdner_Artikel)
                File.Delete(Datei)
            Next
        End Try
        ' Closing saved the settings the article upload reads.
        Wasserzeichen_Initialisieren()
        Assert.False(Wasserzeichen.USE_TEXT)
        Assert.True(Wasserzeichen.USE_GRAPHIC)
        Assert.True(Wasserzeichen.GRAPHIC_CONVERT2GREY)
        Assert.Equal("3", Wasserzeichen.GRAPHIC_POSITION)
        Assert.Equal(New Size(60, 30), Wasserzeichen.LOGOBILD.Size)
        Wasserzeichen = New WasserzeichenStruktur
    End Sub

    <Fact>
    Public Sub Diagnose_sendet_das_Protokoll_per_EMail()
        Dim Marke As String = "Protokollmarke " & Guid.NewGuid().ToString("N")
        Protokoll.WriteEntry(Marke, 999)
        Dim Seite As New FrmEinstReorgDiag
        Try
            Using Postfach As New SmtpPostfach
                FBSetProgrammParameter("smtpserver", FBProgramParameterType.STRING, "127.0.0.1", "APPPARAMETER", Nothing)
                FBSetProgrammParameter("SMTPport", FBProgramParameterType.STRING, Postfach.Port.ToString, "APPPARAMETER", Nothing)
                FBSetProgrammParameter("SMTPAbsender", FBProgramParameterType.STRING, "sco@muster-haushalt.example", "APPPARAMETER", Nothing)
                FBSetProgrammParameter("SMTPEmpfaenger", FBProgramParameterType.STRING, "support@muster-haushalt.example", "APPPARAMETER", Nothing)
                Seite.Show()
                Warten(100)
                Seite.CmdProtokollSenden.PerformClick()
                Assert.True(Postfach.Angekommen.WaitOne(15000), "keine Mail angekommen")
                Assert.Equal(Color.LightGreen, Seite.LblErgebnis.BackColor)
                Assert.Contains("RCPT TO:<support@muster-haushalt.example>", Postfach.Text)
                ' The log file is attached, with what was logged before and the page's details.
                Dim Anhang As String = Postfach.Anhang(Path.GetFileName(Protokoll.Dateiname))
                Assert.Contains(Marke, Anhang)
                Assert.Contains("Einstellungsdatenbank:", Anhang)
            End Using

            ' No server listens any more on that port: the page says so.
            Seite.CmdProtokollSenden.PerformClick()
            Assert.Equal(Color.LightPink, Seite.LblErgebnis.BackColor)
            Assert.Contains("nicht gesendet", Seite.LblErgebnis.Text)
        Finally
            Seite.Close()
            Seite.Dispose()
            FBSetProgrammParameter("smtpserver", FBProgramParameterType.STRING, "", "APPPARAMETER", Nothing)
            Email_ProtokollParameter_Zusammenstellen()
        End Try
    End Sub

    <Fact>
    Public Sub Voraussetzungen_pruefen_laeuft_auf_neuer_Einstellungsdatenbank_durch()
        ' The schema's default of the page "Vorgang -> Versand" (no document type chosen).
        Assert.Equal("0", FBGetProgrammParameter("VersandVorgangartArchiv", FBProgramParameterType.STRING, "APPPARAMETER", Nothing))
        FBSetProgrammParameter("Versandstatus_uebermitteln", FBProgramParameterType.BOOLEAN, True, "APPPARAMETER", Nothing)
        Dim Seite As New FrmVoraussetzungenPrüfen
        Try
            Dim Meldungen As List(Of String) = TestUmgebung.Dialoge_schliessen(
                Sub()
                    Seite.Show()
                    Warten(100)
                    Seite.cmdprüfen.PerformClick()
                End Sub, Seite)
            Assert.False(Meldungen.Any(Function(m) m.Contains("FEHLER")), String.Join(vbLf, Meldungen))
            Assert.Equal("Prüfung beendet...", Seite.LblPrecheck.Text)
            Assert.Contains("existiert nicht", Versandzeile(Seite))
            Assert.False(CBool(FBGetProgrammParameter("PrecheckOK", FBProgramParameterType.BOOLEAN, "APPPARAMETER", Nothing)))

            ' With the delivery note type (3 in the sample) the check finds it.
            FBSetProgrammParameter("VersandVorgangartArchiv", FBProgramParameterType.STRING, "3", "APPPARAMETER", Nothing)
            TestUmgebung.Dialoge_schliessen(Sub() Seite.cmdprüfen.PerformClick(), Seite)
            Assert.Equal("Prüfung beendet...", Seite.LblPrecheck.Text)
            Assert.Contains("wurde gefunden", Versandzeile(Seite))
        Finally
            Seite.Hide()
            Seite.Dispose()
            FBSetProgrammParameter("Versandstatus_uebermitteln", FBProgramParameterType.BOOLEAN, False, "APPPARAMETER", Nothing)
            FBSetProgrammParameter("VersandVorgangartArchiv", FBProgramParameterType.STRING, "0", "APPPARAMETER", Nothing)
        End Try
    End Sub

    <Fact>
    Public Sub Lizenzcheck_ohne_Lizenzdatei_bleibt_im_Demozustand()
        Assert.False(File.Exists(Path.Combine(CommonAppDataFolder, "Lizenz", "ShopConnectOXID.CS")))
        ' Whatever was set before, the check without a licence file resets it.
        CSProgrammLizenz.IST_DEMOVERSION = False
        CSProgrammLizenz.EnterpriseEdition = True
        CSProgrammLizenz.StaffelpreiseKundengruppen = True
        CSProgrammLizenz.ModulGeschwindigkeit = True
        CSProgrammLizenz.ModulCustomProducts = True
        CSProgrammLizenz.KDName = "Muster Haushaltswaren GmbH"
        mdlGlobal.Lizenz = True
        Dim Meldungen As List(Of String) = TestUmgebung.Dialoge_schliessen(Sub() SCLizenzcheck())
        Assert.Empty(Meldungen)
        Assert.False(mdlGlobal.Lizenz)
        Assert.True(CSProgrammLizenz.IST_DEMOVERSION)
        Assert.False(CSProgrammLizenz.EnterpriseEdition)
        Assert.False(CSProgrammLizenz.StaffelpreiseKundengruppen)
        Assert.False(CSProgrammLizenz.ModulGeschwindigkeit)
        Assert.False(CSProgrammLizenz.ModulCustomProducts)
        Assert.False(CSProgrammLizenz.ModulKundenspezifischePreise)
        Assert.Equal("", CSProgrammLizenz.KDName)
        Assert.True(CSProgrammLizenz.LizenzEndeDatum < Now)
        Assert.Equal("SHOPCONNECTOXID", CSProgrammName)
    End Sub

    <Fact>
    Public Sub Kennwoerter_sind_an_ihren_Parameter_gebunden_und_alte_Klartexte_werden_gelesen()
        ' Encrypted anew each time it is stored (another text for the same password).
        FBSetProgrammParameter("TestKennwortA", FBProgramParameterType.PASSWORD, "geheim", "APPPARAMETER", Nothing)
        Dim Erster As String = CStr(FB_Wert("select PASSWORDVALUE from APPPARAMETER where PARANAME = @P0", "TESTKENNWORTA"))
        FBSetProgrammParameter("TestKennwortA", FBProgramParameterType.PASSWORD, "geheim", "APPPARAMETER", Nothing)
        Dim Zweiter As String = CStr(FB_Wert("select PASSWORDVALUE from APPPARAMETER where PARANAME = @P0", "TESTKENNWORTA"))
        Assert.NotEqual(Erster, Zweiter)
        Assert.Equal("geheim", FBGetProgrammParameter("TestKennwortA", FBProgramParameterType.PASSWORD, "APPPARAMETER", Nothing))

        ' The stored text of one parameter copied to another does not give its password there.
        FB_Wert("update or insert into APPPARAMETER (PARANAME, PASSWORDVALUE) values (@P0, @P1) matching (PARANAME)", "TESTKENNWORTB", Zweiter)
        Assert.NotEqual("geheim", FBGetProgrammParameter("TestKennwortB", FBProgramParameterType.PASSWORD, "APPPARAMETER", Nothing))

        ' A password an older version stored as plain text is used as it stands, and stored
        ' encrypted when it is saved again.
        FB_Wert("update or insert into APPPARAMETER (PARANAME, PASSWORDVALUE) values (@P0, @P1) matching (PARANAME)", "TESTKENNWORTC", "alt-klartext")
        Assert.Equal("alt-klartext", FBGetProgrammParameter("TestKennwortC", FBProgramParameterType.PASSWORD, "APPPARAMETER", Nothing))
        FBSetProgrammParameter("TestKennwortC", FBProgramParameterType.PASSWORD, "alt-klartext", "APPPARAMETER", Nothing)
        Assert.NotEqual("alt-klartext", CStr(FB_Wert("select PASSWORDVALUE from APPPARAMETER where PARANAME = @P0", "TESTKENNWORTC")))
        Assert.Equal("alt-klartext", FBGetProgrammParameter("TestKennwortC", FBProgramParameterType.PASSWORD, "APPPARAMETER", Nothing))
    End Sub

    <Fact>
    Public Sub Bestellstatus_aus_der_Shopkonfiguration_einlesen()
        Const Schluessel As String = "fq45QS09_fqyx09239QQ"
        Dim Vorher As Byte() = CType(MariaDB_Wert("select OXVARVALUE from oxconfig where OXSHOPID = 1 and OXVARNAME = 'aOrderfolder'"), Byte())
        Dim Setzen = Sub(Wert As String) MariaDB_Wert("update oxconfig set OXVARVALUE = ENCODE(@P0, @P1) where OXSHOPID = 1 and OXVARNAME = 'aOrderfolder'", Wert, Schluessel)
        Dim Regeln = Function() String.Join(",", FBDataset_Spalte("select SHOPSTATUS from ABLAUFBESTELLSTATUS order by SHOPSTATUS"))
        Dim Alte_Shop_ID As String = OXBasisShopID
        Try
            Assert.Equal("", MySQLConnectToDatabase(GetMySQLZugangsdaten(True), False))
            OXBasisShopID = "1"
            FB_Wert("delete from ABLAUFBESTELLSTATUS")
            FB_Wert("insert into ABLAUFBESTELLSTATUS (SHOPSTATUS, VVART, POS) values (@P0, @P1, 5)", "ORDERFOLDER_NEW", "1 - Angebot")
            FB_Wert("insert into ABLAUFBESTELLSTATUS (SHOPSTATUS, VVART, POS) values (@P0, @P1, 6)", "ORDERFOLDER_ALT", "1 - Angebot")

            ' PHP counts the bytes of a UTF-8 text: "ORDERFOLDER_GEPRÜFT" is 20 bytes long.
            Setzen("a:2:{s:15:""ORDERFOLDER_NEW"";s:7:""#0000FF"";s:20:""ORDERFOLDER_GEPRÜFT"";a:1:{i:0;s:7:""#0A9E18"";}}")
            Assert.True(AblaufBestellStatusCheck())
            Assert.Equal("ORDERFOLDER_GEPRÜFT,ORDERFOLDER_NEW", Regeln())
            ' The rule of a status that stays keeps its settings; a new one has none yet.
            Assert.Equal("1 - Angebot", CStr(FB_Wert("select VVART from ABLAUFBESTELLSTATUS where SHOPSTATUS = @P0", "ORDERFOLDER_NEW")))
            Assert.Equal(5, CInt(FB_Wert("select POS from ABLAUFBESTELLSTATUS where SHOPSTATUS = @P0", "ORDERFOLDER_NEW")))
            Assert.Equal("-----", CStr(FB_Wert("select VVART from ABLAUFBESTELLSTATUS where SHOPSTATUS = @P0", "ORDERFOLDER_GEPRÜFT")))

            ' A value that cannot be read changes nothing and is reported.
            Setzen("a:2:{s:15:""ORDERFOLDER_NEW"";s:7:""#00")
            Assert.False(AblaufBestellStatusCheck())
            Assert.Equal("ORDERFOLDER_GEPRÜFT,ORDERFOLDER_NEW", Regeln())
        Finally
            MariaDB_Wert("update oxconfig set OXVARVALUE = @P0 where OXSHOPID = 1 and OXVARNAME = 'aOrderfolder'", Vorher)
            FB_Wert("delete from ABLAUFBESTELLSTATUS")
            OXBasisShopID = Alte_Shop_ID
        End Try
    End Sub

    ''' <summary>The precheck's message on the delivery status check.</summary>
    Private Shared Function Versandzeile(ByVal Pruefen As FrmVoraussetzungenPrüfen) As String
        Return Pruefen.DGVBPCheck.Rows.Cast(Of DataGridViewRow).Where(Function(r) CStr(r.Cells("Zieltabelle").Value) = "Vorgang-Versand").Select(Function(r) CStr(r.Cells("Ereignis").Value)).Single()
    End Function

    Private Shared Function FBDataset_Spalte(ByVal SQL As String) As List(Of String)
        Dim Werte As New List(Of String)
        Using Verbindung As New FbConnection(FBcsb.ToString)
            Verbindung.Open()
            Using Befehl As New FbCommand(SQL, Verbindung), Leser As FbDataReader = Befehl.ExecuteReader()
                While Leser.Read()
                    Werte.Add(Leser.GetString(0).Trim)
                End While
            End Using
        End Using
        Return Werte
    End Function

End Class
