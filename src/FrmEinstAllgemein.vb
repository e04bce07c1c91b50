' Hosts the settings pages in one MDI shell: three tree views (database access, synchronisation,
' maintenance) inside a navigator route node clicks through Knotenmausklick2 into
' Open_MDIForm_by_Name. That method closes the current embedded page held in the shared Einstform,
' records which variant of a multi-purpose page is wanted in EinstFormName, and creates the new
' page by name as a borderless, fill-docked MDI child. Load must run first to clear Einstform and
' open the default MySQL page. FormClosing closes the embedded page and hands control back to
' FrmHauptForm. SQLFreischaltung is an in-memory unlock flag that changes how the two SQL
' maintenance pages are coloured.
Imports PureComponents.ActionSet.Navigators
Imports PureComponents.EntrySet

Public Class FrmEinstAllgemein

    ''' <summary>
    ''' Becomes True only when the password dialog behind PBoxCS returns OK, and is reset only in
    ''' Load, so the unlock lasts until this form is loaded again.
    ''' </summary>
    Private SQLFreischaltung As Boolean = False

    Private Sub CmdExit_Click(sender As Object, e As EventArgs) Handles cmdExit.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' Closes the embedded page before restoring the main form. The main form's background reload
    ''' is wrapped so a failure there cannot stop the rest of the restore sequence.
    ''' </summary>
    Private Sub FrmEinstAllgemein_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        Try
            If Not IsNothing(Einstform) Then Einstform.Close()
        Catch ex As Exception
        End Try
        Try : FrmHauptForm.Hintergrundbild_laden() : Catch ex As Exception : End Try

        ' Cleared on every close of this form, whichever pages were visited.
        FBHashProgrammParameter.Clear()

        FrmHauptForm.Visible = True
        FrmHauptForm.MenueDarstellung(True, False)
        FrmHauptForm.Statusbar_Eintragen()

        FrmHauptForm.Timer_Uhrzeit.Enabled = True


        ' The main form's maximum-logging menu check is set from the current level after the
        ' session, checked only when the level is exactly 10.
        Protokoll.WriteEntry("Einstellungen wurden beendet", 999)
        If mdlAllgemein.Protokoll_Protokollierstufe = 10 Then
            FrmHauptForm.ToolStripMenuItemMaximaleProtokollierung.Checked = True
        Else : FrmHauptForm.ToolStripMenuItemMaximaleProtokollierung.Checked = False
        End If

    End Sub

    ''' <summary>
    ''' Einstform is cleared first so the first call to Open_MDIForm_by_Name neither closes nor
    ''' compares against a page left over from an earlier session. cmdExit stays disabled until that
    ''' first page is built.
    ''' </summary>
    Private Sub FrmEinst_Load(sender As Object, e As EventArgs) Handles MyBase.Load

        Einstform = Nothing
        cmdExit.Enabled = False
        lblDEMO.Visible = CSProgrammLizenz.IST_DEMOVERSION

        ' All three trees share one click handler, so node names must be unique across the trees
        ' for the Select Case in Knotenmausklick2 to route correctly.
        AddHandler TVDatenbankzugriff2.NodeMouseClick, AddressOf Knotenmausklick2
        AddHandler TVSync2.NodeMouseClick, AddressOf Knotenmausklick2
        AddHandler TVWartung2.NodeMouseClick, AddressOf Knotenmausklick2

        Navigator.Groups(0).Expanded = True

        SQLFreischaltung = False
        ' InitializeComponent ends with ResumeLayout(False): the MDI area is still 1x1 here. A page
        ' docked into it that narrow breaks Mono's AutoScroll bars (ArgumentOutOfRangeException).
        Me.PerformLayout()
        ' MySQL access is the default page, matching the first navigator group expanded above.
        Call Open_MDIForm_by_Name("FrmEinstAllgMySQL")

        cmdExit.Enabled = True

    End Sub

    ''' <summary>
    ''' Formularname is a form type name, matched case-insensitively in the fallback.
    ''' EinstFormularname selects a variant for pages reached from several nodes; empty means a
    ''' plain page.
    ''' </summary>
    Public Sub Open_MDIForm_by_Name(Formularname As String, Optional ByVal EinstFormularname As String = "")

        ' Fetched on every call, although only the fallback path in the Catch block uses it.
        Dim GetassemblyObjekte = System.Reflection.Assembly.GetExecutingAssembly().GetTypes

        ' Trace: with no page open the whole test is True. With a page open and a non-empty
        ' variant, the inner And is False, so the page is always rebuilt. With a page open and no
        ' variant, it reopens only if the open page's name differs. For example, clicking the FTP
        ' node while FrmEinstAllgFTP is shown does nothing. Duplicate variant clicks are filtered
        ' in Knotenmausklick2 instead.
        If Not (Not IsNothing(Einstform) And EinstFormularname = "") OrElse Einstform.Name.ToUpper <> Formularname.ToUpper Then
            Try
                If Not IsNothing(Einstform) Then Einstform.Close()
            Catch ex As Exception
            End Try
            ' Set before the close above has finished any work, and reset on both the success and
            ' the failure path.
            System.Windows.Forms.Cursor.Current = Cursors.WaitCursor

            ' manche EinstFormular können über verschiedene Submenüeinträge geöffnet werden
            ' die Formularübergabe muss dann über Parameter aufgeteilt werden!!
            Select Case EinstFormularname
                Case "ADRESSEDOWNLOAD" : EinstFormName = EinstFormluarAufrufName.ADRESSEDOWNLOAD
                Case "ADRESSEDOWNLOADOHNEKK" : EinstFormName = EinstFormluarAufrufName.ADRESSEDOWNLOADOHNEKK
                Case "ADRESSEUPLOAD" : EinstFormName = EinstFormluarAufrufName.ADRESSEUPLOAD
                Case "ARTIKELUPLOAD" : EinstFormName = EinstFormluarAufrufName.ARTIKELUPLOAD
                Case "ARTIKELKATEGORIENUPLOAD" : EinstFormName = EinstFormluarAufrufName.ARTIKELKATEGORIENUPLOAD
                Case "HERSTELLERUPLOAD" : EinstFormName = EinstFormluarAufrufName.HERSTELLERUPLOAD
                Case "VORGANGDOWNLOAD" : EinstFormName = EinstFormluarAufrufName.VORGANGDOWNLOAD
                Case "VORGANGPOSITIONDOWNLOAD" : EinstFormName = EinstFormluarAufrufName.VORGANGPOSITIONDOWNLOAD
                Case "POSKORREKTUR" : EinstFormName = EinstFormluarAufrufName.POSKORREKTUR
                Case "ORDERKORREKTUR" : EinstFormName = EinstFormluarAufrufName.ORDERKORREKTUR
                Case "SONDERARTNRKORREKTUR" : EinstFormName = EinstFormluarAufrufName.SONDERARTNRKORREKTUR
                Case "VERSANDSTATUSKORREKTUR" : EinstFormName = EinstFormluarAufrufName.VERSANDSTATUSKORREKTUR
                Case Else : EinstFormName = EinstFormluarAufrufName.NICHT_BENANNT
            End Select

            Try
                ' MdiParent = Me needs this form to be an MDI container. Fill docking with no
                ' border makes the child look like an inline panel rather than a window.
                Einstform = CreateForm(Formularname) '// Title is the string name of the form
                Einstform.MdiParent = Me
                Einstform.Dock = DockStyle.Fill
                Einstform.FormBorderStyle = FormBorderStyle.None
                Einstform.AutoScroll = True

                Einstform.Show()

            Catch ex As Exception
                ' Fallback when creation fails: searches for a type whose direct base is Form and
                ' whose name matches case-insensitively, then retries with the exact spelling. For
                ' example, "frmeinstallgftp" becomes "FrmEinstAllgFTP". Forms deriving from
                ' another form class are not found here.
                For Each element In GetassemblyObjekte
                    If UCase(element.BaseType.ToString) = "SYSTEM.WINDOWS.FORMS.FORM" Then
                        If element.Name.ToUpper = Formularname.ToUpper Then
                            Formularname = element.Name
                            Try
                                Einstform = CreateForm(Formularname) '// Title is the string name of the form
                                Einstform.MdiParent = Me
                                Einstform.Dock = DockStyle.Fill
                                Einstform.FormBorderStyle = FormBorderStyle.None
                                Einstform.AutoScroll = True
                                Einstform.Show()
                                ' Skips the error report below once a retry succeeds.
                                GoTo FormGeoeffnet
                            Catch ex2 As Exception
                            End Try
                        End If
                    End If
                Next
                ' Reached when no type matched or every retry failed. The message reports the
                ' first exception, not the retry's.
                System.Windows.Forms.Cursor.Current = Cursors.Default
                Meldung = "Das eingebettete MDI Formular: " & Formularname & " konnte nicht geöffnet werden - stimmt die Schreibweise?" & vbNewLine & ex.Message
                Protokoll.WriteErrorEntry(Meldung)
                MessageBox.Show(Meldung)
            End Try
