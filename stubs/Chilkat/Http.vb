' Stand-in for Chilkat.Http (Chilkat .NET library, assembly ChilkatDotNet47). This is not
' Chilkat: it keeps the member names the program calls and does the HTTP GET through .NET's own
' HttpWebRequest, with a Basic authorization header when BasicAuth is set.
Imports System.IO
Imports System.Net
Imports System.Text

Namespace Chilkat

    Public Class Http

        Private _lastError As String = ""

        Public Property Login As String = ""
        Public Property Password As String = ""
        Public Property BasicAuth As Boolean = False

        Public ReadOnly Property LastErrorText As String
            Get
                Return _lastError
            End Get
        End Property

        ''' <summary>GETs the URL and returns the response body as text, or Nothing when the request
        ''' fails or the server answers with status 400 or higher.</summary>
        Public Function QuickGetStr(url As String) As String
            _lastError = ""
            Try
                ServicePointManager.SecurityProtocol = ServicePointManager.SecurityProtocol Or SecurityProtocolType.Tls12
            Catch
            End Try
            Try
                Dim req As HttpWebRequest = CType(WebRequest.Create(url), HttpWebRequest)
                req.Method = "GET"
                req.AllowAutoRedirect = True
                req.AutomaticDecompression = DecompressionMethods.GZip Or DecompressionMethods.Deflate
                If BasicAuth AndAlso Not String.IsNullOrEmpty(Login) Then
                    Dim token As String = Convert.ToBase64String(Encoding.UTF8.GetBytes(Login & ":" & If(Password, "")))
                    req.Headers(HttpRequestHeader.Authorization) = "Basic " & token
                End If
                Using resp As HttpWebResponse = CType(req.GetResponse(), HttpWebResponse)
                    Return ReadBody(resp)
                End Using
            Catch ex As WebException
                Dim resp As HttpWebResponse = TryCast(ex.Response, HttpWebResponse)
                If resp IsNot Nothing Then
                    Using resp
                        _lastError = "QuickGetStr: " & url & vbCrLf & "HTTP " & CInt(resp.StatusCode).ToString() & " " & resp.StatusDescription
                    End Using
                Else
                    _lastError = "QuickGetStr: " & url & vbCrLf & ex.Status.ToString() & ": " & ex.Message
                End If
                Return Nothing
            Catch ex As Exception
                _lastError = "QuickGetStr: " & url & vbCrLf & ex.GetType().Name & ": " & ex.Message
                Return Nothing
            End Try
        End Function

        Private Shared Function ReadBody(resp As HttpWebResponse) As String
            ' Only a charset the server names in Content-Type is used; otherwise UTF-8.
            Dim enc As Encoding = Encoding.UTF8
            Dim ct As String = If(resp.ContentType, "")
            Dim pos As Integer = ct.IndexOf("charset=", StringComparison.OrdinalIgnoreCase)
            If pos >= 0 Then
                Dim cs As String = ct.Substring(pos + 8).Split(";"c)(0).Trim().Trim(""""c)
                Try
                    enc = Encoding.GetEncoding(cs)
                Catch
                    enc = Encoding.UTF8
                End Try
            End If
            Using s As Stream = resp.GetResponseStream()
                Using r As New StreamReader(s, enc, True)
                    Return r.ReadToEnd()
                End Using
            End Using
        End Function

    End Class

End Namespace
