''' <summary>
''' Umwandlung von RTF-Texten aus büro+ (Memofelder) in HTML für den Shop, über SautinSoft
''' RtfToHtml. Aufgerufen für Feldzuweisungen mit HTML = TRUE.
''' </summary>
Public Module mdlRTF2HTML

    ''' <summary>
    ''' Wandelt RTF in HTML (nur der Inhalt, ohne html/body-Rahmen). Schriftart "TRUE" behält
    ''' Schriftart und -größe des RTF (HTML_SCHRIFTART), sonst übernimmt der Text die Schrift der
    ''' Shopseite. Ein Text, der kein RTF ist, wird HTML-kodiert, Zeilenumbrüche werden zu &lt;br&gt;.
    ''' Bei einem Fehler bleibt der Text, wie er ist.
    ''' </summary>
    Public Function ConvertRTF2HTML(ByVal RTFText As String, ByVal Schriftart As String) As String
        If String.IsNullOrEmpty(RTFText) Then Return ""
        Try
            Dim Umwandler As New SautinSoft.RtfToHtml
            Umwandler.Options.KeepFonts = String.Equals(If(Schriftart, "").Trim, "TRUE", StringComparison.OrdinalIgnoreCase)
            Dim HTML As String = Umwandler.ConvertString(RTFText)
            If HTML = "" AndAlso RTFText.Trim <> "" Then
                If Protokoll IsNot Nothing Then Protokoll.WriteErrorEntry("ConvertRTF2HTML: Der RTF Text kann nicht gelesen werden - er bleibt unverändert.")
                Return RTFText
            End If
            Return HTML
        Catch ex As Exception
            If Protokoll IsNot Nothing Then Protokoll.WriteErrorEntry("ConvertRTF2HTML: " & ex.Message)
            Return RTFText
        End Try
    End Function

End Module
