' Stand-in for the style objects of PureComponents EntrySet (namespace
' PureComponents.EntrySet.Controls). This is not PureComponents: the forms' designers build these
' objects and assign them to the controls. The colours and fonts a control can show are applied to
' the WinForms control underneath (also when the program changes Style.BackColor later); the rest is
' kept and not drawn.
Namespace PureComponents.EntrySet.Controls

    Public Class ControlProgressStyle
        Public Property BackColor As Color
        Public Property FadeColor As Color
    End Class

    Public Class ScreenTip
        Public Property BackColor As Color
        Public Property BorderColor As Color
        Public Property FadeColor As Color
        Public Property Font As Font
        Public Property ForeColor As Color
    End Class

    Public Class StickyLabel
    End Class

    ''' <summary>
    ''' Base of the styles a control shows: the style knows the control it is assigned to and shows
    ''' its BackColor there again whenever it changes.
    ''' </summary>
    Public MustInherit Class AngezeigterStil
        Private mZiel As System.Windows.Forms.Control
        Private mBackColor As Color

        Public Property BackColor As Color
            Get
                Return mBackColor
            End Get
            Set(value As Color)
                mBackColor = value
                Melden()
            End Set
        End Property

        Protected Sub Melden()
            If mZiel IsNot Nothing Then Anwenden(mZiel)
        End Sub

        Protected Overridable Sub Anwenden(ziel As System.Windows.Forms.Control)
            If Not mBackColor.IsEmpty Then ziel.BackColor = mBackColor
        End Sub

        ''' <summary>For a control's Style setter: lets the old style go, takes a new default style
        ''' for Nothing, ties the style to the control and shows it at once.</summary>
        Friend Shared Function Zuweisen(Of T As {AngezeigterStil, New})(alt As T, neu As T, ziel As System.Windows.Forms.Control) As T
            If alt IsNot Nothing Then DirectCast(alt, AngezeigterStil).mZiel = Nothing
            Dim Stil As T = If(neu, New T())
            DirectCast(Stil, AngezeigterStil).mZiel = ziel
            Stil.Anwenden(ziel)
            Return Stil
        End Function
    End Class

    ''' <summary>A shown style with a Font as well.</summary>
    Public MustInherit Class AngezeigterStilMitSchrift
        Inherits AngezeigterStil
        Private mFont As Font

        Public Property Font As Font
            Get
                Return mFont
            End Get
            Set(value As Font)
                mFont = value
                Melden()
            End Set
        End Property

        Protected Overrides Sub Anwenden(ziel As System.Windows.Forms.Control)
            If mFont IsNot Nothing Then ziel.Font = mFont
            MyBase.Anwenden(ziel)
        End Sub
    End Class

    ''' <summary>Style of a Label: BackColor, ForeColor, Font and the border reach the label.</summary>
    Public Class LabelStyle
        Inherits AngezeigterStilMitSchrift
        Private mForeColor As Color
        Private mBorderStyle As PureComponents.EntrySet.BorderStyle
        Private mBorderStyleGesetzt As Boolean

        Public Property ForeColor As Color
            Get
                Return mForeColor
            End Get
            Set(value As Color)
                mForeColor = value
                Melden()
            End Set
        End Property

        Public Property BorderStyle As PureComponents.EntrySet.BorderStyle
            Get
                Return mBorderStyle
            End Get
            Set(value As PureComponents.EntrySet.BorderStyle)
                mBorderStyle = value
                mBorderStyleGesetzt = True
                Melden()
            End Set
        End Property

        Public Property BorderColor As Color
        Public Property FadeColor As Color
        Public Property FillStyle As PureComponents.EntrySet.FillStyle

        Protected Overrides Sub Anwenden(ziel As System.Windows.Forms.Control)
            MyBase.Anwenden(ziel)
            If Not mForeColor.IsEmpty Then ziel.ForeColor = mForeColor
            If mBorderStyleGesetzt Then
                DirectCast(ziel, System.Windows.Forms.Label).BorderStyle =
                    If(mBorderStyle = PureComponents.EntrySet.BorderStyle.None, System.Windows.Forms.BorderStyle.None, System.Windows.Forms.BorderStyle.FixedSingle)
            End If
        End Sub
    End Class

    ''' <summary>Style of an EditBox: BackColor and Font reach the text box.</summary>
    Public Class EditBoxStyle
        Inherits AngezeigterStilMitSchrift

        Public Property ProgressStyle As ControlProgressStyle
    End Class

    Public Class ComboBoxStyleListItem
    End Class

    Public Class ComboBoxStyleList
        Public Property ItemStyle As ComboBoxStyleListItem
    End Class

    ''' <summary>Style of a ComboBox: BackColor reaches the combo box.</summary>
    Public Class ComboBoxStyle
        Inherits AngezeigterStil

        Public Property ListStyle As ComboBoxStyleList
        Public Property ProgressStyle As ControlProgressStyle
    End Class

    Public Class SpinEditBoxStyle
        Public Property ProgressStyle As ControlProgressStyle
    End Class

    ''' <summary>Style of a Button: BackColor and Font reach the button.</summary>
    Public Class ButtonStyle
        Inherits AngezeigterStilMitSchrift
    End Class

    Public Class CheckSignStyle
    End Class

    Public Class CheckBoxLabelStyle
        Public Property Font As Font
    End Class

    ''' <summary>Style of a CheckBox or RadioButton: LabelStyle.Font reaches the control when assigned.</summary>
    Public Class CheckBoxStyle
        Public Property CheckStyle As CheckSignStyle
        Public Property LabelStyle As CheckBoxLabelStyle

        Friend Sub Anwenden(ziel As System.Windows.Forms.Control)
            If LabelStyle IsNot Nothing AndAlso LabelStyle.Font IsNot Nothing Then ziel.Font = LabelStyle.Font
        End Sub
    End Class

    Public Enum DividerFading
        None = 0
    End Enum

    Public Class DividerStyle
        Public Property Fading As DividerFading
        Public Property LineColor As Color
    End Class

    Public Class GroupBoxHeaderStyle
    End Class

    Public Class GroupBoxStyle
        Public Property Font As Font
        Public Property HeaderStyle As GroupBoxHeaderStyle
    End Class

    Public Class TabButtonStyle
    End Class

    Public Class TabControlStyle
        Public Property TabButtonStyle As TabButtonStyle
    End Class

End Namespace
