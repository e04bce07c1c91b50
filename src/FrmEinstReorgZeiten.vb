' Provides the reorganisation settings form: its fields are loaded from and written back to the
' APPPARAMETER table, and its buttons reset stored sync state or delete the shop's generated
' product images. The thumbnail deletion first opens an FTP connection with a bounded number of
' retries. It then starts a BackgroundWorker and spins a DoEvents loop on the UI thread until
' RunWorkerCompleted changes the shared status field. While that loop runs, clicks on the cancel
' button and progress events are still processed. The other two buttons reset table contents,
' sequences and date parameters directly.
Imports ShopConnectOXID.mdlAllgemein


Public Class FrmEinstReorgZeiten

    ''' <summary>
    ''' Shared between the thumbnail click handler, which polls it, and RunWorkerCompleted, which
    ''' ends the polling by setting FERTIG or ABBRUCH.
    ''' </summary>
    Dim BGW_TNLoeschenStatus As BGW_Status

    Private Sub FrmEinstReorgZeiten_FormClosing(sender As Object, e As FormClosingEventArgs) Handles MyBase.FormClosing

        ' Writes the form fields back to APPPARAMETER on close, the counterpart of the load in the
        ' Load handler.
        Pure_Formularfelder_Schreiben(Me, "APPPARAMETER", Nothing, Nothing)
    End Sub

    Private Sub FrmEinstReorgZeiten_Load(sender As Object, e As EventArgs) Handles MyBase.Load

        Pure_Formularfelder_Laden(Me, "APPPARAMETER", Nothing, Nothing)

        Protokoll.WriteEntry("Modul: Einstellungen->Reorg Zeiten wurde aufgerufen", 999)
    End Sub

    Private Sub CmdDBSync_Click(sender As Object, e As EventArgs) Handles CmdDBSync.Click
        Dim SQLCommand As String

        CmdDBSync.BackColor = Color.LightGreen

        ' Resets the sync date parameter before the tables are emptied, so the stored date and the
        ' emptied tables agree.
        FBSetProgrammParameter("DBSYNCDATUM", FBProgramParameterType.DATE, "01/01/1900", "APPPARAMETER", Nothing)

        FBDeleteTableContent("SYNC_N_ARTIKEL", Nothing)

        ' The sequence is restarted only after the table is emptied, so new rows get IDs from 1
        ' without colliding with rows that are still there.
        SQLCommand = "ALTER SEQUENCE GSNA_ID RESTART WITH 1;"
        FBExecuteSQLNonQuery(SQLCommand, Nothing, "")

        ' Same empty-then-restart order for the second sync table and its sequence.
        FBDeleteTableContent("SYNC_O_ARTICLES", Nothing)
        SQLCommand = "ALTER SEQUENCE GEN_SYNC_O_ARTICLES_ID RESTART WITH 1;"
        FBExecuteSQLNonQuery(SQLCommand, Nothing, "")
    End Sub

    Private Sub CmdDeleteThumbnails_Click(sender As Object, e As EventArgs) Handles CmdDeleteThumbnails.Click
        Dim i As Integer
        Dim k As Integer
        Dim ErrortextFile As String

        Meldung = "Der Shop speichert neben dem eigentlichen Artikelbild noch Thumbnailbilder in unterschiedlichen Größen" & vbNewLine
        Meldung = Meldung & "Wenn man im Template die Thumbnailbildergröße ändert, dann ist es notwendig, dass alle bislang vorhandenen Bilder neu skaliert werden." & vbNewLine
        Meldung = Meldung & "Diese Routine löscht alle vorhandenen Thumbnailbilder - sobald auf den Artikel zugegriffen wird, werden die Bilder automatisch vom Shop wieder erstellt." & vbNewLine
        Meldung = Meldung & "Dieser Vorgang dauert für je 500 Artikel ca. 1 Minute und kann jederzeit abgebrochen werden." & vbNewLine & vbNewLine
        Meldung = Meldung & "Vorgang starten?"

        If MessageBox.Show(Meldung, "Thumbnails löschen?", MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button2) = DialogResult.No Then
            Return
        End If


        '...Wenn keine FTP-Verbindung besteht, dann ...
        FTPRetryConnectWaitTimeInSeconds = IntegerNotDBNull(FBGetProgrammParameter("FTPRetryConnectWaitTimeInSeconds", FBProgramParameterType.DOUBLE, "APPPARAMETER", Nothing), 0)
        ' Number of connection attempts, read from the same parameter table as the wait time; a
        ' missing value becomes 0 and is then raised to the minimum.
        k = IntegerNotDBNull(FBGetProgrammParameter("FTPRetryConnectAttempt", FBProgramParameterType.DOUBLE, "APPPARAMETER", Nothing), 0)
        ' Clamps the wait to 1..60 seconds and the attempts to 1..10. For example, stored values 0
        ' and 25 give a 1-second wait and 10 attempts.
        If FTPRetryConnectWaitTimeInSeconds < 1 Then FTPRetryConnectWaitTimeInSeconds = 1
        If FTPRetryConnectWaitTimeInSeconds > 60 Then FTPRetryConnectWaitTimeInSeconds = 60
        If k < 1 Then k = 1
        If k > 10 Then k = 10

        ' An empty error text means the connection succeeded. With k = 3 and a 5-second wait, the
        ' worst case is two logged failures and two 5-second pauses, then a red status entry and
        ' an exit after the third failure.
        For i = 1 To k
            ErrortextFile = ChilkatFtp_Verbindung_Aufbauen(False)
            If ErrortextFile = "" Then
                Exit For
            Else
                If i = k Then
                    Meldung = "FEHLER BEIM FTP VERBINDUNGSAUFBAU!"

                    Abgleich_DGVStatus_Eintragen(DGVStatustabelle.ARTIKEL, Meldung, Meldungsfarbe.rot)
                    Exit Sub
                Else
                    Meldung = "Beim " & i.ToString & ". Versuch konnte keine Verbindung zum FTP Server hergestellt werden."
                    Protokoll.WriteErrorEntry(Meldung)
                    ' Runs on the UI thread, so the form does not respond during each pause; the
                    ' disconnect afterwards clears the half-open session before the next attempt.
                    Threading.Thread.Sleep(FTPRetryConnectWaitTimeInSeconds * 1000)
                    Try
                        ChilkatFTP.Disconnect()
                    Catch ex As Exception
                    End Try
                End If
            End If
        Next

        ' A second check on the connection. An exception while reading IsConnected is treated like
        ' no connection, and the handler returns without a message.
        Try
            If ChilkatFTP.IsConnected = False Then
                MessageBox.Show("Kann keine FTP Verbindung herstellen.")
                Exit Sub
            End If
        Catch ex As Exception
            Exit Sub
        End Try


        CmdDeleteThumbnails.Enabled = False
        CmdAbbruch.Visible = True
        PBarFortschritt.Visible = True
        PBarFortschritt.Value = 0
        ' Repaints immediately so the disabled button and progress bar appear before the polling
        ' loop starts.
        Refresh()

        Protokoll.WriteEntryProcedure("Alle Thumbnailbilder sollen gelöscht werden", 999)

        ' RunWorkerAsync throws on a busy worker, so a worker still running from an earlier run is
        ' replaced. Assigning the WithEvents field moves the Handles-wired events to the new
        ' instance.
        If BGW_TNLoeschen.IsBusy Then
            BGW_TNLoeschen.Dispose()
            BGW_TNLoeschen = New System.ComponentModel.BackgroundWorker
            BGW_TNLoeschen.WorkerReportsProgress = True
            BGW_TNLoeschen.WorkerSupportsCancellation = True
        End If

        ' Clears cancel clicks from an earlier run so the new worker is not cancelled at once.
        Abbruch_Angefordert_Counter = 0

        ' Set before starting so the loop below does not exit at once; only RunWorkerCompleted
        ' sets it to a different value.
        BGW_TNLoeschenStatus = BGW_Status.LAEUFT
        BGW_TNLoeschen.RunWorkerAsync()

        ' DoEvents lets cancel clicks, ProgressChanged and RunWorkerCompleted run on this thread.
        ' One click requests cancellation on every pass. The third click leaves the loop without
        ' waiting for the worker, so the UI is restored while the worker may still be running.
        While BGW_TNLoeschenStatus = BGW_Status.LAEUFT
            If Abbruch_Angefordert_Counter > 0 Then
                BGW_TNLoeschen.CancelAsync()
            End If
            If Abbruch_Angefordert_Counter > 2 Then
                Exit While
            End If

            Application.DoEvents()
        End While

        CmdDeleteThumbnails.Enabled = True
        CmdAbbruch.Visible = False
        PBarFortschritt.Visible = False
    End Sub

    ''' <summary>
    ''' Runs off the UI thread. It loads all article rows, and for each non-empty picture column it
    ''' deletes the generated images in the matching folder under the FTP root. After every row it
    ''' reports progress and checks for cancellation.
    ''' </summary>
    Private Sub BGW_TNLoeschen_DoWork(sender As Object, e As System.ComponentModel.DoWorkEventArgs) Handles BGW_TNLoeschen.DoWork
        Dim worker As System.ComponentModel.BackgroundWorker
        Dim BGWProgress As BGWProgress
        Dim Counter As Integer
        Dim RekordAnzahl As Integer
        Dim OXPicColmLst As List(Of String)
        Dim Basefolder As String
        Dim xFolder As String
        Dim Bilddatei As String

        worker = CType(sender, System.ComponentModel.BackgroundWorker)
        BGWProgress = New BGWProgress

        ' Read from the hashed parameter store rather than from the database.
        Basefolder = CStr(FBHashGetProgrammParameter("FTPROOTFOLDER", FBProgramParameterType.STRING))
        OXPicColmLst = New List(Of String)

        MySQLFillDataset("oxarticles", MySQLDataAdapter_OXArticles, "", "", "")

        ' If the table was not filled, no rows are processed, but Result is still set to 100, so
        ' completion is reported as FERTIG.
        If IsNothing(MySQLDataset.Tables("oxarticles")) = False Then
            RekordAnzahl = MySQLDataset.Tables("oxarticles").Rows.Count

            OXPicColmLst.Add("OXICON")
            OXPicColmLst.Add("OXTHUMB")
            OXPicColmLst.Add("OXPIC1")
            OXPicColmLst.Add("OXPIC2")
            OXPicColmLst.Add("OXPIC3")
            OXPicColmLst.Add("OXPIC4")
            OXPicColmLst.Add("OXPIC5")
            OXPicColmLst.Add("OXPIC6")
            OXPicColmLst.Add("OXPIC7")
            OXPicColmLst.Add("OXPIC8")
            OXPicColmLst.Add("OXPIC9")
            OXPicColmLst.Add("OXPIC10")
            OXPicColmLst.Add("OXPIC11")
            OXPicColmLst.Add("OXPIC12")

            ' Cancellation is checked only after all picture columns of a row are done, so a
            ' cancel takes effect at the next row boundary.
            For Each r As DataRow In MySQLDataset.Tables("oxarticles").Rows
                For Each OXFileColumn As String In OXPicColmLst
                    Try
                        ' A DB null becomes an empty string, and that column is skipped.
                        Bilddatei = StringNOTDBNull(r(OXFileColumn), "")

                        If Bilddatei <> "" Then

                            ' Maps the column to its generated-image folder. For example, OXPIC3
                            ' with root "/shop" gives "/shop/out/pictures/generated/product/3/".
                            Select Case OXFileColumn
                                Case "OXICON"
                                    xFolder = Basefolder & "/out/pictures/generated/product/icon/"
                                Case "OXTHUMB"
                                    xFolder = Basefolder & "/out/pictures/generated/product/thumb/"
                                Case "OXPIC1"
                                    xFolder = Basefolder & "/out/pictures/generated/product/1/"
                                Case "OXPIC2"
                                    xFolder = Basefolder & "/out/pictures/generated/product/2/"
                                Case "OXPIC3"
                                    xFolder = Basefolder & "/out/pictures/generated/product/3/"
                                Case "OXPIC4"
                                    xFolder = Basefolder & "/out/pictures/generated/product/4/"
                                Case "OXPIC5"
                                    xFolder = Basefolder & "/out/pictures/generated/product/5/"
                                Case "OXPIC6"
                                    xFolder = Basefolder & "/out/pictures/generated/product/6/"
                                Case "OXPIC7"
                                    xFolder = Basefolder & "/out/pictures/generated/product/7/"
                                Case "OXPIC8"
                                    xFolder = Basefolder & "/out/pictures/generated/product/8/"
                                Case "OXPIC9"
                                    xFolder = Basefolder & "/out/pictures/generated/product/9/"
                                Case "OXPIC10"
                                    xFolder = Basefolder & "/out/pictures/generated/product/10/"
                                Case "OXPIC11"
                                    xFolder = Basefolder & "/out/pictures/generated/product/11/"
                                Case "OXPIC12"
                                    xFolder = Basefolder & "/out/pictures/generated/product/12/"
                                Case Else
                                    xFolder = ""
                            End Select

                            If xFolder <> "" Then
                                OXID_IMAGE_DELETE_GENERATED(Bilddatei, xFolder)

                            End If

                        End If
                    Catch ex As Exception
                        ' The exception is logged with the article number, and the loop continues
                        ' with the next column, so one bad image does not stop the run.
                        Meldung = "Fehler beim Versuch die Thumbnailbilder zu löschen von Artikelnummer: " & StringNOTDBNull(r("OXARTNUM"), "") & ControlChars.NewLine & ex.Message
                        Protokoll.WriteErrorEntry(Meldung)
                    End Try
                Next

                Counter = Counter + 1

                BGWProgress.Art = BGWProgressArt.FORTSCHRITTSANZEIGE
                BGWProgress.Counter = Counter
                BGWProgress.Rekordanzahl = RekordAnzahl
                BGWProgress.Labeltext = "Artikel:"

                ' RekordAnzahl is at least 1 inside this loop. For example, row 2 of 3 gives
                ' 66.67, and CInt rounds that to 67.
                worker.ReportProgress(CInt(Counter * 100 / RekordAnzahl), BGWProgress)

                If worker.CancellationPending = True Then
                    e.Cancel = True
                    Exit Sub
                End If
            Next

        End If

        ' RunWorkerCompleted reports FERTIG only when the result is exactly 100.
        e.Result = 100


    End Sub

    Private Sub BGW_TNLoeschen_ProgressChanged(sender As Object, e As System.ComponentModel.ProgressChangedEventArgs) Handles BGW_TNLoeschen.ProgressChanged
        Dim Fortschritt As BGWProgress

        ' Raised on the UI thread; the progress object carries the kind of update in Art.
        Fortschritt = CType(e.UserState, BGWProgress)

        Select Case Fortschritt.Art
            Case BGWProgressArt.FORTSCHRITTSANZEIGE
                ' A percentage above the bar's Maximum is capped just below it, so setting Value
                ' cannot throw.
                If e.ProgressPercentage > PBarFortschritt.Maximum Then
                    PBarFortschritt.Value = PBarFortschritt.Maximum - 1
                Else
                    PBarFortschritt.Value = e.ProgressPercentage
                End If
        End Select

    End Sub

    ''' <summary>
    ''' Maps each outcome to a status value, and any of them ends the polling loop. Error and
    ''' Cancelled are checked before Result because reading Result throws in those two cases.
    ''' </summary>
    Private Sub BGW_TNLoeschen_RunWorkerCompleted(sender As Object, e As System.ComponentModel.RunWorkerCompletedEventArgs) Handles BGW_TNLoeschen.RunWorkerCompleted
        If Not (e.Error Is Nothing) Then
            Meldung = "Ein Fehler ist bei TN_Löschen aufgetreten. Bitte prüfen Sie das Protokoll und / oder mailen Sie es zur Überprüfung an Allerex."
            Meldung &= ControlChars.NewLine
            Meldung &= "Message: " & e.Error.Message & ControlChars.NewLine
            Meldung &= "Stacktrace: " & e.Error.StackTrace.ToString & ControlChars.NewLine
            Meldung &= "Source: " & e.Error.Source & ControlChars.NewLine
            If IsNothing(e.Error.InnerException) = False Then Meldung &= "InnerException: " & e.Error.InnerException.ToString & ControlChars.NewLine
            Protokoll.WriteErrorEntry("BGW_TNLoeschen_RunWorkerCompleted: " & Meldung)
            MessageBox.Show(Meldung, "FEHLER", MessageBoxButtons.OK, MessageBoxIcon.Error)

            BGW_TNLoeschenStatus = BGW_Status.ABBRUCH

        ElseIf e.Cancelled Then
            Protokoll.WriteEntryProcedure("ABBRUCH", 999)

            BGW_TNLoeschenStatus = BGW_Status.ABBRUCH

        Else
            If CInt(e.Result) = 100 Then
                Protokoll.WriteEntryProcedure("FERTIG", 999)
                BGW_TNLoeschenStatus = BGW_Status.FERTIG
            Else
                Meldung = "Ein Fehler ist bei TN_Löschen aufgetreten. Bitte wiederholen Sie den Vorgang mit PROTOKOLL und mailen das Protokoll zur Überprüfung an Allerex."
                MessageBox.Show(Meldung, "FEHLER", MessageBoxButtons.OK, MessageBoxIcon.Error)
                BGW_TNLoeschenStatus = BGW_Status.ABBRUCH

            End If
        End If

    End Sub

    Private Sub CmdAbbruch_Click(sender As Object, e As EventArgs) Handles CmdAbbruch.Click
        ' Counts each click while the worker is busy. The polling loop uses this count, and a
        ' third click makes the loop give up waiting.
        If BGW_TNLoeschen.IsBusy Then
            BGW_TNLoeschen.CancelAsync()
            Abbruch_Angefordert_Counter = Abbruch_Angefordert_Counter + 1
        End If
    End Sub

    Private Sub CmdReDoArtikelupload_Click(sender As Object, e As EventArgs) Handles CmdReDoArtikelupload.Click
        Dim SQLCommand As String

        ' Clearing the last-sync value on every row, together with the earlier date below, makes
        ' all articles look never uploaded.
        SQLCommand = "Update sync_n_artikel set ltzsync = NULL;"
        FBExecuteSQLNonQuery(SQLCommand, Nothing, "")

        SQLCommand = "update APPParameter set Datevalue = '01.01.1901'" & vbTab & "where Paraname = 'SYNCZEIT_ARTIK_LTZERFOLG';"
        FBExecuteSQLNonQuery(SQLCommand, Nothing, "")

        ' Shows the reset value in the form; the fields are written back through
        ' Pure_Formularfelder_Schreiben when the form closes.
        dtpSYNCZEIT_ARTIK_LTZERFOLG.Value = CDate("01.01.1901")
        ChkReDoArtikelupload.Checked = True

    End Sub
End Class
