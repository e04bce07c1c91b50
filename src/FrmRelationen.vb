''' <summary>
''' Shows the shop's allowed values for the field chosen in FrmEinstSync. CmdRelations_Click fills
''' MySQLDataset.Tables("Relationen") before it shows this window.
''' </summary>
Public Class FrmRelationen

    ''' <summary>
    ''' If MySQLDataset is Nothing or has no "Relationen" table, the grid keeps no data source and
    ''' stays empty, with no message.
    ''' </summary>
    Private Sub FrmRelationen_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        If Not IsNothing(MySQLDataset) AndAlso MySQLDataset.Tables.Contains("Relationen") Then
            DGVRelationen.DataSource = MySQLDataset.Tables("Relationen")
        End If
    End Sub

    Private Sub DGVRelationen_CellDoubleClick(sender As Object, e As DataGridViewCellEventArgs) Handles DGVRelationen.CellDoubleClick
        ' A click on a header cell reports index -1, which Rows() or Cells() would reject.
        If e.RowIndex < 0 OrElse e.ColumnIndex < 0 Then Exit Sub
        Dim Zellwert As Object = DGVRelationen.Rows(e.RowIndex).Cells(e.ColumnIndex).Value
        If Zellwert Is Nothing OrElse IsDBNull(Zellwert) Then Exit Sub
        Dim Wert As String = Zellwert.ToString
        If Wert <> "" Then
            Try
                ' The empty check matters because Clipboard.SetText throws on an empty string. If
                ' the clipboard is busy, the failure is only logged.
                Clipboard.SetText(Wert)
            Catch ex As Exception
                Protokoll.WriteErrorEntry("FrmRelationen: Der Wert konnte nicht in die Zwischenablage kopiert werden: " & ex.Message)
            End Try
        End If
    End Sub
End Class
