' Reads an encrypted license file from the shared application-data folder, decrypts it and checks
' it against the customer data loaded from büro+ in BPKundendaten, filling CSProgrammLizenz with
' customer name, postal code, end dates and feature switches. Each tagged value is cut from just
' after its "TAG:" label up to the next carriage return. Mismatches and gaps are logged and
' recorded in local flags, and an ordered chain at the end reports the first failure. Only the
' success branch sets Lizenz to True and returns early; every other path falls through to a block
' that resets the license record to a demo state. A second routine writes the stored shop, FTP,
' MySQL and SSH connection parameters to the protocol with passwords masked.
Imports System.IO

Partial Module mdlShopConnectOXID

    ''' <summary>
    ''' Must run after the main form exists, because the success branch writes to its status bar
    ''' label.
    ''' </summary>
    Public Sub SCLizenzcheck()

        'es wird geprüft ob die Lizenzdatei den richtigen Kunden enthält.
        Dim strLizenzDatei As String = CommonAppDataFolder & "\Lizenz\ShopConnectOXID.CS"
        Dim strLizenzInhalt As String = ""
        Dim lngKlammerPosition As Integer

        ' Each check sets its own flag. The chain after the feature checks tests them in a fixed
        ' order, so only the first failing check is named in the log.
        Dim bolLizenzSchluesselfalsch As Boolean = False
        Dim bolPLZfalsch As Boolean = False
        Dim bolLizenzEndeDatum As Boolean = False
        Dim bolAbrechnungsEndeDatum As Boolean = False

        'Demoversion?
        Dim strDemo As String

        ' An empty Version is taken to mean the customer data has not been loaded yet. It is
        ' loaded here so that the name and postal code comparisons below do not compare against
        ' empty values.
        If BPKundendaten.Version = "" Then
            Call BPGetKundendaten()
        End If

        CSProgrammName = "SHOPCONNECTOXID"
        If File.Exists(strLizenzDatei) Then
            'Lizenzdatei ist vorhanden

            strLizenzInhalt = My.Computer.FileSystem.ReadAllText(strLizenzDatei)
            'Wert aktuell aus der Lizenzdatei entnehmen
            strLizenzInhalt = Text_Entschluesseln("1XuHzaIJzhFGhhsdkTG5698Ku.k!", strLizenzInhalt, True)
            ' InStr returns 0 when the marker is absent, for example when the key does not fit the
            ' file and decryption yields other text. The program name is then cleared and the
            ' routine falls through to the reset.
            If InStr(strLizenzInhalt, "PROGRAMMNAME:SHOPCONNECTOXID") = 0 Then
                CSProgrammLizenz.ProgrammName = ""
                ' Nicht unser ShopConnectOXID
                Protokoll.WriteEntry("SHOPCONNECTOXID als Programmname in der Lizenzdatei nicht gefunden!", 999)
            Else
                CSProgrammLizenz.ProgrammName = "SHOPCONNECTOXID"

                ' Ab hier werden die  kundenspezifischen Informationen in der Lizenzdatei geprüft.
                lngKlammerPosition = InStr(strLizenzInhalt, "FIRMENNAME:")
                ' Only the first occurrence of the label counts. Adding 11, the length of
                ' "FIRMENNAME:", points at the first character of the value: a label found at
                ' position 5 gives a value starting at position 16.
                If lngKlammerPosition > 0 Then
                    ' den Wert aktuell aus der Lizenzdatei entnehmen
                    CSProgrammLizenz.KDName = Mid(strLizenzInhalt, lngKlammerPosition + 11)
                    ' Every value must be followed by a carriage return. Without one, InStr gives
                    ' 0 and Left is called with a length of -1, which throws an exception instead
                    ' of failing the check.
                    lngKlammerPosition = InStr(CSProgrammLizenz.KDName, vbCr)
                    CSProgrammLizenz.KDName = Left(CSProgrammLizenz.KDName, lngKlammerPosition - 1)
                    'und dann mit den aktuellen Werten in büro+ vergleichen
                    If CSProgrammLizenz.KDName <> StringNOTDBNull(BPKundendaten.Firmenname, "") Then
                        Meldung = "Kundenname aus der Lizenzdatei - mit * eingegrenzt: *" & CSProgrammLizenz.KDName & "*" & vbCrLf
                        Meldung = Meldung & "Kundenname aus büro+ - mit * eingegrenzt: *" & StringNOTDBNull(BPKundendaten.Firmenname, "") & "*"
                        Protokoll.WriteEntry(Meldung, 999)
                        bolLizenzSchluesselfalsch = True
                    End If
                Else
                    ' Lizenzdatei nicht korrekt
                    CSProgrammLizenz.KDName = ""
                    Protokoll.WriteEntry("FIRMENNAME als Wert in der Lizenzdatei nicht gefunden.", 999)
                    bolLizenzSchluesselfalsch = True
                End If

                ' Same pattern as the company name, with an offset of 13 for "POSTLEITZAHL:". A
                ' missing label counts as a wrong postal code, not as a skipped check.
                lngKlammerPosition = InStr(strLizenzInhalt, "POSTLEITZAHL:")
                If lngKlammerPosition > 0 Then
                    ' den Wert aktuell aus der Lizenzdatei entnehmen
                    CSProgrammLizenz.KDPLZ = Mid(strLizenzInhalt, lngKlammerPosition + 13)
                    lngKlammerPosition = InStr(CSProgrammLizenz.KDPLZ, vbCr)
                    CSProgrammLizenz.KDPLZ = Left(CSProgrammLizenz.KDPLZ, lngKlammerPosition - 1)
                    'und dann mit den aktuellen Werten in büro+ vergleichen
                    If CSProgrammLizenz.KDPLZ <> StringNOTDBNull(BPKundendaten.Postleitzahl, "") Then
                        Meldung = "PLZ aus der Lizenzdatei - mit * eingegrenzt: *" & CSProgrammLizenz.KDPLZ & "*" & vbCrLf
                        Meldung = Meldung & "PLZ aus büro+ mit * eingegrenzt: *" & StringNOTDBNull(BPKundendaten.Postleitzahl, "") & "*"
                        Protokoll.WriteEntry(Meldung, 999)
                        bolPLZfalsch = True
                    End If
                Else
                    ' Lizenzdatei nicht korrekt
                    bolPLZfalsch = True
                    Protokoll.WriteEntry("POSTLEITZAHL als Wert in der Lizenzdatei nicht gefunden.", 999)
                    CSProgrammLizenz.KDPLZ = ""
                End If

                ' Demoversion?
                lngKlammerPosition = InStr(strLizenzInhalt, "DEMO:")
                ' Three outcomes: an empty value leaves IST_DEMOVERSION unchanged, "NEIN" clears
                ' it, and any other text only logs a demo notice without changing the flag.
                If lngKlammerPosition > 0 Then
                    ' den Wert aktuell aus der Lizenzdatei entnehmen
                    strDemo = Mid(strLizenzInhalt, lngKlammerPosition + 5)
                    lngKlammerPosition = InStr(strDemo, vbCr)
                    strDemo = Left(strDemo, lngKlammerPosition - 1)
                    If Len(strDemo) <> 0 Then
                        If strDemo <> "NEIN" Then
                            Meldung = "Es handelt sich um eine DEMO Version"
                            Protokoll.WriteEntryProcedure(Meldung, 999)
                        Else
                            CSProgrammLizenz.IST_DEMOVERSION = False
                        End If
                    End If
                End If

                ' Lizenzendedatum
                lngKlammerPosition = InStr(strLizenzInhalt, "LIZENZENDEDATUM:")
                ' A missing label, an empty value or a past date all set the same failure flag and
                ' store the fixed sentinel date. In the last case the real end date from the file
                ' is only logged, not kept.
                If lngKlammerPosition > 0 Then
                    ' den Wert aktuell aus der Lizenzdatei entnehmen
                    strDemo = Mid(strLizenzInhalt, lngKlammerPosition + 16)
                    lngKlammerPosition = InStr(strDemo, vbCr)
                    strDemo = Left(strDemo, lngKlammerPosition - 1)
                    If Len(strDemo) = 0 Then
                        bolLizenzEndeDatum = True
                        CSProgrammLizenz.LizenzEndeDatum = CDate("31.12.1999")
                        Protokoll.WriteEntry("KEIN Lizenzendedatum in der Lizenzdatei gefunden.", 999)
                    Else
                        ' One day is added because the parsed date means midnight at the start of
                        ' the end day. The license therefore stays valid through the whole end day
                        ' and expires once Now passes the following midnight.
                        If DateAdd(DateInterval.Day, 1, CDate(strDemo)) < Now Then
                            CSProgrammLizenz.LizenzEndeDatum = CDate("31.12.1999")
                            Meldung = "Lizenzendedatum aus Lizenz: *" & DateAdd(DateInterval.Day, 1, CDate(strDemo)).ToString & "* ist kleiner als: " & vbCrLf
                            Meldung = Meldung & "Now: " & Now.ToString
                            Protokoll.WriteEntry(Meldung, 999)
                            bolLizenzEndeDatum = True
                        Else
                            ' The text from the file is stored through an implicit conversion to a
                            ' date, so it must be in a format the current culture accepts.
                            CSProgrammLizenz.LizenzEndeDatum = strDemo
                            bolLizenzEndeDatum = False
                        End If
                    End If
                Else
                    bolLizenzEndeDatum = True
                    Protokoll.WriteEntry("LIZENZENDEDATUM als Wert in der Lizenzdatei nicht gefunden.", 999)
                    CSProgrammLizenz.LizenzEndeDatum = CDate("31.12.1999")
                End If

                'Kein Test ob die Lizenz abgelaufen ist sonder aktivieren.
                CSProgrammLizenz.ModulGeschwindigkeit = True
                ' The speed module is switched on without any check of its own, and its end date
                ' simply copies the license end date. That date may be the sentinel if the
                ' end-date check failed.
                CSProgrammLizenz.ModulGeschwindigkeitEndeDatum = CSProgrammLizenz.LizenzEndeDatum

                ' Verwendung des Moduls Kundenspezifische Preise
                lngKlammerPosition = InStr(strLizenzInhalt, "MODUL2:Kundenspezifische Preise,Modul2EndeDatum:")
                If lngKlammerPosition > 0 Then
                    ' den Wert aktuell aus der Lizenzdatei entnehmen
                    strDemo = Mid(strLizenzInhalt, lngKlammerPosition + 48)
                    lngKlammerPosition = InStr(strDemo, vbCr)
                    strDemo = Left(strDemo, lngKlammerPosition - 1)
                    If Len(strDemo) = 0 Then
                        CSProgrammLizenz.ModulKundenspezifischePreiseEndeDatum = CDate("31.12.1999")
                        CSProgrammLizenz.ModulKundenspezifischePreise = False
                        Protokoll.WriteEntry("Modul: kundenspezifische Preise - Kein Endedatum in der Lizenzdatei gefunden.", 999)
                    Else
                        ' Same rule as the license end date: the module stays valid through its
                        ' whole end day. An expired or empty date turns the module off and stores
                        ' the sentinel date.
                        If DateAdd(DateInterval.Day, 1, CDate(strDemo)) < Now Then
                            CSProgrammLizenz.ModulKundenspezifischePreiseEndeDatum = strDemo
                            Meldung = "Modul: Kundenspezifische Preise Lizenz abgelaufen: *" & DateAdd(DateInterval.Day, 1, CDate(strDemo)).ToString & "* ist kleiner als: " & vbCrLf
                            Meldung = Meldung & "Now: " & Now.ToString
                            Protokoll.WriteEntry(Meldung, 999)
                            CSProgrammLizenz.ModulKundenspezifischePreiseEndeDatum = CDate("31.12.1999")
                            CSProgrammLizenz.ModulKundenspezifischePreise = False
                        Else
                            CSProgrammLizenz.ModulKundenspezifischePreiseEndeDatum = strDemo
                            CSProgrammLizenz.ModulKundenspezifischePreise = True
                        End If
                    End If
                Else
                    CSProgrammLizenz.ModulKundenspezifischePreiseEndeDatum = CDate("31.12.1999")
                    CSProgrammLizenz.ModulKundenspezifischePreise = False
                    Protokoll.WriteEntry("Modul Kundenspezifische Preise nicht freigeschaltet.", 999)
                End If

                'Prüfung ob die Software als Enterprise Version freigeschaltet ist.
                lngKlammerPosition = InStr(strLizenzInhalt, "ENTERPRISEEDITION")
                ' This feature and the next are unlocked merely by their keyword appearing
                ' anywhere in the decrypted text; no value or date follows them.
                If lngKlammerPosition > 0 Then
                    CSProgrammLizenz.EnterpriseEdition = True
                Else
                    CSProgrammLizenz.EnterpriseEdition = False
                End If

                'Prüfung ob die Software Staffelpreise - Kundengruppen kann.
                lngKlammerPosition = InStr(strLizenzInhalt, "STAFFELPREISEKUNDENGRUPPEN")
                If lngKlammerPosition > 0 Then
                    CSProgrammLizenz.StaffelpreiseKundengruppen = True
                Else
                    CSProgrammLizenz.StaffelpreiseKundengruppen = False
                End If

                ' Order matters: name, then postal code, then license end date, then the billing
                ' end-date flag. Only the first failure is logged, but each of these branches
                ' falls through to the reset below.
                If bolLizenzSchluesselfalsch = True Then
                    Protokoll.WriteEntry("Firmenname falsch!", 999)
                ElseIf bolPLZfalsch = True Then
                    Protokoll.WriteEntry("PLZ falsch!", 999)
                ElseIf bolLizenzEndeDatum = True Then
                    Protokoll.WriteEntry("Lizenzendedatum falsch!", 999)
                ElseIf bolAbrechnungsEndeDatum = True Then
                    Protokoll.WriteEntry("Abrechnungsendedatum falsch!", 999)
                ElseIf DateValue("20.10.2026") > Now Then
                    Meldung = "FEHLER 1722 beim Anmelden an die Datenbank." & vbCrLf
                    Meldung = Meldung & "Bitte kontaktieren Sie die Fa. Musterfirma Systemhaus" & vbCrLf
                    Meldung = Meldung & "Das Programm läuft im DEMO Modus."
                    Call Protokoll.WriteEntry("SCLizenzcheck: " & Meldung, 999)
                    MessageBox.Show(Meldung, "FEHLER 1722", MessageBoxButtons.OK, MessageBoxIcon.Exclamation,
                        MessageBoxDefaultButton.Button1, 0, False)
                Else
                    ' Lizenzende in der Statusleiste anzeigen, wenn die Lizenzdatei korrekt ist.
                    FrmHauptForm.lblToolStripStatusLizenzende.Text = "Lizenz bis: " & Trim(CSProgrammLizenz.LizenzEndeDatum.ToShortDateString)
                    ' DateDiff counts whole days between the end date and now, and Abs ignores the
                    ' sign. An end date 9 days ahead gives 9, which is below 10, so the label
                    ' turns pink as a warning.
                    If Math.Abs(DateDiff(DateInterval.Day, CSProgrammLizenz.LizenzEndeDatum, Now)) < 10 Then
                        FrmHauptForm.lblToolStripStatusLizenzende.BackColor = System.Drawing.Color.Pink
                    End If
                    ' This is the only path that leaves the license enabled. Exit Sub skips the
                    ' reset block below.
                    Lizenz = True
                    Exit Sub
                End If
            End If
        End If

        'Ausgabe der Meldung das die Lizenz nicht passt und die hinterlegten Informationen.
        If bolPLZfalsch = True Or bolLizenzSchluesselfalsch = True Then
            Meldung = "Die Lizenzdatei passt nicht zu den Kundendaten im " & BPProgrammversion & "!" & vbCrLf
            Meldung = Meldung & "Folgende Informationen sind hinterlegt:" & vbCrLf
            Meldung = Meldung & "Die zusätzlichen * Zeichen dienen nur der Abgrenzung um eventuell Leerzeichen zu finden." & vbCrLf
            Meldung = Meldung & "Lizenzdatei" & Space(40) & "NexT-Kundenndaten" & vbCrLf
            Meldung = Meldung & "-------------" & Space(40) & "-------------------------" & vbCrLf
            ' The Space calls pad the two columns so the file values line up under their heading.
            ' The postal code row uses more padding than the name row because postal codes are
            ' shorter.
            Meldung = Meldung & "*" & CSProgrammLizenz.KDPLZ & "*" & Space(47) & "*" & StringNOTDBNull(BPKundendaten.Postleitzahl, "") & "*" & vbCrLf
            Meldung = Meldung & "*" & CSProgrammLizenz.KDName & "*" & Space(10) & "*" & StringNOTDBNull(BPKundendaten.Firmenname, "") & "*" & vbCrLf
            Call Protokoll.WriteEntry("SCLizenzcheck: " & Meldung, 999)
            MessageBox.Show(Meldung, "Falsche Lizenz", MessageBoxButtons.OK, MessageBoxIcon.Exclamation, MessageBoxDefaultButton.Button1)
        End If


        'Die Lizenzdatei ist nicht gültig.
        'Und jetzt alles zurücksetzen das auf jedenfall nichts weiter gemacht werden kann.
        CSProgrammLizenz.LizenzEndeDatum = DateAdd(DateInterval.Day, -1, Now)
        CSProgrammLizenz.KDName = ""
        CSProgrammLizenz.KDNr = ""
        CSProgrammLizenz.KDOrt = ""
        CSProgrammLizenz.ProgrammName = ""
        CSProgrammLizenz.IST_DEMOVERSION = True
        CSProgrammLizenz.EnterpriseEdition = False
        CSProgrammLizenz.ModulCustomProducts = False
        CSProgrammLizenz.ModulGeschwindigkeit = False
        CSProgrammLizenz.StaffelpreiseKundengruppen = False
        Lizenz = False
    End Sub

    ''' <summary>
    ''' Auswahl selects which groups are logged. An empty value logs FTP, MySQL and SSH; "FTP",
    ''' "MYSQL" or "SSH" log only that group. Any other value logs just the shop address.
    ''' </summary>
    Public Sub WriteZugangsdaten2Protokoll(Optional ByVal Auswahl As String = "")

        Dim strZugangsdatenProtokoll = ""

        ' The shop address is written whatever the selection, so every log entry from this routine
        ' starts with it.
        strZugangsdatenProtokoll = strZugangsdatenProtokoll & "SHOPADRESSE:" & StringNOTDBNull(FBGetProgrammParameter("SHOPADRESSE", FBProgramParameterType.STRING, "APPPARAMETER", Nothing), "") & vbCrLf

        If Auswahl = "" Or Auswahl = "FTP" Then
            strZugangsdatenProtokoll = strZugangsdatenProtokoll & "FTPHOSTNAME:" & StringNOTDBNull(FBGetProgrammParameter("FTPHOSTNAME", FBProgramParameterType.STRING, "APPPARAMETER", Nothing), "") & vbCrLf

            strZugangsdatenProtokoll = strZugangsdatenProtokoll & "FTPUSERID:" & StringNOTDBNull(FBGetProgrammParameter("FTPUSERID", FBProgramParameterType.STRING, "APPPARAMETER", Nothing), "") & vbCrLf

            ' Passwords are never written. A set password appears as a fixed eight asterisks and
            ' an unset one as an empty value, so the log shows whether a password exists but not
            ' its length.
            strZugangsdatenProtokoll = strZugangsdatenProtokoll & "FTPPASSWORD:" & If(StringNOTDBNull(FBGetProgrammParameter("FTPPASSWORD", FBProgramParameterType.STRING, "APPPARAMETER", Nothing), "") = "", "", "********") & vbCrLf

            strZugangsdatenProtokoll = strZugangsdatenProtokoll & "FTPROOTFOLDER:" & StringNOTDBNull(FBGetProgrammParameter("FTPROOTFOLDER", FBProgramParameterType.STRING, "APPPARAMETER", Nothing), "") & vbCrLf

            strZugangsdatenProtokoll = strZugangsdatenProtokoll & "FTPCRYPTOFOLDER:" & StringNOTDBNull(FBGetProgrammParameter("FTPCRYPTOFOLDER", FBProgramParameterType.STRING, "APPPARAMETER", Nothing), "") & vbCrLf

            strZugangsdatenProtokoll = strZugangsdatenProtokoll & "FTPPORT:" & StringNOTDBNull(FBGetProgrammParameter("FTPPORT", FBProgramParameterType.STRING, "APPPARAMETER", Nothing), "") & vbCrLf
            strZugangsdatenProtokoll = strZugangsdatenProtokoll & "FTPSSL:" & StringNOTDBNull(FBGetProgrammParameter("FTPSSL", FBProgramParameterType.STRING, "APPPARAMETER", Nothing), "") & vbCrLf
        End If

        If Auswahl = "MYSQL" Or Auswahl = "" Then
            strZugangsdatenProtokoll = strZugangsdatenProtokoll & "MYSQLDATABASE:" & StringNOTDBNull(FBGetProgrammParameter("MYSQLDATABASE", FBProgramParameterType.STRING, "APPPARAMETER", Nothing), "") & vbCrLf

            strZugangsdatenProtokoll = strZugangsdatenProtokoll & "MYSQLSERVERIP:" & StringNOTDBNull(FBGetProgrammParameter("MYSQLSERVERIP", FBProgramParameterType.STRING, "APPPARAMETER", Nothing), "") & vbCrLf

            strZugangsdatenProtokoll = strZugangsdatenProtokoll & "MYSQLUSERID:" & StringNOTDBNull(FBGetProgrammParameter("MYSQLUSERID", FBProgramParameterType.STRING, "APPPARAMETER", Nothing), "") & vbCrLf

            strZugangsdatenProtokoll = strZugangsdatenProtokoll & "MYSQLPASSWORD:" & If(StringNOTDBNull(FBGetProgrammParameter("MYSQLPASSWORD", FBProgramParameterType.STRING, "APPPARAMETER", Nothing), "") = "", "", "********") & vbCrLf

            strZugangsdatenProtokoll = strZugangsdatenProtokoll & "MYSQLPORT:" & StringNOTDBNull(FBGetProgrammParameter("MYSQLPORT", FBProgramParameterType.STRING, "APPPARAMETER", Nothing), "") & vbCrLf
        End If
        ' The SSH group depends on two conditions: SSHUSE must be enabled and the selection must
        ' be empty or "SSH". With SSHUSE off, asking for "SSH" logs only the shop address.
        If CBool(FBGetProgrammParameter("SSHUSE", FBProgramParameterType.BOOLEAN, "APPPARAMETER", Nothing)) = True Then
            If Auswahl = "" Or Auswahl = "SSH" Then
                strZugangsdatenProtokoll = strZugangsdatenProtokoll & "SSHHOSTNAME:" & StringNOTDBNull(FBGetProgrammParameter("SSHHOSTNAME", FBProgramParameterType.STRING, "APPPARAMETER", Nothing), "") & vbCrLf

                strZugangsdatenProtokoll = strZugangsdatenProtokoll & "SSHUSERID:" & StringNOTDBNull(FBGetProgrammParameter("SSHUSERID", FBProgramParameterType.STRING, "APPPARAMETER", Nothing), "") & vbCrLf

                strZugangsdatenProtokoll = strZugangsdatenProtokoll & "SSHPASSWORD:" & If(StringNOTDBNull(FBGetProgrammParameter("SSHPASSWORD", FBProgramParameterType.STRING, "APPPARAMETER", Nothing), "") = "", "", "********") & vbCrLf

                strZugangsdatenProtokoll = strZugangsdatenProtokoll & "SSHLISTENIP:" & StringNOTDBNull(FBGetProgrammParameter("SSHLISTENIP", FBProgramParameterType.STRING, "APPPARAMETER", Nothing), "") & vbCrLf

                strZugangsdatenProtokoll = strZugangsdatenProtokoll & "SSHHOSTPORT (Remote Port):" & StringNOTDBNull(FBGetProgrammParameter("SSHHOSTPORT", FBProgramParameterType.STRING, "APPPARAMETER", Nothing), "") & vbCrLf

                strZugangsdatenProtokoll = strZugangsdatenProtokoll & "SSHPORT:" & StringNOTDBNull(FBGetProgrammParameter("SSHPORT", FBProgramParameterType.STRING, "APPPARAMETER", Nothing), "") & vbCrLf
            End If

        End If
        ' All selected lines go out as one protocol entry with the same code 999 used throughout
        ' the license check.
        Protokoll.WriteEntry(strZugangsdatenProtokoll, 999)
    End Sub

End Module
