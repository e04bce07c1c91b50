' Reacts to the shipping-status background worker and keeps the order grid's icons in step with
' its status column. Each progress report carries a BGWProgress in UserState, and its Art decides
' what happens: the label and progress bar are shown, a neutral status line is added, or an error
' is logged. On completion, the worker's outcome goes to the grid and the log, and errors also go
' to a message box. BGWDown_Versandstatus_Status is then set to FERTIG or ABBRUCH. Row changes in
' DGVSyncBestellungen feed DGVBildanzeige, which turns each row's status text into an image index.
Imports System.ComponentModel
Imports PureComponents.EntrySet.Lists

Partial Public Class FrmAbgleich
    Inherits System.Windows.Forms.Form

#Region "Statusmeldungen der Hintergrundworker"
    ''' <summary>
    ''' Raised on the UI thread for each ReportProgress call, so controls can be changed directly
    ''' here.
    ''' </summary>
    Private Sub BGWDown_Versandstatus_ProgressChanged(sender As Object, e As ProgressChangedEventArgs) Handles BGWDown_Versandstatus.ProgressChanged
        'Parameter lesen
        Dim BGWP As BGWProgress = e.UserState
        Select Case BGWP.Art
            Case BGWProgressArt.FORTSCHRITTSANZEIGE
                'Steuerelemente sichtbar schalten
                If LblFortschritt.Visible = False Then
                    LblFortschritt.Visible = True
                    ' Refresh repaints at once, so the label appears before the bar is set up.
                    Me.Refresh()
                End If
                If PBarFortschritt.Visible = False Then PBarFortschritt.Visible = True
                'Label setzen
                If BGWP.Rekordanzahl > 0 Then
                    If BGWP.Labeltext.Trim <> "" Then
                        LblFortschritt.Text = BGWP.Labeltext & " - " & BGWP.Counter & "/" & BGWP.Rekordanzahl
                    Else
                        LblFortschritt.Text = BGWP.Counter & "/" & BGWP.Rekordanzahl
                    End If
                Else
                    LblFortschritt.Text = BGWP.Labeltext
                End If
                'Fortschrittsbalken - Wert setzen
                If e.ProgressPercentage > PBarFortschritt.Maximum Then
                    PBarFortschritt.Value = PBarFortschritt.Maximum - 1
                Else
                    PBarFortschritt.Value = e.ProgressPercentage
                End If

            Case BGWProgressArt.DGVSTATUSMELDUNG
                ' Status lines go to the order table in neutral colour and are also written to the
                ' procedure log.
                Abgleich_DGVStatus_Eintragen(DGVStatustabelle.BESTELLUNG, BGWP.DGVStatusmeldung, Meldungsfarbe.neutral)
                Protokoll.WriteEntryProcedure(BGWP.DGVStatusmeldung, 999)

            Case BGWProgressArt.FEHLER
                Abgleich_DGVStatus_Eintragen(DGVStatustabelle.BESTELLUNG, BGWP.Meldung, Meldungsfarbe.rot)
                Protokoll.WriteErrorEntry("BGWDown_Versandstatus:" & BGWP.Meldung)

            ' MESSAGEBOX and HINWEISFORMULAR reports are accepted but change nothing on the form.
            Case BGWProgressArt.MESSAGEBOX
            Case BGWProgressArt.HINWEISFORMULAR
        End Select
    End Sub
    ''' <summary>
    ''' Checks error first, then cancellation, then the result code. Reading e.Result while Error is
    ''' set or Cancelled is true raises an exception, so this order is required.
    ''' </summary>
    Private Sub BGWDown_Versandstatus_RunWorkerCompleted(sender As Object, e As RunWorkerCompletedEventArgs) Handles BGWDown_Versandstatus.RunWorkerCompleted
        LblFortschritt.Text = "Versandstatus bearbeitet."
        'Bei einem Fehler
        If e.Error Is Nothing = False Then
            ' Only this short text goes to the grid. The longer version, with message, stack
            ' trace, source and inner exception, goes to the log and the dialog.
            Meldung = "Ein Fehler ist bei Down_Versandstatus aufgetreten. Bitte prüfen Sie das Protokoll und / oder mailen Sie es zur Überprüfung an Allerex."
            Abgleich_DGVStatus_Eintragen(DGVStatustabelle.BESTELLUNG, Meldung, Meldungsfarbe.rot)

            Meldung &= vbCrLf
            Meldung &= "Message: " & e.Error.Message & vbCrLf
            Meldung &= "Stacktrace: " & e.Error.StackTrace.ToString & vbCrLf
            Meldung &= "Source: " & e.Error.Source & vbCrLf
            If IsNothing(e.Error.InnerException) = False Then Meldung &= "InnerException: " & e.Error.InnerException.ToString & vbCrLf
            Protokoll.WriteErrorEntry("BGWDown_Versandstatus_RunWorkerCompleted: " & Meldung)
            MessageBox.Show(Meldung, "FEHLER", MessageBoxButtons.OK, MessageBoxIcon.Error, MessageBoxDefaultButton.Button1, CType(0, MessageBoxOptions), False)
            ' ABBRUCH is used for both errors and cancellation, so this field alone does not tell
            ' the two apart.
            BGWDown_Versandstatus_Status = BGW_Status.ABBRUCH
            Exit Sub
        End If

        'Abbruch Taste wurde gedrückt
        If e.Cancelled = True Then
            Abgleich_DGVStatus_Eintragen(DGVStatustabelle.BESTELLUNG, "Abbruch", Meldungsfarbe.hellrot)
            Protokoll.WriteEntryProcedure("ABBRUCH", 999)
            BGWDown_Versandstatus_Status = BGW_Status.ABBRUCH
            Exit Sub
        End If

        'Kein Fehler
        Select Case CInt(e.Result)
            Case 100
                Abgleich_DGVStatus_Eintragen(DGVStatustabelle.BESTELLUNG, "Versandstatus abgeglichen.", Meldungsfarbe.grün)
                BGWDown_Versandstatus_Status = BGW_Status.FERTIG
            Case Else
                'Sollte nicht vorkommen
                Meldung = "Ein Fehler ist bei Down_Versandstatus aufgetreten. Bitte prüfen Sie das Protokoll und / oder mailen Sie es zur Überprüfung an Allerex."
                Abgleich_DGVStatus_Eintragen(DGVStatustabelle.BESTELLUNG, Meldung, Meldungsfarbe.rot)
                MessageBox.Show(Meldung, "FEHLER", MessageBoxButtons.OK, MessageBoxIcon.Error, MessageBoxDefaultButton.Button1, CType(0, MessageBoxOptions), False)
                BGWDown_Versandstatus_Status = BGW_Status.ABBRUCH
        End Select
    End Sub

