''' <summary>
''' Edits the watermark settings for article pictures and shows a live preview of the result. Each
''' setting is kept in a hidden text box. Pure_Formularfelder_Laden fills these boxes on load and
''' Pure_Formularfelder_Schreiben saves them on closing under APPPARAMETER; the radio buttons, font
''' dialog and colour picker only turn user choices into values in those boxes. The original picture
''' is either the built-in Wasserzeichen resource or an article picture extracted to BILD.* in
''' TempOrdner_Artikel. The optional logo is one of three BPMandant logos, extracted to LOGO.* in
''' the same folder. Nearly every change ends in CmdVorschau_Click, which copies all settings and
''' clones of both images into the shared Wasserzeichen object and shows what WasserzeichenEinbinden
''' returns in PBBild.
''' </summary>
Public Class FrmEinstSyncArtikWasserzeichen

    ''' <summary>
    ''' Holds "RES" while the built-in resource picture is the original; otherwise it holds the full
    ''' path of the article picture or logo file most recently extracted and displayed.
    ''' </summary>
    Private Bildherkunft As String

    ''' <summary>
    ''' Releases the displayed original and removes the temporary article picture, then saves the
    ''' settings. Only BILD.JPG is deleted here, and a failed deletion is swallowed so that saving
    ''' still runs.
    ''' </summary>
    Private Sub FrmEinstSyncArtikBilderWasserzeichen_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        Dim tempImage As String
        tempImage = TempOrdner_Artikel & "\" & "BILD.JPG"

        ' Creates the temporary folder if it is missing, so the path built above points into an
        ' existing directory.
        If My.Computer.FileSystem.DirectoryExists(TempOrdner_Artikel) = False Then
            My.Computer.FileSystem.CreateDirectory(TempOrdner_Artikel)
        End If

        ' Disposes the shown image before the temporary file is deleted, freeing its GDI+
        ' resources.
        If PBOriginal.Image IsNot Nothing Then
            PBOriginal.Image.Dispose()
            PBOriginal.Image = Nothing
        End If

        Try
            If System.IO.File.Exists(tempImage) Then
                Kill(tempImage)
            End If

        Catch ex As Exception

        End Try


        ' Writes every hidden setting box under APPPARAMETER; this runs whether or not the
        ' deletion above succeeded.
        Call Pure_Formularfelder_Schreiben(Me, "APPPARAMETER", Nothing, Nothing)

    End Sub

    ''' <summary>
    ''' Fills the selection lists, restores the saved settings and shows them on the radio buttons.
    ''' The hidden boxes must be loaded before the font, the colour swatch and the radio states are
    ''' derived from them, so the order of these steps matters.
    ''' </summary>
    Private Sub FrmEinstSyncArtikBilderWasserzeichen_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load


        Dim i As Integer, x As Integer, Zeit As New Stopwatch, Maxanzeigen As Integer

        ' Outside the development environment the hidden setting boxes shrink to zero size, so
        ' they still hold and save values but cannot be seen.
        If IsIde() = False Then
            txtWatermark_Text_Font.Size = New System.Drawing.Size(0, 0)
            txtWatermark_Text_Fontcolor.Size = New System.Drawing.Size(0, 0)
            txtWatermark_Text_Position.Size = New System.Drawing.Size(0, 0)
            txtWatermark_LOGONR.Size = New System.Drawing.Size(0, 0)
            txtWatermark_Graphic_Position.Size = New System.Drawing.Size(0, 0)
            txtWatermark_Graphic_Transparency_Color.Size = New System.Drawing.Size(0, 0)
        End If

        ' The form always starts with the built-in resource picture as the original.
        Bildherkunft = "RES"

        ComboWatermark_BildNr.Items.Clear()
        ' Adds one entry per enabled article picture; for example, a count of 3 gives "Bild 1" to
        ' "Bild 3". CmdBildLaden_Click later parses the number after the space.
        For i = 1 To BPAnzahl_freigeschalteter_Artikelbilder
            Try
                ComboWatermark_BildNr.Items.Add("Bild " & i.ToString)
            Catch ex As Exception
            End Try
        Next
        ' Needs at least one entry: with BPAnzahl_freigeschalteter_Artikelbilder at 0 the list is
        ' empty, and selecting index 0 raises an exception.
        ComboWatermark_BildNr.SelectedIndex = 0

        PBOriginal.Image = My.Resources.Wasserzeichen

        ' Check BPArtikel.Bild 
        ComboWatermark_BPARTNR.Items.Clear()
        ' Walks the articles in the order of the Nr index, starting at the first record.
        BPArtikel.Indices("Nr").Select()

        BPArtikel.First()
        ' Visits at most 100 records and lists at most 10 article numbers; x and Maxanzeigen start
        ' at 0. For example, if only 4 of the first 100 articles have a picture, the list holds
        ' those 4 and the scan stops after record 100.
        Do Until BPArtikel.Eof Or x >= 100 Or Maxanzeigen >= 10
            ' An article qualifies when its Bild field has any image type other than EMPTY; the
            ' number added comes from the bound field of the current record.
            If CType(BPArtikel.Fields("Bild").GetEditObject(BpNT.EditTyp.etBild), BpNT.IAutoImage).ImageType <> BPBildType.EMPTY Then
                ComboWatermark_BPARTNR.Items.Add(StringNOTDBNull(BPARTIKEL_ARTNR.Text, ""))
                Maxanzeigen += 1
            End If
            BPArtikel.Next()
            x += 1
        Loop


        ' Loads the saved values into the hidden boxes. If this changes txtWatermark_LOGONR, that
        ' box's TextChanged handler runs and may extract a logo.
        Call Pure_Formularfelder_Laden(Me, "APPPARAMETER", Nothing, Nothing)

        ' A stored font string that cannot be converted is ignored, leaving the design-time font.
        Try
            TxtWatermark_Text.Font = String2Font(txtWatermark_Text_Font.Text)
        Catch ex As Exception

        End Try

        ' An empty colour value becomes 0, which Color.FromArgb turns into fully transparent
        ' black, with alpha, red, green and blue all 0. The text is converted implicitly to the
        ' Integer ARGB value.
        If txtWatermark_Graphic_Transparency_Color.Text = "" Then txtWatermark_Graphic_Transparency_Color.Text = "0"
        pbWatermark_Graphic_TransparencyColor.BackColor = Color.FromArgb(txtWatermark_Graphic_Transparency_Color.Text)

        ' Setting Checked in code does not raise Click, so these lines only display the stored
        ' position; they neither write back to the hidden box nor start a preview. A stored value
        ' outside 1 to 9 leaves no graphic position checked.
        RadWZBPosition1.Checked = False
        RadWZBPosition2.Checked = False
        RadWZBPosition3.Checked = False
        RadWZBPosition4.Checked = False
        RadWZBPosition5.Checked = False
        RadWZBPosition6.Checked = False
        RadWZBPosition7.Checked = False
        RadWZBPosition8.Checked = False
        RadWZBPosition9.Checked = False

        Select Case txtWatermark_Graphic_Position.Text
            Case "1"
                RadWZBPosition1.Checked = True
            Case "2"
                RadWZBPosition2.Checked = True
            Case "3"
                RadWZBPosition3.Checked = True
            Case "4"
                RadWZBPosition4.Checked = True
            Case "5"
                RadWZBPosition5.Checked = True
            Case "6"
                RadWZBPosition6.Checked = True
            Case "7"
                RadWZBPosition7.Checked = True
            Case "8"
                RadWZBPosition8.Checked = True
            Case "9"
                RadWZBPosition9.Checked = True
        End Select

        ' The text position uses the same mapping; an unknown value leaves all nine buttons
        ' unchecked.
        RadPosition1.Checked = False
        RadPosition2.Checked = False
        RadPosition3.Checked = False
        RadPosition4.Checked = False
        RadPosition5.Checked = False
        RadPosition6.Checked = False
        RadPosition7.Checked = False
        RadPosition8.Checked = False
        RadPosition9.Checked = False

        Select Case txtWatermark_Text_Position.Text
            Case "1"
                RadPosition1.Checked = True
            Case "2"
                RadPosition2.Checked = True
            Case "3"
                RadPosition3.Checked = True
            Case "4"
                RadPosition4.Checked = True
            Case "5"
                RadPosition5.Checked = True
            Case "6"
                RadPosition6.Checked = True
            Case "7"
                RadPosition7.Checked = True
            Case "8"
                RadPosition8.Checked = True
            Case "9"
                RadPosition9.Checked = True
        End Select

        ' Unlike the positions, the logo choice falls back to logo 1 for any value other than 1, 2
        ' or 3, while the hidden box keeps its stored text.
        RadWZBMandLogo1.Checked = False
        RadWZBMandLogo2.Checked = False
        RadWZBMandLogo3.Checked = False

        Select Case txtWatermark_LOGONR.Text
            Case "1"
                RadWZBMandLogo1.Checked = True
            Case "2"
                RadWZBMandLogo2.Checked = True
            Case "3"
                RadWZBMandLogo3.Checked = True
            Case Else
                RadWZBMandLogo1.Checked = True
        End Select


        Me.Refresh()
        Protokoll.WriteEntry("Modul: Einstellungen->Artikel Wasserzeichen wurde aufgerufen", 999)

    End Sub
    ''' <summary>
    ''' Returns to the built-in resource picture. It disposes the current original, deletes BILD.JPG
    ''' while ignoring any error, and then refreshes the preview.
    ''' </summary>
    Private Sub CmdStandardbild_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdStandardbild.Click
        Dim Tempimage As String

        If PBOriginal.Image IsNot Nothing Then
            PBOriginal.Image.Dispose()
            PBOriginal.Image = Nothing
        End If

        Tempimage = TempOrdner_Artikel & "\" & "BILD.JPG"
        Try
            Kill(Tempimage)
        Catch ex As Exception
        End Try
        Bildherkunft = "RES"
        PBOriginal.Image = My.Resources.Wasserzeichen
        cmdVorschau.PerformClick()
    End Sub

    ''' <summary>
    ''' Stores the text position digit in the hidden box and checks only this button, unchecking the
    ''' other eight explicitly. The preview is redrawn only when the text watermark is enabled.
    ''' RadPosition2 to RadPosition9 repeat this pattern with their own digit.
    ''' </summary>
    Private Sub RadPosition1_Click(sender As Object, e As EventArgs) Handles RadPosition1.Click
        txtWatermark_Text_Position.Text = "1"
        RadPosition1.Checked = True
        RadPosition2.Checked = False
        RadPosition3.Checked = False
        RadPosition4.Checked = False
        RadPosition5.Checked = False
        RadPosition6.Checked = False
        RadPosition7.Checked = False
        RadPosition8.Checked = False
        RadPosition9.Checked = False
        If chkWatermark_use_Text.Checked = True Then
            cmdVorschau.PerformClick()
        End If
    End Sub

    Private Sub RadPosition2_Click(sender As Object, e As EventArgs) Handles RadPosition2.Click
        txtWatermark_Text_Position.Text = "2"
        RadPosition1.Checked = False
        RadPosition2.Checked = True
        RadPosition3.Checked = False
        RadPosition4.Checked = False
        RadPosition5.Checked = False
        RadPosition6.Checked = False
        RadPosition7.Checked = False
        RadPosition8.Checked = False
        RadPosition9.Checked = False
        If chkWatermark_use_Text.Checked = True Then
            cmdVorschau.PerformClick()
        End If
    End Sub

    Private Sub RadPosition3_Click(sender As Object, e As EventArgs) Handles RadPosition3.Click
        txtWatermark_Text_Position.Text = "3"
        RadPosition1.Checked = False
        RadPosition2.Checked = False
        RadPosition3.Checked = True
        RadPosition4.Checked = False
        RadPosition5.Checked = False
        RadPosition6.Checked = False
        RadPosition7.Checked = False
        RadPosition8.Checked = False
        RadPosition9.Checked = False
        If chkWatermark_use_Text.Checked = True Then
            cmdVorschau.PerformClick()
        End If
    End Sub

    Private Sub RadPosition4_Click(sender As Object, e As EventArgs) Handles RadPosition4.Click
        txtWatermark_Text_Position.Text = "4"
        RadPosition1.Checked = False
        RadPosition2.Checked = False
        RadPosition3.Checked = False
        RadPosition4.Checked = True
        RadPosition5.Checked = False
        RadPosition6.Checked = False
        RadPosition7.Checked = False
        RadPosition8.Checked = False
        RadPosition9.Checked = False
        If chkWatermark_use_Text.Checked = True Then
            cmdVorschau.PerformClick()
        End If
    End Sub

    Private Sub RadPosition5_Click(sender As Object, e As EventArgs) Handles RadPosition5.Click
        txtWatermark_Text_Position.Text = "5"
        RadPosition1.Checked = False
        RadPosition2.Checked = False
        RadPosition3.Checked = False
        RadPosition4.Checked = False
        RadPosition5.Checked = True
        RadPosition6.Checked = False
        RadPosition7.Checked = False
        RadPosition8.Checked = False
        RadPosition9.Checked = False
        If chkWatermark_use_Text.Checked = True Then
            cmdVorschau.PerformClick()
        End If
    End Sub

    Private Sub RadPosition6_Click(sender As Object, e As EventArgs) Handles RadPosition6.Click
        txtWatermark_Text_Position.Text = "6"
        RadPosition1.Checked = False
        RadPosition2.Checked = False
        RadPosition3.Checked = False
        RadPosition4.Checked = False
        RadPosition5.Checked = False
        RadPosition6.Checked = True
        RadPosition7.Checked = False
        RadPosition8.Checked = False
        RadPosition9.Checked = False
        If chkWatermark_use_Text.Checked = True Then
            cmdVorschau.PerformClick()
        End If
    End Sub

    Private Sub RadPosition7_Click(sender As Object, e As EventArgs) Handles RadPosition7.Click
        txtWatermark_Text_Position.Text = "7"
        RadPosition1.Checked = False
        RadPosition2.Checked = False
        RadPosition3.Checked = False
        RadPosition4.Checked = False
        RadPosition5.Checked = False
        RadPosition6.Checked = False
        RadPosition7.Checked = True
        RadPosition8.Checked = False
        RadPosition9.Checked = False
        If chkWatermark_use_Text.Checked = True Then
            cmdVorschau.PerformClick()
        End If
    End Sub

    Private Sub RadPosition8_Click(sender As Object, e As EventArgs) Handles RadPosition8.Click
        txtWatermark_Text_Position.Text = "8"
        RadPosition1.Checked = False
        RadPosition2.Checked = False
        RadPosition3.Checked = False
        RadPosition4.Checked = False
        RadPosition5.Checked = False
        RadPosition6.Checked = False
        RadPosition7.Checked = False
        RadPosition8.Checked = True
        RadPosition9.Checked = False
        If chkWatermark_use_Text.Checked = True Then
            cmdVorschau.PerformClick()
        End If
    End Sub

    Private Sub RadPosition9_Click(sender As Object, e As EventArgs) Handles RadPosition9.Click
        txtWatermark_Text_Position.Text = "9"
        RadPosition1.Checked = False
        RadPosition2.Checked = False
        RadPosition3.Checked = False
        RadPosition4.Checked = False
        RadPosition5.Checked = False
        RadPosition6.Checked = False
        RadPosition7.Checked = False
        RadPosition8.Checked = False
        RadPosition9.Checked = True
        If chkWatermark_use_Text.Checked = True Then
            cmdVorschau.PerformClick()
        End If
    End Sub

    ''' <summary>
    ''' Opens the font dialog showing the current font and colour; any result other than Cancel is
    ''' applied and stored.
    ''' </summary>
    Private Sub CmdSchriftart_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdSchriftart.Click
        FontDialog.ShowColor = True
        FontDialog.Font = TxtWatermark_Text.Font
        FontDialog.Color = TxtWatermark_Text.ForeColor

        If FontDialog.ShowDialog <> Windows.Forms.DialogResult.Cancel Then
            TxtWatermark_Text.Font = FontDialog.Font
            TxtWatermark_Text.ForeColor = FontDialog.Color
            ' A ToArgb value of -1 is opaque white, with all four bytes at 255. In that case the
            ' box gets a black background so white text stays readable; every other colour gets a
            ' white background.
            If FontDialog.Color.ToArgb = -1 Then
                TxtWatermark_Text.BackColor = Color.Black
            Else
                TxtWatermark_Text.BackColor = Color.White
            End If

            ' The font is stored as a string that String2Font reads back. The colour is stored as
            ' a signed ARGB integer converted to text; for example, opaque red is stored as
            ' -65536.
            txtWatermark_Text_Font.Text = Font2String(FontDialog.Font)
            txtWatermark_Text_Fontcolor.Text = FontDialog.Color.ToArgb

            cmdVorschau.PerformClick()
        End If
    End Sub

    ''' <summary>
    ''' Extracts the chosen picture of the chosen article into the temporary folder and makes it the
    ''' new original. The steps run in order: find the article, clear old BILD.* files, extract,
    ''' check the result, load, preview. A failed article lookup or a failed extraction exits with a
    ''' message and does not touch the current original.
    ''' </summary>
    Private Sub CmdBildLaden_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdBildLaden.Click

        BPArtikel.First()

        ' Drops any active range so the key search covers the whole table, then seeks on the Nr
        ' index for the number typed or chosen in the list.
        If BPArtikel.IsRanged Then BPArtikel.CancelRange
        BPArtikel.Indices("Nr").Select()
        BPArtikel.SetKey()
        BPARTIKEL_ARTNR.AsString = ComboWatermark_BPARTNR.Text
        ' An unknown article number is logged and reported, and nothing else changes.
        If BPArtikel.GotoKey() = False Then
            Meldung = "Der Artikel mit der Nummer: " & ComboWatermark_BPARTNR.Text & " wurde nicht gefunden."
            Protokoll.WriteEntry("Wasserzeichen: cmdBildLaden_Click: " & Meldung, 999)
            MessageBox.Show(Meldung, "Artikel nicht gefunden.",
                                       MessageBoxButtons.OK, MessageBoxIcon.Information,
                                       MessageBoxDefaultButton.Button1, CType(0, MessageBoxOptions), False)
            Exit Sub
        End If

        Dim Tempimage As String
        Dim loeschversuch As Integer = 0
        Dim Bildlöschen As Boolean = False

        ' The wildcard removes BILD files of any extension, since an earlier extraction may have
        ' written a different image type.
        Tempimage = TempOrdner_Artikel & "\" & "BILD.*"

        ' Retries the deletion up to 150 times, 100 ms apart, so the wait lasts at most about 15
        ' seconds.
        While Bildlöschen = False And loeschversuch < 150

            Try
                Kill(Tempimage)
                Bildlöschen = True
            Catch ex As Exception
                ' Kill raises FileNotFoundException when no file matches the pattern. The loop
                ' then ends at once and loading continues, because loeschversuch is still below
                ' 150.
                If ex.GetType.ToString = "System.IO.FileNotFoundException" Then Exit While
                Threading.Thread.Sleep(100)
                ' After each failed attempt, disposes the displayed original in case that image is
                ' what keeps the file busy.
                If PBOriginal.Image IsNot Nothing Then
                    PBOriginal.Image.Dispose()
                    PBOriginal.Image = Nothing
                End If
                loeschversuch = loeschversuch + 1
            End Try

        End While

        ' Only using up all 150 attempts stops the load; the error is logged but no message box is
        ' shown.
        If Bildlöschen = False And loeschversuch = 150 Then
            Meldung = "Das Bild " & Tempimage & " kann nicht gelöscht werden."
            Protokoll.WriteErrorEntry("Wasserzeichen: cmdBildLaden_Click: " & Meldung)
            Exit Sub
        End If

        ' A new structure describes the extraction: target path without extension, picture number,
        ' source table and lookup options.
        Dim Bild As New BPBildstruktur

        Bild.SET_Speicherort_mit_Name_ohne_Endung = TempOrdner_Artikel & "\" & "BILD"

        ' Takes the number after the first space in the list text. For "Bild 3", InStr returns 5,
        ' Mid gives " 3", and Val yields 3.
        Bild.SET_Bildnummer = Val(Mid(ComboWatermark_BildNr.Text, InStr(ComboWatermark_BildNr.Text, " ")))

        Bild.SET_Tabellenname = BPTabellenname_Auswahl.ARTIKEL
        Bild.SET_IDFeld = ""
        Bild.SET_MitGotoKeySuche = False
        Bild.SET_USEQUEUE = False
        Bild.SET_BPTAB_UND_NUMMER_ALS_INFO = "ARTIKEL:" & ComboWatermark_BPARTNR.Text

        Bild = BPBild_extrahieren(Bild)

        ' An EMPTY picture type means the article has no picture in that slot, so the current
        ' original stays in place.
        If Bild.GET_Bildtyp = BPBildType.EMPTY Then
            Meldung = "Das " & ComboWatermark_BildNr.Text & " zu dem Artikel '" & ComboWatermark_BPARTNR.Text & "' existiert nicht. "
            Protokoll.WriteEntry("Wasserzeichen: Bild laden: " & Meldung, 999)
            MessageBox.Show(Meldung, "Kein Bild",
                                       MessageBoxButtons.OK, MessageBoxIcon.Error,
                                       MessageBoxDefaultButton.Button1, CType(0, MessageBoxOptions), False)
            Exit Sub
        End If

        ' Any error text from the extraction is added to the message shown to the user.
        If Bild.GET_Fehlermeldung <> "" Then
            Meldung = "Das " & ComboWatermark_BildNr.Text & " zu dem Artikel " & ComboWatermark_BPARTNR.Text & " existiert nicht. " & Bild.GET_Fehlermeldung
            Protokoll.WriteEntry("Wasserzeichen: Bild laden: " & Meldung, 999)
            MessageBox.Show(Meldung, "Kein Bild",
                                       MessageBoxButtons.OK, MessageBoxIcon.Error,
                                       MessageBoxDefaultButton.Button1, CType(0, MessageBoxOptions), False)
            Exit Sub
        End If

        ' Clears write protection on the extracted file so that the next load can delete it.
        RemoveWriteProtection(Bild.GET_Bildname_mit_Endung)

        If PBOriginal.Image IsNot Nothing Then
            PBOriginal.Image.Dispose()
            PBOriginal.Image = Nothing
        End If

        ' Reads the whole file into a MemoryStream, so the image does not keep the file locked and
        ' the next load can delete it. The stream stays open because GDI+ needs it for as long as
        ' the image exists.
        PBOriginal.Image = Image.FromStream(New IO.MemoryStream((My.Computer.FileSystem.ReadAllBytes(Bild.GET_Bildname_mit_Endung))))
        Bildherkunft = Bild.GET_Bildname_mit_Endung

        cmdVorschau.PerformClick()
    End Sub

    ''' <summary>
    ''' Rebuilds the preview from the current settings. Many handlers trigger it, so each run
    ''' replaces the Wasserzeichen inputs and the PBBild result and disposes the images it replaced.
    ''' </summary>
    Private Sub CmdVorschau_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdVorschau.Click

        ' Without a text transparency value no preview is drawn, and the previous result stays
        ' visible.
        If ComboWatermark_Text_Transparency.Text = "" Then Exit Sub

        Cursor.Current = Cursors.WaitCursor
        TxtWatermark_Text.Font = String2Font(txtWatermark_Text_Font.Text)

        Wasserzeichen.TEXT_TRANSPARENCY = ComboWatermark_Text_Transparency.Text
        ' The text box control itself is handed over, not just its text, so its font and content
        ' reach the renderer.
        Wasserzeichen.WATERMARK_TEXT = TxtWatermark_Text
        Wasserzeichen.TEXT_POSITION = txtWatermark_Text_Position.Text

        ' Keeps the previous result and inputs so they can be disposed after the new result has
        ' replaced them.
        Dim altesErgebnis As Image = PBBild.Image
        Dim altesOriginal As Image = Wasserzeichen.Originalbild
        Dim altesLogo As Image = Wasserzeichen.LOGOBILD

        ' Wasserzeichen works on clones, so disposing its images later never disposes the bitmaps
        ' shown in PBOriginal and PBoxWZB.
        Wasserzeichen.Originalbild = CType(PBOriginal.Image.Clone, Bitmap)

        If Not IsNothing(PBoxWZB.Image) Then
            Wasserzeichen.LOGOBILD = CType(PBoxWZB.Image.Clone(), Bitmap)
        Else
            Wasserzeichen.LOGOBILD = Nothing
        End If

        Wasserzeichen.GRAPHIC_TRANSPARENCY_COLOR = pbWatermark_Graphic_TransparencyColor.BackColor
        Wasserzeichen.GRAPHIC_TRANSPARENCY = ComboWatermark_Graphic_Transparency.Text
        Wasserzeichen.GRAPHIC_POSITION = txtWatermark_Graphic_Position.Text
        Wasserzeichen.GRAPHIC_CONVERT2GREY = chkWatermark_Graphic_Convert2Grey.Checked
        ' The scale comes from a numeric up-down, so it arrives as a Decimal.
        Wasserzeichen.GRAPHIC_SCALE = NUDWatermark_Graphic_Scale.Value

        ' The graphic watermark is used only when it is enabled and a logo has actually been
        ' loaded.
        If chkWatermark_use_Graphic.Checked = True And Not IsNothing(PBoxWZB.Image) Then
            Wasserzeichen.USE_GRAPHIC = True
        Else
            Wasserzeichen.USE_GRAPHIC = False
        End If

        If chkWatermark_use_Text.Checked = True Then
            Wasserzeichen.USE_TEXT = True
        Else
            Wasserzeichen.USE_TEXT = False
        End If

        PBBild.Image = WasserzeichenEinbinden()
        ' The identity checks ensure that the image now shown in PBBild is never disposed.
        If altesErgebnis IsNot Nothing AndAlso altesErgebnis IsNot PBBild.Image Then altesErgebnis.Dispose()
        If altesOriginal IsNot Nothing AndAlso altesOriginal IsNot PBBild.Image Then altesOriginal.Dispose()
        If altesLogo IsNot Nothing AndAlso altesLogo IsNot PBBild.Image Then altesLogo.Dispose()
        ' Reapplies the font from the stored string once rendering is done.
        TxtWatermark_Text.Font = String2Font(txtWatermark_Text_Font.Text)
        Cursor.Current = Cursors.Default
    End Sub

    ''' <summary>
    ''' Leaving the text box redraws the preview with the typed text.
    ''' </summary>
    Private Sub TxtWasserzeichenBeschriftung_LostFocus(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TxtWatermark_Text.LostFocus
        cmdVorschau.PerformClick()
    End Sub
    Private Sub ComboWasserzeichenTransparenz_SelectedIndexChanged(sender As Object, e As EventArgs) Handles ComboWatermark_Text_Transparency.SelectedIndexChanged
        cmdVorschau.PerformClick()
    End Sub

    ''' <summary>
    ''' Loads the selected logo of the first BPMandant record into PBoxWZB, but only while the
    ''' graphic watermark is enabled; otherwise the logo is simply cleared.
    ''' </summary>
    Private Sub TxtWatermark_LOGONR_TextChanged(sender As Object, e As EventArgs) Handles txtWatermark_LOGONR.TextChanged
        Dim Tempimage As String
        Dim Bild As New BPBildstruktur
        Cursor.Current = Cursors.WaitCursor

        If PBoxWZB.Image IsNot Nothing Then
            PBoxWZB.Image.Dispose()
            PBoxWZB.Image = Nothing
        End If

        If chkWatermark_use_Graphic.Checked = True Then
            BPMandant.First()

            ' Dir with the wildcard returns an empty string when no LOGO file exists, so old logo
            ' files are deleted only when present, and errors are ignored.
            Tempimage = TempOrdner_Artikel & "\" & "LOGO.*"
            If Dir(Tempimage) <> "" Then
                Try
                    Kill(Tempimage)
                Catch ex As Exception

                End Try
            End If

            Tempimage = TempOrdner_Artikel & "\" & "LOGO"
            ' The logo number is 1 for any text other than 2 or 3.
            Bild.SET_Bildnummer = 1
            If txtWatermark_LOGONR.Text = "1" Then Bild.SET_Bildnummer = 1
            If txtWatermark_LOGONR.Text = "2" Then Bild.SET_Bildnummer = 2
            If txtWatermark_LOGONR.Text = "3" Then Bild.SET_Bildnummer = 3
            Bild.SET_IDFeld = "1"
            Bild.SET_Tabellenname = BPTabellenname_Auswahl.MANDANT

            Bild.SET_Speicherort_mit_Name_ohne_Endung = Tempimage

            Bild.SET_USEQUEUE = False
            Bild.SET_BPTAB_UND_NUMMER_ALS_INFO = "ARTIKEL:" & ComboWatermark_BPARTNR.Text

            Bild = BPBild_extrahieren(Bild)

            ' A missing logo or an extraction error clears the graphic checkbox. Its
            ' CheckedChanged handler then redraws without the graphic and does not call back here,
            ' because the box is now unchecked.
            If Bild.GET_Bildtyp = BPBildType.EMPTY Then
                Meldung = "Das Logo " & txtWatermark_LOGONR.Text & " des Mandanten existiert nicht."
                MessageBox.Show(Meldung, "Kein Logo",
                                MessageBoxButtons.OK, MessageBoxIcon.Error,
                                MessageBoxDefaultButton.Button1, CType(0, MessageBoxOptions), False)
                chkWatermark_use_Graphic.Checked = False
            ElseIf Bild.GET_Fehlermeldung <> "" Then
                Meldung = "Das Logo " & txtWatermark_LOGONR.Text & " des Mandanten existiert nicht." & Bild.GET_Fehlermeldung
                MessageBox.Show(Meldung, "Kein Logo",
                                MessageBoxButtons.OK, MessageBoxIcon.Error,
                                MessageBoxDefaultButton.Button1, CType(0, MessageBoxOptions), False)
                chkWatermark_use_Graphic.Checked = False
            Else
                RemoveWriteProtection(Bild.GET_Bildname_mit_Endung)
                Dim Logodatei As System.IO.FileStream
                ' Copies the file into memory and closes it right after decoding, so the logo file
                ' is not kept locked.
                Logodatei = IO.File.Open(Bild.GET_Bildname_mit_Endung, System.IO.FileMode.Open)
                Dim Puffer As New IO.MemoryStream
                Logodatei.CopyTo(Puffer)
                Puffer.Position = 0
                Dim Logo As Image = Bitmap.FromStream(Puffer)
                Logodatei.Close()
                PBoxWZB.Image = Logo
                Bildherkunft = Bild.GET_Bildname_mit_Endung
                ' The checkbox is still set in this branch, so the preview is always redrawn here.
                If chkWatermark_use_Graphic.Checked = True Then cmdVorschau.PerformClick()
            End If
            Cursor.Current = Cursors.Default
        End If

    End Sub

    ''' <summary>
    ''' Writes the logo number into the hidden box; when the text changes, that box's TextChanged
    ''' handler reloads the logo. RadWZBMandLogo2 and RadWZBMandLogo3 do the same with their own
    ''' number.
    ''' </summary>
    Private Sub RadWZBMandLogo1_Click(sender As Object, e As EventArgs) Handles RadWZBMandLogo1.Click
        txtWatermark_LOGONR.Text = "1"
        RadWZBMandLogo1.Checked = True
        RadWZBMandLogo2.Checked = False
        RadWZBMandLogo3.Checked = False
    End Sub

    Private Sub RadWZBMandLogo2_Click(sender As Object, e As EventArgs) Handles RadWZBMandLogo2.Click
        txtWatermark_LOGONR.Text = "2"
        RadWZBMandLogo1.Checked = False
        RadWZBMandLogo2.Checked = True
        RadWZBMandLogo3.Checked = False
    End Sub

    Private Sub RadWZBMandLogo3_Click(sender As Object, e As EventArgs) Handles RadWZBMandLogo3.Click
        txtWatermark_LOGONR.Text = "3"
        RadWZBMandLogo1.Checked = False
        RadWZBMandLogo2.Checked = False
        RadWZBMandLogo3.Checked = True
    End Sub

    ''' <summary>
    ''' Stores the graphic position digit and checks only this button; the preview is redrawn only
    ''' when the graphic watermark is enabled. RadWZBPosition2 to RadWZBPosition9 repeat this with
    ''' their own digit.
    ''' </summary>
    Private Sub RadWZBPosition1_Click(sender As Object, e As EventArgs) Handles RadWZBPosition1.Click
        txtWatermark_Graphic_Position.Text = "1"
        RadWZBPosition1.Checked = True
        RadWZBPosition2.Checked = False
        RadWZBPosition3.Checked = False
        RadWZBPosition4.Checked = False
        RadWZBPosition5.Checked = False
        RadWZBPosition6.Checked = False
        RadWZBPosition7.Checked = False
        RadWZBPosition8.Checked = False
        RadWZBPosition9.Checked = False
        If chkWatermark_use_Graphic.Checked = True Then
            cmdVorschau.PerformClick()
        End If
    End Sub

    Private Sub RadWZBPosition2_Click(sender As Object, e As EventArgs) Handles RadWZBPosition2.Click
        txtWatermark_Graphic_Position.Text = "2"
        RadWZBPosition1.Checked = False
        RadWZBPosition2.Checked = True
        RadWZBPosition3.Checked = False
        RadWZBPosition4.Checked = False
        RadWZBPosition5.Checked = False
        RadWZBPosition6.Checked = False
        RadWZBPosition7.Checked = False
        RadWZBPosition8.Checked = False
        RadWZBPosition9.Checked = False
        If chkWatermark_use_Graphic.Checked = True Then
            cmdVorschau.PerformClick()
        End If
    End Sub

    Private Sub RadWZBPosition3_Click(sender As Object, e As EventArgs) Handles RadWZBPosition3.Click
        txtWatermark_Graphic_Position.Text = "3"
        RadWZBPosition1.Checked = False
        RadWZBPosition2.Checked = False
        RadWZBPosition3.Checked = True
        RadWZBPosition4.Checked = False
        RadWZBPosition5.Checked = False
        RadWZBPosition6.Checked = False
        RadWZBPosition7.Checked = False
        RadWZBPosition8.Checked = False
        RadWZBPosition9.Checked = False
        If chkWatermark_use_Graphic.Checked = True Then
            cmdVorschau.PerformClick()
        End If
    End Sub

    Private Sub RadWZBPosition4_Click(sender As Object, e As EventArgs) Handles RadWZBPosition4.Click
        txtWatermark_Graphic_Position.Text = "4"
        RadWZBPosition1.Checked = False
        RadWZBPosition2.Checked = False
        RadWZBPosition3.Checked = False
        RadWZBPosition4.Checked = True
        RadWZBPosition5.Checked = False
        RadWZBPosition6.Checked = False
        RadWZBPosition7.Checked = False
        RadWZBPosition8.Checked = False
        RadWZBPosition9.Checked = False
        If chkWatermark_use_Graphic.Checked = True Then
            cmdVorschau.PerformClick()
        End If
    End Sub

    Private Sub RadWZBPosition5_Click(sender As Object, e As EventArgs) Handles RadWZBPosition5.Click
        txtWatermark_Graphic_Position.Text = "5"
        RadWZBPosition1.Checked = False
        RadWZBPosition2.Checked = False
        RadWZBPosition3.Checked = False
        RadWZBPosition4.Checked = False
        RadWZBPosition5.Checked = True
        RadWZBPosition6.Checked = False
        RadWZBPosition7.Checked = False
        RadWZBPosition8.Checked = False
        RadWZBPosition9.Checked = False
        If chkWatermark_use_Graphic.Checked = True Then
            cmdVorschau.PerformClick()
        End If
    End Sub

    Private Sub RadWZBPosition6_Click(sender As Object, e As EventArgs) Handles RadWZBPosition6.Click
        txtWatermark_Graphic_Position.Text = "6"
        RadWZBPosition1.Checked = False
        RadWZBPosition2.Checked = False
        RadWZBPosition3.Checked = False
        RadWZBPosition4.Checked = False
        RadWZBPosition5.Checked = False
        RadWZBPosition6.Checked = True
        RadWZBPosition7.Checked = False
        RadWZBPosition8.Checked = False
        RadWZBPosition9.Checked = False
        If chkWatermark_use_Graphic.Checked = True Then
            cmdVorschau.PerformClick()
        End If
    End Sub

    Private Sub RadWZBPosition7_Click(sender As Object, e As EventArgs) Handles RadWZBPosition7.Click
        txtWatermark_Graphic_Position.Text = "7"
        RadWZBPosition1.Checked = False
        RadWZBPosition2.Checked = False
        RadWZBPosition3.Checked = False
        RadWZBPosition4.Checked = False
        RadWZBPosition5.Checked = False
        RadWZBPosition6.Checked = False
        RadWZBPosition7.Checked = True
        RadWZBPosition8.Checked = False
        RadWZBPosition9.Checked = False
        If chkWatermark_use_Graphic.Checked = True Then
            cmdVorschau.PerformClick()
        End If
    End Sub

    Private Sub RadWZBPosition8_Click(sender As Object, e As EventArgs) Handles RadWZBPosition8.Click
        txtWatermark_Graphic_Position.Text = "8"
        RadWZBPosition1.Checked = False
        RadWZBPosition2.Checked = False
        RadWZBPosition3.Checked = False
        RadWZBPosition4.Checked = False
        RadWZBPosition5.Checked = False
        RadWZBPosition6.Checked = False
        RadWZBPosition7.Checked = False
        RadWZBPosition8.Checked = True
        RadWZBPosition9.Checked = False
        If chkWatermark_use_Graphic.Checked = True Then
            cmdVorschau.PerformClick()
        End If
    End Sub

    Private Sub RadWZBPosition9_Click(sender As Object, e As EventArgs) Handles RadWZBPosition9.Click
        txtWatermark_Graphic_Position.Text = "9"
        RadWZBPosition1.Checked = False
        RadWZBPosition2.Checked = False
        RadWZBPosition3.Checked = False
        RadWZBPosition4.Checked = False
        RadWZBPosition5.Checked = False
        RadWZBPosition6.Checked = False
        RadWZBPosition7.Checked = False
        RadWZBPosition8.Checked = False
        RadWZBPosition9.Checked = True
        If chkWatermark_use_Graphic.Checked = True Then
            cmdVorschau.PerformClick()
        End If
    End Sub

    ''' <summary>
    ''' Lets the user pick the graphic transparency colour and stores it as a signed ARGB integer;
    ''' for example, opaque green (0xFF00FF00) is stored as -16711936.
    ''' </summary>
    Private Sub PbWZBTransparenzfarbe_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles pbWatermark_Graphic_TransparencyColor.Click
        Dim Farbdialog = New ColorDialog()
        Farbdialog.Color = pbWatermark_Graphic_TransparencyColor.BackColor
        If Farbdialog.ShowDialog() = DialogResult.OK Then
            pbWatermark_Graphic_TransparencyColor.BackColor = Farbdialog.Color
            txtWatermark_Graphic_Transparency_Color.Text = pbWatermark_Graphic_TransparencyColor.BackColor.ToArgb
            Call pbWatermark_Graphic_TransparencyColor.Refresh()
            Call cmdVorschau.PerformClick()
        End If

    End Sub

    ''' <summary>
    ''' Switching the text watermark on or off redraws the preview at once.
    ''' </summary>
    Private Sub ChkWasserzeichen_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkWatermark_use_Text.CheckedChanged
        cmdVorschau.PerformClick()
    End Sub
    ''' <summary>
    ''' Enabling the graphic while no logo is loaded first extracts it through the LOGONR handler.
    ''' If that fails, the handler unchecks the box and re-enters this method, so the preview can
    ''' run twice.
    ''' </summary>
    Private Sub ChkWZBDarstellen_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkWatermark_use_Graphic.CheckedChanged
        If chkWatermark_use_Graphic.Checked = True And IsNothing(PBoxWZB.Image) Then
            Call TxtWatermark_LOGONR_TextChanged(sender, e)
        End If
        cmdVorschau.PerformClick()
    End Sub
    ''' <summary>
    ''' The grayscale option only affects the logo, yet it always triggers a redraw.
    ''' </summary>
    Private Sub ChkWZBGrayscale_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkWatermark_Graphic_Convert2Grey.CheckedChanged
        cmdVorschau.PerformClick()
    End Sub

    ''' <summary>
    ''' Choosing an article immediately extracts and shows its selected picture.
    ''' </summary>
    Private Sub ComboWatermark_BPARTNR_SelectedIndexChanged(sender As Object, e As EventArgs) Handles ComboWatermark_BPARTNR.SelectedIndexChanged
        cmdBildLaden.PerformClick()
    End Sub

    ''' <summary>
    ''' Repaints once the form is visible, then queries the Shopadresse program parameter; the value
    ''' returned is not stored.
    ''' </summary>
    Private Sub FrmEinstSyncArtikWasserzeichen_Shown(sender As Object, e As EventArgs) Handles MyBase.Shown
        Me.Refresh()

        FBGetProgrammParameter("Shopadresse", FBProgramParameterType.STRING, "APPPARAMETER", Nothing).ToString()

    End Sub
End Class