FormGeoeffnet:
            System.Windows.Forms.Cursor.Current = Cursors.Default
        End If

    End Sub

    ''' <summary>
    ''' Group nodes only toggle their expansion. Leaf nodes open their page. FrmEinstSync nodes
    ''' first compare EinstFormName with their own variant and jump to AUS when it is already shown,
    ''' because Open_MDIForm_by_Name rebuilds unconditionally whenever a variant is passed.
    ''' </summary>
    Private Sub Knotenmausklick2(ByVal sender As Object, ByVal e As TreeNodeMouseClickEventArgs)

        ' TVDatenbankzugriff Menüpunkt "Datenbankzugriff öffnen"
        Select Case e.Node.Name
            Case "TVDatenbankzugriff_OXID2" : Open_MDIForm_by_Name("FrmEinstAllgMySQL")
            Case "TVDatenbankzugriff_FTP2" : Open_MDIForm_by_Name("FrmEinstAllgFTP")
            Case "TVDatenbankzugriff_BP2" : Open_MDIForm_by_Name("FrmEinstAllgBPFelder")
            Case "TVDatenbankzugriff_Automatik2" : Open_MDIForm_by_Name("FrmEinstAllgAutomatik")
            Case "TVDatenbankzugriff_Mail2" : Open_MDIForm_by_Name("FrmEinstAllgMail")

            Case "TVSync_Artikel2" : If e.Node.IsExpanded Then e.Node.Collapse() Else e.Node.Expand()
            Case "TVSync_Artikel_Allgemein2" : Open_MDIForm_by_Name("FrmEinstSyncArtikAllgemein")
            Case "TVSync_Artikel_Upload2" : If EinstFormName = EinstFormluarAufrufName.ARTIKELUPLOAD Then GoTo AUS Else Open_MDIForm_by_Name("FrmEinstSync", "ARTIKELUPLOAD")
            Case "TVSync_Artikel_Attribute_Upload2" : Open_MDIForm_by_Name("FrmEinstSyncArtikAttribute")
            Case "TVSync_Artikel_Cross_Upload2" : Open_MDIForm_by_Name("FrmEinstSyncArtikCross")
            Case "TVSync_Artikel_Dokumente_Upload2" : Open_MDIForm_by_Name("FrmEinstSyncArtikDokumente")
            Case "TVSync_Artikel_Links_Upload2" : Open_MDIForm_by_Name("FrmEinstSyncArtikLinks")
            Case "TVSync_Artikel_Staffelpreise_Upload2" : Open_MDIForm_by_Name("FrmEinstSyncArtikStaffelpreise")
            Case "TVSync_Artikel_Wasserzeichen2" : Open_MDIForm_by_Name("FrmEinstSyncArtikWasserzeichen")
            Case "TVSync_Artikel_Zubehoer_Upload2" : Open_MDIForm_by_Name("FrmEinstSyncArtikZubehoer")

            Case "TVSync_Adresse2" : If e.Node.IsExpanded Then e.Node.Collapse() Else e.Node.Expand()
            Case "TVSync_Adresse_Allgemein2" : Open_MDIForm_by_Name("FrmEinstSyncAdresseAllgemein")
            Case "TVSync_Adresse_UPLOAD2" : If EinstFormName = EinstFormluarAufrufName.ADRESSEUPLOAD Then GoTo AUS Else Open_MDIForm_by_Name("FrmEinstSync", "ADRESSEUPLOAD")
            Case "TVSync_Adresse_DOWNLOAD2" : If EinstFormName = EinstFormluarAufrufName.ADRESSEDOWNLOAD Then GoTo AUS Else Open_MDIForm_by_Name("FrmEinstSync", "ADRESSEDOWNLOAD")
            Case "TVSync_Adresse_DOWNLOAD_OHNEKK2" : If EinstFormName = EinstFormluarAufrufName.ADRESSEDOWNLOADOHNEKK Then GoTo AUS Else Open_MDIForm_by_Name("FrmEinstSync", "ADRESSEDOWNLOADOHNEKK")
            Case "TVSync_Adresse_VKPreise2" : Open_MDIForm_by_Name("FrmEinstSyncAdresseVKPreise")

            Case "TTVSYNC_Hersteller2" : If e.Node.IsExpanded Then e.Node.Collapse() Else e.Node.Expand()
            Case "TVSync_Hersteller_Allgemein2" : Open_MDIForm_by_Name("FrmEinstSyncHerstellerAllgemein")
            Case "TVSync_Artikel_Hersteller_Upload2" : If EinstFormName = EinstFormluarAufrufName.HERSTELLERUPLOAD Then GoTo AUS Else Open_MDIForm_by_Name("FrmEinstSync", "HERSTELLERUPLOAD")

            Case "TVSync_Kategorie2" : If e.Node.IsExpanded Then e.Node.Collapse() Else e.Node.Expand()
            Case "TVSync_KategorieAllgemein_Upload2" : Open_MDIForm_by_Name("FrmEinstSyncKategorieAllgemein")
            Case "TVSync_Kategorie_Upload2" : If EinstFormName = EinstFormluarAufrufName.ARTIKELKATEGORIENUPLOAD Then GoTo AUS Else Open_MDIForm_by_Name("FrmEinstSync", "ARTIKELKATEGORIENUPLOAD")

            Case "TVSYNC_VORGANG2" : If e.Node.IsExpanded Then e.Node.Collapse() Else e.Node.Expand()
            Case "TVSYNC_VORGANG_Allgemein2" : Open_MDIForm_by_Name("FrmEinstSyncVorgangAllgemein")
            Case "TVSYNC_VORGANG_VORGANG2" : If EinstFormName = EinstFormluarAufrufName.VORGANGDOWNLOAD Then GoTo AUS Else Open_MDIForm_by_Name("FrmEinstSync", "VORGANGDOWNLOAD")
            Case "TVSYNC_VORGANG_VORGANGPOSITION2" : If EinstFormName = EinstFormluarAufrufName.VORGANGPOSITIONDOWNLOAD Then GoTo AUS Else Open_MDIForm_by_Name("FrmEinstSync", "VORGANGPOSITIONDOWNLOAD")
            Case "TVSYNC_VORGANG_SONDERARTNR2" : Open_MDIForm_by_Name("FrmEinstSyncVorgangSonderArtNr")
            Case "TVSYNC_VORGANG_VERSAND2" : Open_MDIForm_by_Name("FrmEinstSyncVorgangVersand")
            Case "TVSYNC_VORGANG_BstStatus2" : Open_MDIForm_by_Name("FrmEinstSyncVorgangBestellungStatus")

            Case "TVReorg_Allgemein2" : Open_MDIForm_by_Name("FrmEinstReorgAllgemein")
            Case "TVReorg_Diagnose2" : Open_MDIForm_by_Name("FrmEinstReorgDiag")
            Case "TVReorg_Zeiten2" : Open_MDIForm_by_Name("FrmEinstReorgZeiten")
            ' These correction nodes have no duplicate check, so clicking the same one again
            ' rebuilds FrmEinstReorgCS_SCOKorrektur. EinstFormName is set again inside
            ' Open_MDIForm_by_Name.
            Case "TVReorg_OrderKorrektur2" : EinstFormName = EinstFormluarAufrufName.ORDERKORREKTUR : Open_MDIForm_by_Name("FrmEinstReorgCS_SCOKorrektur", "ORDERKORREKTUR")
            Case "TVReorg_PosKorrektur2" : EinstFormName = EinstFormluarAufrufName.POSKORREKTUR : Open_MDIForm_by_Name("FrmEinstReorgCS_SCOKorrektur", "POSKORREKTUR")
            Case "TVReorg_SondKorrektur2" : EinstFormName = EinstFormluarAufrufName.SONDERARTNRKORREKTUR : Open_MDIForm_by_Name("FrmEinstReorgCS_SCOKorrektur", "SONDERARTNRKORREKTUR")
            Case "TVReorg_VsdStatKorrektur2" : EinstFormName = EinstFormluarAufrufName.VERSANDSTATUSKORREKTUR : Open_MDIForm_by_Name("FrmEinstReorgCS_SCOKorrektur", "VERSANDSTATUSKORREKTUR")

            Case "TVReorg_FTPQUEUE2" : Open_MDIForm_by_Name("FrmEinstReorgFTPBPQueue")
            Case "TVReorg_Wartung2" : Open_MDIForm_by_Name("FrmEinstReorgWartung")
            ' After opening, the unlock panel shows the state of SQLFreischaltung: LightGreen once
            ' the password was accepted, LightPink otherwise. The cast assumes Einstform now holds
            ' that page type.
            Case "TVReorg_FBsql2" : Open_MDIForm_by_Name("FrmEinstReorgFBSql") : If SQLFreischaltung Then DirectCast(Einstform, FrmEinstReorgFBSql).PanelSQLFreischaltung.BackColor = System.Drawing.Color.LightGreen Else DirectCast(Einstform, FrmEinstReorgFBSql).PanelSQLFreischaltung.BackColor = System.Drawing.Color.LightPink
            Case "TVReorg_Mysql2" : Open_MDIForm_by_Name("FrmEinstReorgMySql") : If SQLFreischaltung Then DirectCast(Einstform, FrmEinstReorgMySql).PanelSQLFreischaltung.BackColor = System.Drawing.Color.LightGreen Else DirectCast(Einstform, FrmEinstReorgMySql).PanelSQLFreischaltung.BackColor = System.Drawing.Color.LightPink
            Case "TVReorg_BPTabellen2" : Open_MDIForm_by_Name("FrmEinstReorgBPTabellen")
            Case "TVReorg_BPSpeedtest2" : Open_MDIForm_by_Name("FrmEinstReorgBPSpeedtest")
            Case "TVReorg_SwitchCryptoID2" : Open_MDIForm_by_Name("FrmEinstReorgCryptoID")
            Case "TVReorg_TESTS2" : Open_MDIForm_by_Name("FrmEinstReorgTests")
            Case "TVReorg_SW5Migration2" : Open_MDIForm_by_Name("FrmEinstReorgSW5Migration")

            ' Resetting the marker means the next variant click rebuilds its page even if that
            ' page is still on screen.
            Case Else
                EinstFormName = EinstFormluarAufrufName.NICHT_BENANNT
                MessageBox.Show(e.Node.Name & " - Geht noch nicht!")
        End Select
AUS:
    End Sub

    ''' <summary>
    ''' FrmPasswordInputBox is used through its default instance. Disposing it after each use means
    ''' the next access gets a fresh dialog.
    ''' </summary>
    Private Sub PBoxCS_DoubleClick(sender As Object, e As EventArgs) Handles PBoxCS.DoubleClick

        FrmPasswordInputBox.lblKennwortVorgabe.Text = "****"
        If FrmPasswordInputBox.ShowDialog = DialogResult.OK Then
            SQLFreischaltung = True
        End If
        FrmPasswordInputBox.Dispose()

    End Sub

    ''' <summary>
    ''' Outside the IDE the test node is removed from the maintenance tree. Find with True searches
    ''' every level, and only the first match is removed.
    ''' </summary>
    Private Sub FrmEinstAllgemein_Shown(sender As Object, e As EventArgs) Handles Me.Shown
        If Not mdlAllgemein.IsIde Then
            Dim fANode() As TreeNode = TVWartung2.Nodes.Find("TVReorg_TESTS2", True)
            If fANode.Length > 0 Then
                TVWartung2.Nodes.Remove(fANode(0))
            End If
        End If

        ' Drag and drop is switched off on all three trees after the form is shown.
        TVDatenbankzugriff2.AllowDrop = False
        TVSync2.AllowDrop = False
        TVWartung2.AllowDrop = False

    End Sub

    ''' <summary>
    ''' Reacts to the group that is expanded after the click, by its upper-cased caption. It opens
    ''' that group's default page and selects the first root node. Captions not listed leave the
    ''' current page unchanged.
    ''' </summary>
    Private Sub Navigator_GroupClick(sender As Object, e As GroupEventArgs) Handles Navigator.GroupClick

        Select Case Navigator.ExpandedGroup.Text.ToUpper
            Case "SYNCHRONISATION"
                Call Open_MDIForm_by_Name("FrmEinstSyncArtikAllgemein")
                ' Selecting the first node also fires TVSync2_AfterSelect, which paints the node
                ' as highlighted.
                TVSync2.SelectedNode = TVSync2.Nodes(0)
                TVSync2.SelectedNode.Expand()
            Case "DATENBANKZUGRIFF"
                Call Open_MDIForm_by_Name("FrmEinstAllgMySQL")
                TVDatenbankzugriff2.SelectedNode = TVDatenbankzugriff2.Nodes(0)
            Case "WARTUNG"
                Call Open_MDIForm_by_Name("FrmEinstReorgZeiten")
                TVWartung2.SelectedNode = TVWartung2.Nodes(0)
                TVWartung2.Focus()
        End Select

    End Sub

    Private Sub CmdProtokollordner_Öffnen_Click(sender As Object, e As EventArgs) Handles CmdProtokollordner_Öffnen.Click
        Protokollordneröffnen()
    End Sub

    ''' <summary>
    ''' Remembers the node painted as selected in TVSync2, so the next selection can restore it.
    ''' Each tree keeps its own field, so selecting in one tree leaves the highlight in the others
    ''' alone.
    ''' </summary>
    Dim SelektierterTNSync As TreeNode = Nothing
    ''' <summary>
    ''' Painting uses the node's own ForeColor and BackColor, which stay set whatever the tree's
    ''' built-in selection drawing does. The previous node is returned to ControlText on the tree
    ''' background before the new one is highlighted.
    ''' </summary>
    Private Sub TVSync2_AfterSelect(sender As Object, e As TreeViewEventArgs) Handles TVSync2.AfterSelect

        If Not IsNothing(SelektierterTNSync) Then
            SelektierterTNSync.ForeColor = System.Drawing.SystemColors.ControlText
            SelektierterTNSync.BackColor = TVSync2.BackColor
        End If

        If Not IsNothing(TVSync2.SelectedNode) Then
            SelektierterTNSync = TVSync2.SelectedNode
            Try
                SelektierterTNSync.ForeColor = System.Drawing.SystemColors.HighlightText
            Catch ex As Exception
            End Try
            Try
                SelektierterTNSync.BackColor = System.Drawing.SystemColors.Highlight
            Catch ex As Exception
            End Try
        End If
    End Sub

    ''' <summary>
    ''' Same highlight bookkeeping as for TVSync2, applied to the maintenance tree.
    ''' </summary>
    Dim SelektierterTNWartung As TreeNode = Nothing
    Private Sub TVWartung2_AfterSelect(sender As Object, e As TreeViewEventArgs) Handles TVWartung2.AfterSelect
        If Not IsNothing(SelektierterTNWartung) Then
            SelektierterTNWartung.ForeColor = System.Drawing.SystemColors.ControlText
            SelektierterTNWartung.BackColor = TVWartung2.BackColor
        End If

        If Not IsNothing(TVWartung2.SelectedNode) Then
            SelektierterTNWartung = TVWartung2.SelectedNode
            Try
                SelektierterTNWartung.ForeColor = System.Drawing.SystemColors.HighlightText
            Catch ex As Exception
            End Try
            Try
                SelektierterTNWartung.BackColor = System.Drawing.SystemColors.Highlight
            Catch ex As Exception
            End Try
        End If
    End Sub
    ''' <summary>
    ''' Same highlight bookkeeping as for TVSync2, applied to the database-access tree.
    ''' </summary>
    Dim SelektierterTNDB As TreeNode = Nothing
    Private Sub TVDatenbankzugriff2_AfterSelect(sender As Object, e As TreeViewEventArgs) Handles TVDatenbankzugriff2.AfterSelect
        If Not IsNothing(SelektierterTNDB) Then
            SelektierterTNDB.ForeColor = System.Drawing.SystemColors.ControlText
            SelektierterTNDB.BackColor = TVDatenbankzugriff2.BackColor
        End If

        If Not IsNothing(TVDatenbankzugriff2.SelectedNode) Then
            SelektierterTNDB = TVDatenbankzugriff2.SelectedNode
            Try
                SelektierterTNDB.ForeColor = System.Drawing.SystemColors.HighlightText
            Catch ex As Exception
            End Try
            Try
                SelektierterTNDB.BackColor = System.Drawing.SystemColors.Highlight
            Catch ex As Exception
            End Try
        End If
    End Sub
End Class
