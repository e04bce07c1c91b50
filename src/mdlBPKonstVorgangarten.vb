''' <summary>
''' Opens the büro+ table VORGANGARTEN once on index "Nr" and rebuilds a number-to-name dictionary
''' from all its rows on every call.
''' </summary>
Module mdlBPKonstVorgangarten

    Public BPVorgangarten As BpNT.AutoDataSet

    ''' <summary>Die Vorgangsarten von büro+: Nummer -&gt; Bezeichnung.</summary>
    Public BPVorgangarten_Hash As New Dictionary(Of Integer, String)

#Region "Tabelle VORGANGARTEN"
    '=====================================================================
    'Die Funktion initialisiert die Vorgangsarten (Index "Nr") und liest sie in
    'BPVorgangarten_Hash ein.
    '=====================================================================
    Public Function BPVorgangarten_Initialisieren(Optional ByVal MitInit As Boolean = True) As Boolean
        ' If the table is already open, opening is skipped but the dictionary below is still
        ' rebuilt.
        If Not BPTabelleOeffnen(BPVorgangarten, "VORGANGARTEN", "Vorgangarten", "Nr", "BPVorgangarten_Initialisieren") Then Return False

        BPVorgangarten_Hash.Clear()
        Try
            BPVorgangarten.First()
            Do While Not BPVorgangarten.Eof
                Dim Nr As Integer = IntegerNotDBNull(BPVorgangarten.Fields("Nr").Value, -1)
                ' A null number becomes -1 and is skipped; if a number repeats, the first row's
                ' name is kept.
                If Nr >= 0 AndAlso Not BPVorgangarten_Hash.ContainsKey(Nr) Then
                    BPVorgangarten_Hash.Add(Nr, StringNOTDBNull(BPVorgangarten.Fields("Bez").Text, ""))
                End If
                BPVorgangarten.Next()
            Loop
            ' Puts the cursor back on the first record for later users of BPVorgangarten.
            BPVorgangarten.First()
        Catch ex As Exception
            BPTabellenFehler("BPVorgangarten_Initialisieren", "Vorgangarten", ex)
            ' The dictionary may hold only the rows read before the error.
            Return False
        End Try
        Return True
    End Function
#End Region

End Module
