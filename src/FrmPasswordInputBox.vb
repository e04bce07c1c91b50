''' <summary>
''' Asks for the password that unlocks the SQL tools (FrmEinstReorgFBSql / FrmEinstReorgMySql).
''' The password is the one of the settings database's user (FBcsb), so no password of its own
''' is kept anywhere. OK is returned only for the right password.
''' </summary>
Public Class FrmPasswordInputBox

    Private Sub CmdOK_Click(sender As Object, e As EventArgs) Handles CmdOK.Click
        Dim Richtig As Boolean = False
        Try
            Richtig = Not IsNothing(FBcsb) AndAlso TxtKennwort.Text <> "" AndAlso String.Equals(TxtKennwort.Text, FBcsb.Password, StringComparison.Ordinal)
        Catch ex As Exception
            Richtig = False
        End Try

        If Richtig Then
            Protokoll.WriteEntry("Die SQL Werkzeuge wurden mit dem Kennwort freigeschaltet.", 999)
            Me.DialogResult = DialogResult.OK
            Me.Close()
        Else
            Protokoll.WriteEntry("Freischaltung der SQL Werkzeuge: falsches Kennwort.", 999)
            MessageBox.Show("Das Kennwort ist nicht richtig.", "Kennwort", MessageBoxButtons.OK, MessageBoxIcon.Warning)
            TxtKennwort.Text = ""
            TxtKennwort.Select()
        End If
    End Sub
End Class
