' Stand-in for the DevExpress grid controls (ASPxGridView, ASPxGridLookup): a System.Web GridView
' with the settings objects DxControlsStandardsW sets, keeping every value.
Imports System.Web.UI.WebControls

Namespace DevExpress.Web
    ''' <summary>
    ''' These settings objects only hold values; nothing in this stub reads them, so they change no
    ''' rendering or behavior, unlike DevExpress, where they drive the grid.
    ''' </summary>
    Public Class ASPxGridViewSettings
        Public Property AutoFilterCondition As AutoFilterCondition
        Public Property EnableFilterControlPopupMenuScrolling As Boolean
        Public Property GridLines As GridLines
        Public Property HorizontalScrollBarMode As ScrollBarMode
        Public Property ShowColumnHeaders As Boolean
        Public Property ShowFilterBar As GridViewStatusBarMode
        Public Property ShowFilterRow As Boolean
        Public Property ShowFilterRowMenu As Boolean
        Public Property ShowFilterRowMenuLikeItem As Boolean
        Public Property ShowFooter As Boolean
        Public Property ShowGroupButtons As Boolean
        Public Property ShowGroupedColumns As Boolean
        Public Property ShowGroupFooter As GridViewGroupFooterMode
        Public Property ShowGroupPanel As Boolean
        Public Property ShowHeaderFilterBlankItems As Boolean
        Public Property ShowHeaderFilterButton As Boolean
        Public Property ShowPreview As Boolean
        Public Property ShowStatusBar As GridViewStatusBarMode
        Public Property ShowTitlePanel As Boolean
        Public Property VerticalScrollBarMode As ScrollBarMode
        Public Property VerticalScrollBarStyle As GridViewVerticalScrollBarStyle
    End Class
    Public Class ASPxGridViewAdaptivitySettings
        Public Property AdaptiveColumnPosition As GridViewAdaptiveColumnPosition
    End Class
    Public Class ASPxGridViewBehaviorSettings
        Public Property AllowDragDrop As Boolean
        Public Property AllowEllipsisInText As Boolean
        Public Property AllowFixedGroups As Boolean
        Public Property AllowFocusedRow As Boolean
        Public Property AllowGroup As Boolean
        Public Property AllowSelectByRowClick As Boolean
        Public Property AllowSelectSingleRowOnly As Boolean
        Public Property AllowSort As Boolean
        Public Property AutoExpandAllGroups As Boolean
        Public Property ColumnMoveMode As GridColumnMoveMode
        Public Property ConfirmDelete As Boolean
        Public Property EnableCustomizationWindow As Boolean
        Public Property EnableRowHotTrack As Boolean
        Public Property EncodeErrorHtml As Boolean
        Public Property FilterRowMode As GridViewFilterRowMode
        Public Property ProcessColumnMoveOnClient As Boolean
        Public Property ProcessFocusedRowChangedOnServer As Boolean
        Public Property ProcessSelectionChangedOnServer As Boolean
        Public Property SelectionStoringMode As GridViewSelectionStoringMode
        Public Property SortMode As DevExpress.XtraGrid.ColumnSortMode
    End Class
    Public Class ASPxGridViewDataSecuritySettings
        Public Property AllowDelete As Boolean
        Public Property AllowEdit As Boolean
        Public Property AllowInsert As Boolean
    End Class
    Public Class ASPxGridViewContextMenuSettings
        Public Property Enabled As Boolean
        Public Property EnableColumnMenu As DevExpress.Utils.DefaultBoolean
        Public Property EnableFooterMenu As DevExpress.Utils.DefaultBoolean
        Public Property EnableGroupFooterMenu As DevExpress.Utils.DefaultBoolean
        Public Property EnableGroupPanelMenu As DevExpress.Utils.DefaultBoolean
        Public Property EnableRowMenu As DevExpress.Utils.DefaultBoolean
    End Class
    Public Class ASPxGridViewDetailSettings
        Public Property AllowOnlyOneMasterRowExpanded As Boolean
        Public Property ShowDetailButtons As Boolean
        Public Property ShowDetailRow As Boolean
    End Class
    Public Class ASPxGridViewEditingSettings
        Public Property Mode As GridViewEditingMode
        Public Property NewItemRowPosition As GridViewNewItemRowPosition
        Public Property UseFormLayout As Boolean
    End Class
    Public Class ASPxGridViewFilterControlSettings
        Public Property AllowHierarchicalColumns As Boolean
        Public Property ClearOperandValueOnColumnChange As Boolean
        Public Property ShowAllDataSourceColumns As Boolean
        Public Property ShowOperandTypeButton As Boolean
        Public Property ViewMode As FilterControlViewMode
    End Class
    Public Class ASPxGridViewLoadingPanelSettings
        Public Property Mode As GridViewLoadingPanelMode
    End Class
    Public Class ASPxGridViewPagerSettings
        Public Property AlwaysShowPager As Boolean
        Public Property Mode As GridViewPagerMode
        Public Property Position As PagerPosition
        Public Property Visible As Boolean
    End Class
    Public Class ASPxGridViewSearchPanelSettings
        Public Property AllowTextInputTimer As Boolean
        Public Property HighlightResults As Boolean
        Public Property SearchInPreview As Boolean
        Public Property ShowApplyButton As Boolean
        Public Property ShowClearButton As Boolean
    End Class

    Public Class ASPxGridView
        Inherits GridView
        Public Property KeyboardSupport As Boolean
        Public Property FilterEnabled As Boolean
        ''' <summary>The key field, kept as the grid's only data key name.</summary>
        Public Property KeyFieldName As String
            Get
                ' DevExpress accepts several key fields in KeyFieldName separated by semicolons,
                ' but this stub stores the whole string as one data key name, so "A;B" stays the
                ' single name "A;B".
                Return If(DataKeyNames.Length = 0, "", DataKeyNames(0))
            End Get
            Set(value As String)
                DataKeyNames = {value}
            End Set
        End Property
        Public ReadOnly Property Settings As New ASPxGridViewSettings
        Public ReadOnly Property SettingsAdaptivity As New ASPxGridViewAdaptivitySettings
        Public ReadOnly Property SettingsBehavior As New ASPxGridViewBehaviorSettings
        Public ReadOnly Property SettingsDataSecurity As New ASPxGridViewDataSecuritySettings
        Public ReadOnly Property SettingsContextMenu As New ASPxGridViewContextMenuSettings
        Public ReadOnly Property SettingsDetail As New ASPxGridViewDetailSettings
        Public ReadOnly Property SettingsEditing As New ASPxGridViewEditingSettings
        Public ReadOnly Property SettingsFilterControl As New ASPxGridViewFilterControlSettings
        Public ReadOnly Property SettingsLoadingPanel As New ASPxGridViewLoadingPanelSettings
        Public ReadOnly Property SettingsPager As New ASPxGridViewPagerSettings
        Public ReadOnly Property SettingsSearchPanel As New ASPxGridViewSearchPanelSettings
    End Class

    Public Class ASPxGridLookup
        Inherits WebControl
        Public ReadOnly Property GridView As New ASPxGridView
    End Class
End Namespace
