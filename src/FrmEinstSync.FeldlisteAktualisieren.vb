' Refreshes the field-assignment list of the sync settings form after the user confirms, picking
' the names to read by the form's EinstFormName mode. Download modes pass names such as ADRESSE or
' VORGANG to Feldzuweisungsliste_BP_aktualisieren. Upload modes pass shop table names plus a group
' key to Feldzuweisungsliste_OX_aktualisieren. After a successful read, each branch stores
' OXIDVersionInteger under its own FELDLISTEVERSION_ parameter, and most branches then adjust
' defaults. The grid is then refilled and its saved column order reapplied.
Option Explicit On

Imports PureComponents.EntrySet
Imports PureComponents.EntrySet.Lists

Partial Public Class FrmEinstSync
    Inherits System.Windows.Forms.Form

    'Feldliste aktualisieren
    Private Sub CmdFeldListeAktualisieren_Click(sender As Object, e As EventArgs) Handles CmdFeldListeAktualisieren.Click
        Dim CollFelder As New Collections.Generic.List(Of String)
        Dim CollMerker As New Collections.Generic.List(Of String)
        Dim strLayout As String

        'Abfrage ob die Feldliste neu eingelelsen und aktualisiert werden soll...
        If MessageBox.Show("Soll die Feldliste aktualisiert werden?", "Feldliste aktualisieren?", MessageBoxButtons.YesNo, _
                           MessageBoxIcon.Question, MessageBoxDefaultButton.Button2) = Windows.Forms.DialogResult.No Then GoTo Ende

        ' The column order is captured before the list is rebuilt so it can be put back after
        ' DGVFuellen repopulates DGVFelder. An empty result means no layout is restored at the
        ' end.
        strLayout = LightGrid_SaveColumnLayoutOrder(Me.DGVFelder)
        Cursor.Current = Cursors.WaitCursor

        CollFelder.Clear()
        ' Each branch follows the same order: read the list, store the version, then run any
        ' follow-up steps. A version parameter is therefore written only when the read returned
        ' True.
        Select Case EinstFormName
            Case EinstFormluarAufrufName.ADRESSEDOWNLOAD
                CollFelder.Add("ADRESSE")
                CollFelder.Add("ANSCHRIFT_RE")
                CollFelder.Add("ANSCHRIFT_LI")
                CollFelder.Add("ANSPRECHPARTNER_RE")
                CollFelder.Add("ANSPRECHPARTNER_LI")
                CollFelder.Add("ANSPRECHPARTNER_RE_OHNEKK")
                CollFelder.Add("ANSPRECHPARTNER_LI_OHNEKK")

                If Feldzuweisungsliste_BP_aktualisieren(CollFelder) = False Then
                    MessageBox.Show("Es gab einen Fehler beim Versuch die Feldliste einzulesen - Schauen Sie bitte ins Protokoll!")
                    GoTo Ende
                End If

                'Hier die neu eingelesene Version übernehmen...
                FBSetProgrammParameter("FELDLISTEVERSION_ADR_DOWN", FBProgramParameterType.INTEGER, OXIDVersionInteger, "APPPARAMETER", Nothing)

            ' Differs from ADRESSEDOWNLOAD only in using the _OHNEKK form of the three
            ' ADRESSE/ANSCHRIFT names. The contact-person names are identical, and the version
            ' goes to a separate parameter.
            Case EinstFormluarAufrufName.ADRESSEDOWNLOADOHNEKK
                CollFelder.Add("ADRESSE_OHNEKK")
                CollFelder.Add("ANSCHRIFT_RE_OHNEKK")
                CollFelder.Add("ANSCHRIFT_LI_OHNEKK")
                CollFelder.Add("ANSPRECHPARTNER_RE")
                CollFelder.Add("ANSPRECHPARTNER_LI")
                CollFelder.Add("ANSPRECHPARTNER_RE_OHNEKK")
                CollFelder.Add("ANSPRECHPARTNER_LI_OHNEKK")

                If Feldzuweisungsliste_BP_aktualisieren(CollFelder) = False Then
                    MessageBox.Show("Es gab einen Fehler beim Versuch die Feldliste einzulesen - Schauen Sie bitte ins Protokoll!")
                    GoTo Ende
                End If

                'Hier die neu eingelesene Version übernehmen...
                FBSetProgrammParameter("FELDLISTEVERSION_ADROKK_DOWN", FBProgramParameterType.INTEGER, OXIDVersionInteger, "APPPARAMETER", Nothing)

            ' Three tables are read under the ADRESSEN key. Unlike the other upload branches, this
            ' one then calls OxGroups_Einlesen and runs neither CheckSeoDaten nor
            ' Feldliste_Vorgaben_Anpassen.
            Case EinstFormluarAufrufName.ADRESSEUPLOAD
                CollFelder.Add("oxuser")
                CollFelder.Add("oxaddress")
                CollFelder.Add("oxobject2seodata")

                If Feldzuweisungsliste_OX_aktualisieren("ADRESSEN", CollFelder) = False Then
                    MessageBox.Show("Es gab einen Fehler beim Versuch die Feldliste einzulesen - Schauen Sie bitte ins Protokoll!")
                    GoTo Ende
                End If
                ' Runs only after a successful read, because a False result has already jumped to
                ' Ende.
                OxGroups_Einlesen("ADRESSEN")

                'Hier die neu eingelesene Version übernehmen...
                FBSetProgrammParameter("FELDLISTEVERSION_ADR_UP", FBProgramParameterType.INTEGER, OXIDVersionInteger, "APPPARAMETER", Nothing)

            ' Category, article and manufacturer uploads share one pattern: read the tables under
            ' their key, store the version, then call CheckSeoDaten and
            ' Feldliste_Vorgaben_Anpassen with that same key. SEO data is thus checked before the
            ' defaults are adjusted.
            Case EinstFormluarAufrufName.ARTIKELKATEGORIENUPLOAD
                CollFelder.Clear()
                CollFelder.Add("oxcategories")
                CollFelder.Add("oxobject2seodata")

                If Feldzuweisungsliste_OX_aktualisieren("ARTIKELKATEGORIEN", CollFelder) = False Then
                    MessageBox.Show("Es gab einen Fehler beim Versuch die Feldliste einzulesen - Schauen Sie bitte ins Protokoll!")
                    GoTo Ende
                End If

                'Hier die neu eingelesene Version übernehmen...
                FBSetProgrammParameter("FELDLISTEVERSION_KAT_UP", FBProgramParameterType.INTEGER, OXIDVersionInteger, "APPPARAMETER", Nothing)
                'SEO-Urls müssen noch geprüft werden 

                CheckSeoDaten("ARTIKELKATEGORIEN")
                Call Feldliste_Vorgaben_Anpassen("ARTIKELKATEGORIEN")

            Case EinstFormluarAufrufName.ARTIKELUPLOAD
                CollFelder.Clear()

                CollFelder.Add("oxarticles")
                CollFelder.Add("oxartextends")
                CollFelder.Add("oxobject2seodata")

                If Feldzuweisungsliste_OX_aktualisieren("ARTIKEL", CollFelder) = False Then
                    MessageBox.Show("Es gab einen Fehler beim Versuch die Feldliste einzulesen - Schauen Sie bitte ins Protokoll!")
                    GoTo Ende
                End If

                'Hier die neu eingelesene Version übernehmen...
                FBSetProgrammParameter("FELDLISTEVERSION_ART_UP", FBProgramParameterType.INTEGER, OXIDVersionInteger, "APPPARAMETER", Nothing)
                'SEO-Urls müssen noch geprüft werden

                CheckSeoDaten("ARTIKEL")

                Call Feldliste_Vorgaben_Anpassen("ARTIKEL")

            Case EinstFormluarAufrufName.HERSTELLERUPLOAD
                CollFelder.Clear()
                CollFelder.Add("oxmanufacturers")
                CollFelder.Add("oxobject2seodata")

                If Feldzuweisungsliste_OX_aktualisieren("HERSTELLER", CollFelder) = False Then
                    MessageBox.Show("Es gab einen Fehler beim Versuch die Feldliste einzulesen - Schauen Sie bitte ins Protokoll!")
                    GoTo Ende
                End If
                FBSetProgrammParameter("FELDLISTEVERSION_HST_UP", FBProgramParameterType.INTEGER, OXIDVersionInteger, "APPPARAMETER", Nothing)
                'SEO-Urls müssen noch geprüft werden 
                CheckSeoDaten("HERSTELLER")

                Call Feldliste_Vorgaben_Anpassen("HERSTELLER")

            ' Both document downloads read a single name and, after storing the version, pass that
            ' same name to Feldliste_Vorgaben_Anpassen. No SEO check runs for them.
            Case EinstFormluarAufrufName.VORGANGDOWNLOAD
                CollFelder.Add("VORGANG")

                If Feldzuweisungsliste_BP_aktualisieren(CollFelder) = False Then
                    MessageBox.Show("Es gab einen Fehler beim Versuch die Feldliste einzulesen - Schauen Sie bitte ins Protokoll!")
                    GoTo Ende
                End If

                'Hier die neu eingelesene Version übernehmen...
                FBSetProgrammParameter("FELDLISTEVERSION_VORG", FBProgramParameterType.INTEGER, OXIDVersionInteger, "APPPARAMETER", Nothing)
                Call Feldliste_Vorgaben_Anpassen("VORGANG")

            Case EinstFormluarAufrufName.VORGANGPOSITIONDOWNLOAD

                CollFelder.Add("VORGANGPOSITION")
                If Feldzuweisungsliste_BP_aktualisieren(CollFelder) = False Then
                    MessageBox.Show("Es gab einen Fehler beim Versuch die Feldliste einzulesen - Schauen Sie bitte ins Protokoll!")
                    GoTo Ende
                End If

                'Hier die neu eingelesene Version übernehmen...
                FBSetProgrammParameter("FELDLISTEVERSION_VORGPOS", FBProgramParameterType.INTEGER, OXIDVersionInteger, "APPPARAMETER", Nothing)
                Call Feldliste_Vorgaben_Anpassen("VORGANGPOSITION")

            ' An unset or unknown mode reads nothing, but execution still falls through. The grid
            ' is therefore refilled and the layout restored from the data already stored.
            Case Else
                MessageBox.Show("Kein 'EinstFormName' hinterlegt! (Feldliste aktualisieren)")
        End Select

        ' Reached only when no branch jumped to Ende. After a failed read, the grid keeps its old
        ' contents and the saved layout is not reapplied.
        DGVFuellen()

        If strLayout <> "" Then LightGrid_LoadColumnLayoutOrder(Me.DGVFelder, strLayout)

' Common exit for a No answer and for every failed read. Resetting the cursor here ensures the
' wait cursor set earlier does not stay active on any path.
Ende:
        Cursor.Current = Cursors.Default
    End Sub

End Class
