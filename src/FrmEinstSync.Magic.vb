' Builds a nested IF formula for the field named in LblFeldname from shop data read over MySQL
' (oxcountry, oxdeliveryset, oxpayments) and from the cursor-style datasets BPGlobalData_Lae and
' BPVersandarten. The formula is then written into TxtFeldzuweisung. One click handler asks the
' user to confirm, assembles the formula text in strBPAufrufLAND, and writes it to the text box
' only if the text is non-empty. Every path, including cancel and unsupported fields, ends at the
' Stopp label. There the error notice is shown if bError is set and the cursor is reset. Errors
' are logged through Protokoll.WriteEntry rather than raised.
Imports BpNT
Imports FirebirdSql.Data.FirebirdClient.FbException
Imports MySqlX.XDevAPI.Common

Partial Public Class FrmEinstSync
    Inherits Form

    ''' <summary>
    ''' Initial alle Zuweisungsfelder Standartaktionen zuweisen
    ''' </summary>
    Private Sub CmdMagic_Click(sender As Object, e As EventArgs) Handles CmdMagic.Click
        Dim strJahrService As String = ""
        Dim strAlterOrtsteil As String = ""
        Dim strHaupt As String = ""
        Dim strFelderFK As New List(Of String)
        Dim strFelderPK As New List(Of String)
        Dim strFelderGUID As New List(Of String)
        Dim strBPAufrufLAND As String = ""
        Dim j As Integer
        Dim intAnzKlammer As Integer
        Dim bHatArtikel As Boolean

        Dim strMSG As String = ""
        Dim bError As Boolean = False

        Dim strHauptSpracheID As String

        strHauptSpracheID = FBHashGetProgrammParameter("HAUPTSPRACHEID", FBProgramParameterType.STRING).ToString()

        ' Only the fields listed here are supported, compared case-insensitively. Any other field
        ' name jumps straight to Stopp, so the current assignment text stays unchanged.
        Select Case LblFeldname.Text.ToUpper()
            Case "AUSLKDEUKZ"
                strMSG = "Soll das Kennzeichen EU Ausland automatisch gesetzt werden?"
            Case "AUSLKDKZ"
                strMSG = "Soll das Kennzeichen, ob es ein Ausland ist automatisch gesetzt werden?"
            Case "USTKAT"
                strMSG = "Soll die Umsatzsteuerkategorie automatisch aus büro+ gesetzt werden?"
            Case "LAND", "LILAND", "RELAND"
                strMSG = "Soll die Länderliste automatisch aus büro+ aktualisiert werden?"
            Case "VSDART"
                strMSG = "Soll die Versandart in der Formel gefüllt werden? Die Zuweisung muss dann noch manuell erfolgen."
            Case "ZAHLBED"
                strMSG = "Soll die verwendete Zahlart als Zahlungsbedingung übernommen werden?"
            Case Else
                GoTo Stopp
        End Select

        ' The second button (No) is the default, so pressing Enter declines. Declining also skips
        ' to Stopp without touching TxtFeldzuweisung.
        If MessageBox.Show(strMSG, LblFeldname.Text & " - Automatisch setzen?", MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button2, CType(0, MessageBoxOptions), False) = DialogResult.No Then
            GoTo Stopp
        End If

        ' The wait cursor is set only after confirmation; the Stopp block restores the default
        ' cursor on every path.
        Cursor.Current = Cursors.WaitCursor

        Protokoll.WriteEntry("MagicButton wird ausgeführt: " & vbCrLf & strMSG, 999)

        ' Each case fills strBPAufrufLAND with formula text whose opening IFs are matched by a
        ' counted run of closing brackets. Most catch blocks clear the string and set bError, so a
        ' half-built formula is not written out at the end.
        Select Case LblFeldname.Text.ToUpper()
            Case "AUSLKDKZ"
                ' Collects the oxid of every shop country whose oxunnum3 is 276 and joins them
                ' with "or" against the billing country id.
                Dim strQuery As String = "Select oxid from oxcountry where oxunnum3=276;"
                Call MySQLFillDataset("europa", 330, "", strQuery, "")
                strBPAufrufLAND = "if("
                For Each r As DataRow In MySQLDataset.Tables("europa").Rows
                    strBPAufrufLAND &= "oxorder.oxorder_oxbillcountryid='" & r("oxid").ToString & "' or "
                Next
                ' With rows X and Y the text becomes "if(oxorder.oxorder_oxbillcountryid='X' or
                ' oxorder.oxorder_oxbillcountryid='Y',false,true)", after the trailing " or " (4
                ' characters) is cut. With no rows the text is still "if(", so it is cleared and
                ' nothing is written.
                If Not strBPAufrufLAND.EndsWith(" or ") Then
                    strBPAufrufLAND = ""
                Else
                    strBPAufrufLAND = Strings.Left(strBPAufrufLAND, strBPAufrufLAND.Length - 4)
                    strBPAufrufLAND &= ",false,true)"
                End If
                Protokoll.WriteEntry(strQuery, 10)
            Case "AUSLKDEUKZ"
                ' For order downloads, matches the delivery country against shop countries whose
                ' short description is EUROPA. Here a match yields true and anything else false,
                ' the reverse order of the AUSLKDKZ case.
                If EinstFormName = EinstFormluarAufrufName.VORGANGDOWNLOAD Then
                    'Sonderfall Europa bei ausgewähltem Shop und Vorgang
                    Dim strQuery As String = "Select oxid,oxshortdesc from oxcountry where upper(oxshortdesc)='EUROPA';"
                    Call MySQLFillDataset("europa", 330, "", strQuery, "")

                    strBPAufrufLAND = "if("
                    For Each r As DataRow In MySQLDataset.Tables("europa").Rows
                        strBPAufrufLAND &= "oxorder.oxorder_oxdelcountryid='" & r("oxid").ToString & "' or "
                    Next
                    If Not strBPAufrufLAND.EndsWith(" or ") Then
                        strBPAufrufLAND = ""
                    Else
                        strBPAufrufLAND = Strings.Left(strBPAufrufLAND, strBPAufrufLAND.Length - 4)
                        strBPAufrufLAND &= ",true,false)"
                    End If
                    Protokoll.WriteEntry(strQuery, 10)
                Else
                    BPGlobalData_Lae.First()
                    j = 0
                    ' The result has the shape if(LI code <> '', LI chain, RE chain). The delivery
                    ' country number decides when present; otherwise the billing number decides.
                    strBPAufrufLAND = "if (oxuser.oxcountry_OXUNNUM3_LI<>''," & vbCrLf
                    While Not BPGlobalData_Lae.Eof
                        ' A country counts only if it has an ISO code, its LandNr is not 276 and
                        ' its EuKz flag is true. Its LandNr text becomes the compared value.
                        If StringNOTDBNull(BPGlobalData_Lae.Fields("LandISOKennz").Text, "").Length > 0 And IntegerNotDBNull(BPGlobalData_Lae.Fields("LandNr").Value, 0) <> 276 AndAlso BooleanNotDBnull(BPGlobalData_Lae.Fields("EuKz").Value, False) = True Then
                            j += 1
                            strBPAufrufLAND &= "if(oxuser.oxcountry_OXUNNUM3_LI='" & BPGlobalData_Lae.Fields("LandNr").Text & "',True," & vbCrLf
                        End If
                        BPGlobalData_Lae.Next()
                    End While
                    ' j counts only the IFs actually appended, which keeps the brackets balanced.
                    ' For EU entries 40 and 56 the chain is "if(...LI='40',True,
                    ' if(...LI='56',True, False))".
                    strBPAufrufLAND &= "False" & vbCrLf
                    For a = 1 To j
                        strBPAufrufLAND &= ")"
                    Next
                    ' This comma separates the two branches of the outer if; the single extra ")"
                    ' after the billing chain closes it.
                    strBPAufrufLAND &= "," & vbCrLf
                    j = 0
                    Try
                        BPGlobalData_Lae.First()
                        While Not BPGlobalData_Lae.Eof
                            If StringNOTDBNull(BPGlobalData_Lae.Fields("LandISOKennz").Text, "").Length > 0 And IntegerNotDBNull(BPGlobalData_Lae.Fields("LandNr").Value, 0) <> 276 AndAlso BooleanNotDBnull(BPGlobalData_Lae.Fields("EuKz").Value, False) = True Then
                                j += 1
                                strBPAufrufLAND &= "if(oxuser.oxcountry_OXUNNUM3_RE='" & BPGlobalData_Lae.Fields("LandNr").Text & "',True," & vbCrLf
                            End If
                            BPGlobalData_Lae.Next()
                        End While
                        strBPAufrufLAND &= "False" & vbCrLf
                        For a = 1 To j
                            strBPAufrufLAND &= ")"
                        Next
                        strBPAufrufLAND &= ")"
                    Catch ex As Exception
                        ' A failure while building the billing chain discards the already built
                        ' delivery chain as well.
                        strBPAufrufLAND = ""
                        bError = True
                        Protokoll.WriteEntry(ex.Message, 999)
                    End Try
                    ' For this form the same formula must refer to oxorder. A plain text replace
                    ' renames every occurrence of "oxuser", including those inside the field
                    ' names.
                    If EinstFormName = EinstFormluarAufrufName.ADRESSEDOWNLOADOHNEKK Then
                        strBPAufrufLAND = strBPAufrufLAND.Replace("oxuser", "oxorder")
                    End If
                End If
            Case "LILAND"
                ' For every active shop country, the delivery country id maps to its oxunnum3. A
                ' missing oxunnum3 and the final fallback both give 276.
                Dim strQuery As String = "Select oxid,oxunnum3 from oxcountry where oxactive=1;"
                Call MySQLFillDataset("oxcountry", MySQLdataAdapter_OXCountry, "", strQuery, "")
                strBPAufrufLAND = ""
                For Each r As DataRow In MySQLDataset.Tables("oxcountry").Rows
                    strBPAufrufLAND &= "IF(oxorder.oxorder_OXDELCOUNTRYID='" & StringNOTDBNull(r("oxid"), "") & "'," & IntegerNotDBNull(r("oxunnum3"), 276).ToString() & "," & vbCrLf
                Next
                strBPAufrufLAND &= "276" & vbCrLf
                ' One IF was appended per row, so the row count is the number of closing brackets.
                ' For rows A(40) and B(null) the text is "IF(...='A',40, IF(...='B',276, 276))".
                Dim inta As Integer = MySQLDataset.Tables("oxcountry").Rows.Count
                For b = 1 To inta
                    strBPAufrufLAND &= ")"
                Next
            Case "RELAND"
                ' Same as LILAND, but keyed on the order's billing country id.
                Dim strQuery As String = "Select oxid,oxunnum3 from oxcountry where oxactive=1;"
                Call MySQLFillDataset("oxcountry", MySQLdataAdapter_OXCountry, "", strQuery, "")
                strBPAufrufLAND = ""
                For Each r As DataRow In MySQLDataset.Tables("oxcountry").Rows
                    strBPAufrufLAND &= "IF(oxorder.oxorder_OXBILLCOUNTRYID='" & StringNOTDBNull(r("oxid"), "") & "'," & IntegerNotDBNull(r("oxunnum3"), 276).ToString() & "," & vbCrLf
                Next
                strBPAufrufLAND &= "276" & vbCrLf
                Dim inta As Integer = MySQLDataset.Tables("oxcountry").Rows.Count
                For b = 1 To inta
                    strBPAufrufLAND &= ")"
                Next
            ' Assigns 1 to country 276, 2 to countries without EuKz, 3 to countries with EuKz, and
            ' 1 as the fallback. The delivery chain is built first and the billing chain after it.
            Case "USTKAT"
                If EinstFormName = EinstFormluarAufrufName.VORGANGDOWNLOAD Then
                    Try
                        j = 0
                        BPGlobalData_Lae.First()
                        While Not BPGlobalData_Lae.Eof
                            If StringNOTDBNull(BPGlobalData_Lae.Fields("LandISOKennz").Text, "").Length > 0 Then
                                ' The büro+ country number is looked up in oxcountry to get the
                                ' shop's oxid, since order rows store the shop country id.
                                Dim strQuery = "Select oxid from oxcountry where oxunnum3=" & IntegerNotDBNull(BPGlobalData_Lae.Fields("LandNr").Value, 0).ToString() & ";"
                                Dim strCountryOXID As String = MySQLGetStringVALUE(strQuery).Trim()
                                ' Countries with no matching shop country are skipped without
                                ' raising j, so no unmatched bracket is produced.
                                If strCountryOXID.Length > 0 Then
                                    ' The outer if header is added only once, on the first
                                    ' matching country.
                                    If strBPAufrufLAND = "" Then strBPAufrufLAND = "if (oxorder.oxorder_oxdelcountryid<>''," & vbCrLf
                                    j += 1
                                    If BPGlobalData_Lae.Fields("LandNr").Text = "276" Then
                                        strBPAufrufLAND &= "if(oxorder.oxorder_oxdelcountryid='" & strCountryOXID.ToString & "',1," & vbCrLf
                                    Else
                                        If Not BooleanNotDBnull(BPGlobalData_Lae.Fields("EuKz").Value, False) Then
                                            strBPAufrufLAND &= "if(oxorder.oxorder_oxdelcountryid='" & strCountryOXID.ToString & "',2," & vbCrLf
                                        Else
                                            strBPAufrufLAND &= "if(oxorder.oxorder_oxdelcountryid='" & strCountryOXID.ToString & "',3," & vbCrLf
                                        End If
                                    End If
                                End If
                            End If
                            BPGlobalData_Lae.Next()
                        End While
                        strBPAufrufLAND &= "1" & vbCrLf
                        For a = 1 To j
                            strBPAufrufLAND &= ")"
                        Next
                        ' The delivery chain is now complete; the billing chain below becomes the
                        ' else branch of the outer if.
                        strBPAufrufLAND &= "," & vbCrLf
                    Catch ex As Exception
                        strBPAufrufLAND = ""
                        bError = True
                        Protokoll.WriteEntry(ex.Message, 999)
                    End Try
                    j = 0
                    Try
                        BPGlobalData_Lae.First()
                        While Not BPGlobalData_Lae.Eof
                            If StringNOTDBNull(BPGlobalData_Lae.Fields("LandISOKennz").Text, "").Length > 0 Then
                                Dim strQuery = "Select oxid from oxcountry where oxunnum3=" & IntegerNotDBNull(BPGlobalData_Lae.Fields("LandNr").Value, 0).ToString() & ";"
                                Dim strCountryOXID As String = MySQLGetStringVALUE(strQuery).Trim()
                                If strCountryOXID.Length > 0 Then
                                    ' This header is added only when the delivery part is empty,
                                    ' for example after it was cleared by an error. In that case
                                    ' the billing chain stands as its own complete if.
                                    If strBPAufrufLAND = "" Then strBPAufrufLAND = "if (oxorder.oxorder_oxbillcountryid<>''," & vbCrLf
                                    j += 1
                                    If BPGlobalData_Lae.Fields("LandNr").Text = "276" Then
                                        strBPAufrufLAND &= "if(oxorder.oxorder_oxbillcountryid='" & strCountryOXID.ToString & "',1," & vbCrLf
                                    Else
                                        If Not BooleanNotDBnull(BPGlobalData_Lae.Fields("EuKz").Value, False) Then
                                            strBPAufrufLAND &= "if(oxorder.oxorder_oxbillcountryid='" & strCountryOXID.ToString & "',2," & vbCrLf
                                        Else
                                            strBPAufrufLAND &= "if(oxorder.oxorder_oxbillcountryid='" & strCountryOXID.ToString & "',3," & vbCrLf
                                        End If
                                    End If
                                End If
                            End If
                            BPGlobalData_Lae.Next()
                        End While
                        strBPAufrufLAND &= "1" & vbCrLf
                        For a = 1 To j
                            strBPAufrufLAND &= ")"
                        Next
                        ' This extra bracket closes the outer if opened by the first header.
                        strBPAufrufLAND &= ")"
                    Catch ex As Exception
                        ' Failing here clears the delivery part too, so no partial formula reaches
                        ' the text box.
                        strBPAufrufLAND = ""
                        bError = True
                        Protokoll.WriteEntry(ex.Message, 999)
                    End Try
                Else
                    ' For the other forms the büro+ LandNr is compared directly with the oxuser
                    ' number fields, without looking up a shop oxid. Country 276 is written as a
                    ' literal.
                    Try
                        BPGlobalData_Lae.First()
                        While Not BPGlobalData_Lae.Eof
                            If StringNOTDBNull(BPGlobalData_Lae.Fields("LandISOKennz").Text, "").Length > 0 Then
                                If strBPAufrufLAND = "" Then strBPAufrufLAND = "if (oxuser.oxcountry_OXUNNUM3_LI<>''," & vbCrLf
                                j += 1
                                If BPGlobalData_Lae.Fields("LandNr").Text = "276" Then
                                    strBPAufrufLAND &= "if(oxuser.oxcountry_OXUNNUM3_LI='276',1," & vbCrLf
                                Else
                                    If Not BooleanNotDBnull(BPGlobalData_Lae.Fields("EuKz").Value, False) Then
                                        strBPAufrufLAND &= "if(oxuser.oxcountry_OXUNNUM3_LI='" & BPGlobalData_Lae.Fields("LandNr").Text & "',2," & vbCrLf
                                    Else
                                        strBPAufrufLAND &= "if(oxuser.oxcountry_OXUNNUM3_LI='" & BPGlobalData_Lae.Fields("LandNr").Text & "',3," & vbCrLf
                                    End If
                                End If
                            End If
                            BPGlobalData_Lae.Next()
                        End While
                        strBPAufrufLAND &= "1" & vbCrLf
                        For a = 1 To j
                            strBPAufrufLAND &= ")"
                        Next
                        strBPAufrufLAND &= "," & vbCrLf
                    Catch ex As Exception
                        strBPAufrufLAND = ""
                        bError = True
                        Protokoll.WriteEntry(ex.Message, 999)
                    End Try
                    j = 0
                    Try
                        BPGlobalData_Lae.First()
                        While Not BPGlobalData_Lae.Eof
                            If StringNOTDBNull(BPGlobalData_Lae.Fields("LandISOKennz").Text, "").Length > 0 Then
                                If strBPAufrufLAND = "" Then strBPAufrufLAND = "if (oxuser.oxcountry_OXUNNUM3_RE<>''," & vbCrLf
                                j += 1
                                If BPGlobalData_Lae.Fields("LandNr").Text = "276" Then
                                    strBPAufrufLAND &= "if(oxuser.oxcountry_OXUNNUM3_RE='276',1," & vbCrLf
                                Else
                                    If Not BooleanNotDBnull(BPGlobalData_Lae.Fields("EuKz").Value, False) Then
                                        strBPAufrufLAND &= "if(oxuser.oxcountry_OXUNNUM3_RE='" & BPGlobalData_Lae.Fields("LandNr").Text & "',2," & vbCrLf
                                    Else
                                        strBPAufrufLAND &= "if(oxuser.oxcountry_OXUNNUM3_RE='" & BPGlobalData_Lae.Fields("LandNr").Text & "',3," & vbCrLf
                                    End If
                                End If
                            End If
                            BPGlobalData_Lae.Next()
                        End While
                        strBPAufrufLAND &= "1" & vbCrLf
                        For a = 1 To j
                            strBPAufrufLAND &= ")"
                        Next
                        strBPAufrufLAND &= ")"
                    Catch ex As Exception
                        strBPAufrufLAND = ""
                        bError = True
                        Protokoll.WriteEntry(ex.Message, 999)
                    End Try
                    ' The same oxuser-to-oxorder text replacement as in the AUSLKDEUKZ case.
                    If EinstFormName = EinstFormluarAufrufName.ADRESSEDOWNLOADOHNEKK Then
                        strBPAufrufLAND = strBPAufrufLAND.Replace("oxuser", "oxorder")
                    End If
                End If

            Case "VSDART"
                ' This does not produce a working formula. It writes a sample IF chain per shop
                ' delivery set, lists the shop and büro+ shipping methods, and adds instructions,
                ' all of which the user must edit by hand.
                Dim strQuery As String = "Select OXID,OXTITLE from oxdeliveryset;"
                Call MySQLFillDataset("oxdeliveryset", mySQLDataAdapter_OXDeliveryset, "", strQuery, "")
                strBPAufrufLAND = "Es muss eine IF Abfrage zusammengestellt werden ähnlich wie folgt:" & vbCrLf
                For Each r As DataRow In MySQLDataset.Tables("oxdeliveryset").Rows
                    strBPAufrufLAND &= "IF(oxorder.oxorder_OXDELTYPE='" & StringNOTDBNull(r("oxid"), "") & "', Versandart:bbbb ," & vbCrLf
                Next
                strBPAufrufLAND &= "Versandart:ffff" & vbCrLf
                ' Closing brackets again equal the number of IFs, one per delivery set row.
                Dim inta As Integer = MySQLDataset.Tables("oxdeliveryset").Rows.Count
                For b = 1 To inta
                    strBPAufrufLAND &= ")"
                Next
                strBPAufrufLAND &= vbCrLf
                strBPAufrufLAND &= "Also immer eine IF Abfrage mit einer Zielversandart, am Ende eine Standard-Versandart, die verwendet wird, wenn keine Versandart zugewiesen werden kann." & vbCrLf
                strBPAufrufLAND &= "Versandarten im Shop:" & vbCrLf
                For Each r As DataRow In MySQLDataset.Tables("oxdeliveryset").Rows
                    strBPAufrufLAND &= StringNOTDBNull(r("oxid"), "") & " - " & StringNOTDBNull(r("oxtitle"), "") & vbCrLf
                Next
                Try
                    strBPAufrufLAND &= vbCrLf & "Die möglichen Versandarten im büro+:" & vbCrLf
                    BPVersandarten.First()
                    While Not BPVersandarten.Eof
                        ' Spaces in büro+ shipping method names become underscores in the
                        ' "Versandart:" tokens shown to the user.
                        strBPAufrufLAND &= "Versandart:" & Replacestr(StringNOTDBNull(BPVersandarten.Fields("Bez").Text, ""), " ", "_") & vbCrLf
                        BPVersandarten.Next()
                    End While
                Catch ex As Exception
                    ' This catch keeps the text built so far, so the guidance is still written
                    ' even when the büro+ list fails.
                    bError = True
                    Protokoll.WriteEntry(ex.Message, 999)
                End Try
                strBPAufrufLAND &= vbCrLf
                strBPAufrufLAND &= "Der gesamte Hinweis-Zusatztext darf in der Feldformel natürlich nicht drin stehen und muss wieder entfernt werden - er dient nur als Hilfestellung. Die Funktion muss direkt mit ""IF"" abfangen und mit "")"" aufhören. Jede Klammer, die geöffnet wird muss auch geschlossen werden!"
            ' Maps each shop payment oxid to its description as a quoted literal, falling back to
            ' 'unbekannt'.
            Case "ZAHLBED"
                Dim strQuery As String = "Select oxid,oxdesc from oxpayments;"
                Call MySQLFillDataset("oxpayments", mySQLDataAdapter_OXPayments, "", strQuery, "")

                ' With no payment table or no rows the case stops early, leaving the current
                ' assignment unchanged.
                If IsNothing(MySQLDataset.Tables("oxpayments")) OrElse MySQLDataset.Tables("oxpayments").Rows.Count = 0 Then
                    GoTo Stopp
                End If

                strBPAufrufLAND = ""
                j = 0
                For Each r As DataRow In MySQLDataset.Tables("oxpayments").Rows
                    ' For payments P1 "Rechnung" and P2 "Vorkasse" the result is
                    ' "IF(...='P1','Rechnung', IF(...='P2','Vorkasse', 'unbekannt'))".
                    strBPAufrufLAND &= "IF(oxorder.oxorder_OXPAYMENTTYPE='" & r("oxid").ToString & "','" & r("oxdesc").ToString & "'," & vbCrLf
                    j += 1
                Next
                strBPAufrufLAND &= "'unbekannt'" & vbCrLf
                Try
                    For y = 1 To j
                        strBPAufrufLAND &= ")"
                    Next
                Catch ex As Exception
                    bError = True
                    Protokoll.WriteEntry(ex.Message, 999)
                End Try
                ' The text box is set here directly, and again by the general check after the
                ' Select with the same value.
                TxtFeldzuweisung.Text = strBPAufrufLAND
        End Select

        ' An empty result means nothing usable was built, for example after an error or with no
        ' matching rows, so the existing assignment text is kept.
        If strBPAufrufLAND.Length > 0 Then
            TxtFeldzuweisung.Text = strBPAufrufLAND
        End If

' Reached by normal completion and by every early exit: an unsupported field, a No answer, or no
' payments.
Stopp:

        ' One summary notice covers any error logged in the cases above; the details are only in
        ' Protokoll.
        If bError Then MessageBox.Show("Es gab Fehler beim MagicButton --> Protokoll anschauen!")

        Cursor.Current = Cursors.Default

    End Sub

End Class
