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

    ''' <summary>Style of a Label: BackColor, ForeColor, Font and the border reach the label.</summary>
    Public Class LabelStyle
        Friend Besitzer As Action
        Private mBackColor As Color
        Private mForeColor As Color
        Private mFont As Font
        Private mBorderStyle As PureComponents.EntrySet.BorderStyle
        Friend BorderStyleGesetzt As Boolean

        Public Property BackColor As Color
            Get
                Return mBackColor
            End Get
            Set(value As Color)
                mBackColor = value
                Melden()
            End Set
        End Property

        Public Property ForeColor As Color
            Get
                Return mForeColor
            End Get
            Set(value As Color)
                mForeColor = value
                Melden()
            End Set
        End Property

        Public Property Font As Font
            Get
                Return mFont
            End Get
            Set(value As Font)
                mFont = value
                Melden()
            End Set
        End Property

        Public Property BorderStyle As PureComponents.EntrySet.BorderStyle
            Get
                Return mBorderStyle
            End Get
            Set(value As PureComponents.EntrySet.BorderStyle)
                mBorderStyle = value
                BorderStyleGesetzt = True
                Melden()
            End Set
        End Property

        Public Property BorderColor As Color
        Public Property FadeColor As Color
        Public Property FillStyle As PureComponents.EntrySet.FillStyle

        Private Sub Melden()
            If Besitzer IsNot Nothing Then Besitzer.Invoke()
        End Sub
    End Class

    ''' <summary>Style of an EditBox: BackColor and Font reach the text box.</summary>
    Public Class EditBoxStyle
        Friend Besitzer As Action
        Private mBackColor As Color
        Private mFont As Font

        Public Property BackColor As Color
            Get
                Return mBackColor
            End Get
            Set(value As Color)
                mBackColor = value
                If Besitzer IsNot Nothing Then Besitzer.Invoke()
            End Set
        End Property

        Public Property Font As Font
            Get
                Return mFont
            End Get
            Set(value As Font)
                mFont = value
                If Besitzer IsNot Nothing Then Besitzer.Invoke()
            End Set
        End Property

        Public Property ProgressStyle As ControlProgressStyle
    End Class

    Public Class ComboBoxStyleListItem
    End Class

    Public Class ComboBoxStyleList
        Public Property ItemStyle As ComboBoxStyleListItem
    End Class

    ''' <summary>Style of a ComboBox: BackColor reaches the combo box.</summary>
    Public Class ComboBoxStyle
        Friend Besitzer As Action
        Private mBackColor As Color

        Public Property BackColor As Color
            Get
                Return mBackColor
            End Get
            Set(value As Color)
                mBackColor = value
                If Besitzer IsNot Nothing Then Besitzer.Invoke()
            End Set
        End Property

        Public Property ListStyle As ComboBoxStyleList
        Public Property ProgressStyle As ControlProgressStyle
    End Class

    Public Class SpinEditBoxStyle
        Public Property ProgressStyle As ControlProgressStyle
    End Class

    ''' <summary>Style of a Button: BackColor and Font reach the button.</summary>
    Public Class ButtonStyle
        Friend Besitzer As Action
        Private mBackColor As Color
        Private mFont As Font

        Public Property BackColor As Color
            Get
                Return mBackColor
            End Get
            Set(value As Color)
                mBackColor = value
                If Besitzer IsNot Nothing Then Besitzer.Invoke()
            End Set
        End Property

        Public Property Font As Font
            Get
                Return mFont
            End Get
            Set(value As Font)
                mFont = value
                If Besitzer IsNot Nothing Then Besitzer.Invoke()
            End Set
        End Property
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
