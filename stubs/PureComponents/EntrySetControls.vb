' Stand-in for the entry controls of PureComponents EntrySet (namespace
' PureComponents.EntrySet.Controls). This is not PureComponents: every control derives from the
' nearest WinForms control and does that control's work (EditBox is a TextBox, SpinEditBox a
' NumericUpDown, ...). The controls the forms cast to ISupportInitialize implement it.
Imports System.ComponentModel

Namespace PureComponents.EntrySet.Controls

    ''' <summary>Label; its Style's colours, font and border are shown by the label.</summary>
    Public Class Label
        Inherits System.Windows.Forms.Label
        Implements ISupportInitialize

        Private mStyle As LabelStyle

        Public Sub New()
            MyBase.New()
            Style = New LabelStyle()
        End Sub

        Public Property Style As LabelStyle
            Get
                Return mStyle
            End Get
            Set(value As LabelStyle)
                mStyle = AngezeigterStil.Zuweisen(mStyle, value, Me)
            End Set
        End Property

        Public Sub BeginInit() Implements ISupportInitialize.BeginInit
        End Sub

        Public Sub EndInit() Implements ISupportInitialize.EndInit
        End Sub
    End Class

    ''' <summary>Text entry (TextBox). HintText, marks, screen tip and sticky label are kept only.</summary>
    Public Class EditBox
        Inherits System.Windows.Forms.TextBox
        Implements ISupportInitialize

        Private mStyle As EditBoxStyle

        Public Sub New()
            MyBase.New()
            Style = New EditBoxStyle()
        End Sub

        Public Property Description As String
        Public Property HintText As String = ""
        ''' <summary>
        ''' Only stored in this stub: no tip ever appears for the box, unlike the library, where the
        ''' screen tip is shown while the pointer rests on the control; the same holds for the
        ''' ScreenTip of ComboBox and SpinEditBox.
        ''' </summary>
        Public Property ScreenTip As ScreenTip
        Public Property StickyLabel As StickyLabel

        Public Property LeftMark As PureComponents.EntrySet.Mark = New PureComponents.EntrySet.Mark()
        Public Property RightMark As PureComponents.EntrySet.Mark = New PureComponents.EntrySet.Mark()

        Public Property Style As EditBoxStyle
            Get
                Return mStyle
            End Get
            Set(value As EditBoxStyle)
                mStyle = AngezeigterStil.Zuweisen(mStyle, value, Me)
            End Set
        End Property

        Public Sub BeginInit() Implements ISupportInitialize.BeginInit
        End Sub

        Public Sub EndInit() Implements ISupportInitialize.EndInit
        End Sub
    End Class

    Public Class Button
        Inherits System.Windows.Forms.Button
        Implements ISupportInitialize

        Private mStyle As ButtonStyle

        Public Sub New()
            MyBase.New()
            Style = New ButtonStyle()
        End Sub

        Public Property Description As String

        Public Property Style As ButtonStyle
            Get
                Return mStyle
            End Get
            Set(value As ButtonStyle)
                mStyle = AngezeigterStil.Zuweisen(mStyle, value, Me)
            End Set
        End Property

        Public Sub BeginInit() Implements ISupportInitialize.BeginInit
        End Sub

        Public Sub EndInit() Implements ISupportInitialize.EndInit
        End Sub
    End Class

    Public Class CheckBox
        Inherits System.Windows.Forms.CheckBox

        Private mStyle As CheckBoxStyle = New CheckBoxStyle()

        Public Property Description As String

        Public Property Style As CheckBoxStyle
            Get
                Return mStyle
            End Get
            Set(value As CheckBoxStyle)
                mStyle = If(value, New CheckBoxStyle())
                mStyle.Anwenden(Me)
            End Set
        End Property
    End Class

    Public Class RadioButton
        Inherits System.Windows.Forms.RadioButton
        Implements ISupportInitialize

        Private mStyle As CheckBoxStyle = New CheckBoxStyle()

        Public Property Description As String

        Public Property Style As CheckBoxStyle
            Get
                Return mStyle
            End Get
            Set(value As CheckBoxStyle)
                mStyle = If(value, New CheckBoxStyle())
                mStyle.Anwenden(Me)
            End Set
        End Property

        Public Sub BeginInit() Implements ISupportInitialize.BeginInit
        End Sub

        Public Sub EndInit() Implements ISupportInitialize.EndInit
        End Sub
    End Class

    ''' <summary>ComboBox; ReadOnly = True makes it a drop-down list without free text.</summary>
    Public Class ComboBox
        Inherits System.Windows.Forms.ComboBox
        Implements ISupportInitialize

        Private mStyle As ComboBoxStyle
        Private mReadOnly As Boolean

        Public Sub New()
            MyBase.New()
            Style = New ComboBoxStyle()
        End Sub

        Public Property Description As String
        Public Property LeftMark As PureComponents.EntrySet.Mark = New PureComponents.EntrySet.Mark()
        Public Property RightMark As PureComponents.EntrySet.Mark = New PureComponents.EntrySet.Mark()
        Public Property ScreenTip As ScreenTip
        Public Property StickyLabel As StickyLabel
        ''' <summary>
        ''' Only stored in this stub: the WinForms combo box underneath has no text alignment and
        ''' nothing passes this value on, so the text stays where WinForms puts it, unlike the
        ''' library's combo box, which aligns its text by this setting.
        ''' </summary>
        Public Property TextAlign As HorizontalAlignment

        Public Property [ReadOnly] As Boolean
            Get
                Return mReadOnly
            End Get
            Set(value As Boolean)
                mReadOnly = value
                Me.DropDownStyle = If(value, System.Windows.Forms.ComboBoxStyle.DropDownList, System.Windows.Forms.ComboBoxStyle.DropDown)
            End Set
        End Property

        Public Property DropDownVisibleItems As Integer
            Get
                Return Me.MaxDropDownItems
            End Get
            Set(value As Integer)
                Me.MaxDropDownItems = Math.Max(1, Math.Min(100, value))
            End Set
        End Property

        Public Property Style As ComboBoxStyle
            Get
                Return mStyle
            End Get
            Set(value As ComboBoxStyle)
                mStyle = AngezeigterStil.Zuweisen(mStyle, value, Me)
            End Set
        End Property

        Public Sub BeginInit() Implements ISupportInitialize.BeginInit
        End Sub

        Public Sub EndInit() Implements ISupportInitialize.EndInit
        End Sub
    End Class

    ''' <summary>Number entry (NumericUpDown, which already implements ISupportInitialize).</summary>
    Public Class SpinEditBox
        Inherits System.Windows.Forms.NumericUpDown

        Public Property Description As String
        Public Property LeftMark As PureComponents.EntrySet.Mark = New PureComponents.EntrySet.Mark()
        Public Property RightMark As PureComponents.EntrySet.Mark = New PureComponents.EntrySet.Mark()
        ''' <summary>
        ''' Prefix and Suffix are only stored in this stub: the NumericUpDown underneath shows the
        ''' bare number, unlike the library's spin box, which shows these texts around the value.
        ''' </summary>
        Public Property Prefix As String = ""
        Public Property Suffix As String = ""
        Public Property ScreenTip As ScreenTip
        Public Property StickyLabel As StickyLabel
        Public Property Style As SpinEditBoxStyle = New SpinEditBoxStyle()
    End Class

    Public Class GroupBox
        Inherits System.Windows.Forms.GroupBox

        Private mStyle As GroupBoxStyle = New GroupBoxStyle()

        Public Property Style As GroupBoxStyle
            Get
                Return mStyle
            End Get
            Set(value As GroupBoxStyle)
                mStyle = If(value, New GroupBoxStyle())
                If mStyle.Font IsNot Nothing Then Me.Font = mStyle.Font
            End Set
        End Property
    End Class

    ''' <summary>A horizontal separator line drawn across the middle of the control.</summary>
    Public Class Divider
        Inherits System.Windows.Forms.Control

        Private mStyle As DividerStyle = New DividerStyle()

        Public Sub New()
            MyBase.New()
            SetStyle(ControlStyles.UserPaint Or ControlStyles.AllPaintingInWmPaint Or ControlStyles.OptimizedDoubleBuffer Or
                     ControlStyles.ResizeRedraw Or ControlStyles.SupportsTransparentBackColor, True)
            SetStyle(ControlStyles.Selectable, False)
            TabStop = False
        End Sub

        Public Property Style As DividerStyle
            Get
                Return mStyle
            End Get
            Set(value As DividerStyle)
                mStyle = If(value, New DividerStyle())
                Invalidate()
            End Set
        End Property

        Protected Overrides Sub OnPaint(e As PaintEventArgs)
            MyBase.OnPaint(e)
            Dim Farbe As Color = If(mStyle.LineColor.IsEmpty, SystemColors.ControlDark, mStyle.LineColor)
            Dim y As Integer = ClientSize.Height \ 2
            Using Stift As New Pen(Farbe)
                e.Graphics.DrawLine(Stift, 0, y, ClientSize.Width, y)
            End Using
        End Sub
    End Class

    Public Class TabPage
        Inherits System.Windows.Forms.TabPage

        Public Property Style As TabControlStyle = New TabControlStyle()
    End Class

    ''' <summary>The pages of a TabControl; a page already on the control is not added twice.</summary>
    Public Class TabPageCollection
        Private ReadOnly mBesitzer As TabControl

        Friend Sub New(besitzer As TabControl)
            mBesitzer = besitzer
        End Sub

        Public Sub AddRange(pages As TabPage())
            If pages Is Nothing Then Return
            For Each Seite As TabPage In pages
                If Seite IsNot Nothing AndAlso Not mBesitzer.TabPages.Contains(Seite) Then mBesitzer.TabPages.Add(Seite)
            Next
        End Sub
    End Class

    Public Class TabControl
        Inherits System.Windows.Forms.TabControl
        Implements ISupportInitialize

        Private ReadOnly mSeiten As TabPageCollection

        Public Sub New()
            MyBase.New()
            mSeiten = New TabPageCollection(Me)
        End Sub

        Public Property Style As TabControlStyle = New TabControlStyle()

        Public ReadOnly Property Pages As TabPageCollection
            Get
                Return mSeiten
            End Get
        End Property

        Public Sub BeginInit() Implements ISupportInitialize.BeginInit
        End Sub

        Public Sub EndInit() Implements ISupportInitialize.EndInit
        End Sub
    End Class

    ''' <summary>
    ''' Non-visual helper: while an entry control (text, combo or number box) of the hosting form
    ''' has the focus, its background is FocusBackColor; leaving it restores the former colour.
    ''' </summary>
    Public Class ControlHighlight
        Inherits Component
        Implements ISupportInitialize

        Private mForm As Form
        Private ReadOnly mAlteFarben As New Dictionary(Of System.Windows.Forms.Control, Color)

        Public Property FocusBackColor As Color = Color.LightYellow
        Public Property DescriptionControl As System.Windows.Forms.Control

        Public Property HostingForm As Form
            Get
                Return mForm
            End Get
            Set(value As Form)
                If mForm IsNot Nothing Then RemoveHandler mForm.Load, AddressOf Form_Load
                mForm = value
                If mForm IsNot Nothing Then AddHandler mForm.Load, AddressOf Form_Load
            End Set
        End Property

        Private Sub Form_Load(sender As Object, e As EventArgs)
            Anhaengen(mForm)
        End Sub

        Private Sub Anhaengen(Eltern As System.Windows.Forms.Control)
            For Each Ctl As System.Windows.Forms.Control In Eltern.Controls
                If TypeOf Ctl Is TextBoxBase OrElse TypeOf Ctl Is System.Windows.Forms.ComboBox OrElse TypeOf Ctl Is UpDownBase Then
                    RemoveHandler Ctl.Enter, AddressOf Ctl_Enter
                    RemoveHandler Ctl.Leave, AddressOf Ctl_Leave
                    AddHandler Ctl.Enter, AddressOf Ctl_Enter
                    AddHandler Ctl.Leave, AddressOf Ctl_Leave
                ElseIf Ctl.HasChildren Then
                    Anhaengen(Ctl)
                End If
            Next
        End Sub

        Private Sub Ctl_Enter(sender As Object, e As EventArgs)
            Dim Ctl As System.Windows.Forms.Control = DirectCast(sender, System.Windows.Forms.Control)
            If FocusBackColor.IsEmpty Then Return
            mAlteFarben(Ctl) = Ctl.BackColor
            Ctl.BackColor = FocusBackColor
        End Sub

        Private Sub Ctl_Leave(sender As Object, e As EventArgs)
            Dim Ctl As System.Windows.Forms.Control = DirectCast(sender, System.Windows.Forms.Control)
            Dim Farbe As Color
            If mAlteFarben.TryGetValue(Ctl, Farbe) Then
                mAlteFarben.Remove(Ctl)
                ' A colour the program set while the control had the focus stays.
                If Ctl.BackColor = FocusBackColor Then Ctl.BackColor = Farbe
            End If
        End Sub

        Public Sub BeginInit() Implements ISupportInitialize.BeginInit
        End Sub

        Public Sub EndInit() Implements ISupportInitialize.EndInit
        End Sub
    End Class

End Namespace
