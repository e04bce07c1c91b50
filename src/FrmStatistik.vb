''' <summary>
''' Shows a small statistics window with counts of OXID orders and articles and the best-selling
''' article number. Each figure is fetched by its own query inside its own Try, so one failing query
''' shows "FEHLER" for that line only. The window sizes itself to its label, stays inside the main
''' form's top-left corner and closes when the label is clicked.
''' </summary>
Public Class FrmStatistik
    Private Sub FrmStatistik_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Dim strsql As String
        Dim anzahl As Integer
        Dim linie1 As String
        Dim linie2 As String

        Try
            ' An empty condition counts all rows of the table.
            anzahl = MySQLGetRecordcount("oxorder", "")
            linie1 = "Bestellungen gesamt: " & anzahl.ToString & vbCrLf
        Catch ex As Exception
            linie1 = "Bestellungen gesamt: FEHLER" & vbCrLf
        End Try

        Try
            anzahl = MySQLGetRecordcount("oxorder", "where oxorder.OXORDERDATE = current_date")
            linie1 = linie1 & "Bestellungen heute: " & anzahl.ToString & vbCrLf
        Catch ex As Exception
            linie1 = linie1 & "Bestellungen heute: FEHLER" & vbCrLf
        End Try

        Try
            ' The ">" excludes the day seven days ago itself, so only the six previous days and
            ' today are counted.
            anzahl = MySQLGetRecordcount("oxorder", "where oxorder.OXORDERDATE > adddate(current_date,-7)")
            linie1 = linie1 & "Bestellungen letzten 7 Tage: " & anzahl.ToString
        Catch ex As Exception
            linie1 = linie1 & "Bestellungen letzten 7 Tage: FEHLER"
        End Try


        Try
            anzahl = MySQLGetRecordcount("oxarticles", "")
            linie2 = "Artikel gesamt: " & anzahl.ToString & vbCrLf
        Catch ex As Exception
            linie2 = "Artikel gesamt: FEHLER" & vbCrLf
        End Try

        ' The inner query counts order lines per article number, and the outer query keeps the
        ' highest count; ties return any one of them.
        strsql = "SELECT  `Anz` AS `Verkaufsanzahl`, `oxartnum` FROM "
        strsql = strsql & " (SELECT count(*) AS `Anz`,`oxorderarticles`.`OXARTNUM` FROM "
        strsql = strsql & " `oxorderarticles` GROUP BY `oxorderarticles`.`OXARTNUM` ORDER BY `anz` DESC"
        strsql = strsql & " ) as  `a` ORDER BY `Anz` DESC LIMIT 1"

        Try
            ' The result is read back from MySQLDataset under the table name "oxstatistik".
            MySQLFillDataset("oxstatistik", 430, "", strsql, "")
            If MySQLDataset.Tables("oxstatistik").Rows.Count > 0 Then
                ' A row without the expected columns just leaves out this line instead of showing
                ' "FEHLER".
                Try
                    linie2 = linie2 & "meistverkaufter Artikel: " & MySQLDataset.Tables("oxstatistik").Rows(0)("OXARTNUM").ToString & " (" & MySQLDataset.Tables("oxstatistik").Rows(0)("Verkaufsanzahl").ToString & ")"
                Catch ex As Exception

                End Try
            End If
        Catch ex As Exception
            linie2 = linie2 & "meistverkaufter Artikel: FEHLER"
        End Try


        lblStatistik.Text = linie1 & vbCrLf & "------------------" & vbCrLf & linie2

        ' With the label placed at the origin, the form size is the label size plus margins for
        ' the border and title bar.
        lblStatistik.Left = 0
        lblStatistik.Top = 0

        Me.Width = lblStatistik.Width + 20
        Me.Height = lblStatistik.Height + 40

        Me.FormBorderStyle = FormBorderStyle.FixedToolWindow

        ' Only a form placed left of or above the main form is moved; a form already inside keeps
        ' its position.
        If Me.Left < FrmHauptForm.Left Then
            Me.Left = FrmHauptForm.Left + 30
        End If

        If Me.Top < FrmHauptForm.Top Then
            Me.Top = FrmHauptForm.Top + 50
        End If

    End Sub

    Private Sub LblStatistik_Click(sender As Object, e As EventArgs) Handles lblStatistik.Click
        Me.Close()
    End Sub
End Class
