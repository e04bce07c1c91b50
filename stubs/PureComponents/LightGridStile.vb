' Stand-in for the LightGrid style, localization and enum types of PureComponents EntrySet
' (namespace PureComponents.EntrySet.Lists). This is not PureComponents: the designers build these
' objects; LightGrid uses ListStyle (row height, alternating colour) and GridHeaderStyle.Height, the
' rest is kept and not drawn.
Namespace PureComponents.EntrySet.Lists

    ''' <summary>Selection flags: FullRow selects whole rows, MultiRow and RowSelect allow several.</summary>
    <Flags>
    Public Enum LightGridSelectionMode
        Cell = 0
        FullRow = 1
        MultiRow = 2
        RowSelect = 4
    End Enum

    Public Enum LightGridStatusRowMode
        ShowAlways = 0
        ShowWithText = 1
    End Enum

    Public Enum LightGridTrackingMode
        RowTracking = 0
    End Enum

    Public Enum LightGridColumnDataType
        DefaultByName = 0
        Numeric = 1
    End Enum

    Public Enum SortDirection
        Ascending = 0
        Descending = 1
    End Enum

    Public Class LightGridBackgroundStyle
    End Class

    Public Class LightGridBandStyle
    End Class

    Public Class LightGridColumnHeaderStyle
    End Class

    Public Class LightGridFilterStyle
    End Class

    Public Class LightGridFxRowStyle
        Public Property FxForeColor As Color
    End Class

    Public Class LightGridHeaderStyle
        Public Property Height As Integer
    End Class

    Public Class LightGridInsertStyle
        Public Property LineColor As Color
    End Class

    Public Class LightGridListNavigatorStyle
    End Class

    Public Class LightGridListStyle
        Public Property AlternatingRowBackColor As Color
        Public Property RowHeight As Integer
        Public Property TrackingMode As LightGridTrackingMode
    End Class

    Public Class LightGridRowHeaderStyle
    End Class

    Public Class LightGridStatusRowStyle
    End Class

    Public Class LightGridTotalRowStyle
        Public Property Width As Integer
    End Class

    Public Class LightGridStyle
        Public Property BackgroundStyle As LightGridBackgroundStyle = New LightGridBackgroundStyle()
        Public Property BandStyle As LightGridBandStyle = New LightGridBandStyle()
        Public Property ColumnHeaderStyle As LightGridColumnHeaderStyle = New LightGridColumnHeaderStyle()
        Public Property FilterStyle As LightGridFilterStyle = New LightGridFilterStyle()
        Public Property FxRowStyle As LightGridFxRowStyle = New LightGridFxRowStyle()
        Public Property GridHeaderStyle As LightGridHeaderStyle = New LightGridHeaderStyle()
        Public Property InsertStyle As LightGridInsertStyle = New LightGridInsertStyle()
        Public Property ListNavigatorStyle As LightGridListNavigatorStyle = New LightGridListNavigatorStyle()
        Public Property ListStyle As LightGridListStyle = New LightGridListStyle()
        Public Property RowHeaderStyle As LightGridRowHeaderStyle = New LightGridRowHeaderStyle()
        Public Property StatusRowStyle As LightGridStatusRowStyle = New LightGridStatusRowStyle()
        Public Property TotalRowStyle As LightGridTotalRowStyle = New LightGridTotalRowStyle()
    End Class

    Public Class LightGridImageResources
    End Class

    Public Class LightGridLocalizationEditorValidation
    End Class

    Public Class LightGridLocalizationFilterMenu
        Public Property FxRow As String
    End Class

    Public Class LightGridLocalizationFilterRow
    End Class

    Public Class LightGridLocalizationListNavigatorRow
    End Class

    Public Class LightGridLocalizationTotalRow
    End Class

    Public Class LightGridLocalization
        Public Property EditorValidation As LightGridLocalizationEditorValidation = New LightGridLocalizationEditorValidation()
        Public Property FilterMenu As LightGridLocalizationFilterMenu = New LightGridLocalizationFilterMenu()
        Public Property FilterRow As LightGridLocalizationFilterRow = New LightGridLocalizationFilterRow()
        Public Property ListNavigatorRow As LightGridLocalizationListNavigatorRow = New LightGridLocalizationListNavigatorRow()
        Public Property TotalRow As LightGridLocalizationTotalRow = New LightGridLocalizationTotalRow()
    End Class

End Namespace
