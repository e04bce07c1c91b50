''' <summary>
''' Einstellungen -> Synchronisation -> Vorgang -> Allgemein: wie die Bestellungen aus dem Shop als
''' büro+ Vorgänge übernommen werden (Bestellabgleich, FrmAbgleich.BestellungenDownload / mdlShopConnectOXID.BPVorgangposAnlegen):
''' ob die Vorgänge danach gebucht werden (VorgangBuchen), wie viele Tage eine Bestellung, die die
''' Abholbedingung noch nicht erfüllt, erneut geprüft wird (VorgangEinlesenTagePrüfen) und in
''' welchem Selektionsfeld der Vorgangsposition die Shop-ID steht (BPVPOSelFeld_WSHOPID).
''' </summary>
Public Class FrmEinstSyncVorgangAllgemein

    Private Sub FrmEinstSyncVorgangAllgemein_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ' Die Liste der Selektionsfelder kommt zuerst, damit das gespeicherte Feld darin gewählt wird.
        SelektionsfelderEinlesen()
        Pure_Formularfelder_Laden(Me, "APPPARAMETER", Nothing, Nothing)
        Protokoll.WriteEntry("Modul: Einstellungen->Vorgang Allgemein wurde aufgerufen", 999)
    End Sub

    Private Sub FrmEinstSyncVorgangAllgemein_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        ' Nur der Feldname (z.B. SEL1) wird gespeichert; er ist der Schlüssel für die Suche der Positionen.
        cmbBPVPOSelFeld_WSHOPID.Text = cmbBPVPOSelFeld_WSHOPID.Text.Trim.ToUpper
        Pure_Formularfelder_Schreiben(Me, "APPPARAMETER", Nothing, Nothing)
    End Sub

    ''' <summary>
    ''' Füllt die Auswahl mit den Selektionsfeldern der büro+ Vorgangspositionen und zeigt darunter,
    ''' wofür jedes Feld in büro+ beschrieben ist.
    ''' </summary>
    Private Sub SelektionsfelderEinlesen()
        Dim Felder As New System.Collections.Specialized.OrderedDictionary
        Dim Beschreibung As New System.Text.StringBuilder
        cmbBPVPOSelFeld_WSHOPID.Items.Clear()
        Try
            BPSelFelderEinlesen(BPDataSetErzeugen("VorgangPosition"), Felder)
        Catch ex As Exception
            LblSelFelder.Text = "Die Selektionsfelder können nicht gelesen werden: " & ex.Message
            LblSelFelder.BackColor = Color.LightPink
            Exit Sub
        End Try
        For Each Eintrag As DictionaryEntry In Felder
            Dim SelFeld As BPSelFeldStruct = CType(Eintrag.Value, BPSelFeldStruct)
            cmbBPVPOSelFeld_WSHOPID.Items.Add(Eintrag.Key.ToString)
            Beschreibung.AppendLine(Eintrag.Key.ToString & " - " & If(SelFeld.Fieldinfo = "", "(ohne Beschreibung)", SelFeld.Fieldinfo) & " - " & SelFeld.Fieldtype)
        Next
        If Felder.Count = 0 Then
            LblSelFelder.Text = "Die Vorgangspositionen haben in " & BPProgrammversion & " keine Selektionsfelder."
            LblSelFelder.BackColor = Color.LightPink
        Else
            LblSelFelder.Text = Beschreibung.ToString
            LblSelFelder.BackColor = Color.Transparent
        End If
    End Sub

End Class
