Public Module mdlVerschlüsselung

    ''' <summary>
    ''' Der Lizenzstand des Programms. Er beginnt im Demo-Zustand (keine Lizenz, alle Module aus);
    ''' nur SCLizenzcheck (mdlShopConnectOXID.Lizenzcheck.vb) ändert ihn anhand der Lizenzdatei.
    ''' </summary>
    Public Class CSLizenz
        Public ProgrammName As String = ""
        Public KDName As String = ""
        Public KDNr As String = ""
        Public KDOrt As String = ""
        Public KDPLZ As String = ""
        Public IST_DEMOVERSION As Boolean = True
        Public LizenzEndeDatum As Date = #12/31/1999#
        Public EnterpriseEdition As Boolean = False
        Public StaffelpreiseKundengruppen As Boolean = False
        Public ModulGeschwindigkeit As Boolean = False
        Public ModulGeschwindigkeitEndeDatum As Date = #12/31/1999#
        Public ModulKundenspezifischePreise As Boolean = False
        Public ModulKundenspezifischePreiseEndeDatum As Date = #12/31/1999#
        Public ModulCustomProducts As Boolean = False
    End Class

    Public CSProgrammLizenz As New CSLizenz
    Public CSProgrammName As String = ""

    ''' <summary>
    ''' Fester Teil des Schlüssels für die gespeicherten Kennwörter der Einstellungen. Der
    ''' übergebene Schlüssel wird angehängt, so dass verschiedene Schlüssel verschiedene Texte
    ''' ergeben.
    ''' </summary>
    Private Const Programmschluessel As String = "ShopConnectOXID|Einstellungen|Kennwort"
    Private ReadOnly Schluesselsalz As Byte() = System.Text.Encoding.ASCII.GetBytes("SCO-OXID-Salz-01")

    Private Function Schluessel_Ableiten(ByVal Schluessel As String) As Byte()
        Using Ableitung As New System.Security.Cryptography.Rfc2898DeriveBytes(Programmschluessel & "|" & Schluessel, Schluesselsalz, 1000)
            Return Ableitung.GetBytes(32)
        End Using
    End Function

    ''' <summary>
    ''' Verschlüsselt einen Text mit AES-256 (CBC) und liefert Base64 aus Zufalls-IV und Geheimtext.
    ''' Ein leerer Text bleibt leer. Text_Entschluesseln mit demselben Schlüssel kehrt es um.
    ''' </summary>
    ''' <param name="OhneFehlerprotokoll">True: ein Fehler wird nicht ins Protokoll geschrieben.</param>
    Public Function Text_Verschluesseln(ByVal Schluessel As String, ByVal Klartext As String, Optional ByVal OhneFehlerprotokoll As Boolean = False) As String
        If String.IsNullOrEmpty(Klartext) Then Return ""
        Try
            Using Verfahren As System.Security.Cryptography.Aes = System.Security.Cryptography.Aes.Create()
                Verfahren.Key = Schluessel_Ableiten(If(Schluessel, ""))
                Verfahren.GenerateIV()
                Verfahren.Mode = System.Security.Cryptography.CipherMode.CBC
                Verfahren.Padding = System.Security.Cryptography.PaddingMode.PKCS7
                Dim Daten As Byte() = System.Text.Encoding.UTF8.GetBytes(Klartext)
                Using Verschluesseler = Verfahren.CreateEncryptor()
                    Dim Geheim As Byte() = Verschluesseler.TransformFinalBlock(Daten, 0, Daten.Length)
                    Dim Ergebnis(Verfahren.IV.Length + Geheim.Length - 1) As Byte
                    Array.Copy(Verfahren.IV, 0, Ergebnis, 0, Verfahren.IV.Length)
                    Array.Copy(Geheim, 0, Ergebnis, Verfahren.IV.Length, Geheim.Length)
                    Return Convert.ToBase64String(Ergebnis)
                End Using
            End Using
        Catch ex As Exception
            If Not OhneFehlerprotokoll AndAlso Protokoll IsNot Nothing Then Protokoll.WriteErrorEntry("Text_Verschluesseln: " & ex.Message)
            Return ""
        End Try
    End Function

    ''' <summary>
    ''' Kehrt Text_Verschluesseln um. Ein Text, der nicht mit diesem Verfahren und Schlüssel
    ''' verschlüsselt wurde, ergibt "".
    ''' </summary>
    ''' <param name="OhneFehlerprotokoll">True: ein nicht entschlüsselbarer Text wird nicht ins Protokoll geschrieben.</param>
    Public Function Text_Entschluesseln(ByVal Schluessel As String, ByVal Geheimtext As String, Optional ByVal OhneFehlerprotokoll As Boolean = False) As String
        If String.IsNullOrEmpty(Geheimtext) Then Return ""
        Try
            Dim Daten As Byte() = Convert.FromBase64String(Geheimtext.Trim)
            Using Verfahren As System.Security.Cryptography.Aes = System.Security.Cryptography.Aes.Create()
                Dim IV(Verfahren.BlockSize \ 8 - 1) As Byte
                If Daten.Length <= IV.Length Then Throw New System.Security.Cryptography.CryptographicException("Der Text ist zu kurz.")
                Array.Copy(Daten, 0, IV, 0, IV.Length)
                Verfahren.Key = Schluessel_Ableiten(If(Schluessel, ""))
                Verfahren.IV = IV
                Verfahren.Mode = System.Security.Cryptography.CipherMode.CBC
                Verfahren.Padding = System.Security.Cryptography.PaddingMode.PKCS7
                Using Entschluesseler = Verfahren.CreateDecryptor()
                    Dim Klar As Byte() = Entschluesseler.TransformFinalBlock(Daten, IV.Length, Daten.Length - IV.Length)
                    Return System.Text.Encoding.UTF8.GetString(Klar)
                End Using
            End Using
        Catch ex As Exception
            If Not OhneFehlerprotokoll AndAlso Protokoll IsNot Nothing Then Protokoll.WriteEntry("Text_Entschluesseln: der Text kann nicht entschlüsselt werden (" & ex.Message & ")", 999)
            Return ""
        End Try
    End Function

End Module
