''' <summary>
''' Einstellungen -> Wartung -> büro+ Speedtest: misst, wie schnell büro+ Artikel liefert, auf
''' den Wegen, die der Abgleich benutzt: Datensatz für Datensatz (First/Next und Feldzugriff),
''' blockweise über eine Feldliste (schneller Abgleich) und einzeln über den Index (GotoKey).
''' Gemessen wird auf eigenen Datenzeigern; die des Abgleichs bleiben, wo sie sind.
''' </summary>
Public Class FrmEinstReorgBPSpeedtest

    ''' <summary>Die Felder, die jeder Durchgang je Artikel liest.</summary>
    Private ReadOnly Felder As String() = {"ArtNr", "Suchbeg", "Bez", "VkPr", "WShopKz", "LtzAend"}
    ''' <summary>
    ''' Lists the same six fields as Felder, each with a type, so the block pass reads the same data
    ''' as the record-by-record pass.
    ''' </summary>
    Private Const Feldliste As String = "ArtNr:String,Suchbeg:String,Bez:String,VkPr:Float,WShopKz:Boolean,LtzAend:DateTime"
    ''' <summary>
    ''' Rows requested per chunk; the last request shrinks to what is left of the limit, so a limit
    ''' of 1200 asks for 500, 500 and then 200.
    ''' </summary>
    Private Const Blockgroesse As Integer = 500

    Private Sub FrmEinstReorgBPSpeedtest_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Protokoll.WriteEntry("Modul: Einstellungen->Wartung büro+ Speedtest wurde aufgerufen", 999)
        DGVErgebnis.DataSource = NeueErgebnistabelle()
        LblErgebnis.Text = ""
    End Sub

    Private Function NeueErgebnistabelle() As DataTable
        Dim Ergebnis As New DataTable("SPEEDTEST")
        Ergebnis.Columns.Add("Verfahren", GetType(String))
        Ergebnis.Columns.Add("Artikel", GetType(Integer))
        Ergebnis.Columns.Add("Millisekunden", GetType(Double))
        Ergebnis.Columns.Add("Artikel je Sekunde", GetType(Long))
        Return Ergebnis
    End Function

    Private Sub CmdStart_Click(sender As Object, e As EventArgs) Handles CmdStart.Click
        Speedtest()
    End Sub

    ''' <summary>Führt die drei Messungen mit höchstens AnzahlArtikel Artikeln (0 = alle) aus.</summary>
    Private Sub Speedtest()
        Dim Ergebnis As DataTable = NeueErgebnistabelle()
        Dim Hoechstens As Integer = CInt(AnzahlArtikel.Value)
        ' Zero or a negative value becomes Integer.MaxValue, so the limit checks in the first two
        ' passes never stop a pass early and only Eof or an empty chunk ends it.
        If Hoechstens <= 0 Then Hoechstens = Integer.MaxValue
        CmdStart.Enabled = False
        System.Windows.Forms.Cursor.Current = Cursors.WaitCursor
        Try
            ' The numbers read in pass 1 are the keys searched in pass 3, so pass 3 looks up
            ' exactly as many articles as pass 1 read.
            Dim Nummern As New List(Of String)
            Dim Uhr As Stopwatch

            ' 1. Datensatz für Datensatz, jedes Feld einzeln.
            Dim Artikel As BpNT.AutoDataSet = BPDataSetErzeugen("Artikel")
            Artikel.Indices("Nr").Select()
            ' Timing starts after the data set is created and the index is selected, so only
            ' walking the records is measured.
            Uhr = Stopwatch.StartNew
            Artikel.First()
            Do While Not Artikel.Eof And Nummern.Count < Hoechstens
                For Each Feld As String In Felder
                    ' The value is read and then dropped; only the time of the field access
                    ' counts.
                    Dim Wert As String = Artikel.Fields(Feld).Text
                Next
                Nummern.Add(StringNOTDBNull(Artikel.Fields("ArtNr").Text, ""))
                Artikel.Next()
            Loop
            Uhr.Stop()
            ZeileEintragen(Ergebnis, "Datensatz für Datensatz (First / Next, Feld für Feld)", Nummern.Count, Uhr.Elapsed.TotalMilliseconds)

            ' 2. Blockweise über eine Feldliste.
            Dim Block As BpNT.AutoDataSet = BPDataSetErzeugen("Artikel")
            Block.Indices("Nr").Select()
            Dim Gelesen As Integer = 0
            Uhr = Stopwatch.StartNew
            Block.First()
            ' The field list is acquired inside the timed section, so its cost is part of this
            ' pass.
            Dim Liste As Integer = Block.AcquireFieldList(Feldliste)
            Do While Gelesen < Hoechstens
                Dim Zeilen As Integer = 0
                ' Zeilen is set by the call; with no limit the loop keeps asking for 500 rows
                ' until a chunk returns none.
                Block.ReadFieldListValuesChunk(Liste, Math.Min(Blockgroesse, Hoechstens - Gelesen), Zeilen)
                If Zeilen = 0 Then Exit Do
                Gelesen += Zeilen
            Loop
            Uhr.Stop()
            ZeileEintragen(Ergebnis, "blockweise über eine Feldliste (je " & Blockgroesse.ToString & " Artikel)", Gelesen, Uhr.Elapsed.TotalMilliseconds)

            ' 3. Jeden Artikel über den Index suchen.
            Dim Suche As BpNT.AutoDataSet = BPDataSetErzeugen("Artikel")
            Suche.Indices("Nr").Select()
            Dim Gefunden As Integer = 0
            Uhr = Stopwatch.StartNew
            For Each Nummer As String In Nummern
                Suche.SetKey()
                Suche.Fields("ArtNr").AsString = Nummer
                ' A number that GotoKey does not find is not counted, so Gefunden can be lower
                ' than Nummern.Count.
                If Suche.GotoKey Then Gefunden += 1
            Next
            Uhr.Stop()
            ZeileEintragen(Ergebnis, "einzeln über den Index gesucht (GotoKey)", Gefunden, Uhr.Elapsed.TotalMilliseconds)

            LblErgebnis.Text = "Gemessen am " & Now.ToString & " mit " & Nummern.Count.ToString & " Artikeln."
            LblErgebnis.BackColor = Color.LightGreen
        Catch ex As Exception
            LblErgebnis.Text = "Der Speedtest konnte nicht ausgeführt werden: " & ex.Message
            LblErgebnis.BackColor = Color.LightPink
            Protokoll.WriteErrorEntry("büro+ Speedtest: " & ex.Message)
        End Try
        ' These steps run after the Try, so the cursor, the button and the grid are restored
        ' whether or not a pass failed; after a failure the grid shows only the passes that
        ' finished.
        System.Windows.Forms.Cursor.Current = Cursors.Default
        CmdStart.Enabled = True
        DGVErgebnis.DataSource = Ergebnis

        Dim Text As New System.Text.StringBuilder("büro+ Speedtest:")
        For Each Zeile As DataRow In Ergebnis.Rows
            Text.Append(vbNewLine & Zeile("Verfahren").ToString & ": " & Zeile("Artikel").ToString & " Artikel in " & Zeile("Millisekunden").ToString & " ms")
        Next
        ' The log entry is written in both cases and lists only the rows that were entered.
        Protokoll.WriteEntry(Text.ToString, 999)
    End Sub

    Private Sub ZeileEintragen(ByVal Ergebnis As DataTable, ByVal Verfahren As String, ByVal Anzahl As Integer, ByVal Millisekunden As Double)
        Dim Zeile As DataRow = Ergebnis.NewRow
        Zeile("Verfahren") = Verfahren
        Zeile("Artikel") = Anzahl
        ' Only the display value is rounded; the rate below uses the unrounded time.
        Zeile("Millisekunden") = Math.Round(Millisekunden, 2)
        ' 1000 articles in 250 ms give 4000 per second; at 0 ms the rate would be infinite, which
        ' CLng cannot hold, so the cell stays empty.
        Zeile("Artikel je Sekunde") = If(Millisekunden > 0, CLng(Anzahl * 1000.0 / Millisekunden), DBNull.Value)
        Ergebnis.Rows.Add(Zeile)
    End Sub

End Class
