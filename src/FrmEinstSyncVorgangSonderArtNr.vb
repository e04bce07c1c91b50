''' <summary>
''' Lets the user edit List &amp; Label expressions for the special article number, quantity and
''' price fields, which are the controls named with the TXTSONDER prefix, and previews each result
''' against a sample order. Changing the order combo's text restarts a one-second timer. Its tick
''' loads that order with its billing and delivery country, payment type and user payment, then
''' registers the row as List &amp; Label variables. SetVorschau evaluates the field held in
''' AktuellesControl, which the focus handler updates, and colours lblVorschau green or pink. The
''' combo's LightGreen back colour marks that a sample order is loaded, and field values are loaded
''' from and saved to APPPARAMETER when the form is shown and closed.
''' </summary>
Public Class FrmEinstSyncVorgangSonderArtNr
    ''' <summary>
    ''' Edit box whose expression is previewed and opened in the expression dialog; set at load to
    ''' txtSonderArtNr1 and on each focus to the focused TXTSONDER field.
    ''' </summary>
    Dim AktuellesControl As System.Windows.Forms.Control

    Private Sub FrmEinstSyncVorgangSondernummern_FormClosing(sender As Object, e As Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        ' Saves the form's fields to APPPARAMETER, the counterpart of the load at the end of the
        ' Shown handler.
        Pure_Formularfelder_Schreiben(Me, "APPPARAMETER", Nothing, Nothing)
    End Sub

    ' SQL - Anweisungen
    Private Sub FrmEinstSyncVorgangSondernummern_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Dim SQL As String = ""
        Dim lName As String = ""

        Me.ComboOXVorschauDemoOrderNr.Items.Clear()

        ' Only ten orders are offered here; other orders can be appended through the search button
        ' by order number.
        SQL = "select oxorder.oxid, oxorder.oxbilllname,oxorder.oxbillfname,oxorder.oxbillcity,oxorder.oxorderdate from oxorder limit 10;"
        MySQLFillDataset("oxorderlimit", 360, "", SQL, "")

        ' Each entry reads "oxid - first last - date"; the timer handler later takes the part
        ' before the first " - " as the order id.
        For Each dRow As DataRow In MySQLDataset.Tables("oxorderlimit").Rows
            lName = dRow.Item("oxid").ToString + " - " + dRow.Item("oxbillfname").ToString + " " + dRow.Item("oxbilllname").ToString + " - " + dRow.Item("oxorderdate").ToString
            Me.ComboOXVorschauDemoOrderNr.Items.Add(lName)
        Next

        ' Wiring goes by name prefix: every control whose name starts with TXTSONDER gets the
        ' focus, key and text-change handlers, so a new field only has to follow the naming.
        For Each ctl In AllControls(Me)
            If ctl.Name.ToUpper.StartsWith("TXTSONDER") = True Then
                AddHandler ctl.GotFocus, AddressOf SonderGotFocus
                AddHandler ctl.KeyDown, AddressOf SonderKeyDown
                AddHandler ctl.TextChanged, AddressOf SonderTextChanged
            End If

            ' Preselecting the first article number field gives SetVorschau and the expression
            ' dialog a target before any field has had focus.
            If ctl.Name.ToUpper = "TXTSONDERARTNR1" Then AktuellesControl = ctl
        Next

        ' The preview stays empty unless the combo is already marked LightGreen, i.e. a sample
        ' order has been loaded.
        If ComboOXVorschauDemoOrderNr.BackColor <> Color.LightGreen Then
            lblVorschau.Text = ""
        Else
            If Me.txtSonderArtNr1.Text <> "" Then
                Try
                    lblVorschau.Text = Replacestr(LL19.LL.EvaluateExpression((DirectCast(sender, PureComponents.EntrySet.Controls.EditBox)).Text), "¶", vbCrLf)
                Catch ex As Exception

                End Try
            Else
                lblVorschau.Text = ""
            End If
        End If
        Me.txtSonderArtNr1.Focus()
    End Sub

    ' Vorschau
    Sub SetVorschau()
        Dim vMerker As PureComponents.EntrySet.Controls.EditBox
        Dim Vorgangfeldname As String
        Dim Vorschautext As String = ""

        ' Without a current field there is nothing to preview.
        If IsNothing(AktuellesControl) Then Exit Sub
        Vorgangfeldname = Mid(DirectCast(AktuellesControl, PureComponents.EntrySet.Controls.EditBox).Name, 4).ToLower
        vMerker = AktuellesControl
        Vorschautext = vMerker.Text
        ' Without a loaded sample order the variables are not registered, so instead of
        ' evaluating, the preview is only coloured pink.
        If ComboOXVorschauDemoOrderNr.BackColor <> Color.LightGreen Then
            lblVorschau.Style.BackColor = Color.Pink
            Exit Sub
        End If

        ' Alle verwendeten bereitstellen
        Try
            ' Failures here are only logged so that the evaluation below still runs.
            LL19.LL_Get_UsedIdentifierslist(Vorschautext)
        Catch ex As Exception
            Protokoll.WriteErrorEntry("VorgangSonderArtNr: SetVorschau: " & ex.Message)
        End Try

        ' Testausdruck
        If Vorschautext.Trim = "" Then
            ' A blank expression counts as valid: the preview turns green and its text is left as
            ' it was.
            lblVorschau.Style.BackColor = Color.LightGreen
            Exit Sub
        End If
        Try
            ' Pilcrow characters in the result become line breaks; any exception leaves the old
            ' text and colours the preview pink.
            lblVorschau.Text = Replacestr(LL19.LL.EvaluateExpression(Vorschautext), "¶", vbCrLf)
            lblVorschau.Style.BackColor = Color.LightGreen
        Catch ex As Exception
            lblVorschau.Style.BackColor = Color.Pink
        End Try

    End Sub

    Private Sub SonderTextChanged(sender As Object, e As EventArgs)
        ' Each text change in a TXTSONDER field re-evaluates at once, while changes to the order
        ' combo are delayed by the timer.
        SetVorschau()
    End Sub

    Private Sub SonderGotFocus(sender As Object, e As EventArgs)
        ' All TXTSONDER fields are reset to white and only the focused one is highlighted, so
        ' exactly one field is marked as the target of preview and dialog.
        If DirectCast(sender, PureComponents.EntrySet.Controls.EditBox).Name.ToUpper.StartsWith("TXTSONDER") = True Then
            For Each ctl In AllControls(Me)
                If ctl.Name.ToUpper.StartsWith("TXTSONDER") = True Then
                    DirectCast(ctl, PureComponents.EntrySet.Controls.EditBox).Style.BackColor = Color.White
                End If
            Next
            DirectCast(sender, PureComponents.EntrySet.Controls.EditBox).Style.BackColor = Color.LightGreen

            AktuellesControl = sender

            ' Unlike SetVorschau, an evaluation error here blanks the preview text and leaves its
            ' colour unchanged.
            If DirectCast(sender, PureComponents.EntrySet.Controls.EditBox).Text <> "" Then
                Try
                    lblVorschau.Text = Replacestr(LL19.LL.EvaluateExpression((DirectCast(sender, PureComponents.EntrySet.Controls.EditBox)).Text), "¶", vbCrLf)
                Catch ex As Exception
                    lblVorschau.Text = ""
                End Try
            Else
                lblVorschau.Text = ""
            End If
        End If
    End Sub

    Private Sub FrmEinstSyncVorgangSondernummern_Shown(sender As Object, e As EventArgs) Handles Me.Shown
        Dim OXVorschauDemoOrderNr As String

        ' The stored order id is set before the field values are loaded; the resulting text change
        ' starts the timer that loads the order.
        OXVorschauDemoOrderNr = StringNOTDBNull(FBGetProgrammParameter("OXVORSCHAUDEMOORDERNR", FBProgramParameterType.STRING, "APPPARAMETER", Nothing), "").Trim

        Try
            If OXVorschauDemoOrderNr <> "" Then
                ' Without a stored id the first listed order is chosen; the Try absorbs the error
                ' when the list is empty.
                Me.ComboOXVorschauDemoOrderNr.Text = OXVorschauDemoOrderNr
            Else
                ComboOXVorschauDemoOrderNr.SelectedIndex = 0
            End If
        Catch ex As Exception

        End Try

        Call Pure_Formularfelder_Laden(Me, "APPPARAMETER", Nothing, Nothing)
    End Sub

    Private Sub ComboOXVorschauDemoOrderNr_TextChanged(sender As Object, e As EventArgs) Handles ComboOXVorschauDemoOrderNr.TextChanged
        ' Restarting the timer on each change means the order is queried only once the text has
        ' stayed unchanged for 1000 ms.
        Timer_VorschauDemoNr.Stop()
        Timer_VorschauDemoNr.Interval = 1000
        Timer_VorschauDemoNr.Start()
    End Sub

    Private Sub SonderKeyDown(ByVal sender As Object, ByVal e As KeyEventArgs)
        ' Ctrl+A selects all; F2 copies the text into FrmFeldlupe and writes it back only when
        ' that dialog returns OK.
        If e.Control And e.KeyCode = Keys.A Then
            DirectCast(sender, PureComponents.EntrySet.Controls.EditBox).SelectAll()
        End If
        If e.KeyCode = Keys.F2 Then
            ' Checking the type by its full name lets the same handler serve plain TextBox
            ' controls.
            If sender.GetType.ToString = "PureComponents.EntrySet.Controls.EditBox" Then
                FrmFeldlupe.txtFeld.Text = DirectCast(sender, PureComponents.EntrySet.Controls.EditBox).Text
            Else
                FrmFeldlupe.txtFeld.Text = DirectCast(sender, System.Windows.Forms.TextBox).Text
            End If
            If FrmFeldlupe.ShowDialog = Windows.Forms.DialogResult.OK Then
                If sender.GetType.ToString = "PureComponents.EntrySet.Controls.EditBox" Then
                    DirectCast(sender, PureComponents.EntrySet.Controls.EditBox).Text = FrmFeldlupe.txtFeld.Text
                Else
                    DirectCast(sender, System.Windows.Forms.TextBox).Text = FrmFeldlupe.txtFeld.Text
                End If
            End If
            ' With the default form instance disposed, the next F2 works on a fresh FrmFeldlupe.
            FrmFeldlupe.Dispose()
        End If
    End Sub

    Private Sub CmdLL_FX_Click(sender As Object, e As EventArgs) Handles cmdLL_FX.Click
        Dim bFinished As Boolean = False
        Dim vVorschautext As String = ""
        Dim vVorschaufeldname As String = ""
        Dim vFeldtyp As combit.ListLabel19.LlFieldType

        ' The field type handed to the editor differs between article number fields and quantity
        ' or price fields.
        If DirectCast(AktuellesControl, PureComponents.EntrySet.Controls.EditBox).Name.ToUpper.StartsWith("TXTSONDERARTNR") Then
            vFeldtyp = CType(&H10000000, combit.ListLabel19.LlFieldType) ' für schnellen Zugriff
        Else
            vFeldtyp = CType(&H8000000, combit.ListLabel19.LlFieldType) ' sonst normal
        End If

        LL19.LL.Core.LlSetOption(combit.ListLabel19.LlOption.HelpAvailable, 0)
        LL19.LL.Core.LlSetOption(combit.ListLabel19.LlOption.SortVariables, 0)

        vVorschautext = DirectCast(AktuellesControl, PureComponents.EntrySet.Controls.EditBox).Text
        vVorschaufeldname = ""
        ' The dialog title is built from the name prefix and the control name's last character,
        ' e.g. txtSonderArtPreis3 gives "Preis 3".
        If DirectCast(AktuellesControl, PureComponents.EntrySet.Controls.EditBox).Name.ToUpper.StartsWith("TXTSONDERARTNR") Then vVorschaufeldname = "Sonderartikelnummer " & Strings.Right(DirectCast(AktuellesControl, PureComponents.EntrySet.Controls.EditBox).Name, 1)
        If DirectCast(AktuellesControl, PureComponents.EntrySet.Controls.EditBox).Name.ToUpper.StartsWith("TXTSONDERARTMENGE") And vVorschaufeldname = "" Then vVorschaufeldname = "Menge " & Strings.Right(DirectCast(AktuellesControl, PureComponents.EntrySet.Controls.EditBox).Name, 1)
        If DirectCast(AktuellesControl, PureComponents.EntrySet.Controls.EditBox).Name.ToUpper.StartsWith("TXTSONDERARTPREIS") And vVorschaufeldname = "" Then vVorschaufeldname = "Preis " & Strings.Right(DirectCast(AktuellesControl, PureComponents.EntrySet.Controls.EditBox).Name, 1)

        ' Fields are cleared so the editor offers only the variables registered from the loaded
        ' order row.
        LL19.LL.Fields.Clear()
        bFinished = False
        Try
            ' LlDlgEditLine returns the edited text in vVorschautext, which is written back to the
            ' field before the preview is refreshed.
            LL19.LL.Core.LlDlgEditLine(Me.Handle, vVorschautext, vFeldtyp, vVorschaufeldname, bFinished)
            DirectCast(AktuellesControl, PureComponents.EntrySet.Controls.EditBox).Text = vVorschautext
            SetVorschau()
        Catch ex As Exception
            Meldung = ex.Message
            Protokoll.WriteErrorEntry("CmdLL_FX_Click:" & Meldung)
            MessageBox.Show(Meldung)
        End Try
    End Sub

    Private Sub Timer_VorschauDemoNr_Tick(sender As Object, e As EventArgs) Handles Timer_VorschauDemoNr.Tick
        ' Stopping first makes one pause in typing lead to exactly one query.
        Timer_VorschauDemoNr.Stop()
        ComboOXVorschauDemoNr_Textchange()
    End Sub

    Sub ComboOXVorschauDemoNr_Textchange()
        Dim SQL As String = ""
        Dim OrderID As String = ""
        Dim RC As Integer = 0

        ' The column lists of the three tables are read again on each load so the SELECT below
        ' follows the current table layout.
        OXorderFeldnamenListe.Clear()
        OXorderFeldnamenListe = MySQLGetFieldnames("oxorder", False, False)

        OXCountryFeldnamenListe.Clear()
        OXCountryFeldnamenListe = MySQLGetFieldnames("oxcountry", False, False)

        OXpaymentsFeldnamenListe.Clear()
        OXpaymentsFeldnamenListe = MySQLGetFieldnames("oxpayments", False, False)

        ' OrderID ermitteln
        OrderID = ComboOXVorschauDemoOrderNr.Text

        ' An id taken from a combo entry is cut at the first " - ", e.g. "X1 - first last - date"
        ' yields "X1"; a typed id without a separator is used as is.
        If InStr(OrderID, " - ") > 0 Then
            OrderID = Strings.Left(OrderID, InStr(OrderID, " - ") - 1).Trim
        Else
            ' nichts 
        End If

        OrderID = Trim(OrderID)

        If OrderID <> "" Then
            SQL = "Select " & vbCrLf

            ' 1. Die benötigten Daten der Bestellung sammeln
            ' ===========================================
            ' Die Hauptdaten des Auftrags sammeln 
            For Each FeldName As String In OXorderFeldnamenListe
                ' Each column gets a table-prefixed alias, and the twice-joined oxcountry columns
                ' also get _RE (billing) or _LI (delivery); these aliases become the variable
                ' names, e.g. oxorder_oxid.
                SQL = SQL & " `oxorder`.`" & FeldName & "` as oxorder_" & FeldName & "," & vbCrLf
            Next
            For Each FeldName As String In OXCountryFeldnamenListe
                SQL = SQL & " `oxcountry_RE`.`" & FeldName & "` as oxcountry_" & FeldName & "_RE," & vbCrLf
            Next
            For Each FeldName As String In OXCountryFeldnamenListe
                SQL = SQL & " `oxcountry_LI`.`" & FeldName & "` as oxcountry_" & FeldName & "_LI," & vbCrLf
            Next
            For Each FeldName As String In OXpaymentsFeldnamenListe
                SQL = SQL & " `oxpayments`.`" & FeldName & "` as oxpayments_" & FeldName & "," & vbCrLf
            Next

            ' The MAX makes this an aggregate; oxuserpayments is joined by the order's OXPAYMENTID.
            ' The GROUP BY gives one row per order, and no row when no order matches.
            SQL = SQL & " MAX(CONVERT(DECODE(`oxuserpayments`.`OXVALUE`, 'YOUR_PAYMENT_DECODE_KEY') using utf8)) AS `PAYMENTVALUE_RE`" & vbCrLf


            SQL = SQL & " FROM"
            SQL = SQL & " `oxorder`" & vbCrLf
            SQL = SQL & " LEFT OUTER JOIN `oxcountry` `oxcountry_RE` ON (`oxorder`.`oxbillcountryid` = `oxcountry_RE`.`OXID`)" & vbCrLf
            SQL = SQL & " LEFT OUTER JOIN `oxcountry` `oxcountry_LI` ON (`oxorder`.`OXDELCOUNTRYID` = `oxcountry_LI`.`OXID`)" & vbCrLf
            SQL = SQL & " LEFT OUTER JOIN `oxpayments` ON (`oxorder`.`OXPAYMENTTYPE` = `oxpayments`.`oxid`)" & vbCrLf
            SQL = SQL & " LEFT OUTER JOIN `oxuserpayments` ON (`oxorder`.`OXPAYMENTID` = `oxuserpayments`.`OXID`)" & vbCrLf

            SQL = SQL & " Where "
            ' The id is escaped before it is placed inside the quoted literal.
            SQL = SQL & " oxorder.oxid='" & MySql.Data.MySqlClient.MySqlHelper.EscapeString(OrderID) & "' GROUP BY `oxorder`.`OXID`;"

            ' Debug Info ausgeben
            If IsIde() = True Then Protokoll.WriteEntry(SQL, 999)
            ' The result goes into the oxorder table of the shared dataset through
            ' MySQLDataAdapter_OXOrder.
            MySQLFillDataset("oxorder", MySQLDataAdapter_OXOrder, "", SQL, "")
            Try
                ' A missing table throws here; the error is logged with the SQL and the preview
                ' and combo are left as they were.
                RC = MySQLDataset.Tables("oxorder").Rows.Count
            Catch ex As Exception
                Protokoll.WriteErrorEntry("Ein Fehler ist aufgetreten die Bestellung zu finden: " & ex.Message & vbCrLf & SQL)
                Exit Sub
            End Try

            If (RC >= 1) Then
                ' The oxorder_oxid alias from the first row confirms the hit; a null value counts
                ' as not found.
                OrderID = StringNOTDBNull(MySQLDataset.Tables("oxorder").Rows(0)("oxorder_oxid"), "")
            Else
                OrderID = ""
            End If

            If MySQLDataset.Tables("oxorder").Rows.Count = 0 Or OrderID = "" Then
                ' A failed lookup marks both combo and preview pink, which also makes SetVorschau
                ' skip evaluation until a valid order loads.
                lblVorschau.Text = "<DIE DEMO ORDER KANN NICHT GEFUNDEN WERDEN - BITTE GÜLTIGE ORDERNR EINTRAGEN>"
                ComboOXVorschauDemoOrderNr.BackColor = Color.LightPink
                lblVorschau.Style.BackColor = Color.LightPink
                Exit Sub
            Else
                lblVorschau.Text = ""
                ComboOXVorschauDemoOrderNr.BackColor = Color.LightGreen
                ' The variables are replaced by the single order row, then the current field is
                ' evaluated against them.
                LL19.LL.Variables.Clear()
                LL19.LL.Variables.AddFromDataRow(MySQLDataset.Tables("oxorder").Rows(0))
                SetVorschau()
            End If

        Else
        End If
    End Sub

    Private Sub CmdSearchID_Click(sender As Object, e As EventArgs) Handles CmdSearchID.Click
        Dim InputOrderNumber As String = ""
        Dim SQLSearch As String
        Dim ComboDatarow As String

        ' InputBox returns an empty string on cancel, so cancelling does nothing.
        InputOrderNumber = InputBox("Um die passende ID eines Vorgangs zu erhalten geben Sie hier die bekannte ORDERNUMBER / Bestellnummer ein.", "Ordernumber -> ID = ?")

        If InputOrderNumber <> "" Then
            InputOrderNumber = Trim(InputOrderNumber)

            SQLSearch = "select oxorder.oxid, oxorder.oxbilllname,oxorder.oxbillfname,oxorder.oxbillcity,oxorder.oxorderdate from oxorder "
            SQLSearch = SQLSearch & " WHERE"
            SQLSearch = SQLSearch & " `oxorder`.`OXORDERNR` = '" & MySql.Data.MySqlClient.MySqlHelper.EscapeString(InputOrderNumber) & "';"

            ' The search reuses the oxorderlimit table, and its hits are appended to the combo
            ' without removing earlier entries; picking one starts the usual timed load.
            MySQLFillDataset("oxorderlimit", 360, "", SQLSearch, "")
            If IsNothing(MySQLDataset.Tables("oxorderlimit")) Then
                MessageBox.Show("Ordernumber kann nicht gefunden werden.")
                Exit Sub
            End If
            If MySQLDataset.Tables("oxorderlimit").Rows.Count = 0 Then
                MessageBox.Show("Ordernumber kann nicht gefunden werden.")
                Exit Sub
            Else
                For Each dRow As DataRow In MySQLDataset.Tables("oxorderlimit").Rows
                    ComboDatarow = dRow.Item("oxid").ToString + " - " + dRow.Item("oxbillfname").ToString + " " + dRow.Item("oxbilllname").ToString + " - " + dRow.Item("oxorderdate").ToString
                    Me.ComboOXVorschauDemoOrderNr.Items.Add(ComboDatarow)
                Next
            End If

        End If

    End Sub
End Class
