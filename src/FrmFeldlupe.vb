''' <summary>
''' Enlarged editor for one field's text (a formula or a long value). The settings pages fill
''' txtFeld, show the dialog and copy txtFeld back only when it returns OK.
''' </summary>
Public Class FrmFeldlupe

    Private Sub FrmFeldlupe_Shown(sender As Object, e As EventArgs) Handles Me.Shown
        txtFeld.Focus()
        txtFeld.SelectionStart = txtFeld.TextLength
        txtFeld.SelectionLength = 0
    End Sub

    ''' <summary>
    ''' A multiline box has no Ctrl+A of its own; Ctrl+Enter confirms, because Enter alone adds a
    ''' line break.
    ''' </summary>
    Private Sub FrmFeldlupe_KeyDown(sender As Object, e As KeyEventArgs) Handles Me.KeyDown
        If e.Control AndAlso e.KeyCode = Keys.A Then
            txtFeld.SelectAll()
            e.SuppressKeyPress = True
        ElseIf e.Control AndAlso e.KeyCode = Keys.Enter Then
            e.SuppressKeyPress = True
            Me.DialogResult = DialogResult.OK
            Me.Close()
        End If
    End Sub
End Class
