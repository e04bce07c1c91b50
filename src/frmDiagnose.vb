' A diagnostics form whose buttons wipe shop tables in MySQL, reset a stored sync date and clear
' ID fields in the BpNT datasets. Each handler runs its statements and then paints its own button
' light green, so the colour shows which steps have run since the form was loaded. The three
' field-clearing handlers share one progress bar and walk their dataset in "Nr" index order with
' the same Edit/Post/Next loop. The combined button runs most of the other handlers in a fixed
' order.
Imports BpNT
Imports System.Windows.Forms
Public Class FrmDiagnose
   

    ''' <summary>
    ''' Deletes every article row and the rows of the listed side tables. No result is checked, so
    ''' the button turns green even if a statement does nothing.
    ''' </summary>
    Private Sub CmdDeleteoxarticles_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdDeleteoxarticles.Click
        'Artikel komplett löschen 
        MySQLExecuteSQLNonQuery("Delete from oxarticles", False)
        MySQLExecuteSQLNonQuery("Delete from oxartextends;", False)
        MySQLExecuteSQLNonQuery("Delete from oxprice2article;", False)
        MySQLExecuteSQLNonQuery("Delete from oxaccessoire2article;", False)
        MySQLExecuteSQLNonQuery("Delete from oxmediaurls;", False)
        MySQLExecuteSQLNonQuery("Delete from oxobject2article;", False)
        MySQLExecuteSQLNonQuery("Delete from oxobject2attribute;", False)
        MySQLExecuteSQLNonQuery("Delete from oxobject2category;", False)
        cmdDeleteoxarticles.BackColor = Color.LightGreen
    End Sub

    Private Sub FrmDiagnose_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles MyBase.FormClosing

     End Sub

    ''' <summary>
    ''' Resets only these five buttons to the default colour, so green on one of them marks a click
    ''' in this session.
    ''' </summary>
    Private Sub FrmDiagnose_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Me.cmdDeleteoxarticles.BackColor = System.Drawing.SystemColors.Control
        Me.cmdDeleteoxcategories.BackColor = System.Drawing.SystemColors.Control
        Me.cmdDeleteDubletten.BackColor = System.Drawing.SystemColors.Control
        Me.cmdDBSync.BackColor = System.Drawing.SystemColors.Control
        Me.cmdBPArtKatID_Delete.BackColor = System.Drawing.SystemColors.Control
 
    End Sub

    Private Sub CmdDeleteoxcategories_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdDeleteoxcategories.Click
        'Artikelkategorien komplett löschen 
        MySQLExecuteSQLNonQuery("Delete from oxcategories", False)
        cmdDeleteoxcategories.BackColor = Color.LightGreen

    End Sub

    ''' <summary>
    ''' Each address number is deleted only when GotoKey finds it under the "Nr" index. A missing
    ''' number is skipped without a message.
    ''' </summary>
    Private Sub CmdDeleteDubletten_Click(sender As Object, e As EventArgs) Handles cmdDeleteDubletten.Click

        'delete all User with specific ID´s
        BPAdressen.Indices("Nr").Select()

        BPAdressen.SetKey()
        BPAdressen.Fields("AdrNr").AsString = "10001"
        If BPAdressen.GotoKey Then BPAdressen.Delete()

        BPAdressen.SetKey()
        BPAdressen_AdrNr.AsString = "10002"
        If BPAdressen.GotoKey Then BPAdressen.Delete()

        BPAdressen.SetKey()
        BPAdressen_AdrNr.AsString = "10003"
        If BPAdressen.GotoKey Then BPAdressen.Delete()

        Dim sqlstring As String = "delete from user_dublette;"
        Dim errormessage As String = ""
        ' Firebird errors come back in errormessage. When one is reported, the handler stops, so
        ' the MySQL cleanup is skipped and the button is not marked.
        FBExecuteSQLNonQuery(sqlstring, Nothing, errormessage)
        If Not String.IsNullOrEmpty(errormessage) Then
            MessageBox.Show(errormessage)
            Exit Sub
        End If

        MySQLExecuteSQLNonQuery("Delete from Shopconnect where oxtable='oxorder' and oxreffieldname='oxuserid';", False)
        cmdDeleteDubletten.BackColor = Color.LightGreen
    End Sub

    Private Sub CmdDeleteVorgang_Click(sender As Object, e As EventArgs) Handles cmdDeleteVorgang.Click
        'delete all BP Vorgänge from 2014 on and the shop's order and orderarticle references
        BPVorgang.First()
        ' Next runs only when a record is kept, so the loop relies on Delete leaving the cursor on
        ' the following record.
        While Not BPVorgang.Eof
            ' A null date becomes 1900, so such records are kept. For example, a record dated
            ' 31.12.2013 stays and one dated 01.01.2014 is deleted.
            If DateNOTDBNull(BPVorgang.Fields("Dat").Value, #1/1/1900#).Year >= 2014 Then
                BPVorgang.Delete()
            Else
                BPVorgang.Next()
            End If
        End While

        MySQLExecuteSQLNonQuery("Delete from Shopconnect where oxtable='oxorder' and oxreffieldname='oxid';", False)
        MySQLExecuteSQLNonQuery("Delete from Shopconnect where oxtable='oxorderarticles' and oxreffieldname='oxid';", False)
        cmdDeleteVorgang.BackColor = Color.LightGreen
    End Sub

    Private Sub CmdDBSync_Click(sender As Object, e As EventArgs) Handles cmdDBSync.Click
        ' Writes 01/01/1900 as the DBSYNCDATUM date parameter, which is the same fallback date
        ' used for null dates above.
        FBSetProgrammParameter("DBSYNCDATUM", FBProgramParameterType.DATE, "01/01/1900", "APPPARAMETER", Nothing)
        cmdDBSync.BackColor = Color.LightGreen
    End Sub

    Private Sub CmdBPArtKatID_Delete_Click(sender As Object, e As EventArgs) Handles cmdBPArtKatID_Delete.Click
        ' If the parameter is missing it counts as False, so the clearing goes ahead. With crypto
        ' IDs enabled, the handler stops before touching any record.
        If BooleanNotDBnull(FBGetProgrammParameter("UseIDCrypto", FBProgramParameterType.BOOLEAN, "APPPARAMETER", Nothing), False) Then
            MessageBox.Show("Geht nicht - es gibt keine ID's (CryptoIDs werden verwendet!")
            Exit Sub
        End If

        Dim BPARTKATSelFeld_WSHOPID As String = FBGetProgrammParameter("BPARTKATSelFeld_WSHOPID", FBProgramParameterType.STRING, "APPPARAMETER", Nothing).ToString
        PBarFortschritt.Minimum = 0
        PBarFortschritt.Value = 0
        ' The maximum is one above the record count, so increments after each record stay in
        ' range. For example, 3 records give a maximum of 4 and values 1 to 3. The Try below
        ' swallows an overflow if the count changes during the loop.
        PBarFortschritt.Maximum = BPArtikelkategorien.RecordCount + 1
        PBarFortschritt.Visible = True
        BPArtikelkategorien.Indices("Nr").Select()
        BPArtikelkategorien.First()
        While Not BPArtikelkategorien.Eof
            BPArtikelkategorien_Edit()
            BPArtikelkategorien.Fields("KATID").Text = ""
            ' Clears KATID and the shop-ID field whose name is read from BPARTKATSelFeld_WSHOPID.
            BPArtikelkategorien.Fields(BPARTKATSelFeld_WSHOPID).Text = ""
            BPArtikelkategorien.Post()
            BPArtikelkategorien.Next()
            Try

                PBarFortschritt.Value += 1

            Catch ex As Exception
            End Try
        End While
        PBarFortschritt.Visible = False
        cmdBPArtKatID_Delete.BackColor = Color.LightGreen
    End Sub

    Private Sub CmdBPArtID_Delete_Click(sender As Object, e As EventArgs) Handles cmdBPArtID_Delete.Click
        Dim BPARTSelFeld_WSHOPID As String = FBGetProgrammParameter("BPARTSelFeld_WSHOPID", FBProgramParameterType.STRING, "APPPARAMETER", Nothing).ToString

        ' Range and filter are cancelled first, so the loop visits every article and not just the
        ' current subset.
        If BPArtikel.IsRanged = True Then BPArtikel.CancelRange()
        If BPArtikel.Filtered Then BPArtikel.Filtered = False

        BPArtikel.Indices("Nr").Select()
        PBarFortschritt.Minimum = 0
        PBarFortschritt.Value = 0
        PBarFortschritt.Maximum = BPArtikel.RecordCount + 1
        PBarFortschritt.Visible = True
        BPArtikel.Indices("Nr").Select()
        BPArtikel.First()
        While Not BPArtikel.Eof
            BPArtikel.Edit()
            BPArtikel.Fields(BPARTSelFeld_WSHOPID).Text = ""
            BPArtikel.Post()
            BPArtikel.Next()
            Try

                PBarFortschritt.Value += 1

            Catch ex As Exception
            End Try

        End While
        cmdBPArtID_Delete.BackColor = Color.LightGreen
        PBarFortschritt.Visible = False
    End Sub

    Private Sub CmdDeleteManufacturers_Click(sender As Object, e As EventArgs) Handles cmdDeleteManufacturers.Click
        MySQLExecuteSQLNonQuery("Delete from oxmanufacturers", False)
        cmdDeleteManufacturers.BackColor = Color.LightGreen


    End Sub

    Private Sub CmdBPHstAdrID_Delete_Click(sender As Object, e As EventArgs) Handles cmdBPHstAdrID_Delete.Click
        Dim BPHstAdrSelFeld_WSHOPID As String = FBGetProgrammParameter("BPHstAdrSelFeld_WSHOPID", FBProgramParameterType.STRING, "APPPARAMETER", Nothing).ToString

        ' Range and filter are cancelled first, so every address gets its shop-ID field cleared.
        If BPAdressen.IsRanged = True Then BPAdressen.CancelRange()
        If BPAdressen.Filtered Then BPAdressen.Filtered = False

        PBarFortschritt.Minimum = 0
        PBarFortschritt.Value = 0
        PBarFortschritt.Maximum = BPAdressen.RecordCount + 1
        PBarFortschritt.Visible = True

        BPAdressen.Indices("Nr").Select()
        BPAdressen.First()

        While Not BPAdressen.Eof()
            BPAdressen_Edit()
            BPAdressen.Fields(BPHstAdrSelFeld_WSHOPID).Text = ""
            BPAdressen.Post()
            BPAdressen.Next()
            Try
                PBarFortschritt.Value += 1
            Catch ex As Exception
            End Try

        End While
        PBarFortschritt.Visible = False
        cmdBPHstAdrID_Delete.BackColor = Color.LightGreen
    End Sub

    Private Sub CmdDeleteOxSeo_Click(sender As Object, e As EventArgs) Handles cmdDeleteOxSeo.Click
        MySQLExecuteSQLNonQuery("Delete from oxobject2seodata", False)
        cmdDeleteOxSeo.BackColor = Color.LightGreen
    End Sub

    ''' <summary>
    ''' Each PerformClick runs its handler to completion before the next one starts. The MySQL
    ''' deletes and the sync-date reset run before the BpNT ID fields are cleared. The duplicate and
    ''' Vorgang deletions are not part of this chain. If the category step stops with its message,
    ''' the later steps still run.
    ''' </summary>
    Private Sub CmdDeleteAllRight_Click(sender As Object, e As EventArgs) Handles cmdDeleteAllRight.Click
        cmdDBSync.PerformClick()
        cmdDeleteoxcategories.PerformClick()
        cmdDeleteoxarticles.PerformClick()
        cmdDeleteManufacturers.PerformClick()
        cmdDeleteOxSeo.PerformClick()
        cmdBPArtKatID_Delete.PerformClick()
        cmdBPArtID_Delete.PerformClick()
        cmdBPHstAdrID_Delete.PerformClick()

    End Sub

    ''' <summary>
    ''' Closing raises FormClosing, whose handler does nothing.
    ''' </summary>
    Private Sub CmdEXIT_Click(sender As Object, e As EventArgs) Handles cmdEXIT.Click
        Me.Close()
    End Sub
End Class
