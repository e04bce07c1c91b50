''' <summary>
''' Opens the Ansprechpartner table through the shared open helpers and passes
''' BPKonstAnsprechpartner_init as the callback that fills the field variables and selection fields.
''' Edit and append are thin wrappers over the common record helpers for the primary cursor. A
''' second cursor on the same table finds the next free contact number for one address and address
''' line, so the primary cursor's position is left unchanged. BPGetNewAspNr opens that second cursor
''' itself.
''' </summary>
Module mdlBPKonstAnsprechpartner

    Public BPAnsprechpartner As BpNT.AutoDataSet
    ''' <summary>Zweiter Zeiger auf die Ansprechpartner, bewegt BPAnsprechpartner nicht.</summary>
    Public BPAnsprechpartner2 As BpNT.AutoDataSet

#Region "Tabelle ANSPRECHPARTNER"
#Region "Feldbezeichnungen von Ansprechpartner"

    ''' <summary>
    ''' Stay Nothing until BPKonstAnsprechpartner_init has run on the opened table.
    ''' </summary>
    Public BPAnsprechpartner_AdrNr As BpNT.AutoField = Nothing
    Public BPAnsprechpartner_AnsNr As BpNT.AutoField = Nothing
    Public BPAnsprechpartner_AspNr As BpNT.AutoField = Nothing

    ''' <summary>Selektionsfelder der Ansprechpartner (Schlüssel "SEL&lt;n&gt;", Wert BPSelFeldStruct).</summary>
    Public BPSelFeldAnsprechpartner As New System.Collections.Specialized.OrderedDictionary

    '=====================================================================
    'Ermitteln der Feldbezeichnungen und Selektionsfelder der Tabelle Ansprechpartner
    '=====================================================================
    Public Sub BPKonstAnsprechpartner_init()
        BPAnsprechpartner_AdrNr = BPFeldHolen(BPAnsprechpartner, "AdrNr")
        BPAnsprechpartner_AnsNr = BPFeldHolen(BPAnsprechpartner, "AnsNr")
        BPAnsprechpartner_AspNr = BPFeldHolen(BPAnsprechpartner, "AspNr")
        BPSelFelderEinlesen(BPAnsprechpartner, BPSelFeldAnsprechpartner)
    End Sub

    '=====================================================================
    'Die Funktion initialisiert die Tabelle Ansprechpartner (Index "AdrNrAnsNrAspNr").
    'MitInit=True ermittelt die Feldvariablen auch bei schon geöffneter Tabelle neu,
    'Neu=True öffnet die Tabelle neu.
    '=====================================================================
    Public Function BPAnsprechpartner_Initialisieren(Optional ByVal MitInit As Boolean = True, Optional ByVal Neu As Boolean = False) As Boolean
        ' Any failure to open returns False at once, so callers can stop before touching the field
        ' variables.
        If Not BPTabelleMitFeldernOeffnen(BPAnsprechpartner, "ANSPRECHPARTNER", "Ansprechpartner", "AdrNrAnsNrAspNr", "BPAnsprechpartner_Initialisieren", AddressOf BPKonstAnsprechpartner_init, MitInit, Neu) Then Return False
        Return True
    End Function

    Public Function BPAnsprechpartner2_Initialisieren(Optional ByVal MitInit As Boolean = True) As Boolean
        Return BPTabelleOeffnen(BPAnsprechpartner2, "ANSPRECHPARTNER2", "Ansprechpartner", "AdrNrAnsNrAspNr", "BPAnsprechpartner2_Initialisieren")
    End Function

    '=====================================================================
    'Aktuellen Ansprechpartner bearbeiten: "" bei Erfolg, sonst die Fehlermeldung.
    '=====================================================================
    Public Function BPAnsprechpartner_Edit() As String
        Return BPDatensatzBearbeiten(BPAnsprechpartner, "Ansprechpartner")
    End Function

    Public Sub BPAnsprechpartner_Append()
        BPDatensatzAnlegen(BPAnsprechpartner, "Ansprechpartner")
    End Sub

    '=====================================================================
    'Die nächste freie Ansprechpartnernummer der Anschrift (höchste vorhandene + 1).
    '=====================================================================
    Public Function BPGetNewAspNr(ByVal AdrNr As String, ByVal AnsNr As Integer) As Integer
        Dim Hoechste As Integer = 0
        ' If the second cursor cannot be opened, 1 is returned: the number a first contact gets,
        ' because the count starts at 0 here, unlike address lines, which start at 0 themselves.
        If Not BPAnsprechpartner2_Initialisieren(False) Then Return 1
        With BPAnsprechpartner2
            ' Clears any range left over from an earlier call, so the new range is built on a
            ' clean cursor.
            If .IsRanged Then .CancelRange()
            .Indices("AdrNrAnsNrAspNr").Select()
            ' Start and end use the same AdrNr and AnsNr, so only the contacts of this one address
            ' line stay visible.
            .SetRangeStart()
            .Fields("AdrNr").AsString = AdrNr
            .Fields("AnsNr").AsInteger = AnsNr
            .SetRangeEnd()
            .Fields("AdrNr").AsString = AdrNr
            .Fields("AnsNr").AsInteger = AnsNr
            .ApplyRange()
            .First()
            Do While Not .Eof
                ' Example: with AspNr values 1, 2 and 5 the loop ends at 5 and the result is 6;
                ' with no records it stays 0 and the result is 1.
                Hoechste = Math.Max(Hoechste, IntegerNotDBNull(.Fields("AspNr").Value, 0))
                .Next()
            Loop
            ' Removes the range so later users of the second cursor see the whole table again.
            .CancelRange()
        End With
        Return Hoechste + 1
    End Function
#End Region
#End Region

End Module
