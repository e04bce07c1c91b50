Namespace Conversive.PHPSerializationLibrary

    ''' <summary>
    ''' Liest Werte im Format von PHP serialize(), wie sie der Shop in oxconfig ablegt:
    ''' N; (Nothing), b:0; / b:1; (Boolean), i:123; (Integer, bei großen Zahlen Long),
    ''' d:1.5; (Double, auch INF / -INF / NAN), s:Länge:"Text"; (String; die Länge zählt Bytes) und
    ''' a:Anzahl:{Schlüssel;Wert;...} (Hashtable, Schlüssel Integer oder String).
    ''' </summary>
    Public Class Serializer

        Private Daten As Byte()
        Private Lesezeichensatz As System.Text.Encoding
        Private Pos As Integer

        ''' <summary>
        ''' Liefert den gelesenen Wert (N; ergibt Nothing). Ein leerer oder fehlerhafter Text ergibt
        ''' eine leere Hashtable: die Aufrufer lesen Arrays und melden "keine Werte" (Count = 0).
        ''' </summary>
        Public Function Deserialize(ByVal Text As String) As Object
            If String.IsNullOrEmpty(Text) Then Return New Hashtable
            ' Die Längen zählen Bytes: zuerst in UTF-8, dann in ISO-8859-1 (ein Shop mit
            ' latin1-Tabellen zählt einen Umlaut als ein Byte).
            For Each Versuch As System.Text.Encoding In {New System.Text.UTF8Encoding(False), System.Text.Encoding.GetEncoding(28591)}
                Lesezeichensatz = Versuch
                Daten = Versuch.GetBytes(Text)
                Pos = 0
                Try
                    Return Wert_Lesen()
                Catch ex As Exception
                End Try
            Next
            Return New Hashtable
        End Function

        Private Function Wert_Lesen() As Object
            Dim Typ As Char = ChrW(Daten(Pos))
            Select Case Typ
                Case "N"c
                    Erwarten("N;")
                    Return Nothing
                Case "b"c
                    Erwarten("b:")
                    Return Lesen_bis(";"c) <> "0"
                Case "i"c
                    Erwarten("i:")
                    Dim Zahl As Long = Long.Parse(Lesen_bis(";"c), System.Globalization.NumberStyles.AllowLeadingSign, System.Globalization.CultureInfo.InvariantCulture)
                    If Zahl >= Integer.MinValue AndAlso Zahl <= Integer.MaxValue Then Return CInt(Zahl)
                    Return Zahl
                Case "d"c
                    Erwarten("d:")
                    Dim Zahltext As String = Lesen_bis(";"c)
                    Select Case Zahltext.ToUpperInvariant
                        Case "INF" : Return Double.PositiveInfinity
                        Case "-INF" : Return Double.NegativeInfinity
                        Case "NAN" : Return Double.NaN
                        Case Else : Return Double.Parse(Zahltext, System.Globalization.NumberStyles.Float, System.Globalization.CultureInfo.InvariantCulture)
                    End Select
                Case "s"c
                    Erwarten("s:")
                    Dim Laenge As Integer = Integer.Parse(Lesen_bis(":"c), System.Globalization.CultureInfo.InvariantCulture)
                    Erwarten("""")
                    Dim Wert As String = Lesezeichensatz.GetString(Daten, Pos, Laenge)
                    Pos += Laenge
                    Erwarten(""";")
                    Return Wert
                Case "a"c
                    Erwarten("a:")
                    Dim Anzahl As Integer = Integer.Parse(Lesen_bis(":"c), System.Globalization.CultureInfo.InvariantCulture)
                    Erwarten("{")
                    Dim Tabelle As New Hashtable
                    For i As Integer = 1 To Anzahl
                        Dim Schluessel As Object = Wert_Lesen()
                        If Schluessel Is Nothing Then Throw New FormatException("Ein Schlüssel des Arrays ist leer.")
                        Tabelle(Schluessel) = Wert_Lesen()
                    Next
                    Erwarten("}")
                    Return Tabelle
                Case Else
                    Throw New FormatException("Unbekannter Typ '" & Typ & "' an Stelle " & Pos.ToString & ".")
            End Select
        End Function

        ''' <summary>Liest bis zum Zeichen (ohne es) und setzt die Position dahinter.</summary>
        Private Function Lesen_bis(ByVal Zeichen As Char) As String
            Dim Beginn As Integer = Pos
            Dim Ende As Integer = Array.IndexOf(Daten, CByte(AscW(Zeichen)), Pos)
            If Ende < 0 Then Throw New FormatException("'" & Zeichen & "' fehlt nach Stelle " & Pos.ToString & ".")
            Pos = Ende + 1
            Return System.Text.Encoding.ASCII.GetString(Daten, Beginn, Ende - Beginn)
        End Function

        Private Sub Erwarten(ByVal Text As String)
            For Each c As Char In Text
                If Pos >= Daten.Length OrElse Daten(Pos) <> AscW(c) Then
                    Throw New FormatException("'" & Text & "' erwartet an Stelle " & Pos.ToString & ".")
                End If
                Pos += 1
            Next
        End Sub

    End Class

End Namespace
