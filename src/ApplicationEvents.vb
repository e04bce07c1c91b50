Namespace My

    ''' <summary>
    ''' Errors that no handler of the program catches. Windows shows them in its error dialog and
    ''' lets the program go on; Mono instead closes all windows and leaves the process running
    ''' without any. So the error is written to the log and shown, and the program goes on.
    ''' </summary>
    Partial Friend Class MyApplication

        Private Sub MyApplication_Startup(sender As Object, e As ApplicationServices.StartupEventArgs) Handles Me.Startup
            AddHandler System.Windows.Forms.Application.ThreadException, AddressOf Unbehandelter_Fehler
        End Sub

        Private Sub Unbehandelter_Fehler(sender As Object, e As System.Threading.ThreadExceptionEventArgs)
            Dim Text As String = "Unerwarteter Fehler: " & e.Exception.Message
            Try
                If Not IsNothing(mdlAllgemein.Protokoll) Then mdlAllgemein.Protokoll.WriteErrorEntry(Text & vbCrLf & e.Exception.ToString)
            Catch ex As Exception
            End Try
            System.Windows.Forms.MessageBox.Show(Text & vbCrLf & "Die Einzelheiten stehen im Protokoll.", "ShopConnectOXID", System.Windows.Forms.MessageBoxButtons.OK, System.Windows.Forms.MessageBoxIcon.Error)
        End Sub

    End Class

End Namespace
