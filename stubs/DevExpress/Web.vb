' Stand-in for the DevExpress web controls (namespace DevExpress.Web) that DxControlsStandardsW sets.
' Each control is a System.Web control that keeps every value set on it; the combo box and the
' data views bind their data source like the System.Web controls they are built on.
Imports System.Drawing
Imports System.Web.UI.WebControls

Namespace DevExpress.Utils
    ''' <summary>
    ''' This stub defines only True, while DevExpress's DefaultBoolean also has False and Default,
    ''' so code built against it cannot set or compare those values.
    ''' </summary>
    Public Enum DefaultBoolean
        [True]
    End Enum
End Namespace

Namespace DevExpress.XtraGrid
    Public Enum ColumnSortMode
        DisplayText
    End Enum
End Namespace

Namespace DevExpress.Web
    Public Enum AutoBoolean : [True] : End Enum
    Public Enum AnimationType : None : End Enum
    Public Enum EditorCaptionPosition : Left : End Enum
    Public Enum ClearButtonDisplayMode : OnHover : End Enum
    Public Enum ButtonsPosition : Right : End Enum
    Public Enum DropDownStyle : DropDownList : End Enum
    Public Enum IncrementalFilteringMode : None : End Enum
    Public Enum DataViewEndlessPagingMode : OnScroll : End Enum
    Public Enum PagerAlign : Center : End Enum
    Public Enum AutoSeparatorMode : None : End Enum
    Public Enum TabPosition : Top : End Enum
    Public Enum FormLayoutAdaptivityMode : Off : End Enum
    Public Enum FormLayoutHorizontalAlign : Left : End Enum
    Public Enum FormLayoutVerticalAlign : NotSet : End Enum
    Public Enum LayoutItemCaptionLocation : Left : End Enum
    Public Enum AutoFilterCondition : Contains : End Enum
    Public Enum ScrollBarMode : Hidden : [Auto] : End Enum
    Public Enum GridViewStatusBarMode : [Auto] : End Enum
    Public Enum GridViewGroupFooterMode : VisibleAlways : End Enum
    Public Enum GridViewVerticalScrollBarStyle : VirtualSmooth : End Enum
    Public Enum GridViewAdaptiveColumnPosition : Right : End Enum
    Public Enum GridColumnMoveMode : ThroughHierarchy : End Enum
    Public Enum GridViewFilterRowMode : [Auto] : End Enum
    Public Enum GridViewSelectionStoringMode : DataIntegrityOptimized : End Enum
    Public Enum GridViewEditingMode : PopupEditForm : End Enum
    Public Enum GridViewNewItemRowPosition : Top : End Enum
    Public Enum FilterControlViewMode : VisualAndText : End Enum
    Public Enum GridViewLoadingPanelMode : Disabled : End Enum
    ''' <summary>
    ''' Each enum here lists only some members, and an unset property starts at the first one
    ''' listed. For example, SettingsPager.Mode starts as ShowAllRecords here, while a DevExpress
    ''' grid starts in ShowPager mode.
    ''' </summary>
    Public Enum GridViewPagerMode : ShowAllRecords : End Enum

    ' ---- shared settings objects ----
    Public Class LoadingPanelSettings
        Public Property Enabled As Boolean
        Public Property ShowImage As Boolean
    End Class
    Public Class FlowLayoutSettings
        Public Property ItemsPerPage As Integer
    End Class
    Public Class TableLayoutSettings
        Public Property ColumnCount As Integer
        Public Property RowsPerPage As Integer
    End Class
    Public Class PagerButtonSettings
        Public Property Visible As Boolean
    End Class
    Public Class DataViewPagerSettings
        Public Property Position As PagerPosition
        Public Property EndlessPagingMode As DataViewEndlessPagingMode
        Public Property ShowNumericButtons As Boolean
        Public Property ShowDefaultImages As Boolean
        Public Property ShowSeparators As Boolean
        Public ReadOnly Property AllButton As New PagerButtonSettings
    End Class
    Public Class AppearanceStyle
        Public Property BackColor As Color
    End Class

    ' ---- combo box ----
    Public Class EditorCaptionSettings
        Public Property Position As EditorCaptionPosition
    End Class
    Public Class ClearButton
        Public Property DisplayMode As ClearButtonDisplayMode
        Public Property Position As ButtonsPosition
    End Class
    Public Class DropDownButton
        Public Property Enabled As Boolean = True
        Public Property Visible As Boolean = True
    End Class

    Public Class ASPxComboBox
        Inherits DropDownList
        Public Property AllowMouseWheel As Boolean
        Public Property AllowNull As Boolean = True
        Public Property AnimationType As AnimationType
        Public Property AutoResizeWithContainer As Boolean
        Public Property Caption As String
        Public ReadOnly Property CaptionSettings As New EditorCaptionSettings
        Public Property EncodeHtml As Boolean = True
        Public ReadOnly Property ClearButton As New ClearButton
        Public ReadOnly Property DropDownButton As New DropDownButton
        Public Property DropDownStyle As DropDownStyle
        Public Property EnableCallbackMode As Boolean
        Public Property EnableClientSideAPI As Boolean
        Public Property ForceDataBinding As Boolean
        Public Property IncrementalFilteringMode As IncrementalFilteringMode
        Public Property NullText As String
        Public Property ShowShadow As Boolean
        ''' <summary>The data field shown as each item's text.</summary>
        Public Property TextField As String
            Get
                Return DataTextField
            End Get
            Set(value As String)
                DataTextField = value
            End Set
        End Property
        ''' <summary>The data field kept as each item's value.</summary>
        Public Property ValueField As String
            Get
                Return DataValueField
            End Get
            Set(value As String)
                DataValueField = value
            End Set
        End Property
    End Class

    ' ---- data view and image gallery ----
    Public Class ASPxDataView
        Inherits DataList
        Public Property AllowPaging As Boolean
        Public Property AlwaysShowPager As Boolean
        Public Property EnableCallbackAnimation As Boolean
        Public Property EnableCallbackCompression As Boolean
        Public Property EnableCallBacks As Boolean
        Public Property EnablePagingCallbackAnimation As Boolean
        Public Property EnablePagingGestures As AutoBoolean
        Public Property EnableScrolling As Boolean
        Public Property EncodeHtml As Boolean = True
        Public Property EmptyDataText As String
        Public ReadOnly Property SettingsFlowLayout As New FlowLayoutSettings
        Public ReadOnly Property SettingsTableLayout As New TableLayoutSettings
        Public ReadOnly Property SettingsLoadingPanel As New LoadingPanelSettings
        Public ReadOnly Property PagerSettings As New DataViewPagerSettings
        Public Property PagerAlign As PagerAlign
    End Class

    Public Class ImageGalleryFolderSettings
        Public Property ImageCacheFolder As String
        Public Property ImageSourceFolder As String
    End Class
    Public Class ImageGalleryStyles
        Public ReadOnly Property Content As New AppearanceStyle
        Public ReadOnly Property Pager As New AppearanceStyle
        Public ReadOnly Property PagerPanel As New AppearanceStyle
    End Class

    Public Class ASPxImageGallery
        Inherits ASPxDataView
        Public Property ItemSpacing As Integer
        Public ReadOnly Property SettingsFolder As New ImageGalleryFolderSettings
        Public ReadOnly Property Styles As New ImageGalleryStyles
    End Class

    ' ---- menu, tabs and form layout ----
    Public Class ASPxMenu
        Inherits Menu
        Public Property AllowSelectItem As Boolean
        Public Property AutoPostBack As Boolean
        Public Property AutoSeparators As AutoSeparatorMode
        Public Property EnableCallbackCompression As Boolean
        Public Property EnableHotTrack As Boolean
        Public Property EnableSubMenuFullWidth As Boolean
        Public Property EnableSubMenuScrolling As Boolean
        Public Property EncodeHtml As Boolean = True
        Public ReadOnly Property SettingsLoadingPanel As New LoadingPanelSettings
    End Class

    Public Class ASPxTabControlBase
        Inherits WebControl
        ''' <summary>
        ''' ActiveTabIndex is only stored, since this stub holds no tab pages, whereas in DevExpress
        ''' it selects the tab shown.
        ''' </summary>
        Public Property ActiveTabIndex As Integer
        Public Property AutoPostBack As Boolean
        Public Property EnableHotTrack As Boolean
        Public Property EnableTabScrolling As Boolean
        Public Property EncodeHtml As Boolean = True
        Public Property TabPosition As TabPosition
    End Class
    Public Class ASPxTabControl
        Inherits ASPxTabControlBase
    End Class
    Public Class ASPxPageControl
        Inherits ASPxTabControlBase
    End Class

    Public Class FormLayoutAdaptivitySettings
        Public Property AdaptivityMode As FormLayoutAdaptivityMode
    End Class
    Public Class FormLayoutItemCaptionSettings
        Public Property HorizontalAlign As FormLayoutHorizontalAlign
        Public Property Location As LayoutItemCaptionLocation
    End Class
    Public Class FormLayoutItemSettings
        Public Property HorizontalAlign As FormLayoutHorizontalAlign
        Public Property VerticalAlign As FormLayoutVerticalAlign
    End Class

    Public Class ASPxFormLayout
        Inherits WebControl
        Public Property AlignItemCaptions As Boolean
        Public Property AlignItemCaptionsInAllGroups As Boolean
        Public Property EncodeHtml As Boolean = True
        Public ReadOnly Property SettingsAdaptivity As New FormLayoutAdaptivitySettings
        Public ReadOnly Property SettingsItemCaptions As New FormLayoutItemCaptionSettings
        Public ReadOnly Property SettingsItems As New FormLayoutItemSettings
    End Class
End Namespace