#End Region
#Region "Diverse Formularsteuerung"
    ''' <summary>
    ''' Updates the icon of the changed row only. Any exception raised here stays inside this
    ''' handler.
    ''' </summary>
    Private Sub DGVSyncBestellungen_RowsChange(source As Object, e As LightGrid.ChangeEventArgs) Handles DGVSyncBestellungen.RowsChange
        Try
            If Not IsNothing(e.Row) Then DGVBildanzeige(DGVSyncBestellungen, e.Row.Index)
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' A Datenreihe below 0 processes every row; otherwise only that row index is processed.
    ''' Columns are found by header text, searching from the right, so the rightmost of two
    ''' duplicate headers is used. If EREIGNIS is missing, its index stays 0 and icons go into the
    ''' first column.
    ''' </summary>
    Public Sub DGVBildanzeige(ByVal DGV As LightGrid, ByVal Datenreihe As Integer)
        ' Welche Spalte ist für die Farbe zuständig?
        Dim FehlerstatusColIndex As Integer = 0
        Dim ImageColIndex As Integer = 0
        Dim Startzeile As Integer
        Dim Letztezeile As Integer

        ' Spalte 'Fehlerstatus' suchen      
        For i As Integer = DGV.Columns.Count - 1 To 0 Step -1
            If DGV.Columns(i).Text = "FEHLERSTATUS" Then
                FehlerstatusColIndex = i
                Exit For
            End If
        Next
        ' Spalte 'Ereignis' suchen
        For i As Integer = DGV.Columns.Count - 1 To 0 Step -1
            If DGV.Columns(i).Text = "EREIGNIS" Then
                ImageColIndex = i
                Exit For
            End If
        Next

        ' Gibt es eine Spalte 'Fehlerstatus'?
        If FehlerstatusColIndex <> 0 Then
            ' Alle Zeilen setzen?
            If Datenreihe < 0 Then
                Startzeile = 0
                Letztezeile = DGV.Rows.Count - 1
            Else ' Nur eine Zeile
                Startzeile = Datenreihe
                Letztezeile = Datenreihe
            End If

            ' Jede Zeile kontrollieren
            For rowIndex As Integer = Startzeile To Letztezeile
                ' Bild schon vorhanden? Dann überspringen
                If DGV.Rows.Item(rowIndex).Cells(ImageColIndex).ImageIndex > 0 Then Continue For
                ' A row that already has an icon above 0 is skipped and keeps its icon; the
                ' following rows are still visited in that call.
                Select Case DGV.Rows.Item(rowIndex).Cells(FehlerstatusColIndex).Text
                    ' Status texts map to icons 1 to 6, from light green to red, and unknown text
                    ' sets 0. For example, "gelb" gives icon 4.
                    Case "hellgrün"
                        DGV.Rows.Item(rowIndex).Cells(ImageColIndex).ImageIndex = 1
                    Case "grün"
                        DGV.Rows.Item(rowIndex).Cells(ImageColIndex).ImageIndex = 2
                    Case "hellgelb"
                        DGV.Rows.Item(rowIndex).Cells(ImageColIndex).ImageIndex = 3
                    Case "gelb"
                        DGV.Rows.Item(rowIndex).Cells(ImageColIndex).ImageIndex = 4
                    Case "hellrot"
                        DGV.Rows.Item(rowIndex).Cells(ImageColIndex).ImageIndex = 5
                    Case "rot"
                        DGV.Rows.Item(rowIndex).Cells(ImageColIndex).ImageIndex = 6
                    Case Else
                        DGV.Rows.Item(rowIndex).Cells(ImageColIndex).ImageIndex = 0
                End Select
            Next ' Jede Zeile kontrollieren
        End If ' Fehlerstatus die Farbe angibt vorhanden?
    End Sub

    ''' <summary>
    ''' Only input starting with the expected prefix shows CmdDiag. A cancelled InputBox returns an
    ''' empty string, which leaves the button hidden.
    ''' </summary>
    Private Sub PBoxCS_DoubleClick(sender As Object, e As EventArgs) Handles PBoxCS.DoubleClick
        Dim Ergebnis As String = InputBox("Kennwort für die erweiterte Diagnose?", "Kennwort?")
        If Ergebnis.StartsWith("****") Then CmdDiag.Visible = True
    End Sub
#End Region

End Class
