' Shows or hides the helper buttons for the field named in LblFeldname. CMDRelationCheck first
' hides both buttons and closes a visible FrmRelationen, then matches the upper-cased field name.
' One group of names shows CmdRelations with a caption naming the kind of values offered, and a
' second list shows CmdMagic. A name in neither list leaves both buttons hidden.
Partial Public Class FrmEinstSync
    Inherits System.Windows.Forms.Form

#Region "Code-Relationen"

    ''' <summary>
    ''' Check, ob zum aktuellen Feldnamen ein Code vorhanden ist
    ''' </summary>
    Public Sub CMDRelationCheck()

        'Ausgangslage
        CmdRelations.Visible = False
        CmdMagic.Visible = False

        'FrmRelationen wird beim "Wechsel" aktiv, ausblenden
        If FrmRelationen.Visible Then FrmRelationen.Hide()

        ' Upper-casing makes the match ignore case, so "land" matches "LAND".
        Dim Feldname As String = LblFeldname.Text.ToUpper
        Select Case Feldname
            Case "AUSLKDEUKZ", "USTKAT", "LAND", "LILAND", "RELAND"
                CmdRelations.Text = "mögliche Länder"
                CmdRelations.Visible = True
            Case "ART", "GSPINFO", "GSPKZ", "ZAHLART", "ZAHLBED"
                CmdRelations.Text = "mögliche Zahlarten"
                CmdRelations.Visible = True
            Case "VSDART"
                CmdRelations.Text = "mögliche Versandart-IDs"
                CmdRelations.Visible = True
            ' STSCHL gets the same caption as the country group above but has its own case.
            Case "STSCHL"
                CmdRelations.Text = "mögliche Länder"
                CmdRelations.Visible = True
            Case "OXCOUNTRYID"
                CmdRelations.Text = "mögliche OXID Länder-IDs"
                CmdRelations.Visible = True
            Case "OXSTATEID"
                CmdRelations.Text = "mögliche OXID State-IDs"
                CmdRelations.Visible = True
        End Select

        Select Case LblFeldname.Text.ToUpper
            ' This list only partly overlaps the first one: AUSLKDKZ shows CmdMagic but not
            ' CmdRelations, while LAND shows both.
            Case "VSDART", "ZAHLBED", "AUSLKDKZ", "USTKAT", "AUSLKDEUKZ", "LAND"
                CmdMagic.Visible = True
            Case Else
                CmdMagic.Visible = False
        End Select

    End Sub

#End Region


End Class
