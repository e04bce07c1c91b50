''' <summary>
''' Lesen von INI-Dateien ([Abschnitt] und Schlüssel=Wert), z.B.
''' CommonAppDataFolder\Datenbank\ShopConnectOXID.INI mit [Database] FBServer / DATABASEALIAS.
''' Abschnitte und Schlüssel werden ohne Beachtung der Groß-/Kleinschreibung gesucht, Zeilen mit
''' ; oder # am Anfang sind Kommentare. Fehlt die Datei, der Abschnitt oder der Schlüssel, liefert
''' INIRead den Vorgabewert.
''' </summary>
Public Class INIAccess

    Public Function INIRead(ByVal INIDatei As String, ByVal Abschnitt As String, ByVal Schluessel As String, Optional ByVal Vorgabe As String = "") As String
        If Not System.IO.File.Exists(INIDatei) Then Return Vorgabe
        Dim AktuellerAbschnitt As String = ""
        For Each Zeile As String In System.IO.File.ReadAllLines(INIDatei)
            Dim z As String = Zeile.Trim
            If z = "" OrElse z.StartsWith(";") OrElse z.StartsWith("#") Then Continue For
            If z.StartsWith("[") AndAlso z.EndsWith("]") Then
                AktuellerAbschnitt = z.Substring(1, z.Length - 2).Trim
                Continue For
            End If
            If Not String.Equals(AktuellerAbschnitt, Abschnitt, StringComparison.OrdinalIgnoreCase) Then Continue For
            Dim Gleich As Integer = z.IndexOf("="c)
            If Gleich <= 0 Then Continue For
            If String.Equals(z.Substring(0, Gleich).Trim, Schluessel, StringComparison.OrdinalIgnoreCase) Then
                Return Anfuehrungszeichen_Entfernen(z.Substring(Gleich + 1).Trim)
            End If
        Next
        Return Vorgabe
    End Function

    Private Shared Function Anfuehrungszeichen_Entfernen(ByVal Wert As String) As String
        If Wert.Length >= 2 AndAlso Wert.StartsWith("""") AndAlso Wert.EndsWith("""") Then
            Return Wert.Substring(1, Wert.Length - 2)
        End If
        Return Wert
    End Function

End Class
