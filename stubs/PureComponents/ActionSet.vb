' Stand-in for PureComponents ActionSet (Licensing, ActionScreenTip and the OutlookNavigator with its
' groups). This is not PureComponents: the navigator is a WinForms Panel that stacks one header
' button per group and shows the expanded group's Control below its header; a click on a header
' expands that group and raises GroupClick.
Imports System.ComponentModel
Imports PureComponents.ActionSet.Navigators.Items

Namespace PureComponents.ActionSet

    ''' <summary>
    ''' The program sets the run-time key once at start. The stand-in has no licensing: the key is
    ''' kept and nothing checks it.
    ''' </summary>
    Public NotInheritable Class Licensing
        Public Shared RunTimeLicenseKey As String

        Private Sub New()
        End Sub
    End Class

End Namespace

Namespace PureComponents.ActionSet.Controls

    ''' <summary>
    ''' An empty class in this stub, so a screen tip set on a group carries no content and nothing
    ''' pops up over its header, unlike the library, where a screen tip is shown while the pointer
    ''' rests on the item.
    ''' </summary>
    Public Class ActionScreenTip
    End Class

End Namespace

Namespace PureComponents.ActionSet.Navigators

    Public Class GroupEventArgs
        Inherits EventArgs

        Private ReadOnly mGruppe As NavigatorControlGroup

        Public Sub New(group As NavigatorControlGroup)
            mGruppe = group
        End Sub

        Public ReadOnly Property Group As NavigatorControlGroup
            Get
                Return mGruppe
            End Get
        End Property
    End Class

    Public Class NavigatorGroupCollection
        Implements IEnumerable(Of NavigatorControlGroup)

        Private ReadOnly mBesitzer As OutlookNavigator
        Private ReadOnly mListe As New List(Of NavigatorControlGroup)

        Friend Sub New(besitzer As OutlookNavigator)
            mBesitzer = besitzer
        End Sub

        Public Sub Add(group As NavigatorControlGroup)
            If group Is Nothing OrElse mListe.Contains(group) Then Return
            mListe.Add(group)
            mBesitzer.GruppeAufnehmen(group)
        End Sub

        Public ReadOnly Property Count As Integer
            Get
                Return mListe.Count
            End Get
        End Property

        Default Public ReadOnly Property Item(index As Integer) As NavigatorControlGroup
            Get
                Return mListe(index)
            End Get
        End Property

        Public Function GetEnumerator() As IEnumerator(Of NavigatorControlGroup) Implements IEnumerable(Of NavigatorControlGroup).GetEnumerator
            Return mListe.GetEnumerator()
        End Function

        Private Function GetEnumerator1() As IEnumerator Implements IEnumerable.GetEnumerator
            Return mListe.GetEnumerator()
        End Function
    End Class

    ''' <summary>
    ''' Accordion of groups: every group's header button, and below the expanded group's header
    ''' its Control, which takes the height the headers leave.
    ''' </summary>
    Public Class OutlookNavigator
        Inherits System.Windows.Forms.Panel
        Implements ISupportInitialize

        Public Event GroupClick(sender As Object, e As GroupEventArgs)

        Private ReadOnly mGruppen As NavigatorGroupCollection

        Public Sub New()
            MyBase.New()
            mGruppen = New NavigatorGroupCollection(Me)
        End Sub

        Public ReadOnly Property Groups As NavigatorGroupCollection
            Get
                Return mGruppen
            End Get
        End Property

        Public ReadOnly Property ExpandedGroup As NavigatorControlGroup
            Get
                For Each Gruppe As NavigatorControlGroup In mGruppen
                    If Gruppe.Expanded Then Return Gruppe
                Next
                Return Nothing
            End Get
        End Property

        ''' <summary>
        ''' Only stored in this stub: a group opens at once on the next layout, with no animation,
        ''' whereas the library's navigator animates the change while this is True.
        ''' </summary>
        Public Property AllowAnimations As Boolean
        Public Property Maximalized As Boolean
        Public Property NavigatorMinimalizable As Boolean
        Public Property VisibleGroupCount As Integer

        Friend Sub GruppeAufnehmen(gruppe As NavigatorControlGroup)
            gruppe.Navigator = Me
            Controls.Add(gruppe)
            If gruppe.Control IsNot Nothing Then Controls.Add(gruppe.Control)
            If gruppe.Expanded Then GruppeAufgeklappt(gruppe)
            PerformLayout()
        End Sub

        Friend Sub InhaltGewechselt(gruppe As NavigatorControlGroup, alt As System.Windows.Forms.Control)
            If alt IsNot Nothing AndAlso Controls.Contains(alt) Then Controls.Remove(alt)
            If gruppe.Control IsNot Nothing Then Controls.Add(gruppe.Control)
            PerformLayout()
        End Sub

        ''' <summary>Only one group is expanded: the others close.</summary>
        Friend Sub GruppeAufgeklappt(gruppe As NavigatorControlGroup)
            For Each Andere As NavigatorControlGroup In mGruppen
                If Andere IsNot gruppe Then Andere.Zuklappen()
            Next
            PerformLayout()
        End Sub

        Friend Sub KopfGeklickt(gruppe As NavigatorControlGroup)
            gruppe.Expanded = True
            RaiseEvent GroupClick(Me, New GroupEventArgs(gruppe))
        End Sub

        Protected Overrides Sub OnLayout(levent As LayoutEventArgs)
            MyBase.OnLayout(levent)
            Dim Breite As Integer = ClientSize.Width
            Dim y As Integer = 0
            For i As Integer = 0 To mGruppen.Count - 1
                Dim Gruppe As NavigatorControlGroup = mGruppen(i)
                Gruppe.SetBounds(0, y, Breite, Gruppe.Height)
                y += Gruppe.Height
                Dim Inhalt As System.Windows.Forms.Control = Gruppe.Control
                If Inhalt Is Nothing Then Continue For
                If Gruppe.Expanded Then
                    Dim Rest As Integer = 0
                    For j As Integer = i + 1 To mGruppen.Count - 1
                        Rest += mGruppen(j).Height
                    Next
                    Dim Hoehe As Integer = Math.Max(0, ClientSize.Height - y - Rest)
                    ' The group's content is placed here, not docked.
                    If Inhalt.Dock <> DockStyle.None Then Inhalt.Dock = DockStyle.None
                    Inhalt.SetBounds(0, y, Breite, Hoehe)
                    Inhalt.Visible = True
                    y += Hoehe
                Else
                    Inhalt.Visible = False
                End If
            Next
        End Sub

        Public Sub BeginInit() Implements ISupportInitialize.BeginInit
        End Sub

        Public Sub EndInit() Implements ISupportInitialize.EndInit
            PerformLayout()
        End Sub
    End Class

