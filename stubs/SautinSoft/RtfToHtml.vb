' Stand-in for SautinSoft RTF-to-HTML (class SautinSoft.RtfToHtml). This is not SautinSoft: it
' turns RTF text into HTML through RtfPipe. The program imports the class itself
' (Imports SautinSoft.RtfToHtml), so this class declares no Shared members and no nested types.
Imports System.Text.RegularExpressions

Namespace SautinSoft

    ''' <summary>Options for RtfToHtml.</summary>
    Public Class RtfToHtmlOptions
        ''' <summary>True keeps the RTF's font face and size in the HTML; False drops them, so the
        ''' text takes the page's own font.</summary>
        Public Property KeepFonts As Boolean = True
    End Class

    Public Class RtfToHtml

        Public Property Options As New RtfToHtmlOptions()

        ''' <summary>Converts RTF text to HTML. Text that is not RTF is HTML-encoded with its line
        ''' breaks kept. Returns an empty string when the RTF cannot be read.</summary>
        Public Function ConvertString(rtf As String) As String
            If String.IsNullOrEmpty(rtf) Then Return ""
            Dim opt As RtfToHtmlOptions = If(Options, New RtfToHtmlOptions())
            Dim html As String
            If rtf.TrimStart().StartsWith("{\rtf", StringComparison.OrdinalIgnoreCase) Then
                Try
                    Dim settings As New RtfPipe.RtfHtmlSettings()
                    html = RtfPipe.Rtf.ToHtml(rtf.TrimStart(), settings)
                Catch
                    Return ""
                End Try
                If Not opt.KeepFonts Then html = DropFonts(html)
            Else
                html = System.Net.WebUtility.HtmlEncode(rtf).Replace(vbCrLf, vbLf).Replace(vbCr, vbLf).Replace(vbLf, "<br>")
            End If
            Return html
        End Function

        ' Removes font-family and font-size from every style attribute, and style attributes that
        ' are then empty.
        Private Function DropFonts(html As String) As String
            Return Regex.Replace(html, "\s*style=""([^""]*)""",
                Function(m As Match) As String
                    Dim kept As New List(Of String)
                    For Each decl As String In System.Net.WebUtility.HtmlDecode(m.Groups(1).Value).Split(";"c)
                        Dim d As String = decl.Trim()
                        If d = "" Then Continue For
                        Dim prop As String = d.Split(":"c)(0).Trim().ToLowerInvariant()
                        If prop = "font-family" OrElse prop = "font-size" OrElse prop = "font" Then Continue For
                        kept.Add(d)
                    Next
                    If kept.Count = 0 Then Return ""
                    Return " style=""" & System.Net.WebUtility.HtmlEncode(String.Join(";", kept) & ";") & """"
                End Function)
        End Function

    End Class

End Namespace
