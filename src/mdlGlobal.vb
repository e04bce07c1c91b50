''' <summary>
''' Shared global state for the program. As members of a Module, every field and constant here is
''' reachable from any code in the project without qualification, and fields keep their values for
''' the whole run. It gathers fixed settings and mutable runtime values such as the detected shop
''' version and sync intervals. It also holds sets of known column names per shop table, references
''' to forms, and one status field per background worker, each of which starts at AUS. The integer
''' constants are distinct adapter codes, grouped in numeric ranges by data source.
''' </summary>
Module mdlGlobal
            ''' <summary>
            ''' Pairs a table and field name on the BP side with their OXID counterparts for a
            ''' comparison, plus a check date.
            ''' </summary>
            Structure BP_OXID_Tabellenvergleich_sync_struct
                Public BPTabellenname As String
                Public OXIDTabellenname As String
                Public BPFeldname As String
                Public OXIDFeldname As String
                ''' <summary>
                ''' The check date is kept as plain text, not as a DateTime, so any comparison or
                ''' parsing is left to the code that reads it.
                ''' </summary>
                Public Prüfdatum_String As String
            End Structure

            ''' <summary>
            ''' NICHT_BENANNT is the first member and so has the value 0, which means a field of
            ''' this type that was never assigned reads as NICHT_BENANNT.
            ''' </summary>
            Public Enum EinstFormluarAufrufName
                NICHT_BENANNT
                ADRESSEDOWNLOAD
                ADRESSEDOWNLOADOHNEKK
                ADRESSEUPLOAD
                ARTIKELKATEGORIENUPLOAD
                ARTIKELUPLOAD
                HERSTELLERUPLOAD
                VORGANGDOWNLOAD
                VORGANGPOSITIONDOWNLOAD
                SONDERARTNRKORREKTUR
                POSKORREKTUR
                ORDERKORREKTUR
                VERSANDSTATUSKORREKTUR
            End Enum

            ''' <summary>
            ''' The short number is the long one with its last three digits dropped (6018001 \ 1000
            ''' = 6018); both are literals, so a change to one has to be made by hand in the other.
            ''' </summary>
            Public Const InterneProgrammVersionNummerLang As Integer = 6018001
            Public Const InterneProgrammVersionNummerKurz As Integer = 6018

            ''' <summary>
            ''' Declared without As, so the constant takes the type of its literal, String, and is
            ''' not a Date value.
            ''' </summary>
            Public Const MindestDatum = "20.10.2026"
            Public Const ProgrammPräfix = "SCO:"
            Public Const Lizenzschlüssel_Individuell = ""
            Public Lizenz As Boolean = False
            Public ProgrammStartParameter As String
            Public Const OXIDFolderKey As String = "OXID_FOLDER_KEY_PLACEHOLDER" 'Verschlüsselter Key
            Public Const OXIDPaymentKey As String = "OXID_PAYMENT_KEY_PLACEHOLDER" 'Verschlüsselter Key
            ''' <summary>
            ''' Starts at 0 until the real value is set, so a 0 here means the version has not been
            ''' read yet.
            ''' </summary>
            Public OXIDVersionInteger As Integer = 0 'Wird im Formular Shopeinstellungen ermittelt aus Tabelle oxconfig
            ''' <summary>
            ''' The integer and string forms are independent fields, and nothing in this module
            ''' keeps them in step.
            ''' </summary>
            Public OXIDversionString As String = "0" 'Wird im Formular Shopeinstellungen ermittelt aus Tabelle oxconfig
            Public OXBasisShopID As String = ""
            Public oxshopid_in_oxobject2category_vorhanden As Boolean = False
            Public TempOrdner_Artikel As String
            Public AutomaticShutDownCounter As Integer = 0
            Public AutoCloseMessageBoxTime As Integer = 0
            Public BGWMessagebox_Is_Visible As Boolean = False
            Public Status_Artikelabgleich As Abgleich_Status = Abgleich_Status.AUS
            Public Status_BestellungAbgleich As Abgleich_Status = Abgleich_Status.AUS
            ''' <summary>
            ''' Stays Nothing until some code assigns an open connection, so users have to test for
            ''' Nothing first.
            ''' </summary>
            Public FBDataBaseConnection_for_Reorg As FirebirdSql.Data.FirebirdClient.FbConnection = Nothing
            Public IntervallBestellungAbgleich As Integer
            Public IntervallArtikelAbgleich As Integer
            ''' <summary>
            ''' Each set is created empty when the module initialises. A HashSet ignores a duplicate
            ''' Add and answers Contains without scanning, which suits checking whether a column
            ''' exists.
            ''' </summary>
            Public OXuserFeldnamenListe As New HashSet(Of String)
            Public OXuserpaymentsFeldnamenListe As New HashSet(Of String)
            Public OXaddressfeldnamenListe As New HashSet(Of String)
            Public OXorderFeldnamenListe As New HashSet(Of String)
            Public OXCountryFeldnamenListe As New HashSet(Of String)
            Public OXpaymentsFeldnamenListe As New HashSet(Of String)
            Public OXOrderArticlesFeldnamenListe As New HashSet(Of String)

            Public AnzeigeFormular As System.Windows.Forms.Form
            Public Einstform As System.Windows.Forms.Form 'Formular, das an EinstellungenForm.vb weitergegeben wird, wenn es von anderem Formular als Einstellungsformular aufgerufen wird
            ''' <summary>
            ''' These are non-generic Hashtables, so keys and values are Object and readers must
            ''' cast what they take out.
            ''' </summary>
            Public FTPSubFolderHashList As New Hashtable
            Public FeldzuweisungenHash As New Hashtable
            Public HashOXCountryID As New Hashtable
            ''' <summary>
            ''' Form references stay Nothing until a form instance is assigned to them.
            ''' </summary>
            Public frmchilkat As FrmChilkat
            ''' <summary>
            ''' Holds which caller opened the settings form, and defaults to NICHT_BENANNT.
            ''' </summary>
            Public EinstFormName As EinstFormluarAufrufName
            Public frmFeldlupe As FrmFeldlupe
            Public frmPasswordInputBox As FrmPasswordInputBox
            ''' <summary>
            ''' Created as an empty DataSet at module start, so it is never Nothing unless it is
            ''' reassigned.
            ''' </summary>
            Public DGVStatusDataset As New System.Data.DataSet

            'Sprachhandling
            Public frmAbgleich As FrmAbgleich
            ''' <summary>
            ''' Defaults to False and the count to 0 until set at runtime.
            ''' </summary>
            Public NoSyncAttributesLanguages As Boolean
            Public Anzahl_Sprachen_Im_Shop_Attribute As Integer

            ''' <summary>
            ''' Long IDs default to 0 before any parameter record is loaded.
            ''' </summary>
            Public BPParameter_ID As Long
            Public BPParameter2_ID As Long
            Public MediaQueueFormular As System.Windows.Forms.Form


            ''' <summary>
            ''' Counts requested cancellations and starts at 0.
            ''' </summary>
            Public Abbruch_Angefordert_Counter As Integer = 0
            Public DBSync_gestartet As Boolean = False
            ''' <summary>
            ''' There is one status per upload or download worker, and each begins as AUS.
            ''' </summary>
            Public BGWUP_Artikel_Status As BGW_Status = BGW_Status.AUS
            Public BGWUP_ArtikelKategorien_Status As BGW_Status = BGW_Status.AUS
            Public BGWUP_Hersteller_Status As BGW_Status = BGW_Status.AUS
            Public BGWUP_Adresse_Status As BGW_Status = BGW_Status.AUS
            Public BGWUP_LagerundUmsatz_Status As BGW_Status = BGW_Status.AUS
            Public BGWUP_IndivPreise_Status As BGW_Status = BGW_Status.AUS
            Public BGWDown_Adresse_Status As BGW_Status = BGW_Status.AUS
            Public BGWDown_Order_Status As BGW_Status = BGW_Status.AUS
            Public BGWDown_Versandstatus_Status As BGW_Status = BGW_Status.AUS
            Public BGWDown_Bestellungstatus_Status As BGW_Status = BGW_Status.AUS

            ' SCO Oxid Ablaufdatum
            Public Const SCOABLAUFDATUM As DateTime = #10/31/2030#
            ''' <summary>
            ''' Declared as a field and not a Const, so its value of 19 can be changed at runtime.
            ''' </summary>
            Public DBVersion As Integer = 19

#Region "Public Constants"
            ' Schnittstellen unabhängige
            Public Const FBDataAdapter_BPParameter As Integer = 10
            Public Const FBDataAdapter_FELDZUWEISUNGEN_Articles As Integer = 20
            Public Const FBDataAdapter_FELDZUWEISUNGEN_Einzel As Integer = 21
            Public Const FBDataadapter_sync_n_ArtikelKategorien As Integer = 30
            Public Const FBDataadapter_sync_n_Artikel As Integer = 31
            Public Const FBDataadapter_sync_o_categories As Integer = 40
            Public Const FBDataadapter_sync_o_articles As Integer = 50
            Public Const FBDataAdapter_SYNC_N_Hersteller As Integer = 60
            Public Const FBDataAdapter_FELDZUWEISUNGEN_OXPRICE2ARTICLE As Integer = 70
            Public Const FBDataAdapter_FELDZUWEISUNGEN_OXMANUFACTURERS As Integer = 80
            Public Const FBDataAdapter_FELDZUWEISUNGEN_OXCATEGORIES As Integer = 90
            Public Const FBDataAdapter_FELDZUWEISUNGEN_Gesamt As Integer = 100
            Public Const FBDataAdapter_FELDZUWEISUNGEN_USer As Integer = 110
            Public Const FBDataAdapter_FELDZUWEISUNGEN As Integer = 120
            Public Const FBDataADapter_Feldzuweisungen_Adresse As Integer = 130
            Public Const FBDataADapter_Feldzuweisungen_Anschrift_RE As Integer = 140
            Public Const FBDataADapter_Feldzuweisungen_Anschrift_LI As Integer = 150
            Public Const FBDataADapter_Feldzuweisungen_Ansprechpartner_RE As Integer = 160
            Public Const FBDataADapter_Feldzuweisungen_Ansprechpartner_LI As Integer = 170
            Public Const FBDataADapter_Feldzuweisungen_VORGANG As Integer = 180
            Public Const FBDataADapter_Feldzuweisungen_VORGANGPOSITION As Integer = 190
            Public Const FBDataAdapter_USER_DUBLETTE As Integer = 200
            Public Const FBDataAdapter_ShowTables As Integer = 210
            Public Const FBDataAdapter_AblaufBestellstatus As Integer = 220
            Public Const FBDataAdapter_UsedIdentifiers As Integer = 230
            ''' <summary>
            ''' Codes 231 to 234 fill the gap after 230 one by one, so a new code here has to avoid
            ''' reusing them.
            ''' </summary>
            Public Const FBDataAdapter_BPFelder As Integer = 231
            Public Const FBDataAdapter_MEDIAQueueanzeige As Integer = 232
            Public Const FBDataAdapter_Sync_N_IndivPreise As Integer = 233
            Public Const FBDataAdapter_Sync_o_IndivPreise As Integer = 234

            ' Schnittstellen spezifische , Deklaration mit Werten ab 300
            'Oxid Standard
            'Hauptanwendungsbereich
            Public Const MySQLDataAdapter_AlleFelder As Integer = 300
            Public Const MySQLDataAdapter_MinMaxPrice As Integer = 310
            Public Const MySQLDataAdapter_Varianten As Integer = 320
            Public Const MySQLdataAdapter_OXCountry As Integer = 330
            Public Const MySQLDataAdapter_OXUser_limited As Integer = 340
            Public Const MySQLDataAdapter_OXUser As Integer = 350
            Public Const MySQLDataAdapter_OXOrder_limited As Integer = 360
            Public Const MySQLDataAdapter_OXOrder As Integer = 370
            ''' <summary>
            ''' Codes 371 to 376 were added one at a time after 370, before the next block at 400.
            ''' </summary>
            Public Const MySQLDataAdapter_OXOrdersingle As Integer = 371
            Public Const MySQLDataAdapter_OXOrderarticles As Integer = 372
            Public Const MySQLDataAdapter_OXOrderarticlessingle As Integer = 373
            Public Const MySQLDataAdapter_OXArticles As Integer = 374
            Public Const MySQLDataAdapter_OXGroups As Integer = 375
            Public Const MySQLDataAdapter_OXShops As Integer = 376

            Public Const MySQLDataAdapter_OXNeubestellung As Integer = 400
            Public Const MySQLDataAdapter_OXNeubestellungpos As Integer = 401


            Public Const MySQLDataAdapter_OXObject2attribute As Integer = 410

            Public Const MySQLDataAdapter_OXOrderarticles_limited As Integer = 420
            Public Const MySQLDataAdapter_Statistik As Integer = 430
            Public Const MySQLDataAdapter_Dubletten_mitKK As Integer = 440
            Public Const MySQLDataAdapter_Dubletten_ohneKK As Integer = 450
            Public Const MySQLDataAdapter_OXSonderartnr As Integer = 460
            Public Const MySQLDataAdapter_Versandstatus As Integer = 470
            Public Const MySQLDataAdapter_ShowTables As Integer = 480

            Public Const MySQLDataAdapter_OXObject2seodata As Integer = 490
            Public Const MySQLDataAdapter_Relationen As Integer = 500
            Public Const MySQLDataAdapter_KORREKTUR As Integer = 510
            Public Const mySQLDataAdapter_OXConfig As Integer = 520
            ''' <summary>
            ''' From 530 on, the codes run one by one up to 544, so the next free value in this run
            ''' is 545.
            ''' </summary>
            Public Const mySQLDataAdapter_OXDeliveryset As Integer = 530
            Public Const mySQLDataAdapter_OXPayments As Integer = 531
            Public Const MySQLDataAdapter_OXLimit As Integer = 532
            Public Const MySQLDataAdapter_OXCategories As Integer = 533
            Public Const MySQLDataAdapter_OXCategory2attribute As Integer = 534
            Public Const MySQLDataAdapter_OXCategories2Shop As Integer = 535
            Public Const MySQLDataAdapter_OXarticles2Shop As Integer = 536
            Public Const MySQLDataAdapter_OXAttribute As Integer = 537
            Public Const MySQLDataAdapter_oxmanufacturers As Integer = 538
            Public Const MySQLDataAdapter_OrderKorrekturAlleAusbuchen As Integer = 539
            Public Const MySQLDataAdapter_VorgangGebucht As Integer = 540
            Public Const MySQLDataAdapter_shopconnect As Integer = 541
            Public Const MySQLDataAdapter_oxobject2article As Integer = 542
            Public Const MySQLDataAdapter_OX2Shop As Integer = 543
            Public Const mysqldataadapter_oxobject2group As Integer = 544
            ' Ab hier Modul Media: aktuell vorhanden bis 5xxx

            Public Const MysqlDataadapter_S_MEDIA_ALBUM_SETTING As Integer = 5100
            Public Const MysqlDataadapter_SMEDIAREST As Integer = 5440

#End Region


        End Module
