''' <summary>
''' Einstellungen -> Datenbankzugriff -> eMail: die SMTP-Daten, mit denen das Programm sein
''' Protokoll, die Meldungen über schwere Fehler und die Hinweise auf Adressdubletten per E-Mail
''' versendet. Gelesen werden sie von Email_ProtokollParameter_Zusammenstellen.
''' </summary>
Public Class FrmEinstAllgMail

    Private Sub FrmEinstAllgMail_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Pure_Formularfelder_Laden(Me, "APPPARAMETER", Nothing, Nothing)
        LblTestmail.Text = ""
        Protokoll.WriteEntry("Modul: Einstellungen->eMail wurde aufgerufen", 999)
    End Sub

    Private Sub FrmEinstAllgMail_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        Speichern()
    End Sub

    ''' <summary>
    ''' Schreibt alle Felder und stellt die SMTP-Daten des laufenden Programms neu zusammen, damit
    ''' die nächste Protokoll- oder Fehlermail schon mit den neuen Daten hinausgeht.
    ''' </summary>
    Private Sub Speichern()
        Pure_Formularfelder_Schreiben(Me, "APPPARAMETER", Nothing, Nothing)
        Email_ProtokollParameter_Zusammenstellen()
    End Sub

    ''' <summary>Speichert die Felder und sendet mit ihnen eine Testmail ohne Protokoll an den Empfänger.</summary>
    Private Sub CmdTestmail_Click(sender As Object, e As EventArgs) Handles CmdTestmail.Click
        Speichern()
        If SMTPProtokollParameter.SMTPServer.Trim = "" Or SMTPProtokollParameter.Mailto.Trim = "" Then
            LblTestmail.Text = "Bitte tragen Sie den SMTP Server und den Empfänger ein."
            LblTestmail.BackColor = Color.LightPink
            Exit Sub
        End If

        System.Windows.Forms.Cursor.Current = Cursors.WaitCursor
        Dim Gesendet As Boolean = Protokoll_per_Email_senden("ShopConnectOXID: Testmail",
                                                             "Dies ist eine Testmail von ShopConnectOXID auf " & Environment.MachineName & " vom " & Now.ToString & "." & vbCrLf &
                                                             "Die E-Mail-Einstellungen sind richtig.", False)
        System.Windows.Forms.Cursor.Current = Cursors.Default

        If Gesendet Then
            LblTestmail.Text = "Die Testmail wurde an " & SMTPProtokollParameter.Mailto & " gesendet."
            LblTestmail.BackColor = Color.LightGreen
        Else
            LblTestmail.Text = "Die Testmail konnte nicht gesendet werden - der Grund steht im Protokoll."
            LblTestmail.BackColor = Color.LightPink
        End If
    End Sub

End Class
