' Fills this form's fields through Pure_Formularfelder_Laden with "APPPARAMETER" when it opens and
' hands them to Pure_Formularfelder_Schreiben when it closes. In between, a button lets the user
' pick a .jpg whose path goes into txtSCOHINTERGRUNDBILD.
Imports PureComponents.EntrySet
Imports System.IO

''' <summary>
''' Allgemeine Einstellungen der Reorganisation
''' </summary>
Public Class FrmEinstReorgAllgemein    

    Private Sub FrmEinstReorgZeiten_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles MyBase.FormClosing
        Call Pure_Formularfelder_Schreiben(Me, "APPPARAMETER", Nothing, Nothing)
    End Sub

    Private Sub FrmEinstReorgZeiten_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Call Pure_Formularfelder_Laden(Me, "APPPARAMETER", Nothing, Nothing)
        mdlAllgemein.Protokoll.WriteEntry("Modul: Einstellungen->Reorg Allgemein wurde aufgerufen", 999)
    End Sub

    Private Sub CmdSCOHINTERGRUNDBILD_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdSCOHINTERGRUNDBILD.Click
        Dim ofd As New OpenFileDialog
        ofd.DefaultExt = "jpg"

        If IO.File.Exists(Me.txtSCOHINTERGRUNDBILD.Text) = True Then
            ofd.InitialDirectory = Path.GetDirectoryName(Me.txtSCOHINTERGRUNDBILD.Text)
        Else
            Try
                ' If the text is not an existing file, the dialog starts at the text up to and
                ' including its last backslash, so "D:\Bilder\fehlt.jpg" gives "D:\Bilder\". With
                ' no backslash, InStrRev returns 0 and Left gives an empty string.
                ofd.InitialDirectory = Microsoft.VisualBasic.Left(Me.txtSCOHINTERGRUNDBILD.Text, InStrRev(Me.txtSCOHINTERGRUNDBILD.Text, "\"))
            Catch ex As Exception
                ofd.InitialDirectory = "C:\"
            End Try
        End If

        ofd.Filter = "Bilder" & "|" & _
"*.jpg;"
        ofd.Multiselect = False
        If ofd.ShowDialog() = DialogResult.OK Then

            ' Only OK replaces the path. Cancel keeps the old text.
            Me.txtSCOHINTERGRUNDBILD.Text = ofd.FileName

        End If

    End Sub


End Class
