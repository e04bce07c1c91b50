''' <summary>
''' Die Teile der Shopware-Anbindung, die der gemeinsame Upload-Code (mdlFTPBPQueue) nennt. In
''' ShopConnectOXID ist ProgrammPräfix "SCO:", darum laufen diese Zweige nur im Shopware-Programm
''' ("SCSW:"); ein OXID-Shop hat keine Shopware-Medienverwaltung.
''' </summary>
Public Module mdlWEBDatenbank

    ''' <summary>Shopware-Version als Zahl (z.B. 5100 für 5.1.0); 0 = kein Shopware.</summary>
    Public SWVersionInteger As Integer = 0

    Public Structure ShopwareMediumStruct
        Public AlbumID As Integer
        Public Beschreibung As String
        Public Datei_mit_Pfad As String
        Public Dateiname As String
        Public userID As Integer
    End Structure

    ''' <summary>Gleiche Funktion wie ShopwareGetRealMediaPath (mdlShopConnectOXID.Hilfsfunktionen.vb).</summary>
    Public Function Shopware5_GetRealMediaPath(ByVal Pfad As String) As String
        Return ShopwareGetRealMediaPath(Pfad)
    End Function

    ''' <summary>
    ''' Legt ein Medium über die Shopware-Medienverwaltung an und liefert dessen ID; 0 = Fehler.
    ''' Ein OXID-Shop hat diese Verwaltung nicht, darum wird der Fehler protokolliert und 0
    ''' geliefert, so dass der Aufrufer den Queue-Eintrag als Fehler behandelt.
    ''' </summary>
    Public Function Shopware5_Media_Insert_or_Update(ByVal Medium As ShopwareMediumStruct) As Integer
        Meldung = "Die Datei " & Medium.Datei_mit_Pfad & " kann nicht über die Shopware-Medienverwaltung übertragen werden: der OXID-Shop hat keine."
        Protokoll.WriteErrorEntry("Shopware5_Media_Insert_or_Update: " & Meldung)
        Return 0
    End Function

End Module
