' Clears the shop's cache by requesting a delete script on the shop server, with the request run
' on a background worker. Shopcache_leeren starts the worker and passes the Silent flag. DoWork
' builds the script URL from program parameters, optionally switches on basic authentication for
' the shared HTTP client, and fetches the URL. It counts the call as successful only when the body
' is exactly "success" once line breaks are removed. DoWork sets its result to 0 on failure, or to
' 100 or 99 on success, and RunWorkerCompleted turns that into a log entry or a coloured status
' row.
Imports System.ComponentModel
Imports System.Collections.Concurrent
Imports ShopConnectOXID.mdlAllgemein
Imports ShopConnectOXID.mdlDateiname
Imports ShopConnectOXID.mdlLL_Felder
Imports ShopConnectOXID.mdlWindowHandle
Imports ShopConnectOXID.mdlFBDatenbank
Imports ShopConnectOXID.mdlWEBDatenbank
Imports ShopConnectOXID.clsProduktdaten
Imports PureComponents.EntrySet

Partial Module mdlShopConnectOXID

    ''' <summary>
    ''' Returns at once while an earlier run is still busy, so a second call through this method
    ''' never starts an overlapping request. Otherwise it creates a new worker for each run.
    ''' </summary>
    Sub Shopcache_leeren(Optional Silent As Boolean = False)

        If BGWShopcache_Leeren IsNot Nothing AndAlso BGWShopcache_Leeren.IsBusy Then Exit Sub

        BGWShopcache_Leeren = New BackgroundWorker
        BGWShopcache_Leeren.WorkerReportsProgress = True
        BGWShopcache_Leeren.WorkerSupportsCancellation = False

        ' Silent arrives in DoWork as e.Argument and decides only whether a success ends as result
        ' 100 or 99.
        BGWShopcache_Leeren.RunWorkerAsync(Silent)

    End Sub

    ''' <summary>
    ''' Each exit path sets e.Result: 0 after an exception, a Nothing body or any body other than
    ''' "success", and 100 or 99 when the call succeeds.
    ''' </summary>
    Private Sub BGWShopcache_Leeren_DoWork(sender As Object, e As System.ComponentModel.DoWorkEventArgs) Handles BGWShopcache_Leeren.DoWork
        Dim Shopadresse As String = FBHashGetProgrammParameter("Shopadresse", FBProgramParameterType.STRING)
        Dim CyrptoFolder As String = FBHashGetProgrammParameter("FTPCRYPTOFOLDER", FBProgramParameterType.STRING)
        Dim protokollmeldung As String = ""
        Dim bgw = New BGWProgress
        Dim BW As BackgroundWorker = CType(sender, BackgroundWorker)
        Dim Silent As Boolean = CBool(e.Argument)

        ' The three HTAccess values come from the APPPARAMETER table and are used only when
        ' HTAccessUse is true.
        Dim HTUse As Boolean = BooleanNotDBnull(FBGetProgrammParameter("HTAccessUse", FBProgramParameterType.BOOLEAN, "APPPARAMETER", Nothing), False)
        Dim HTUname As String = FBGetProgrammParameter("HTAccessUsername", FBProgramParameterType.STRING, "APPPARAMETER", Nothing).ToString()
        Dim HTPwd As String = FBGetProgrammParameter("HTAccessPasssword", FBProgramParameterType.PASSWORD, "APPPARAMETER", Nothing).ToString()

        bgw.Art = BGWProgressArt.DGVSTATUSMELDUNG
        bgw.DGVStatusmeldung = "Shopcache wird geleert..."
        BW.ReportProgress(0, bgw)

        ' Removes one trailing slash, so "shop/" becomes "shop". An address ending in "//" keeps
        ' one slash, and the check below then appends the path without a leading slash.
        If Microsoft.VisualBasic.Right(Shopadresse, 1) = "/" Then
            Shopadresse = Microsoft.VisualBasic.Left(Shopadresse, Len(Shopadresse) - 1)
        End If

        protokollmeldung = Shopadresse
        If Microsoft.VisualBasic.Right(protokollmeldung, 1) = "/" Then
            protokollmeldung &= ("allerex/shopconnect/")
        Else
            protokollmeldung &= ("/allerex/shopconnect/")
        End If
        ' Example: "shop" and folder "x" give "shop/allerex/shopconnect/x/delete.tmp4.php".
        protokollmeldung &= (CyrptoFolder + "/delete.tmp4.php")

        Protokoll.WriteEntry("Shopcache_leeren: " + protokollmeldung, 999)

        ' The credentials are set on the shared client object, so they also apply to later
        ' requests made with it.
        If HTUse Then
            mdlChilkat.ChilKatHTTP.Login = HTUname
            mdlChilkat.ChilKatHTTP.Password = HTPwd
            mdlChilkat.ChilKatHTTP.BasicAuth = True
        End If

        ' Meldung is module-level and is cleared here so that text from an earlier run cannot show
        ' up in this run's status.
        Meldung = ""

        Dim Res As String = ""

        Try
            ' When the exception message contains "DIRECTORY NOT EMPTY", nothing is logged, but
            ' the run is still reported and returned as a failure.
            Res = mdlChilkat.ChilKatHTTP.QuickGetStr(protokollmeldung)
        Catch ex As Exception
            If InStr(ex.Message.ToUpper, "DIRECTORY NOT EMPTY") = 0 Then
                Res = Replacestr(Res, "<strong>", "")
                Res = Replacestr(Res, "</strong>", "")
                Res = Replacestr(Res, "</b>", "")
                Res = Replacestr(Res, "<b>", "")
                Res = Replacestr(Res, "<br />", "")
                Meldung = "Ein Fehler ist aufgetreten bei Shopcache_leeren: " & vbNewLine & _
                          ex.Message & vbNewLine & _
                          Res & vbNewLine & _
                          protokollmeldung
                Protokoll.WriteEntry("Shopcache_leeren: " + Meldung, 999)
                Meldung = Res
            End If
            bgw.Art = BGWProgressArt.DGVSTATUSMELDUNG
            bgw.DGVStatusmeldung = "Fehler bei Shopcache leeren: " & Meldung
            BW.ReportProgress(0, bgw)
            e.Result = 0
            Exit Sub
        End Try

        ' A Nothing body counts as failure, and the client's LastErrorText is written to the error
        ' log together with the URL.
        If IsNothing(Res) Then
            bgw.Art = BGWProgressArt.DGVSTATUSMELDUNG
            bgw.DGVStatusmeldung = "Fehler bei Shopcache leeren!"
            BW.ReportProgress(0, bgw)
            Protokoll.WriteErrorEntry("Fehler bei Shopcache leeren: " & protokollmeldung & vbNewLine &
                                                                        mdlChilkat.ChilKatHTTP.LastErrorText)
            e.Result = 0
            Exit Sub
        End If

        ' Line breaks are removed so that a body such as "success" followed by CR LF still matches
        ' exactly.
        Res = Res.Replace(vbLf, "")
        Res = Res.Replace(vbCr, "")

        ' Any other body is a failure. Bold, strong and br tags are stripped before logging, and
        ' bodies containing "DIRECTORY NOT EMPTY" are not logged.
        If Res <> "success" Then
            If Meldung = "" Then
                If InStr(Res.ToUpper, "DIRECTORY NOT EMPTY") = 0 Then
                    Res = Replacestr(Res, "<strong>", "")
                    Res = Replacestr(Res, "</strong>", "")
                    Res = Replacestr(Res, "</b>", "")
                    Res = Replacestr(Res, "<b>", "")
                    Res = Replacestr(Res, "<br />", "")
                    Meldung = "Ein Fehler ist aufgetreten bei Shopcache_leeren: " & vbNewLine &
                              Res & vbNewLine &
                              protokollmeldung
                    Protokoll.WriteEntry("Shopcache_leeren: " + Meldung, 999)
                End If
            End If
            ' From here Meldung holds the cleaned response body, which becomes the status text.
            Meldung = Res
            bgw.Art = BGWProgressArt.DGVSTATUSMELDUNG
            bgw.DGVStatusmeldung = "Fehler bei Shopcache leeren: " & Meldung
            BW.ReportProgress(0, bgw)
            e.Result = 0
            Exit Sub
        End If


        If Not Silent Then
            e.Result = 100
        Else
            e.Result = 99
        End If

    End Sub

    Private Sub BGWShopcache_Leeren_ProgressChanged(ByVal sender As Object, ByVal e As System.ComponentModel.ProgressChangedEventArgs) Handles BGWShopcache_Leeren.ProgressChanged
        Dim bgw As BGWProgress
        bgw = e.UserState

    End Sub

    Private Sub BGWShopcache_Leeren_RunWorkerCompleted(ByVal sender As Object, ByVal e As System.ComponentModel.RunWorkerCompletedEventArgs) Handles BGWShopcache_Leeren.RunWorkerCompleted

        ' When the worker threw, e.Result is not read, because reading it would raise the stored
        ' exception. The case then falls to 0 and the error branch.
        Select Case If(e.Error Is Nothing, CInt(e.Result), 0)

            Case 99
                Protokoll.WriteEntry("Shopcache wurde geleert (Silent)", 999)

            Case 100
                ' The status row is written only while frmAbgleich is open. Silent runs (case 99)
                ' only write a log entry.
                If FormIsLoaded("frmAbgleich") Then Abgleich_DGVStatus_Eintragen(DGVStatustabelle.ARTIKEL, "Shopcache wurde geleert", Meldungsfarbe.hellgrün)

            Case Else
                If FormIsLoaded("frmAbgleich") Then Abgleich_DGVStatus_Eintragen(DGVStatustabelle.ARTIKEL, "Fehler beim Versuch den Shopcache zu leeren", Meldungsfarbe.rot)
                Exit Sub
        End Select
    End Sub


End Module
