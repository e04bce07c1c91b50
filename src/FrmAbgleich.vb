' Half of a partial Windows Forms class that declares the form's status bar labels, its two cancel
' buttons for download and upload, and the timing state. It also releases the designer component
' container when the form is disposed, and the constructor builds the controls before anything
' else runs.
Imports ShopConnectOXID.RunOnLocalPC
Imports PureComponents.EntrySet
Imports ShopConnectOXID.FTP_Funktionen

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Public Class FrmAbgleich
    Inherits System.Windows.Forms.Form

    'Das Formular überschreibt den Löschvorgang, um die Komponentenliste zu bereinigen.
    <System.Diagnostics.DebuggerNonUserCode()>
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' The Finally block makes the base class disposal run even if disposing the components
        ' throws.
        Try
            ' The container can be Nothing, so it is only disposed when it exists and on an
            ' explicit dispose.
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Wird vom Windows Form-Designer benötigt.
    Private components As System.ComponentModel.IContainer

    Friend WithEvents StatusLeiste As Windows.Forms.StatusStrip
    Friend WithEvents Statusleiste_Uhrzeit As Windows.Forms.ToolStripStatusLabel
    Friend WithEvents Statusleiste_Webshoplink As Windows.Forms.ToolStripStatusLabel
    Friend WithEvents Statusleiste_Trenner1 As Windows.Forms.ToolStripStatusLabel
    Friend WithEvents Statusleiste_Trenner2 As Windows.Forms.ToolStripStatusLabel
    Friend WithEvents Statusleiste_Programmversion As Windows.Forms.ToolStripStatusLabel
    Friend WithEvents CmdDownloadAbbruch As Windows.Forms.Button
    Friend WithEvents CmdUploadAbbruch As Windows.Forms.Button

    ''' <summary>
    ''' ReadOnly fixes the reference, so the form keeps one Stopwatch instance for its whole
    ''' lifetime.
    ''' </summary>
    Private ReadOnly StopUhr As New Stopwatch
    ''' <summary>
    ''' Each DateTime stays at its default value until code assigns it.
    ''' </summary>
    Private AbgleichUhrzeitDownload As DateTime
    Private AbgleichUhrzeitUpload As DateTime

    Public Sub New()
        InitializeComponent()
    End Sub

End Class
