' Builds the live preview for one field assignment on the sync settings form and records which
' identifiers the expression uses. It stops early if the preview number is marked invalid or no
' target field is selected. Otherwise it logs the load, looks up the field type, calls
' FelderEinlesen and writes UsedIdentifiers into the Feldzuweisungen row for LblID. It then puts
' the result of LL.EvaluateExpression into LblVorschau and checks that result against the
' permitted values and the mandatory-field flag. Finally it colours the preview and can convert it
' to HTML.
Partial Public Class FrmEinstSync
    Inherits System.Windows.Forms.Form

    Private Structure Feldzuweisung_Struct
        Public Feldname As String
        Public Feldbeschreibung As String
        Public Vorgabe As String
        Public Vorgabebez As String
    End Structure

    Public Sub Feldzuweisung_Textchange()
        CMDRelationCheck()
        LblPlausibilitätsprüfung.Visible = False
        Dim strSQL As String
        Dim strProperty As String = ""

        ' LightPink on the combo box is the marker for an unknown preview number, so the method
        ' leaves before any database write.
        If ComboVorschauDemoNr.BackColor = Color.LightPink Then
            LblVorschau.Text = "<DIE VORSCHAUNUMMER KANN NICHT GEFUNDEN WERDEN - BITTE GÜLTIGE NUMMER EINTRAGEN>"
            LblVorschau.BackColor = Color.LightPink
            CmdLL_FX.Enabled = False
            Exit Sub

        End If

        ' "ID" is the label's placeholder text. Without a real ID the UPDATE statements below
        ' would have no row key.
        If LblID.Text = "" Or LblID.Text = "ID" Then

            LblVorschau.Text = "<KEIN ZIELFELD AUSGEWÄHLT>"
            LblVorschau.BackColor = Color.LightPink
            CmdLL_FX.Enabled = False
            Exit Sub
        End If

        Dim strFX As String
        Dim ZielFeld As String
        strFX = TxtFeldzuweisung.Text
        ZielFeld = LblFeldname.Text

        strProperty = "Daten für " & ComboVorschauDemoNr.Text & " werden eingelesen."
        Protokoll.WriteEntryProcedure(strProperty, 999)
        CmdLL_FX.Enabled = True
        TxtFeldzuweisung.BackColor = Color.LightGreen
        LblVorschau.BackColor = Color.White

        Try
            ' A field type that cannot be determined is only logged, and the preview still runs.
            Call LL_GET_Feldtyp(LblFeldTyp.Text.ToUpper)

        Catch ex As Exception
            strProperty = "'" & LblFeldTyp.Text & "' - Feldtyp kann nicht bestimmt werden: " & ex.Message
            Protokoll.WriteErrorEntry(strProperty)
        End Try
        Call FelderEinlesen()

        Dim HatValues As Boolean
        ' HatValues is True only when LL.Fields holds at least one entry. It is passed to
        ' EvaluateExpression.
        If LL.Fields.Count > 0 Then HatValues = True Else HatValues = False

        If strFX = "" Then
            LblVorschau.Text = ""

            Try
                ' An empty expression clears the stored identifiers. Any database error here is
                ' swallowed.
                strSQL = "Update Feldzuweisungen set UsedIdentifiers='' where ID=" & LblID.Text & ";"
                FBExecuteSQLNonQuery(strSQL, Nothing, "")
            Catch exCatch As Exception
            End Try

        Else
            'Wenn Feldzuweisungen gefunden wurden
            Try
                ' Doubling single quotes keeps the identifier list inside the SQL string literal.
                ' In the next line each ¶ becomes a line break, so "A¶B" shows as two lines.
                strSQL = "Update Feldzuweisungen set UsedIdentifiers='" & Replace(LL_Get_UsedIdentifierslist(strFX), "'", "''") & "' where ID=" & LblID.Text & ";"
                FBExecuteSQLNonQuery(strSQL, Nothing, "")
                LblVorschau.Text = Replacestr(LL.EvaluateExpression(strFX, HatValues), "¶", vbCrLf)
                'Plausibilitätscheck
                If LblPossibleValues.Text.Trim <> "" Then
                    'Hier möglichen Input abgleichen
                    Dim _possiblevalues() As String = Split(LblPossibleValues.Text.ToUpper, ",")
                    ' Both sides are upper-cased, so with permitted values "JA,NEIN" a preview of
                    ' "ja" is accepted. Entries are not trimmed after splitting.
                    If Array.IndexOf(_possiblevalues, LblVorschau.Text.ToUpper) >= 0 Then
                        LblPlausibilitätsprüfung.Visible = False
                    Else
                        LblPlausibilitätsprüfung.Text = "Der Vorschauwert ist ungültig." & vbCrLf & "Die möglichen Werte wären: " & vbCrLf & LblPossibleValues.Text
                        ' Places the warning 50 pixels above the bottom edge of DGVFelder, aligned
                        ' with the expression box.
                        LblPlausibilitätsprüfung.Top = DGVFelder.Location.Y + DGVFelder.Height - 50
                        LblPlausibilitätsprüfung.Left = TxtFeldzuweisung.Left
                        LblPlausibilitätsprüfung.Visible = True
                        LblVorschau.BackColor = Color.LightPink
                    End If

                Else
                    LblPlausibilitätsprüfung.Visible = False
                End If
            Catch ex As Exception
                strProperty = "FEHLER:" & ex.Message
                LblVorschau.Text = strProperty
                Protokoll.WriteErrorEntry("Feldzuweisung_Textchange:" & strProperty)
            End Try
        End If

        ' The message starts with "FEHLER", so the branch below colours it pink and skips the HTML
        ' conversion.
        If Feldzuweisung_Ist_Pflichtfeld = True And LblVorschau.Text.Trim = "" Then
            LblVorschau.Text = "FEHLER: Pflichtfeld nicht gefüllt"
        End If

        ' An OXID target with CRYPTOID as its expression always shows green and is never converted
        ' to HTML.
        If LblFeldname.Text.ToUpper = "OXID" And TxtFeldzuweisung.Text.ToUpper = "CRYPTOID" Then
            LblVorschau.BackColor = Color.LightGreen
            Exit Sub

        ElseIf LblVorschau.Text.StartsWith("FEHLER") Then
            LblVorschau.BackColor = Color.LightPink
            Exit Sub

        ElseIf LblPlausibilitätsprüfung.Visible = False Then

            ' A failed plausibility check keeps the pink colour, but the HTML conversion below
            ' still runs.
            LblVorschau.BackColor = Color.LightGreen
        End If

        ' The font checkbox is passed to ConvertRTF2HTML as the string "TRUE" or "FALSE", not as a
        ' Boolean.
        If ChkHTML.Checked = True Then
            If ChkHTML_Schriftart.Checked = True Then
                'RTF2HTML (jetzt aber bitte nur mit einer chat. RTF Zeichenkette füttern!
                LblVorschau.Text = ConvertRTF2HTML(LblVorschau.Text, "TRUE")
            Else
                LblVorschau.Text = ConvertRTF2HTML(LblVorschau.Text, "FALSE")
            End If
        End If

    End Sub

End Class
