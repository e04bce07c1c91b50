''' <summary>
''' Einstellungen -> Synchronisation -> Vorgang -> Versand: ob und wie der Versandstatus der
''' Bestellungen (Paketnummern, Versanddatum) aus dem büro+ Versandarchiv in den Shop übertragen wird
''' (Bestellabgleich, BGWDown_Versandstatus in FrmAbgleich.VersandstatusDownload). Die Vorgangsarten sind Nummern der
''' büro+ Vorgangsarten; daneben steht ihre Bezeichnung.
''' </summary>
Public Class FrmEinstSyncVorgangVersand

    Private Sub FrmEinstSyncVorgangVersand_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Try
            If BPVorgangarten_Hash.Count = 0 Then BPVorgangarten_Initialisieren()
        Catch ex As Exception
            Protokoll.WriteErrorEntry("FrmEinstSyncVorgangVersand: Die Vorgangsarten können nicht gelesen werden: " & ex.Message)
        End Try

        Dim Liste As New System.Text.StringBuilder("Vorgangsarten in " & BPProgrammversion & ":" & vbNewLine)
        For Each Art As KeyValuePair(Of Integer, String) In BPVorgangarten_Hash
            Liste.AppendLine(Art.Key.ToString & " - " & Art.Value)
        Next
        LblVorgangarten.Text = Liste.ToString

        Pure_Formularfelder_Laden(Me, "APPPARAMETER", Nothing, Nothing)
        VorgangartAnzeigen(NUDVersandVorgangartArchiv, LblVorgangart1, False)
        VorgangartAnzeigen(NUDVersandVorgangart2Archiv, LblVorgangart2, True)
        Protokoll.WriteEntry("Modul: Einstellungen->Vorgang Versand wurde aufgerufen", 999)
    End Sub

    Private Sub FrmEinstSyncVorgangVersand_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        Pure_Formularfelder_Schreiben(Me, "APPPARAMETER", Nothing, Nothing)
    End Sub

    Private Sub NUDVersandVorgangartArchiv_ValueChanged(sender As Object, e As EventArgs) Handles NUDVersandVorgangartArchiv.ValueChanged, NUDVersandVorgangartArchiv.TextChanged
        VorgangartAnzeigen(NUDVersandVorgangartArchiv, LblVorgangart1, False)
    End Sub

    Private Sub NUDVersandVorgangart2Archiv_ValueChanged(sender As Object, e As EventArgs) Handles NUDVersandVorgangart2Archiv.ValueChanged, NUDVersandVorgangart2Archiv.TextChanged
        VorgangartAnzeigen(NUDVersandVorgangart2Archiv, LblVorgangart2, True)
    End Sub

    ''' <summary>
    ''' Zeigt die Bezeichnung der eingestellten Vorgangsart; rosa, wenn es sie in büro+ nicht gibt
    ''' (der Versandabgleich bricht dann mit einer Fehlermeldung ab). Bei der zweiten Vorgangsart
    ''' heißt 0 "keine".
    ''' </summary>
    Private Sub VorgangartAnzeigen(ByVal Auswahl As NumericUpDown, ByVal Anzeige As System.Windows.Forms.Label, ByVal NullIstKeine As Boolean)
        ' Der getippte Text gilt, auch bevor das Feld ihn in Value übernommen hat.
        Dim Nr As Integer
        If Not Integer.TryParse(Auswahl.Text, Nr) Then Nr = CInt(Auswahl.Value)
        If NullIstKeine And Nr = 0 Then
            Anzeige.Text = "keine zweite Vorgangsart"
            Anzeige.BackColor = Color.Transparent
        ElseIf BPVorgangarten_Hash.ContainsKey(Nr) Then
            Anzeige.Text = BPVorgangarten_Hash(Nr)
            Anzeige.BackColor = Color.LightGreen
        Else
            Anzeige.Text = "diese Vorgangsart gibt es in " & BPProgrammversion & " nicht"
            Anzeige.BackColor = Color.LightPink
        End If
    End Sub

End Class