End Namespace

Namespace PureComponents.ActionSet.Navigators.Items

    ''' <summary>A navigator group: it is its own header button (Text, Image) and owns a Control.</summary>
    Public Class NavigatorControlGroup
        Inherits System.Windows.Forms.Button

        Friend Navigator As OutlookNavigator
        Private mInhalt As System.Windows.Forms.Control
        Private mOffen As Boolean

        Public Sub New()
            MyBase.New()
            Height = 30
            TextAlign = ContentAlignment.MiddleLeft
            ImageAlign = ContentAlignment.MiddleLeft
            TextImageRelation = TextImageRelation.ImageBeforeText
            FlatStyle = FlatStyle.Flat
            Font = New Font(SystemFonts.DefaultFont, FontStyle.Bold)
            TabStop = False
        End Sub

        Public Property ScreenTip As PureComponents.ActionSet.Controls.ActionScreenTip

        Public Property Control As System.Windows.Forms.Control
            Get
                Return mInhalt
            End Get
            Set(value As System.Windows.Forms.Control)
                Dim Alt As System.Windows.Forms.Control = mInhalt
                mInhalt = value
                If Navigator IsNot Nothing AndAlso Alt IsNot value Then Navigator.InhaltGewechselt(Me, Alt)
            End Set
        End Property

        Public Property Expanded As Boolean
            Get
                Return mOffen
            End Get
            Set(value As Boolean)
                mOffen = value
                If Navigator Is Nothing Then Return
                If value Then
                    Navigator.GruppeAufgeklappt(Me)
                Else
                    Navigator.PerformLayout()
                End If
            End Set
        End Property

        Friend Sub Zuklappen()
            mOffen = False
        End Sub

        Protected Overrides Sub OnClick(e As EventArgs)
            MyBase.OnClick(e)
            If Navigator IsNot Nothing Then Navigator.KopfGeklickt(Me)
        End Sub
    End Class

End Namespace
