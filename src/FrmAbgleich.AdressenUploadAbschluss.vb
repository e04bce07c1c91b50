' Reacts to the end of the address background job, turning its outcome into a status-grid entry, a
' log entry and the shared status field BGWUP_Adresse_Status. A thrown error, a cancellation or
' any result other than 100 all end as ABBRUCH; only a result of 100 ends as FERTIG.
Imports System.ComponentModel
Imports System.Web.HttpUtility
Imports FirebirdSql.Data.FirebirdClient

Partial Public Class FrmAbgleich
    Inherits System.Windows.Forms.Form


#Region "Events"


    Private Sub BGWUP_Adresse_RunWorkerCompleted(sender As Object, e As RunWorkerCompletedEventArgs) Handles BGWUP_Adresse.RunWorkerCompleted
        LblFortschritt.Text = "Adressen bearbeitet."
        ' The error check has to come before reading e.Result, because reading Result throws when
        ' the worker ended with an exception.
        If e.Error IsNot Nothing Then
            Meldung = "Ein Fehler ist bei UP_Adressen aufgetreten. Bitte prüfen Sie das Protokoll und / " &
                "oder mailen Sie es zur Überprüfung an Allerex."
            ' The short message is written to the grid before the exception details are appended,
            ' so the grid shows only the user text while the log and the message box get the full
            ' details.
            Abgleich_DGVStatus_Eintragen(DGVStatustabelle.ARTIKEL, Meldung, Meldungsfarbe.rot)
            Meldung += vbNewLine
            Meldung += "Message: " & e.Error.Message & vbNewLine
            Meldung += "Stacktrace: " & e.Error.StackTrace.ToString & vbNewLine
            Meldung += "Source: " & e.Error.Source & vbNewLine
            ' Not every exception has an inner one, so this part is only added when it exists.
            If Not IsNothing(e.Error.InnerException) Then
                Meldung += "InnerException: " & e.Error.InnerException.ToString & vbNewLine
            End If
            Protokoll.WriteErrorEntry("BGWUP_Adresse_RunWorkerCompleted: " & Meldung)
            MessageBox.Show(Meldung, "FEHLER", MessageBoxButtons.OK, MessageBoxIcon.Error,
                            MessageBoxDefaultButton.Button1)
            BGWUP_Adresse_Status = BGW_Status.ABBRUCH
        ElseIf e.Cancelled Then
            Abgleich_DGVStatus_Eintragen(DGVStatustabelle.ARTIKEL, "Abbruch", Meldungsfarbe.hellrot)
            Protokoll.WriteEntryProcedure("ABBRUCH", 999)
            BGWUP_Adresse_Status = BGW_Status.ABBRUCH
        Else
            Select Case CInt(e.Result)
                Case 100
                    Protokoll.WriteEntryProcedure("FERTIG", 999)
                    Abgleich_DGVStatus_Eintragen(DGVStatustabelle.ARTIKEL, "Alle Adressen abgeglichen.", Meldungsfarbe.grün)
                    BGWUP_Adresse_Status = BGW_Status.FERTIG
                ' A result of Nothing converts to 0 through CInt and so lands here as a failure.
                Case Else
                    Meldung = "Ein Fehler ist bei UP_Adresse aufgetreten. Bitte prüfen Sie das Protokoll und / " &
                        "oder mailen Sie es zur Überprüfung an Allerex."
                    Abgleich_DGVStatus_Eintragen(DGVStatustabelle.ARTIKEL, Meldung, Meldungsfarbe.rot)
                    MessageBox.Show(Meldung, "FEHLER", MessageBoxButtons.OK, MessageBoxIcon.Error,
                            MessageBoxDefaultButton.Button1)
                    ' Both failure paths and cancellation all set ABBRUCH, so code reading this
                    ' status cannot tell them apart.
                    BGWUP_Adresse_Status = BGW_Status.ABBRUCH
            End Select
        End If
    End Sub


#End Region


End Class
