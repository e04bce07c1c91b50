''' <summary>
''' Browses the shop's FTP folders with the access data that the FTP settings page hands over
''' (not yet saved ones included). It has its own FTP connection, so the program's ChilkatFTP
''' connection is not touched. The folder shown can be taken over as the page's root folder.
''' </summary>
Public Class FrmChilkatFTPBrowser

    ''' <summary>
    ''' Holds the browser's own connection; it is Nothing whenever no connection is open, because
    ''' Trennen clears it and only CmdVerbinden_Click creates it.
    ''' </summary>
    Private FTPBrowser As Chilkat.Ftp2 = Nothing

    Private Sub CmdVerbinden_Click(sender As Object, e As EventArgs) Handles CmdVerbinden.Click
        ' Any earlier connection is dropped and both buttons are disabled first, so a repeated
        ' click never leaves two connections open and the buttons come back only after a
        ' successful connect.
        Trennen()
        LstVerzeichnis.Items.Clear()
        LblStatus.Text = "FTP Verbindung wird aufgebaut..."
        Me.Refresh()
        Cursor.Current = Cursors.WaitCursor

        FTPBrowser = New Chilkat.Ftp2
        With FTPBrowser
            .Hostname = txtFTPHostname.Text.Trim
            .Username = txtFTPUSERID.Text.Trim
            .Password = txtFTPPASSWORD.Text
            ' Val reads leading digits only, so "21x" gives port 21 and text without digits gives
            ' 0.
            .Port = CInt(Val(txtFTPPort.Text))
            ' A timeout of 0 or less, or non-numeric text, leaves the library's default idle
            ' timeout in place.
            If Val(TxtFTPTimeOut.Text) > 0 Then .IdleTimeoutMs = CInt(Val(TxtFTPTimeOut.Text))
            .Passive = chkFTPPassiv.Checked
            ' Same meaning of the SSL choice as in ChilkatFtp_Verbindung_Aufbauen.
            Select Case ComboFTPSSL.Text.ToLower
                Case "implizit" : .Ssl = True : .AuthTls = False
                Case "auth ssl" : .Ssl = False : .AuthTls = True
                Case Else : .Ssl = False : .AuthTls = False
            End Select
        End With

        Dim Verbunden As Boolean
        Try
            ' An exception from Connect is handled like a false return, so both end in the same
            ' failure branch.
            Verbunden = FTPBrowser.Connect()
        Catch ex As Exception
            Verbunden = False
        End Try
        Cursor.Current = Cursors.Default

        If Not Verbunden Then
            ' ConnectFailReason and LastErrorText are read here, before Trennen sets FTPBrowser to
            ' Nothing.
            Meldung = "FTP Browser: Die Verbindung konnte nicht aufgebaut werden (Grund " & FTPBrowser.ConnectFailReason.ToString & ")."
            Protokoll.WriteErrorEntry(Meldung & vbCrLf & FTPBrowser.LastErrorText)
            LblStatus.Text = Meldung
            Trennen()
            Exit Sub
        End If

        CmdWechseln.Enabled = True
        CmdRootfolderUebernehmen.Enabled = True
        VerzeichnisAnzeigen()
    End Sub

    ''' <summary>Lists the current remote folder: ".." first, then the folders, then the files.</summary>
    Private Sub VerzeichnisAnzeigen()
        Dim Ordner As New List(Of String)
        Dim Dateien As New List(Of String)

        ' A Nothing result from GetCurrentRemoteDir shows as an empty path.
        TxtPfad.Text = If(FTPBrowser.GetCurrentRemoteDir(), "")
        LstVerzeichnis.Items.Clear()
        LstVerzeichnis.Items.Add("..")

        FTPBrowser.ListPattern = "*"
        Dim Anzahl As Integer = FTPBrowser.GetDirCount()
        ' A negative count means the listing failed; the list then holds only "..", so the user
        ' can still go up.
        If Anzahl < 0 Then
            LblStatus.Text = "Das Verzeichnis kann nicht gelesen werden."
            Protokoll.WriteErrorEntry("FTP Browser: " & FTPBrowser.LastErrorText)
            Exit Sub
        End If
        For i As Integer = 0 To Anzahl - 1
            If FTPBrowser.GetIsDirectory(i) Then
                Ordner.Add(FTPBrowser.GetFilename(i))
            Else
                Dateien.Add(FTPBrowser.GetFilename(i))
            End If
        Next
        ' Sorting ignores case, so folder and file names keep alphabetical order regardless of
        ' capitalization.
        Ordner.Sort(StringComparer.OrdinalIgnoreCase)
        Dateien.Sort(StringComparer.OrdinalIgnoreCase)
        For Each Name As String In Ordner
            ' The square brackets mark folders; LstVerzeichnis_DoubleClick uses them to tell
            ' folders from files.
            LstVerzeichnis.Items.Add("[" & Name & "]")
        Next
        For Each Name As String In Dateien
            LstVerzeichnis.Items.Add(Name)
        Next
        LblStatus.Text = Ordner.Count.ToString & " Ordner, " & Dateien.Count.ToString & " Dateien. Doppelklick auf einen Ordner öffnet ihn."
    End Sub

    Private Sub OrdnerWechseln(ByVal Ziel As String)
        ' Guards calls made after Trennen or after the server has dropped the connection.
        If IsNothing(FTPBrowser) OrElse Not FTPBrowser.IsConnected Then
            LblStatus.Text = "Nicht verbunden."
            Exit Sub
        End If
        If FTPBrowser.ChangeRemoteDir(Ziel) Then
            VerzeichnisAnzeigen()
        Else
            LblStatus.Text = "Der Ordner '" & Ziel & "' kann nicht geöffnet werden."
        End If
    End Sub

    Private Sub LstVerzeichnis_DoubleClick(sender As Object, e As EventArgs) Handles LstVerzeichnis.DoubleClick
        If LstVerzeichnis.SelectedItem Is Nothing Then Exit Sub
        Dim Eintrag As String = LstVerzeichnis.SelectedItem.ToString
        If Eintrag = ".." Then
            OrdnerWechseln("..")
        ElseIf Eintrag.StartsWith("[") AndAlso Eintrag.EndsWith("]") Then
            ' Strips the first and last character, so "[images]" becomes "images".
            OrdnerWechseln(Eintrag.Substring(1, Eintrag.Length - 2))
        End If
    End Sub

    Private Sub CmdWechseln_Click(sender As Object, e As EventArgs) Handles CmdWechseln.Click
        ' An empty path field is ignored; otherwise the typed text is passed on after trimming.
        If TxtPfad.Text.Trim <> "" Then OrdnerWechseln(TxtPfad.Text.Trim)
    End Sub

    ''' <summary>
    ''' Writes the folder shown into the root folder field of the open FTP settings page; it is
    ''' saved with that page.
    ''' </summary>
    Private Sub CmdRootfolderUebernehmen_Click(sender As Object, e As EventArgs) Handles CmdRootfolderUebernehmen.Click
        Dim Pfad As String = TxtPfad.Text.Trim
        ' A trailing slash is dropped unless the path is only "/": "/shop/" becomes "/shop".
        If Pfad.EndsWith("/") AndAlso Pfad.Length > 1 Then Pfad = Pfad.Substring(0, Pfad.Length - 1)
        ' The bare root "/" is stored as an empty root folder.
        If Pfad = "/" Then Pfad = ""

        ' The target must be an FTP settings page that is still open; anything else in Einstform
        ' is left untouched.
        If TypeOf Einstform Is FrmEinstAllgFTP AndAlso Not Einstform.IsDisposed Then
            DirectCast(Einstform, FrmEinstAllgFTP).txtFTPRootfolder.Text = Pfad
            LblStatus.Text = "Der Rootfolder '" & Pfad & "' wurde in die FTP Einstellungen übernommen."
        Else
            LblStatus.Text = "Die FTP Einstellungen sind nicht geöffnet - der Pfad kann nicht übernommen werden."
        End If
    End Sub

    Private Sub CmdSchliessen_Click(sender As Object, e As EventArgs) Handles CmdSchliessen.Click
        Me.Close()
    End Sub

    Private Sub Trennen()
        CmdWechseln.Enabled = False
        CmdRootfolderUebernehmen.Enabled = False
        If IsNothing(FTPBrowser) Then Exit Sub
        ' Errors while disconnecting or disposing are ignored so that FTPBrowser is still reset to
        ' Nothing below.
        Try
            FTPBrowser.Disconnect()
            FTPBrowser.Dispose()
        Catch ex As Exception
        End Try
        FTPBrowser = Nothing
    End Sub

    ''' <summary>
    ''' Closing the window always ends its connection.
    ''' </summary>
    Private Sub FrmChilkatFTPBrowser_FormClosed(sender As Object, e As FormClosedEventArgs) Handles Me.FormClosed
        Trennen()
    End Sub
End Class
