' When the settings form closes, it saves the field grid's column order and the chosen preview
' demo number as program parameters, then saves the field assignments. EinstFormName decides which
' parameter names receive these values. This lets one form serve the address, category, article,
' vendor and order sync setups. Nothing is written unless a preview demo number was entered.
Imports System.Data.SqlClient
Imports PureComponents.EntrySet
Imports FirebirdSql.Data.FirebirdClient
Imports System.Web
Imports System.Xml.Serialization
Imports System.Threading
Imports PureComponents.EntrySet.Lists
Imports PureComponents.EntrySet.Controls

Partial Public Class FrmEinstSync
    Inherits System.Windows.Forms.Form


    Private Sub FrmEinstSync_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        ' Reset the shared LupenFeldercheck flag first, so it is cleared on every close, even when
        ' nothing is saved below.
        LupenFeldercheck = False

        'Relationen Close:
        If FrmRelationen.Visible Then
            ' Close the relations window only if it is showing, so it does not stay open after
            ' this form.
            FrmRelationen.Close()
        End If

        'Neue Spaltenreihenfolge speichern:
        Dim NeueSpaltenReihenfolge As String
        ' The layout string is read before the check below, but it is only stored when a demo
        ' number is present.
        NeueSpaltenReihenfolge = LightGrid_SaveColumnLayoutOrder(DGVFelder)

        ' A blank or whitespace-only demo number skips all saving, FeldzuweisungSpeichern
        ' included.
        If ComboVorschauDemoNr.Text.Trim <> "" Then

            ' If EinstFormName matches none of these cases, no parameter is written, but
            ' FeldzuweisungSpeichern still runs.
            Select Case EinstFormName
                Case EinstFormluarAufrufName.ADRESSEDOWNLOAD
                    ' ---> Kunden (Benutzer)
                    FBSetProgrammParameter("LAYOUT_ADRESSE_DOWNLOAD", FBProgramParameterType.STRING, NeueSpaltenReihenfolge, "APPPARAMETER", Nothing)
                    FBSetProgrammParameter("OXVORSCHAUDEMOADRNR", FBProgramParameterType.STRING, ComboVorschauDemoNr.Text, "APPPARAMETER", Nothing)

                Case EinstFormluarAufrufName.ADRESSEDOWNLOADOHNEKK
                    ' ---> Kunden (Benutzer) ohne KK
                    FBSetProgrammParameter("LAYOUT_ADRESSE_DOWNLOAD", FBProgramParameterType.STRING, NeueSpaltenReihenfolge, "APPPARAMETER", Nothing)
                    ' Shares the layout key LAYOUT_ADRESSE_DOWNLOAD with the case above but keeps
                    ' its own demo number key, so the two setups share one stored column order.
                    FBSetProgrammParameter("OXVORSCHAUDEMOADRNROHNEKK", FBProgramParameterType.STRING, ComboVorschauDemoNr.Text, "APPPARAMETER", Nothing)

                Case EinstFormluarAufrufName.ADRESSEUPLOAD
                    ' ---> Kunden (Benutzer) Upload
                    FBSetProgrammParameter("LAYOUT_ADRESSE_UPLOAD", FBProgramParameterType.STRING, NeueSpaltenReihenfolge, "APPPARAMETER", Nothing)
                    FBSetProgrammParameter("BPVORSCHAUDEMOADRNR", FBProgramParameterType.STRING, ComboVorschauDemoNr.Text, "APPPARAMETER", Nothing)


                Case EinstFormluarAufrufName.ARTIKELKATEGORIENUPLOAD
                    ' ---> ARTIKELKATEGORIEN
                    FBSetProgrammParameter("LAYOUT_KATEGORIE_UPLOAD", FBProgramParameterType.STRING, NeueSpaltenReihenfolge, "APPPARAMETER", Nothing)
                    FBSetProgrammParameter("BPVORSCHAUDEMOKATEGORIENR", FBProgramParameterType.STRING, ComboVorschauDemoNr.Text, "APPPARAMETER", Nothing)

                Case EinstFormluarAufrufName.ARTIKELUPLOAD
                    ' ---> Artikel
                    FBSetProgrammParameter("LAYOUT_ARTIKEL_UPLOAD", FBProgramParameterType.STRING, NeueSpaltenReihenfolge, "APPPARAMETER", Nothing)
                    FBSetProgrammParameter("BPVORSCHAUDEMOARTIKNR", FBProgramParameterType.STRING, ComboVorschauDemoNr.Text, "APPPARAMETER", Nothing)

                Case EinstFormluarAufrufName.HERSTELLERUPLOAD
                    ' ---> Hersteller (Vendor)
                    FBSetProgrammParameter("LAYOUT_HERSTELLER_UPLOAD", FBProgramParameterType.STRING, NeueSpaltenReihenfolge, "APPPARAMETER", Nothing)
                    ' Uses the same demo number key as the address upload case, so both setups
                    ' read and overwrite one stored value.
                    FBSetProgrammParameter("BPVORSCHAUDEMOADRNR", FBProgramParameterType.STRING, ComboVorschauDemoNr.Text, "APPPARAMETER", Nothing)

                Case EinstFormluarAufrufName.VORGANGDOWNLOAD
                    ' Vorgang vom Shop Downloaden
                    FBSetProgrammParameter("LAYOUT_VORGANG", FBProgramParameterType.STRING, NeueSpaltenReihenfolge, "APPPARAMETER", Nothing)
                    FBSetProgrammParameter("OXVORSCHAUDEMOORDERNR", FBProgramParameterType.STRING, ComboVorschauDemoNr.Text, "APPPARAMETER", Nothing)

                Case EinstFormluarAufrufName.VORGANGPOSITIONDOWNLOAD
                    ' Vorgangs-Position vom Shop Downloaden
                    FBSetProgrammParameter("LAYOUT_VORGANG", FBProgramParameterType.STRING, NeueSpaltenReihenfolge, "APPPARAMETER", Nothing)
                    ' Writes the same LAYOUT_VORGANG key as the order download case, so the column
                    ' order saved last by either setup is the one kept.
                    FBSetProgrammParameter("OXVORSCHAUDEMOORDERARTNR", FBProgramParameterType.STRING, ComboVorschauDemoNr.Text, "APPPARAMETER", Nothing)

            End Select

            ' Runs after the parameters are written, and only for a non-blank demo number.
            FeldzuweisungSpeichern()
        End If


    End Sub



End Class
