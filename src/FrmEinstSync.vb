' Windows Forms dialog whose constructor builds its controls through InitializeComponent, and
' whose Dispose releases the designer's component container before the base form cleans up.
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Public Class FrmEinstSync
    Inherits System.Windows.Forms.Form

    Public Sub New()
        InitializeComponent()
    End Sub

    'Das Formular überschreibt den Löschvorgang, um die Komponentenliste zu bereinigen.
    <System.Diagnostics.DebuggerNonUserCode()>
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            ' This sits in Finally so the base form is disposed even when releasing the component
            ' container throws.
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Wird vom Windows Form-Designer benötigt.

    Dim HashSpaltenindex As Hashtable = New Hashtable
    Dim LupenFeldercheck As Boolean
    Dim ZelleGeklickt As Boolean
    Dim Strg_C_gedrückt As Boolean

End Class
