' Stand-in for PureComponents EntrySet (namespace PureComponents.EntrySet: Licensing, the shared
' enums and the Mark objects of the entry controls). This is not PureComponents: it keeps the names
' the program uses. The controls themselves are in EntrySetControls.vb and LightGrid.vb.
Namespace PureComponents.EntrySet

    ''' <summary>
    ''' The program sets the run-time key once at start. The stand-in has no licensing: the key is
    ''' kept and nothing checks it.
    ''' </summary>
    Public NotInheritable Class Licensing
        Public Shared RunTimeLicenseKey As String

        Private Sub New()
        End Sub
    End Class

    ''' <summary>Border of a label style (None draws none, every other value a single line).</summary>
    Public Enum BorderStyle
        None = 0
        [Single] = 1
        Flat = 2
        Full = 3
    End Enum

    Public Enum FillStyle
        Solid = 0
        Gradient = 1
    End Enum

    Public Class MarkStyle
        Public Property BackColor As Color
        Public Property ForeColor As Color
    End Class

    ''' <summary>Left/right mark of an entry control; only its style is set by the forms.</summary>
    Public Class Mark
        Public Property Style As MarkStyle = New MarkStyle()
    End Class

End Namespace
