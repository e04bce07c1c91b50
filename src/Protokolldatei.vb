''' <summary>
''' Stufen für Protokoll.WriteEntry / WriteEntryProcedure. Die Stufen 5 bis 10 sind
''' Detailstufen: sie werden nur geschrieben, wenn Protokoll_Protokollierstufe sie erreicht
''' (maximale Protokollierung = 10). Alle anderen Stufen (z.B. 999) werden immer geschrieben.
''' </summary>
Public Enum ProtokollStufe
    PRO_Einsprung = 8
    PRO_Variablen = 10
    PRO_Warnung = 100
End Enum

Public Enum ProtokollLevel
    Debug_Info = 10
    Warnings = 100
End Enum

Public Enum Meldungsart
    gering = 5
End Enum

''' <summary>
''' Werte für Protokoll_Protokollierstufe: Normal schreibt nur die wichtigen Einträge, Max auch
''' alle Detailstufen.
''' </summary>
Public Enum ProtokollSchalter
    Normal = 0
    Max = 10
End Enum

''' <summary>
''' Die Protokolldatei des Programms (CommonAppDataFolder\Protokoll\Protokoll &lt;Datum Zeit&gt;.txt).
''' Jeder Eintrag ist eine Zeile mit Zeitstempel und Art; mehrzeilige Texte werden eingerückt.
''' Die Hintergrundworker schreiben gleichzeitig, darum wird jeder Eintrag unter einer Sperre
''' geschrieben. Nach Close werden weitere Einträge verworfen.
''' </summary>
Public Class Protokolldatei

    Private ReadOnly Sperre As New Object
    Private Schreiber As System.IO.StreamWriter
    Private mDateiname As String = ""

    ''' <summary>Detailstufen liegen in diesem Bereich; alles außerhalb wird immer geschrieben.</summary>
    Private Const DetailstufeVon As Integer = 5
    Private Const DetailstufeBis As Integer = 10

    Public Sub New(Optional ByVal Dateiname As String = "")
        If Dateiname = "" Then
            Dateiname = mdlAllgemein.CommonAppDataFolder & "\Protokoll\Protokoll " & Now.ToString("yyyy-MM-dd HH-mm-ss") & ".txt"
        End If
        mDateiname = Dateiname
        Try
            Dim Ordner As String = System.IO.Path.GetDirectoryName(Dateiname)
            If Ordner <> "" AndAlso Not System.IO.Directory.Exists(Ordner) Then
                System.IO.Directory.CreateDirectory(Ordner)
            End If
            Dim Datei As New System.IO.FileStream(Dateiname, System.IO.FileMode.Append, System.IO.FileAccess.Write, System.IO.FileShare.ReadWrite)
            Schreiber = New System.IO.StreamWriter(Datei, New System.Text.UTF8Encoding(True))
            Schreiber.NewLine = vbCrLf
            Schreiber.AutoFlush = True
        Catch ex As Exception
            ' Ohne Protokolldatei läuft das Programm weiter; die Einträge gehen dann verloren.
            Schreiber = Nothing
            System.Diagnostics.Trace.WriteLine("Protokolldatei " & Dateiname & " kann nicht geöffnet werden: " & ex.Message)
        End Try
    End Sub

    ''' <summary>Der volle Pfad der Protokolldatei.</summary>
    Public ReadOnly Property Dateiname As String
        Get
            Return mDateiname
        End Get
    End Property

    ''' <summary>
    ''' True, wenn ein Eintrag dieser Stufe bei der aktuellen Protokollierstufe geschrieben wird.
    ''' </summary>
    Public Shared Function WirdProtokolliert(ByVal Stufe As Integer) As Boolean
        If Stufe < DetailstufeVon Or Stufe > DetailstufeBis Then Return True
        Return Stufe <= mdlAllgemein.Protokoll_Protokollierstufe
    End Function

    Public Sub WriteEntry(ByVal Text As String, Optional ByVal Stufe As Integer = 999)
        If Not WirdProtokolliert(Stufe) Then Exit Sub
        Schreiben("INFO   ", Text)
    End Sub

    ''' <summary>
    ''' Wie WriteEntry, aber mit dem Namen der aufrufenden Prozedur vor dem Text.
    ''' </summary>
    <System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)>
    Public Sub WriteEntryProcedure(ByVal Text As String, Optional ByVal Stufe As Integer = 999)
        If Not WirdProtokolliert(Stufe) Then Exit Sub
        Dim Prozedur As String = ""
        Try
            Dim Methode As System.Reflection.MethodBase = New System.Diagnostics.StackFrame(1, False).GetMethod()
            If Methode IsNot Nothing Then
                Prozedur = If(Methode.DeclaringType IsNot Nothing, Methode.DeclaringType.Name & ".", "") & Methode.Name
            End If
        Catch ex As Exception
            Prozedur = ""
        End Try
        Schreiben("PROZED ", If(Prozedur = "", "", "[" & Prozedur & "] ") & Text)
    End Sub

    ''' <summary>
    ''' Fehler werden immer geschrieben. Ist der Versand bei harten Fehlern eingestellt
    ''' (SMTPProtokollParameter.EmailNotice_Hard_Error), geht der Fehler zusätzlich per E-Mail
    ''' hinaus (siehe mdlAllgemein.Protokoll_Fehler_per_Email_melden).
    ''' </summary>
    Public Sub WriteErrorEntry(ByVal Text As String)
        Schreiben("FEHLER ", Text)
        mdlAllgemein.Protokoll_Fehler_per_Email_melden(Text)
    End Sub

    Public Sub Close()
        SyncLock Sperre
            If Schreiber IsNot Nothing Then
                Try
                    Schreiber.Close()
                Catch ex As Exception
                End Try
                Schreiber = Nothing
            End If
        End SyncLock
    End Sub

    Private Sub Schreiben(ByVal Art As String, ByVal Text As String)
        If Text Is Nothing Then Text = ""
        Dim Kopf As String = Now.ToString("dd.MM.yyyy HH:mm:ss.fff", System.Globalization.CultureInfo.InvariantCulture) & " " & Art & "| "
        Dim Zeilen() As String = Text.Replace(vbCrLf, vbLf).Replace(vbCr, vbLf).Split(ControlChars.Lf)
        Dim Eintrag As New System.Text.StringBuilder
        Eintrag.Append(Kopf).Append(Zeilen(0))
        For i As Integer = 1 To Zeilen.Length - 1
            Eintrag.Append(vbCrLf).Append(New String(" "c, Kopf.Length)).Append(Zeilen(i))
        Next
        SyncLock Sperre
            If Schreiber Is Nothing Then Exit Sub
            Try
                Schreiber.WriteLine(Eintrag.ToString)
            Catch ex As Exception
                System.Diagnostics.Trace.WriteLine("Protokolleintrag nicht geschrieben: " & ex.Message)
            End Try
        End SyncLock
    End Sub

End Class
