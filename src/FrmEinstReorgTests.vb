''' <summary>
''' Fills the oxcategories table with a generated three-level test tree under one fixed root and
''' times each insert. A click first writes the root. Each outer pass then adds one child of the
''' root, five children of that child and five children of each of those, so every pass adds 31
''' rows. After each category insert, the row's oxmapid is read back by its oxid and linked to shop
''' 1 in oxcategories2shop. The counter lOX numbers all rows in creation order, and the tree rebuild
''' helper runs once, after all rows exist.
''' </summary>
Public Class FrmEinstReorgTests
    Private Sub CmdAnlegen_Click(sender As Object, e As EventArgs) Handles CmdAnlegen.Click
        Dim i As Integer
        Dim k As Integer
        Dim l As Integer
        Dim OXID As String
        Dim OXIDsub1 As String
        Dim OXIDsub2 As String
        Dim OXIDsub3 As String

        Dim StW1 As Stopwatch = New Stopwatch()
        Dim StW2 As Stopwatch = New Stopwatch()

        Dim iMapID As Integer
        ' lOX is one running number shared by all levels; it starts at 1 for the root and is
        ' advanced after every insert, so each row gets a distinct oxmapid, oxsort (lOX + 1000)
        ' and title suffix.
        Dim lOX As Integer = 1

        ' Disabled during the run so a click processed inside DoEvents cannot start a second pass
        ' over the same ids.
        CmdAnlegen.Enabled = False

        Meldung = "Es werden: " & NudKatAnzahl.Value.ToString & " Kategorien angelegt."
        Protokoll.WriteEntry(Meldung, 999)
        TxtProtokoll.Text = Meldung & vbNewLine & TxtProtokoll.Text

        StW2.Start()

        'legt die gewählte Anzahl an Kategorien an:
        'Kategorie mit 5 Subkategorien, die jeweils 5 Subkategorien haben

        'Kategorie: root-Kategorie  (im Moment ist noch ein abweichender Kategorietitel erforderlich, daher ist auch _1 gefüllt und es wird wegen des Sprache Englisch angelegt)
        MySQLExecuteSQLNonQuery("insert into oxcategories (oxid,oxmapid,oxshopid,oxparentid,oxrootid,oxsort,oxactive,oxtitle,oxtitle_1) values " &
                                 "(" & "'" & "12345678901234567890123456789012" & "'," & lOX.ToString & "," & "1," &
                                "'oxrootid'," &
                                "'" & "12345678901234567890123456789012" & "'," &
                                        (lOX + 1000).ToString & "," &
                                        "1," &
                                         "'SCFTEST_ADMINAPI" & lOX.ToString & "'," &
                                         "'SCFTEST_ADMINAPI_ENGLISCH" & lOX.ToString & "'" & ");", False)


        ' The root row just inserted has its own id as oxrootid, 'oxrootid' as oxparentid, oxmapid
        ' 1 and oxsort 1001; its map id is read back by oxid and linked to shop 1 like every later
        ' row.
        iMapID = MySQLGetIDVALUE("Select oxmapid from oxcategories where oxcategories.oxid='" & "12345678901234567890123456789012" & "';")
        MySQLExecuteSQLNonQuery("insert into oxcategories2shop (oxshopid,oxmapobjectid) values (1," & iMapID.ToString & ");", False)

        lOX += 1
        'step in Unterkategorien

        For i = 10000 To CInt(NudKatAnzahl.Value) + 10000
            'Kategorie: ist nicht root-Kategorie  (im Moment ist noch ein abweichender Kategorietitel erforderlich, daher ist auch _1 gefüllt und es wird wegen des Sprache Englisch angelegt)
            OXID = "1234567890123456789012"
            ' The outer loop runs from 10000 to the chosen value + 10000 inclusive, so a value of
            ' 2 gives three passes (i = 10000, 10001, 10002); i, k and l only count passes and
            ' never appear in the rows.
            OXIDsub1 = lOX.ToString
            ' A 22-character prefix plus lOX padded to 10 digits gives a 32-character oxid, e.g.
            ' lOX 2 appends "0000000002".
            OXIDsub1 = OXIDsub1.PadLeft(10, "0"c)
            OXID = OXID & OXIDsub1
            ' Restarted per category so each log line times only that row's insert, map id lookup
            ' and shop link.
            StW1.Restart()
            MySQLExecuteSQLNonQuery("insert into oxcategories (oxid,oxmapid,oxshopid,oxparentid,oxrootid,oxsort,oxactive,oxtitle,oxtitle_1) values " &
                                    "(" & "'" & OXID & "'," & lOX.ToString & "," & "1," &
                                    "'" & "12345678901234567890123456789012" & "'," &
                                        "'" & "12345678901234567890123456789012" & "'," &
                                        (lOX + 1000).ToString & "," &
                                        "1," &
                                        "'SCFTEST_ADMINAPI" & lOX.ToString & "'," &
                                        "'SCFTEST_ADMINAPI_ENGLISCH" & lOX.ToString & "'" & ");", False)

            ' The shop link uses the oxmapid read back from the stored row rather than lOX
            ' directly.
            iMapID = MySQLGetIDVALUE("Select oxmapid from oxcategories where oxcategories.oxid='" & OXID & "';")
            MySQLExecuteSQLNonQuery("insert into oxcategories2shop (oxshopid,oxmapobjectid) values (1," & iMapID.ToString & ");", False)
            ' Built before lOX is advanced, so the number shown equals the oxmapid of the row just
            ' written.
            Meldung = lOX.ToString & ". Kategorie angelegt: " & StW1.ElapsedMilliseconds.ToString & "ms"
            lOX += 1

            Protokoll.WriteEntry(Meldung, 999)
            TxtProtokoll.Text = Meldung & vbNewLine & TxtProtokoll.Text
            ' Refresh and DoEvents keep the newest log line visible during the long loop. DoEvents
            ' also processes other pending clicks; this button stays disabled until the run ends.
            Refresh()
            System.Windows.Forms.Application.DoEvents()

            'Kategorie: einen Level tiefer
            For k = i + 10000 To i + 10004
                ' Second level, five rows per outer pass; the prefix's first digit differs per
                ' level (1, 2, 3), and oxparentid is the OXID of the current outer pass.
                OXIDsub1 = "2234567890123456789012"
                OXIDsub2 = lOX.ToString
                OXIDsub2 = OXIDsub2.PadLeft(10, "0"c)
                OXIDsub1 = OXIDsub1 & OXIDsub2
                StW1.Restart()
                MySQLExecuteSQLNonQuery("insert into oxcategories (oxid,oxmapid,oxshopid,oxparentid,oxrootid,oxsort,oxactive,oxtitle,oxtitle_1) values " &
                                        "(" & "'" & OXIDsub1 & "'," & lOX.ToString & "," & "1," &
                                        "'" & OXID & "'," &
                                        "'" & "12345678901234567890123456789012" & "'," &
                                        (lOX + 1000).ToString & "," &
                                        "1," &
                                        "'SCFTEST_ADMINAPI" & lOX.ToString & "'," &
                                        "'SCFTEST_ADMINAPI_ENGLISCH" & lOX.ToString & "'" & ");", False)

                iMapID = MySQLGetIDVALUE("Select oxmapid from oxcategories where oxcategories.oxid='" & OXIDsub1 & "';")
                MySQLExecuteSQLNonQuery("insert into oxcategories2shop (oxshopid,oxmapobjectid) values (1," & iMapID.ToString & ");", False)
                Meldung = lOX.ToString & ". Kategorie angelegt: " & StW1.ElapsedMilliseconds.ToString & "ms"
                lOX += 1


                Protokoll.WriteEntry(Meldung, 999)
                TxtProtokoll.Text = Meldung & vbNewLine & TxtProtokoll.Text
                Refresh()
                System.Windows.Forms.Application.DoEvents()

                'Kategorie: 2 Levels tiefer
                For l = k + 10000 To k + 10004
                    ' Third level, five rows per second-level row with OXIDsub1 as parent; all
                    ' levels keep the fixed root id as oxrootid, and OXIDsub2 serves only as
                    ' scratch for the padded counter.
                    OXIDsub3 = "3234567890123456789012"
                    OXIDsub2 = lOX.ToString
                    OXIDsub2 = OXIDsub2.PadLeft(10, "0"c)
                    OXIDsub3 = OXIDsub3 & OXIDsub2
                    StW1.Restart()
                    MySQLExecuteSQLNonQuery("insert into oxcategories (oxid,oxmapid,oxshopid,oxparentid,oxrootid,oxsort,oxactive,oxtitle,oxtitle_1) values " &
                                            "(" & "'" & OXIDsub3 & "'," & lOX.ToString & "," & "1," &
                                            "'" & OXIDsub1 & "'," &
                                            "'" & "12345678901234567890123456789012" & "'," &
                                            (lOX + 1000).ToString & "," &
                                            "1," &
                                            "'SCFTEST_ADMINAPI" & lOX.ToString & "'," &
                                            "'SCFTEST_ADMINAPI_ENGLISCH" & lOX.ToString & "'" & ");", False)

                    iMapID = MySQLGetIDVALUE("Select oxmapid from oxcategories where oxcategories.oxid='" & OXIDsub3 & "';")
                    MySQLExecuteSQLNonQuery("insert into oxcategories2shop (oxshopid,oxmapobjectid) values (1," & iMapID.ToString & ");", False)
                    Meldung = lOX.ToString & ". Kategorie angelegt: " & StW1.ElapsedMilliseconds.ToString & "ms"
                    lOX += 1

                    Protokoll.WriteEntry(Meldung, 999)
                    TxtProtokoll.Text = Meldung & vbNewLine & TxtProtokoll.Text
                    Refresh()
                    System.Windows.Forms.Application.DoEvents()
                Next
            Next
        Next

        ' StW1 is reused here to time only the rebuild step.
        StW1.Restart()
        Meldung = "Right & Left wird neu aufgebaut"
        Protokoll.WriteEntry(Meldung, 999)
        TxtProtokoll.Text = Meldung & vbNewLine & TxtProtokoll.Text
        ' Called once after every insert, so it works on the full set of parent links; with a
        ' chosen value of 2 the table then holds 1 + 31 × 3 = 94 generated rows.
        MySQLRebuild_RightLeft_Tree_oxid("oxcategories")
        Meldung = "Right & Left wurde aufgebaut. Zeit: " & StW1.ElapsedMilliseconds.ToString & "ms"
        Protokoll.WriteEntry(Meldung, 999)
        TxtProtokoll.Text = Meldung & vbNewLine & TxtProtokoll.Text

        ' StW2 has run since before the root insert, so this total covers every insert, lookup,
        ' log update and the rebuild.
        Meldung = "Alle Kategorien angelegt. Gesamtzeit: " & StW2.ElapsedMilliseconds.ToString & " ms"
        Protokoll.WriteEntry(Meldung, 999)
        TxtProtokoll.Text = Meldung & vbNewLine & TxtProtokoll.Text

        StW2.Stop()
        CmdAnlegen.Enabled = True
    End Sub

    Private Sub FrmEinstReorgTests_Load(sender As Object, e As EventArgs) Handles MyBase.Load

    End Sub
End Class
