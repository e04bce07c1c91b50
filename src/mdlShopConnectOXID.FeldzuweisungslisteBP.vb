' Brings the Feldzuweisungen table up to date with the fields of the BP datasets named by the
' caller, for the DOWN direction only. For each table name it picks one of the shared datasets
' (BPAdressen, BPAnschriften, BPAnsprechpartner, BPVorgang or BPVorgangPosition). It then inserts
' a row for each readable field of a supported type that has none, refreshes the description and
' type of rows that exist, and hides rows whose field the dataset no longer has. After all tables,
' a fixed list of technical fields per table is hidden again, and every row gets the current
' OXBasisShopID as subshop. Each write is its own statement through FBExecuteSQLNonQuery, so the
' order of these steps decides which rows end up visible.
Imports BpNT
Imports PureComponents.EntrySet
Imports System.Data
Imports System.Data.SqlClient
Imports Microsoft.VisualBasic
Imports Microsoft.Win32
Imports Microsoft.VisualBasic.FileIO
Imports System.Collections.Generic
Imports System.Environment
Imports combit.ListLabel19
Imports combit.ListLabel19.DataSources
Imports System.Data.Common
Imports MySql


Partial Module mdlShopConnectOXID


    ''' <summary>
    ''' Takes names such as "ADRESSE" or "ANSCHRIFT_RE_OHNEKK", which are stored as Zieltabelle and
    ''' choose the source dataset. It returns True once all steps have run; the value does not
    ''' depend on what the statements did. Only the names listed in the first Select Case choose a
    ''' dataset. An unlisted name keeps the dataset chosen for the previous name, and has none if it
    ''' comes first.
    ''' </summary>
    Public Function Feldzuweisungsliste_BP_aktualisieren(ByVal Tabellennamen As List(Of String)) As Boolean
        Dim Felder() As String

        Dim Stringliste As List(Of String) = New List(Of String)
        Dim InsertFeldname As List(Of String) = New List(Of String)
        Dim BPTabelle As AutoDataSet


        Dim BPFeld As IAutoField
        Dim TableName As String
        Dim Datenbankfeldname As String
        Dim Inhalt As String
        Dim sSQL As String
        Dim IDDerTabelle As Int64
        Dim StrTabelle As String
        ' Screen position for the progress form, worked out again from the mouse pointer for each
        ' table.
        Dim Point As New System.Drawing.Point(0, 0)

        Dim frmFortschritt As FrmFortschrittsanzeige

        'Anspselfeld WebshopID-Feld holen
        Dim AnspSelFeldRE As String = FBGetProgrammParameter("BPAnspSelFeld_RE", FBProgramParameterType.[STRING], "APPPARAMETER", Nothing).ToString
        ' Both contact-person selection fields are read once before the loops. Later both are
        ' added to the hide list of every ANSPRECHPARTNER table, whether the table is the RE or
        ' the LI variant.
        Dim AnspSelFeldLI As String = FBGetProgrammParameter("BPAnspSelFeld_LI", FBProgramParameterType.[STRING], "APPPARAMETER", Nothing).ToString

        ' Name of the VORGANGPOSITION field that holds the shop order number; it is hidden
        ' together with the other technical position fields.
        Dim OXBestellnummer As String = FBGetProgrammParameter("BPVPOSelFeld_WSHOPID", FBProgramParameterType.[STRING], "APPPARAMETER", Nothing).ToString

        Stringliste.Clear()
        InsertFeldname.Clear()
        ' The wait cursor stays on for the whole run and is reset only just before the Return.
        Cursor.Current = Cursors.WaitCursor

        'Dicter Tabellen Abarbeiten und Vor jeden Tabellennamen die Felder erfassen
        For Each StrTabelle In Tabellennamen
            ' Table names with and without the _OHNEKK suffix, and the RE and LI variants, share
            ' one dataset, so their rows differ only in Zieltabelle.
            Select Case StrTabelle
                Case "ADRESSE", "ADRESSE_OHNEKK"
                    BPTabelle = BPAdressen
                Case "ANSCHRIFT_RE", "ANSCHRIFT_LI", "ANSCHRIFT_RE_OHNEKK", "ANSCHRIFT_LI_OHNEKK"
                    BPTabelle = BPAnschriften
                Case "ANSPRECHPARTNER_RE", "ANSPRECHPARTNER_LI", "ANSPRECHPARTNER_RE_OHNEKK", "ANSPRECHPARTNER_LI_OHNEKK"
                    BPTabelle = BPAnsprechpartner
                Case "VORGANG"
                    BPTabelle = BPVorgang
                Case "VORGANGPOSITION"
                    BPTabelle = BPVorgangPosition
            End Select

            Dim Point1 As System.Drawing.Point
            Point1 = System.Windows.Forms.Control.MousePosition

            Point.X = Point1.X
            ' Keeps the form on the primary screen. Example: with a working area 1920 wide and the
            ' mouse at X=1850, 1850+100 exceeds 1920, so the form opens at X=1750. The Y check
            ' below works the same way against the height.
            If Point.X + 100 > Screen.PrimaryScreen.WorkingArea.Width Then
                Point.X = Point.X - 100
            End If

            Point1 = System.Windows.Forms.Control.MousePosition
            Point.Y = Point1.Y
            If Point.Y + 100 > Screen.PrimaryScreen.WorkingArea.Height Then
                Point.Y = Point.Y - 100
            End If

            frmFortschritt = New FrmFortschrittsanzeige
            frmFortschritt.lblFortschritt.Text = StrTabelle


            frmFortschritt.PBarFortschritt.Minimum = 0
            ' One step per field. Maximum is Count+1 while the counter below ends at Count, so the
            ' last assignment always stays within range.
            frmFortschritt.PBarFortschritt.Maximum = BPTabelle.Fields.Count + 1

            frmFortschritt.PBarFortschritt.Value = 0

            frmFortschritt.Visible = True
            frmFortschritt.Left = Point.X
            frmFortschritt.Top = Point.Y
            frmFortschritt.BringToFront()


            Dim lngI As Integer = 0

            ' Positions the dataset on its first record so that field texts can be read. A
            ' failure, for example on an empty table, is ignored and the field loop still runs.
            Try
                BPTabelle.First()
            Catch ex As Exception

            End Try

            For Each BPFeld In BPTabelle.Fields


                ' The placeholder works as a marker: it survives only if reading the field's text
                ' throws, and such a field is skipped completely.
                Inhalt = "(Zugriff verwährt!)"
                Try
                    ' Only whether the read succeeds matters here; the text itself is not used
                    ' beyond the comparison below.
                    Inhalt = StringNOTDBNull(BPTabelle.Fields.Item(BPFeld.Name).Text, "")
                Catch ex As Exception

                End Try




                If Not Inhalt = "(Zugriff verwährt!)" Then

                    ' Container, binary, image and auto-increment field types get no
                    ' Feldzuweisungen row; all other types go on to the lookup.
                    If Not BPFeld.FieldInfo.FieldType.ToString.ToUpper = "TABLE" Then
                        If Not BPFeld.FieldInfo.FieldType.ToString.ToUpper = "BLOBTABLE" Then
                            If Not BPFeld.FieldInfo.FieldType.ToString.ToUpper = "BILD" Then
                                If Not BPFeld.FieldInfo.FieldType.ToString.ToUpper = "ARRAY" Then
                                    If Not BPFeld.FieldInfo.FieldType.ToString.ToUpper = "BLOB" Then
                                        If Not BPFeld.FieldInfo.FieldType.ToString.ToUpper = "STRINGLIST" Then
                                            If Not BPFeld.FieldInfo.FieldType.ToString.ToUpper = "AUTOINC" Then

                                                ' The name is stored in upper case, so the lookup,
                                                ' the insert and the later check for all-upper-case
                                                ' names all match the same row.
                                                sSQL = "Select ID from Feldzuweisungen where Feldname='" & BPFeld.Name.ToUpper() & "' and "
                                                sSQL = sSQL & "Zieltabelle='" & StrTabelle & "' and UpOrDown='DOWN';"
                                                IDDerTabelle = FBGetIDVALUE(sSQL, Nothing)

                                                ' An ID of 0 is taken to mean that no DOWN row
                                                ' exists yet for this field and table.
                                                If IDDerTabelle = 0 Then

                                                    ' The 14 values below follow the column list in
                                                    ' order. Feldzuweisung and Vorgabe start empty,
                                                    ' FeldNoUpdate, HTML, HTML_Schriftart, Pflicht and
                                                    ' Inaktiv start as 'False', UpOrDown is 'DOWN' and
                                                    ' Invisible is 0, so a new field starts out visible.
                                                    sSQL = "Insert into FELDZUWEISUNGEN "
                                                    sSQL = sSQL & "("
                                                    sSQL = sSQL & " Feldname, Feldtyp, Feldbeschreibung, Zieltabelle,Feldlaenge, Feldzuweisung, "
                                                    sSQL = sSQL & "Vorgabe,FeldNoUpdate,HTML,HTML_Schriftart,Pflicht,UpOrDown,Inaktiv,Invisible"
                                                    sSQL = sSQL & ") values ("

                                                    sSQL = sSQL & "'" & BPFeld.Name.ToString.ToUpper & "',"

                                                    ' Reduces the dataset's field type to five stored
                                                    ' types plus STRING. Example: TIME becomes
                                                    ' 'DATETIME'; BYTE, SMALLINT and SINGLE become
                                                    ' 'INTEGER'; anything not listed, such as a memo
                                                    ' type, becomes 'STRING'. The same mapping is
                                                    ' repeated in the update branch and must stay equal
                                                    ' to this one.
                                                    Select Case BPFeld.FieldInfo.FieldType.ToString.ToUpper
                                                        Case "BOOLEAN"
                                                            sSQL = sSQL & "'BOOLEAN',"
                                                        Case "DATE"
                                                            sSQL = sSQL & "'DATE',"
                                                        Case "DATETIME", "TIME"
                                                            sSQL = sSQL & "'DATETIME',"
                                                        Case "DOUBLE"
                                                            sSQL = sSQL & "'DOUBLE',"
                                                        Case "INTEGER", "BYTE", "SMALLINT", "SINGLE"
                                                            sSQL = sSQL & "'INTEGER',"
                                                        Case Else
                                                            sSQL = sSQL & "'STRING',"
                                                    End Select

                                                    ' The description comes from the field's Info text,
                                                    ' in upper case, with single quotes doubled so that
                                                    ' they stay inside the SQL literal.
                                                    sSQL = sSQL & "'" & BPFeld.Info.ToUpper.Replace("'", "''") & "',"
                                                    sSQL = sSQL & "'" & StrTabelle & "',"
                                                    ' Feldlaenge is written unquoted, as the numeric
                                                    ' size reported by the field info.
                                                    sSQL = sSQL & BPFeld.FieldInfo.Size.ToString() & ","
                                                    sSQL = sSQL & "'',"
                                                    sSQL = sSQL & "'',"
                                                    sSQL = sSQL & "'False',"
                                                    sSQL = sSQL & "'False',"
                                                    sSQL = sSQL & "'False',"
                                                    sSQL = sSQL & "'False',"
                                                    sSQL = sSQL & "'DOWN',"
                                                    sSQL = sSQL & "'False',"
                                                    sSQL = sSQL & "0);"

                                                    FBExecuteSQLNonQuery(sSQL, Nothing, "")
                                                Else

                                                    ' An existing row keeps its assignment, default,
                                                    ' mandatory and HTML settings. Only its description,
                                                    ' its type and its visibility are refreshed, in
                                                    ' three separate statements.
                                                    sSQL = "Update Feldzuweisungen set Feldbeschreibung='" & BPFeld.Info.ToUpper.Replace("'", "''") & "' where Feldzuweisungen.id=" & IDDerTabelle & ";"

                                                    FBExecuteSQLNonQuery(sSQL, Nothing, "")

                                                    sSQL = "Update Feldzuweisungen set Feldtyp="
                                                    Select Case BPFeld.FieldInfo.FieldType.ToString.ToUpper
                                                        Case "BOOLEAN"
                                                            sSQL = sSQL & "'BOOLEAN'"
                                                        Case "DATE"
                                                            sSQL = sSQL & "'DATE'"
                                                        Case "DATETIME", "TIME"
                                                            sSQL = sSQL & "'DATETIME'"
                                                        Case "DOUBLE"
                                                            sSQL = sSQL & "'DOUBLE'"
                                                        Case "INTEGER", "BYTE", "SMALLINT", "SINGLE"
                                                            sSQL = sSQL & "'INTEGER'"
                                                        Case Else
                                                            sSQL = sSQL & "'STRING'"
                                                    End Select
                                                    sSQL = sSQL & " where Feldzuweisungen.id=" & IDDerTabelle & ";"

                                                    FBExecuteSQLNonQuery(sSQL, Nothing, "")

                                                    ' Makes every field found in the dataset visible
                                                    ' again, including fields hidden by an earlier run.
                                                    ' The hide list after the table loop runs later, so
                                                    ' it wins for the technical fields.
                                                    sSQL = "Update Feldzuweisungen set invisible=0 where Feldzuweisungen.id=" & IDDerTabelle & ";"

                                                    FBExecuteSQLNonQuery(sSQL, Nothing, "")

                                                End If

                                            End If
                                        End If
                                    End If
                                End If
                            End If
                        End If
                    End If

                End If
                ' Counts every field, skipped ones included, so the bar reaches its end even when
                ' many fields are skipped.
                lngI = lngI + 1
                frmFortschritt.PBarFortschritt.Value = lngI


            Next
            ' Reloads Feldzuweisungen after the inserts above, so the check below also sees the
            ' rows created in this pass.
            FBFillDataset("Feldzuweisungen", 100, "", "", "", Nothing, Nothing)


            For Each dr As DataRow In FBDataset.Tables("Feldzuweisungen").Rows

                ' Only DOWN rows of the current table whose Feldname is already all upper case are
                ' checked, which are the rows this method creates. A mixed-case name fails the
                ' first comparison and is left untouched.
                If dr("Feldname").ToString.ToUpper = dr("Feldname").ToString And dr("ZIELTABELLE").ToString = StrTabelle And dr("UpOrDown").ToString.ToUpper = "DOWN" Then

                    Try
                        ' Asking the dataset for the field by name throws when the field is gone.
                        ' Only that exception leads to hiding; the text read is not used.
                        Datenbankfeldname = StringNOTDBNull(BPTabelle.Fields.Item(dr("Feldname").ToString).Text, "")
                    Catch ex As Exception
                        Meldung = "Das Feld: '" & dr("Feldname").ToString & "' aus der Tabelle: '" & StrTabelle & "' gibt es im büro+ nicht mehr - es wird unsichtbar gemacht." & ex.Message
                        Protokoll.WriteEntry(Meldung, 999)

                        ' Matches on name and target table only, without UpOrDown, so rows of
                        ' every direction with that name are hidden together.
                        sSQL = "Update Feldzuweisungen set invisible=1 where Feldname='" & dr("Feldname").ToString & "' and ZielTabelle='" & dr("ZIELTabelle").ToString & "';"

                        FBExecuteSQLNonQuery(sSQL, Nothing, "")
                    End Try

                End If
            Next
            ' The form is hidden and disposed. Each table gets a new progress form.
            frmFortschritt.Visible = False
            ' The form is disposed here, so no reference to it is used after the loop moves to the
            ' next table.
            frmFortschritt.Dispose()

        Next

        'Felder Beschriftungsfelder auslesen und Updaten
        For Each Feld As String In Stringliste
            Felder = Feld.Split(","c)

            sSQL = "Update Feldzuweisungen set Feldbeschreibung='" & Felder(2) & "', Vorgabe='" & Felder(3) & "', Pflicht='" & Felder(4) & "'"

            sSQL = sSQL & " where Feldname='" & Felder(1) & "' AND ZielTabelle='" & Felder(0) & "';"

            FBExecuteSQLNonQuery(sSQL, Nothing, "")


        Next

        'alle Felder insRichtigeFeld.... unsichtbar machen, damit die jetzt nicht mehr sichbaren Felder, nicht mehr angezeigt werden
        'also vorsichtshalber mal ALLE unsichtbar machen

        InsertFeldname.Clear()

        ' The list holds "table,field" pairs, split at the first comma further down. The field
        ' part is used in a LIKE comparison, so a trailing % hides every field that starts with
        ' the prefix.
        For Each StrTabelle In Tabellennamen
            Select Case StrTabelle
                Case "ADRESSE"
                    InsertFeldname.Add("ADRESSE,ID")
                    InsertFeldname.Add("ADRESSE,IDSTRING")
                    InsertFeldname.Add("ADRESSE,ADRNR")
                    InsertFeldname.Add("ADRESSE,ADRR")
                    InsertFeldname.Add("ADRESSE,ANS")
                    InsertFeldname.Add("ADRESSE,ASP")
                    InsertFeldname.Add("ADRESSE,REANSNR")
                    InsertFeldname.Add("ADRESSE,LIANSNR")
                Case "ADRESSE_OHNEKK"
                    InsertFeldname.Add("ADRESSE_OHNEKK,ID")
                    InsertFeldname.Add("ADRESSE_OHNEKK,IDSTRING")
                    InsertFeldname.Add("ADRESSE_OHNEKK,ADRNR")
                    InsertFeldname.Add("ADRESSE_OHNEKK,ADRR")
                    InsertFeldname.Add("ADRESSE_OHNEKK,ANS")
                    InsertFeldname.Add("ADRESSE_OHNEKK,ASP")
                    InsertFeldname.Add("ADRESSE_OHNEKK,REANSNR")
                    InsertFeldname.Add("ADRESSE_OHNEKK,LIANSNR")
                Case "ANSCHRIFT_RE"
                    InsertFeldname.Add("ANSCHRIFT_RE,IDSTRING")
                    InsertFeldname.Add("ANSCHRIFT_RE,ADRNR")
                    InsertFeldname.Add("ANSCHRIFT_RE,ANSNR")
                    InsertFeldname.Add("ANSCHRIFT_RE,ART")
                    InsertFeldname.Add("ANSCHRIFT_RE,ASP")
                    InsertFeldname.Add("ANSCHRIFT_RE,ASPNR")
                    InsertFeldname.Add("ANSCHRIFT_RE,STDLIKZ")
                    InsertFeldname.Add("ANSCHRIFT_RE,STDREKZ")
                Case "ANSCHRIFT_LI"
                    InsertFeldname.Add("ANSCHRIFT_LI,IDSTRING")
                    InsertFeldname.Add("ANSCHRIFT_LI,ADRNR")
                    InsertFeldname.Add("ANSCHRIFT_LI,ANSNR")
                    InsertFeldname.Add("ANSCHRIFT_LI,ART")
                    InsertFeldname.Add("ANSCHRIFT_LI,ASP")
                    InsertFeldname.Add("ANSCHRIFT_LI,ASPNR")
                    InsertFeldname.Add("ANSCHRIFT_LI,STDLIKZ")
                    InsertFeldname.Add("ANSCHRIFT_LI,STDREKZ")
                Case "ANSCHRIFT_RE_OHNEKK"
                    InsertFeldname.Add("ANSCHRIFT_RE_OHNEKK,IDSTRING")
                    InsertFeldname.Add("ANSCHRIFT_RE_OHNEKK,ADRNR")
                    InsertFeldname.Add("ANSCHRIFT_RE_OHNEKK,ANSNR")
                    InsertFeldname.Add("ANSCHRIFT_RE_OHNEKK,ART")
                    InsertFeldname.Add("ANSCHRIFT_RE_OHNEKK,ASP")
                    InsertFeldname.Add("ANSCHRIFT_RE_OHNEKK,ASPNR")
                    InsertFeldname.Add("ANSCHRIFT_RE_OHNEKK,STDLIKZ")
                    InsertFeldname.Add("ANSCHRIFT_RE_OHNEKK,STDREKZ")
                Case "ANSCHRIFT_LI_OHNEKK"
                    InsertFeldname.Add("ANSCHRIFT_LI_OHNEKK,IDSTRING")
                    InsertFeldname.Add("ANSCHRIFT_LI_OHNEKK,ADRNR")
                    InsertFeldname.Add("ANSCHRIFT_LI_OHNEKK,ANSNR")
                    InsertFeldname.Add("ANSCHRIFT_LI_OHNEKK,ART")
                    InsertFeldname.Add("ANSCHRIFT_LI_OHNEKK,ASP")
                    InsertFeldname.Add("ANSCHRIFT_LI_OHNEKK,ASPNR")
                    InsertFeldname.Add("ANSCHRIFT_LI_OHNEKK,STDLIKZ")
                    InsertFeldname.Add("ANSCHRIFT_LI_OHNEKK,STDREKZ")
                Case "ANSPRECHPARTNER_RE"
                    InsertFeldname.Add("ANSPRECHPARTNER_RE,IDSTRING")
                    InsertFeldname.Add("ANSPRECHPARTNER_RE,ADRNR")
                    InsertFeldname.Add("ANSPRECHPARTNER_RE,ANSNR")
                    InsertFeldname.Add("ANSPRECHPARTNER_RE,ASPNR")
                    InsertFeldname.Add("ANSPRECHPARTNER_RE,STDKZ")
                    InsertFeldname.Add("ANSPRECHPARTNER_RE," & AnspSelFeldRE)
                    InsertFeldname.Add("ANSPRECHPARTNER_RE," & AnspSelFeldLI)
                Case "ANSPRECHPARTNER_LI"
                    InsertFeldname.Add("ANSPRECHPARTNER_LI,IDSTRING")
                    InsertFeldname.Add("ANSPRECHPARTNER_LI,ADRNR")
                    InsertFeldname.Add("ANSPRECHPARTNER_LI,ANSNR")
                    InsertFeldname.Add("ANSPRECHPARTNER_LI,ASPNR")
                    InsertFeldname.Add("ANSPRECHPARTNER_LI,STDKZ")
                    InsertFeldname.Add("ANSPRECHPARTNER_LI," & AnspSelFeldLI)
                    InsertFeldname.Add("ANSPRECHPARTNER_LI," & AnspSelFeldRE)
                Case "ANSPRECHPARTNER_RE_OHNEKK"
                    InsertFeldname.Add("ANSPRECHPARTNER_RE_OHNEKK,IDSTRING")
                    InsertFeldname.Add("ANSPRECHPARTNER_RE_OHNEKK,ADRNR")
                    InsertFeldname.Add("ANSPRECHPARTNER_RE_OHNEKK,ANSNR")
                    InsertFeldname.Add("ANSPRECHPARTNER_RE_OHNEKK,ASPNR")
                    InsertFeldname.Add("ANSPRECHPARTNER_RE_OHNEKK," & AnspSelFeldRE)
                    InsertFeldname.Add("ANSPRECHPARTNER_RE_OHNEKK," & AnspSelFeldLI)
                Case "ANSPRECHPARTNER_LI_OHNEKK"
                    InsertFeldname.Add("ANSPRECHPARTNER_LI_OHNEKK,IDSTRING")
                    InsertFeldname.Add("ANSPRECHPARTNER_LI_OHNEKK,ADRNR")
                    InsertFeldname.Add("ANSPRECHPARTNER_LI_OHNEKK,ANSNR")
                    InsertFeldname.Add("ANSPRECHPARTNER_LI_OHNEKK,ASPNR")
                    InsertFeldname.Add("ANSPRECHPARTNER_LI_OHNEKK," & AnspSelFeldLI)
                    InsertFeldname.Add("ANSPRECHPARTNER_LI_OHNEKK," & AnspSelFeldRE)

                Case "VORGANG"
                    InsertFeldname.Add("VORGANG,ADRNR")
                    InsertFeldname.Add("VORGANG,ANSNR")
                    ' Example: "GPREIS%" hides GPREIS and any other VORGANG field whose name
                    ' starts with GPREIS.
                    InsertFeldname.Add("VORGANG,GPREIS%")
                    InsertFeldname.Add("VORGANG,GPR%")
                    InsertFeldname.Add("VORGANG,GRAB%")
                    InsertFeldname.Add("VORGANG,GROH%")
                    InsertFeldname.Add("VORGANG,GSKTO%")
                    InsertFeldname.Add("VORGANG,KALK%")
                    InsertFeldname.Add("VORGANG,LIADRNR")
                    InsertFeldname.Add("VORGANG,LIANSNR")
                    InsertFeldname.Add("VORGANG,LIASPANSP")
                    InsertFeldname.Add("VORGANG,REASPANSP")

                ' Position rows carry many layout, calculation and flag fields. Hiding them here
                ' keeps only the content fields visible, even though the table loop has just made
                ' them visible.
                Case "VORGANGPOSITION"
                    InsertFeldname.Add("VORGANGPOSITION,BELEGNR")
                    InsertFeldname.Add("VORGANGPOSITION,INTBELEGNR")
                    InsertFeldname.Add("VORGANGPOSITION,ZEILENNR")
                    InsertFeldname.Add("VORGANGPOSITION,BELEGPOSNR")
                    InsertFeldname.Add("VORGANGPOSITION,AUSBLENDENKZ")
                    InsertFeldname.Add("VORGANGPOSITION,EBENENNR")
                    InsertFeldname.Add("VORGANGPOSITION,POSNR")
                    InsertFeldname.Add("VORGANGPOSITION,TITELNR")
                    InsertFeldname.Add("VORGANGPOSITION,EBENE")
                    InsertFeldname.Add("VORGANGPOSITION,AORGPOSKZ")
                    InsertFeldname.Add("VORGANGPOSITION,ARTARTINFOIMG")
                    InsertFeldname.Add("VORGANGPOSITION,ARTKZ")
                    InsertFeldname.Add("VORGANGPOSITION,HATZUSKZ")
                    InsertFeldname.Add("VORGANGPOSITION,ISTZUSKZ")
                    InsertFeldname.Add("VORGANGPOSITION,ARTMITVARKZ")
                    InsertFeldname.Add("VORGANGPOSITION,ARTVARIANTEKZ")
                    InsertFeldname.Add("VORGANGPOSITION,VARINFO")
                    InsertFeldname.Add("VORGANGPOSITION,ARTSLIKZ")
                    InsertFeldname.Add("VORGANGPOSITION,ARTSLIPOSKZ")
                    InsertFeldname.Add("VORGANGPOSITION,FERTARTKZ")
                    InsertFeldname.Add("VORGANGPOSITION,FERTARTINFOIMG")
                    InsertFeldname.Add("VORGANGPOSITION,STGESCHKZ")
                    InsertFeldname.Add("VORGANGPOSITION,WANDELNKZ")
                    InsertFeldname.Add("VORGANGPOSITION,RADIOSELKZ")
                    InsertFeldname.Add("VORGANGPOSITION,ABWWDLVOGKZ")
                    InsertFeldname.Add("VORGANGPOSITION,ABWWDLADRNR")
                    InsertFeldname.Add("VORGANGPOSITION,ABWWDLART")
                    InsertFeldname.Add("VORGANGPOSITION,POSABWWDLVOGKZ")
                    InsertFeldname.Add("VORGANGPOSITION,TITELKZ")
                    InsertFeldname.Add("VORGANGPOSITION,TITELFUSKZ")
                    InsertFeldname.Add("VORGANGPOSITION,FLOSKELKZ")
                    InsertFeldname.Add("VORGANGPOSITION,ZWSUMKZ")
                    InsertFeldname.Add("VORGANGPOSITION,GRPSUMKZ")
                    InsertFeldname.Add("VORGANGPOSITION,GRPPOSKZ")
                    InsertFeldname.Add("VORGANGPOSITION,RABSUMKZ")
                    InsertFeldname.Add("VORGANGPOSITION,GBSUMKZ")
                    InsertFeldname.Add("VORGANGPOSITION,TZPOSKZ")
                    InsertFeldname.Add("VORGANGPOSITION,EPRISTGPRKZ")
                    InsertFeldname.Add("VORGANGPOSITION,PATXTNR")
                    InsertFeldname.Add("VORGANGPOSITION,ABWARTNR")
                    InsertFeldname.Add("VORGANGPOSITION,BILD%")
                    InsertFeldname.Add("VORGANGPOSITION,SVTID")
                    InsertFeldname.Add("VORGANGPOSITION,ASLID")
                    InsertFeldname.Add("VORGANGPOSITION,BSEID")
                    InsertFeldname.Add("VORGANGPOSITION,NURBSEBUCHENKZ")
                    InsertFeldname.Add("VORGANGPOSITION,LAGBSTINFOIMG")
                    InsertFeldname.Add("VORGANGPOSITION,CHARGEHINZU")
                    InsertFeldname.Add("VORGANGPOSITION,FAKTLBE")
                    InsertFeldname.Add("VORGANGPOSITION,EEK%")
                    InsertFeldname.Add("VORGANGPOSITION,OPKZ")
                    InsertFeldname.Add("VORGANGPOSITION,EPRALSEKKZ")
                    InsertFeldname.Add("VORGANGPOSITION,EPRNETOR")
                    InsertFeldname.Add("VORGANGPOSITION,EPRB%")
                    InsertFeldname.Add("VORGANGPOSITION,EPREISOMF")
                    InsertFeldname.Add("VORGANGPOSITION,EPREV%")
                    InsertFeldname.Add("VORGANGPOSITION,EPRM%")
                    InsertFeldname.Add("VORGANGPOSITION,EPRR%")
                    InsertFeldname.Add("VORGANGPOSITION,EPRU%")
                    InsertFeldname.Add("VORGANGPOSITION,EPROS%")
                    InsertFeldname.Add("VORGANGPOSITION,EPRE%")
                    InsertFeldname.Add("VORGANGPOSITION,EPRV%")
                    InsertFeldname.Add("VORGANGPOSITION,ROHSZ")
                    InsertFeldname.Add("VORGANGPOSITION,ROHBET")
                    InsertFeldname.Add("VORGANGPOSITION,EKKALK")
                    InsertFeldname.Add("VORGANGPOSITION,EKROH")
                    InsertFeldname.Add("VORGANGPOSITION,EKROHBRT")
                    InsertFeldname.Add("VORGANGPOSITION,RABINRABSUMKZ")
                    InsertFeldname.Add("VORGANGPOSITION,ZUSCHLGRP")
                    InsertFeldname.Add("VORGANGPOSITION,ZUSCHLSZ")
                    InsertFeldname.Add("VORGANGPOSITION,ZUSCHLFL")
                    InsertFeldname.Add("VORGANGPOSITION,ZUSCHLBET")
                    InsertFeldname.Add("VORGANGPOSITION,ZUSBETEPR")
                    InsertFeldname.Add("VORGANGPOSITION,PREV%")
                    InsertFeldname.Add("VORGANGPOSITION,PREF%")
                    InsertFeldname.Add("VORGANGPOSITION,PRM%")
                    InsertFeldname.Add("VORGANGPOSITION,PRR%")
                    InsertFeldname.Add("VORGANGPOSITION,PRV%")
                    InsertFeldname.Add("VORGANGPOSITION,PREM%")
                    InsertFeldname.Add("VORGANGPOSITION,PRB%")
                    ' In LIKE the dot is literal, so this matches only names that start with
                    ' "KALK.".
                    InsertFeldname.Add("VORGANGPOSITION,KALK.%")
                    InsertFeldname.Add("VORGANGPOSITION,GAEBKZ")
                    InsertFeldname.Add("VORGANGPOSITION,GAEBID")
                    InsertFeldname.Add("VORGANGPOSITION,ABRPOSKZ")
                    InsertFeldname.Add("VORGANGPOSITION,NEUESEITEKZ")
                    InsertFeldname.Add("VORGANGPOSITION,BEZKZ")
                    InsertFeldname.Add("VORGANGPOSITION,ABSCHLTXT")
                    InsertFeldname.Add("VORGANGPOSITION,PRUS%")
                    InsertFeldname.Add("VORGANGPOSITION,VOGGPREISGRABBET")
                    InsertFeldname.Add("VORGANGPOSITION,VOGNACHLBET")
                    InsertFeldname.Add("VORGANGPOSITION,EINH")
                    ' The order-number field from the program parameters is hidden together with
                    ' the fixed list.
                    InsertFeldname.Add("VORGANGPOSITION," & OXBestellnummer)
            End Select
        Next

        ' Runs after the table loop for the same reason: hiding must come after the invisible=0
        ' updates, or those updates would show these fields again.
        For Each Feld As String In InsertFeldname
            Felder = Feld.Split(","c)

            ' Restricted to DOWN rows of the named Zieltabelle, so a table's hide list never
            ' touches rows of another table or direction.
            sSQL = "Update Feldzuweisungen set invisible=1 where Feldzuweisungen.Zieltabelle='" & Felder(0).ToString & "' AND Feldzuweisungen.Feldname like '" & Felder(1).ToString & "' and UpOrDown='DOWN';"

            FBExecuteSQLNonQuery(sSQL, Nothing, "")


        Next

        'und zum Schluß OXBasisShopID eintragen
        sSQL = "Update Feldzuweisungen set subshop='" & OXBasisShopID.Replace("'", "''") & "';"
        ' The statement has no WHERE clause, so every row of Feldzuweisungen gets the current
        ' OXBasisShopID, including rows of tables not named in this call. Quotes in the ID are
        ' doubled to keep the literal intact.
        FBExecuteSQLNonQuery(sSQL, Nothing, "")

        ' Resets the cursor set before the table loop; an exception escaping an unguarded
        ' statement above would skip this line.
        Cursor.Current = Cursors.Default

        Return True
    End Function

End Module
