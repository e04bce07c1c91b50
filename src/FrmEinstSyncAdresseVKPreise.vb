''' <summary>
''' Windows Forms form that subscribes to its own FormClosing and Load events through Handles
''' clauses.
''' </summary>
Public Class FrmEinstSyncAdresseVKPreise

    Private Sub FrmEinstSyncAdresseAllgemein_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing

    End Sub

    Private Sub FrmEinstSyncAdresseAllgemein_Load(sender As Object, e As EventArgs) Handles MyBase.Load

    End Sub

End Class
