''' <summary>
''' Einstellungen -> Wartung -> büro+ Tabellen: die Tabellen der angemeldeten büro+ Datenbank mit
''' der Zahl ihrer Datensätze, Felder und Indizes.
''' </summary>
Public Class FrmEinstReorgBPTabellen

    Private Sub FrmEinstReorgBPTabellen_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Protokoll.WriteEntry("Modul: Einstellungen->Wartung büro+ Tabellen wurde aufgerufen", 999)
        TabellenZaehlen()
    End Sub

    Private Sub CmdAktualisieren_Click(sender As Object, e As EventArgs) Handles CmdAktualisieren.Click
        TabellenZaehlen()
    End Sub

    ''' <summary>Liest alle Tabellen und zählt ihre Datensätze über einen eigenen Datenzeiger.</summary>
    Private Sub TabellenZaehlen()
        ' A new table is built on each call, so Aktualisieren replaces the grid contents instead
        ' of adding to them.
        Dim Tabellen As New DataTable("BPTABELLEN")
        Tabellen.Columns.Add("Nr", GetType(Integer))
        Tabellen.Columns.Add("Tabelle", GetType(String))
        Tabellen.Columns.Add("Beschreibung", GetType(String))
        Tabellen.Columns.Add("Datensätze", GetType(Integer))
        Tabellen.Columns.Add("Felder", GetType(Integer))
        Tabellen.Columns.Add("Indizes", GetType(Integer))

        ' Without a login the grid still gets the empty table, so the column headers stay visible.
        If BPapp Is Nothing Then
            LblErgebnis.Text = "Es besteht keine Anmeldung an " & BPProgrammversion & "."
            LblErgebnis.BackColor = Color.LightPink
            DGVBPTabellen.DataSource = Tabellen
            Exit Sub
        End If

        System.Windows.Forms.Cursor.Current = Cursors.WaitCursor
        Dim Uhr As Stopwatch = Stopwatch.StartNew
        Dim Summe As Long = 0
        Dim Fehler As Integer = 0
        ' Info is typed Object, so its members are resolved at run time.
        For Each Info As Object In BPapp.DataSetInfos
            Dim Zeile As DataRow = Tabellen.NewRow
            Zeile("Nr") = IntegerNotDBNull(Info.Nr, 0)
            Zeile("Tabelle") = StringNOTDBNull(Info.Name, "")
            Zeile("Beschreibung") = StringNOTDBNull(Info.Info, "")
            Try
                Zeile("Felder") = CInt(Info.FieldInfos.Count)
                Zeile("Indizes") = CInt(Info.IndexInfos.Count)
                ' Counting uses a data set newly created for each table, separate from any other
                ' data set.
                Dim Anzahl As Integer = CInt(Info.CreateDataSet.RecordCount)
                Zeile("Datensätze") = Anzahl
                Summe += Anzahl
            Catch ex As Exception
                ' A table that fails still gets a row; its record count stays empty and is not
                ' added to Summe.
                Fehler += 1
                Zeile("Beschreibung") = StringNOTDBNull(Info.Info, "") & " - FEHLER: " & ex.Message
                Protokoll.WriteErrorEntry("büro+ Tabellen: " & StringNOTDBNull(Info.Name, "") & ": " & ex.Message)
            End Try
            Tabellen.Rows.Add(Zeile)
        Next
        Uhr.Stop()
        System.Windows.Forms.Cursor.Current = Cursors.Default

        DGVBPTabellen.DataSource = Tabellen
        ' The time covers the whole loop, including the failed tables; N0 adds group separators to
        ' the total.
        LblErgebnis.Text = Tabellen.Rows.Count.ToString & " Tabellen mit zusammen " & Summe.ToString("N0") & " Datensätzen, gezählt in " & Uhr.ElapsedMilliseconds.ToString & " ms" &
                           If(Fehler > 0, " - " & Fehler.ToString & " Tabellen konnten nicht gelesen werden.", "")
        ' Pink as soon as a single table could not be read.
        LblErgebnis.BackColor = If(Fehler > 0, Color.LightPink, Color.LightGreen)
    End Sub

End Class
