' Shared helpers that give DevExpress web controls one fixed house style, plus two loaders that
' bind locale XML files to list controls. Each Set method takes a control the caller already
' created and overwrites many of its properties in place. These methods are declared as Function
' with no return type, so each returns Nothing as Object and callers get no value back. The two
' Load methods build a file path from the session value "ThisSessionsLocaleSelected", so that
' value must be set earlier in the request or session. Any exception thrown by a property setter
' is rethrown to the caller.
Imports Microsoft.VisualBasic
Imports System
Imports System.Linq
Imports System.Web
Imports DevExpress.Web
Imports System.Web.UI
Imports System.Drawing
Imports System.Web.UI.WebControls
''' <summary>
''' Every member is Shared, so callers use the class name directly and never create an instance.
''' </summary>
Public Class DxControlsStandardsW

#Region "DEVEXPRESS"


    ''' <summary>
    ''' Binds the first table of a locale XML file to a combo box. Example: session locale "en" and
    ''' xml "Countries.xml" give MapPath(...Locale) &amp; "/en/Countries.xml". If the session value
    ''' is Nothing, String.Format writes it as empty, giving "Locale//Countries.xml".
    ''' </summary>
    Public Shared Sub LoadDataFromLocaleXMLInComboxBoxDevexpress(ctl As ASPxComboBox, xml As String)
        Dim dt As New DataSet
        ' ReadXml infers the schema from the file. The file must produce at least one table, or
        ' Tables(0) on the next lines throws.
        dt.ReadXml(String.Format("{0}/{1}/{2}", HttpContext.Current.Server.MapPath("~/App_Data_Storage/XMLData/Locale"), HttpContext.Current.Session("ThisSessionsLocaleSelected"), xml))
        'ONLY WORKS IF THEY WHERE LOADED IN THE MASTER PAGE VIA OPEN MENU
        With ctl
            ' These column names are fixed, so every XML file loaded here must have elements named
            ' TxtField and ValField, or the bind fails to find the fields.
            .TextField = "TxtField"
            .ValueField = "ValField"
            .DataSource = dt.Tables(0)
            .DataBind()
        End With
        ' Dispose comes after DataBind, so the table is read while the set is still alive.
        dt.Dispose()
    End Sub

    ''' <summary>
    ''' Same path rule as the combo box loader. Here the whole first table is bound with no field
    ''' mapping, so the view's own item settings decide which columns appear.
    ''' </summary>
    Public Shared Sub LoadDataFromLocaleXMLInDataviewDevexpress(ctl As ASPxDataView, xml As String)
        Dim dt As New DataSet
        dt.ReadXml(String.Format("{0}/{1}/{2}", HttpContext.Current.Server.MapPath("~/App_Data_Storage/XMLData/Locale"), HttpContext.Current.Session("ThisSessionsLocaleSelected"), xml))
        'ONLY WORKS IF THEY WHERE LOADED IN THE MASTER PAGE VIA OPEN MENU
        With ctl
            .DataSource = dt.Tables(0)
            .DataBind()
        End With
        dt.Dispose()
    End Sub

    'ASPxGridView Namespace DevExpress.Web
    Public Shared Function SetASPxGridViewLookup(ByVal TargetName As DevExpress.Web.ASPxGridLookup, Optional ByVal Caption As String = Nothing, Optional ByVal KeyFieldName As String = Nothing, Optional ByVal SettingsDataSecurity As Boolean = False, Optional ByVal SettingsDetail As Boolean = False)
        ' The settings go on the GridView inside the lookup, not on the lookup control itself.
        ' Caption and KeyFieldName are only assigned when passed, so values already set on the
        ' grid survive a call without them.
        Try
            With TargetName.GridView
                .KeyboardSupport = True
                If Not Caption Is Nothing Then .Caption = Caption

                .FilterEnabled = True
                If Not KeyFieldName Is Nothing Then .KeyFieldName = KeyFieldName
                ' Filter row cells match rows whose text contains the typed value anywhere, not
                ' only at the start.
                .Settings.AutoFilterCondition = AutoFilterCondition.Contains
                .Settings.EnableFilterControlPopupMenuScrolling = True
                .Settings.GridLines = System.Web.UI.WebControls.GridLines.Both
                .Settings.HorizontalScrollBarMode = ScrollBarMode.Auto 'Hidden , VERTICAL,AUTO
                .Settings.ShowColumnHeaders = True
                .Settings.ShowFilterBar = GridViewStatusBarMode.Auto
                .Settings.ShowFilterRow = True
                .Settings.ShowFilterRowMenu = True
                .Settings.ShowFilterRowMenuLikeItem = True
                .Settings.ShowFooter = True
                .Settings.ShowGroupButtons = True
                .Settings.ShowGroupedColumns = True
                .Settings.ShowGroupFooter = DevExpress.Web.GridViewGroupFooterMode.VisibleAlways
                .Settings.ShowGroupPanel = True
                .Settings.ShowHeaderFilterBlankItems = True
                .Settings.ShowHeaderFilterButton = True
                .Settings.ShowPreview = True
                .Settings.ShowStatusBar = GridViewStatusBarMode.Auto
                .Settings.ShowTitlePanel = True
                ' The lookup grid keeps an automatic vertical scrollbar with virtual smooth
                ' scrolling. The plain grid method below hides it instead.
                .Settings.VerticalScrollBarMode = DevExpress.Web.ScrollBarMode.Auto
                .Settings.VerticalScrollBarStyle = DevExpress.Web.GridViewVerticalScrollBarStyle.VirtualSmooth
                .SettingsAdaptivity.AdaptiveColumnPosition = GridViewAdaptiveColumnPosition.Right 'BIG CHANGE
                .SettingsBehavior.AllowDragDrop = True
                .SettingsBehavior.AllowEllipsisInText = True
                ' The flags only switch permissions on. Passing False leaves whatever delete, edit
                ' and insert settings the grid already had; it does not turn them off.
                If SettingsDataSecurity = True Then
                    .SettingsDataSecurity.AllowDelete = True
                    .SettingsDataSecurity.AllowEdit = True
                    .SettingsDataSecurity.AllowInsert = True
                End If
                .SettingsBehavior.AllowFixedGroups = True
                .SettingsBehavior.AllowFocusedRow = True
                .SettingsBehavior.AllowGroup = True
                ' AllowSelectByRowClick works with AllowSelectSingleRowOnly on the next line:
                ' clicking a row replaces the current selection rather than adding to it.
                .SettingsBehavior.AllowSelectByRowClick = True 'USED WITH SINGLE SELECT
                .SettingsBehavior.AllowSelectSingleRowOnly = True
                .SettingsBehavior.AllowSort = True
                .SettingsBehavior.AutoExpandAllGroups = True 'IMPORTANT
                .SettingsBehavior.ColumnMoveMode = GridColumnMoveMode.ThroughHierarchy
                .SettingsBehavior.ConfirmDelete = True
                .SettingsBehavior.EnableCustomizationWindow = True
                .SettingsBehavior.EnableRowHotTrack = True
                .SettingsBehavior.EncodeErrorHtml = True
                .SettingsBehavior.FilterRowMode = DevExpress.Web.GridViewFilterRowMode.Auto
                .SettingsBehavior.ProcessColumnMoveOnClient = True
                ' Focus and selection changes each cause a server round trip. Server handlers for
                ' these events therefore run on every row change.
                .SettingsBehavior.ProcessFocusedRowChangedOnServer = True 'FOR DETAIL
                .SettingsBehavior.ProcessSelectionChangedOnServer = True
                ' DataIntegrityOptimized stores selection by key value. KeyFieldName needs to
                ' identify rows for selection to persist.
                .SettingsBehavior.SelectionStoringMode = GridViewSelectionStoringMode.DataIntegrityOptimized
                .SettingsBehavior.SortMode = DevExpress.XtraGrid.ColumnSortMode.DisplayText ' used to avoid() error on bands siteMapVariable
                .SettingsContextMenu.EnableColumnMenu = DevExpress.Utils.DefaultBoolean.True
                .SettingsContextMenu.Enabled = True
                .SettingsContextMenu.EnableFooterMenu = DevExpress.Utils.DefaultBoolean.True
                .SettingsContextMenu.EnableGroupFooterMenu = DevExpress.Utils.DefaultBoolean.True
                .SettingsContextMenu.EnableGroupPanelMenu = DevExpress.Utils.DefaultBoolean.True
                .SettingsContextMenu.EnableRowMenu = DevExpress.Utils.DefaultBoolean.True
                ' The detail row settings only take effect if a detail row template is also given
                ' to the grid. False leaves the existing detail settings as they are.
                If SettingsDetail = True Then
                    .SettingsDetail.AllowOnlyOneMasterRowExpanded = True
                    .SettingsDetail.ShowDetailButtons = True
                    .SettingsDetail.ShowDetailRow = True
                End If
                ' Edits and inserts open in a popup form built with form layout, and new rows are
                ' placed at the top.
                .SettingsEditing.Mode = GridViewEditingMode.PopupEditForm
                .SettingsEditing.NewItemRowPosition = DevExpress.Web.GridViewNewItemRowPosition.Top
                .SettingsEditing.UseFormLayout = True
                .SettingsFilterControl.AllowHierarchicalColumns = True
                .SettingsFilterControl.ClearOperandValueOnColumnChange = True
                ' With ShowAllDataSourceColumns the filter builder offers every data source
                ' column, including ones not shown as grid columns.
                .SettingsFilterControl.ShowAllDataSourceColumns = True ' shows not visible columns also
                .SettingsFilterControl.ShowOperandTypeButton = True
                .SettingsFilterControl.ViewMode = FilterControlViewMode.VisualAndText
                ' The loading panel is disabled, so callbacks show no loading indicator.
                .SettingsLoadingPanel.Mode = GridViewLoadingPanelMode.Disabled
                ' Unlike SetASPxGridView, this method sets no pager Mode, so the lookup grid keeps
                ' its own paging mode.
                .SettingsPager.AlwaysShowPager = True ' set to false to hide when not use
                .SettingsPager.Position = PagerPosition.TopAndBottom
                .SettingsPager.Visible = True
                .SettingsSearchPanel.AllowTextInputTimer = True
                .SettingsSearchPanel.HighlightResults = True ' find font color red
                .SettingsSearchPanel.SearchInPreview = True
                .SettingsSearchPanel.ShowApplyButton = True
                .SettingsSearchPanel.ShowClearButton = True
            End With
        Catch ex As Exception
            Throw ex
        End Try
    End Function


    'ASPxGridView Namespace DevExpress.Web
    Public Shared Function SetASPxGridView(ByVal TargetName As DevExpress.Web.ASPxGridView, Optional ByVal Caption As String = Nothing, Optional KeyFieldName As String = Nothing, Optional SettingsDataSecurity As Boolean = False, Optional SettingsDetail As Boolean = False)
        ' Applies nearly the same settings as SetASPxGridViewLookup, but directly to a standalone
        ' grid. The differences are a hidden vertical scrollbar and a pager mode that shows all
        ' records. Any setting changed in one method may need the same change in the other.
        Try
            With TargetName
                .KeyboardSupport = True
                If Not Caption Is Nothing Then .Caption = Caption

                .FilterEnabled = True
                If Not KeyFieldName Is Nothing Then .KeyFieldName = KeyFieldName
                .Settings.AutoFilterCondition = AutoFilterCondition.Contains
                .Settings.EnableFilterControlPopupMenuScrolling = True
                .Settings.GridLines = System.Web.UI.WebControls.GridLines.Both
                .Settings.HorizontalScrollBarMode = ScrollBarMode.Auto 'Hidden , VERTICAL,AUTO
                .Settings.ShowColumnHeaders = True
                .Settings.ShowFilterBar = GridViewStatusBarMode.Auto
                .Settings.ShowFilterRow = True
                .Settings.ShowFilterRowMenu = True
                .Settings.ShowFilterRowMenuLikeItem = True
                .Settings.ShowFooter = True
                .Settings.ShowGroupButtons = True
                .Settings.ShowGroupedColumns = True
                .Settings.ShowGroupFooter = DevExpress.Web.GridViewGroupFooterMode.VisibleAlways
                .Settings.ShowGroupPanel = True
                .Settings.ShowHeaderFilterBlankItems = True
                .Settings.ShowHeaderFilterButton = True
                .Settings.ShowPreview = True
                .Settings.ShowStatusBar = GridViewStatusBarMode.Auto
                .Settings.ShowTitlePanel = True
                ' Because the vertical scrollbar is hidden, the page itself scrolls to show long
                ' row lists rather than the grid.
                .Settings.VerticalScrollBarMode = DevExpress.Web.ScrollBarMode.Hidden
                .Settings.VerticalScrollBarStyle = DevExpress.Web.GridViewVerticalScrollBarStyle.VirtualSmooth
                .SettingsAdaptivity.AdaptiveColumnPosition = GridViewAdaptiveColumnPosition.Right 'BIG CHANGE
                .SettingsBehavior.AllowDragDrop = True
                .SettingsBehavior.AllowEllipsisInText = True
                ' As in the lookup method, False does not revoke delete, edit or insert rights
                ' already set on the grid.
                If SettingsDataSecurity = True Then
                    .SettingsDataSecurity.AllowDelete = True
                    .SettingsDataSecurity.AllowEdit = True
                    .SettingsDataSecurity.AllowInsert = True
                End If
                .SettingsBehavior.AllowFixedGroups = True
                .SettingsBehavior.AllowFocusedRow = True
                .SettingsBehavior.AllowGroup = True
                .SettingsBehavior.AllowSelectByRowClick = True 'USED WITH SINGLE SELECT
                .SettingsBehavior.AllowSelectSingleRowOnly = True
                .SettingsBehavior.AllowSort = True
                .SettingsBehavior.AutoExpandAllGroups = True 'IMPORTANT
                .SettingsBehavior.ColumnMoveMode = GridColumnMoveMode.ThroughHierarchy
                .SettingsBehavior.ConfirmDelete = True
                .SettingsBehavior.EnableCustomizationWindow = True
                .SettingsBehavior.EnableRowHotTrack = True
                .SettingsBehavior.EncodeErrorHtml = True
                .SettingsBehavior.FilterRowMode = DevExpress.Web.GridViewFilterRowMode.Auto
                .SettingsBehavior.ProcessColumnMoveOnClient = True
                .SettingsBehavior.ProcessFocusedRowChangedOnServer = True 'FOR DETAIL
                .SettingsBehavior.ProcessSelectionChangedOnServer = True
                .SettingsBehavior.SelectionStoringMode = GridViewSelectionStoringMode.DataIntegrityOptimized
                .SettingsBehavior.SortMode = DevExpress.XtraGrid.ColumnSortMode.DisplayText ' used to avoid() error on bands siteMapVariable
                .SettingsContextMenu.EnableColumnMenu = DevExpress.Utils.DefaultBoolean.True
                .SettingsContextMenu.Enabled = True
                .SettingsContextMenu.EnableFooterMenu = DevExpress.Utils.DefaultBoolean.True
                .SettingsContextMenu.EnableGroupFooterMenu = DevExpress.Utils.DefaultBoolean.True
                .SettingsContextMenu.EnableGroupPanelMenu = DevExpress.Utils.DefaultBoolean.True
                .SettingsContextMenu.EnableRowMenu = DevExpress.Utils.DefaultBoolean.True
                If SettingsDetail = True Then
                    .SettingsDetail.AllowOnlyOneMasterRowExpanded = True
                    .SettingsDetail.ShowDetailButtons = True
                    .SettingsDetail.ShowDetailRow = True
                End If
                .SettingsEditing.Mode = GridViewEditingMode.PopupEditForm
                .SettingsEditing.NewItemRowPosition = DevExpress.Web.GridViewNewItemRowPosition.Top
                .SettingsEditing.UseFormLayout = True
                .SettingsFilterControl.AllowHierarchicalColumns = True
                .SettingsFilterControl.ClearOperandValueOnColumnChange = True
                .SettingsFilterControl.ShowAllDataSourceColumns = True ' shows not visible columns also
                .SettingsFilterControl.ShowOperandTypeButton = True
                .SettingsFilterControl.ViewMode = FilterControlViewMode.VisualAndText
                .SettingsLoadingPanel.Mode = GridViewLoadingPanelMode.Disabled
                .SettingsPager.AlwaysShowPager = True ' set to false to hide when not use
                ' ShowAllRecords renders every row at once, so the row count of the data source,
                ' not a page size, sets how many rows appear. The pager bar still shows because of
                ' AlwaysShowPager and Visible.
                .SettingsPager.Mode = GridViewPagerMode.ShowAllRecords
                .SettingsPager.Position = PagerPosition.TopAndBottom
                .SettingsPager.Visible = True
                .SettingsSearchPanel.AllowTextInputTimer = True
                .SettingsSearchPanel.HighlightResults = True ' find font color red
                .SettingsSearchPanel.SearchInPreview = True
                .SettingsSearchPanel.ShowApplyButton = True
                .SettingsSearchPanel.ShowClearButton = True
            End With
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' Both folder defaults point to the same wallpapers path, so the cache and the source are the
    ''' same folder unless the caller passes different paths. EmptyDataText is shown when the
    ''' gallery has no images.
    ''' </summary>
    Public Shared Function SetASPxImageGallery(ByVal TargetName As DevExpress.Web.ASPxImageGallery, Optional EmptyDataText As String = "There is no Wallpapers",
    Optional ItemSpacing As Integer = 20,
    Optional ItemsPerPage As Integer = 40,
    Optional ImageCacheFolder As String = "~/App_Images/Wallpapers/",
    Optional ImageSourceFolder As String = "~/App_Images/Wallpapers/")
        Try
            With TargetName
                .AlwaysShowPager = True
                .EmptyDataText = EmptyDataText
                .EnableCallbackAnimation = True
                .EnableCallbackCompression = True
                .EnableCallBacks = True
                .EnablePagingGestures = DevExpress.Web.AutoBoolean.True
                .EnableViewState = True
                ' With EncodeHtml off, item text is written out as markup rather than escaped.
                .EncodeHtml = False
                .ItemSpacing = ItemSpacing
                ' The table layout is fixed at 16 rows by 4 columns, which is 64 items per page.
                ' Flow layout instead uses ItemsPerPage, 40 by default. Which count applies
                ' depends on the gallery's layout mode, and this method does not set it.
                .SettingsTableLayout.RowsPerPage = 16
                .SettingsTableLayout.ColumnCount = 4
                .SettingsFlowLayout.ItemsPerPage = ItemsPerPage
                .PagerSettings.Position = System.Web.UI.WebControls.PagerPosition.TopAndBottom
                .PagerSettings.ShowNumericButtons = True
                .PagerSettings.ShowDefaultImages = True
                .PagerSettings.Position = System.Web.UI.WebControls.PagerPosition.TopAndBottom
                ' Endless paging loads the next page when the user scrolls, in addition to the
                ' numeric and All buttons configured here.
                .PagerSettings.EndlessPagingMode = DevExpress.Web.DataViewEndlessPagingMode.OnScroll
                .PagerSettings.ShowSeparators = True
                .PagerSettings.AllButton.Visible = True
                .PagerAlign = DevExpress.Web.PagerAlign.Center
                '############ SETTINGSFOLDER
                .SettingsFolder.ImageCacheFolder = ImageCacheFolder
                .SettingsFolder.ImageSourceFolder = ImageSourceFolder
                '############ STYLES
                .BackColor = Color.Transparent
                ' The control, its content, the pager and the pager panel are all made
                ' transparent, so the page background shows through behind the images.
                .Styles.Content.BackColor = Color.Transparent ' if using images solid colors make backgound not wanted
                .Styles.Pager.BackColor = Color.Transparent
                .Styles.PagerPanel.BackColor = Color.Transparent
            End With
        Catch ex As Exception
            Throw ex
        End Try
    End Function


    ''' <summary>
    ''' Defaults give a table layout of 3 columns by 7 rows, which is 21 items per page. The flow
    ''' layout count stays fixed at 40 whatever the parameters are.
    ''' </summary>
    Public Shared Function SetASPxDataView(ByVal TargetName As DevExpress.Web.ASPxDataView, Optional ColumnCount As Integer = 3, Optional RowsPerPage As Integer = 7)
        Try
            With TargetName
                .AllowPaging = True
                .EnableCallbackAnimation = True
                .EnableCallbackCompression = True
                .EnableCallBacks = True
                .EnablePagingCallbackAnimation = True
                .EnablePagingGestures = DevExpress.Web.AutoBoolean.True
                ' Scrolling and endless paging on scroll work together: reaching the end of the
                ' scrolled content fetches the next page through a callback.
                .EnableScrolling = True
                .EnableViewState = True
                .EncodeHtml = False
                .SettingsFlowLayout.ItemsPerPage = 40
                .SettingsLoadingPanel.Enabled = True
                .SettingsTableLayout.ColumnCount = ColumnCount
                .SettingsTableLayout.RowsPerPage = RowsPerPage
                .AlwaysShowPager = True
                .PagerSettings.EndlessPagingMode = DevExpress.Web.DataViewEndlessPagingMode.OnScroll
                .PagerSettings.Position = System.Web.UI.WebControls.PagerPosition.TopAndBottom

            End With
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' With Autopostback at its default of False, item clicks are handled on the client only. True
    ''' makes each click post the page back.
    ''' </summary>
    Public Shared Function SetASPxMenu(ByVal TargetName As DevExpress.Web.ASPxMenu, Optional Autopostback As Boolean = False)
        Try
            With TargetName
                .AllowSelectItem = True
                .AutoPostBack = Autopostback
                ' AutoSeparatorMode.None means separators appear only where items define them.
                .AutoSeparators = DevExpress.Web.AutoSeparatorMode.None
                .EnableCallbackCompression = True
                .EnableHotTrack = True
                .EnableSubMenuFullWidth = False
                .EnableSubMenuScrolling = True
                .EncodeHtml = False
                .SettingsLoadingPanel.Enabled = True
                .SettingsLoadingPanel.ShowImage = True
            End With
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' Only the tab strip is styled here. Tab content, if any, is handled by the caller.
    ''' </summary>
    Public Shared Function SetASPxTabControl(ByVal TargetName As DevExpress.Web.ASPxTabControl, Optional Autopostback As Boolean = False)
        Try
            With TargetName
                .AutoPostBack = Autopostback
                .EnableHotTrack = True
                .EnableTabScrolling = True
                .EncodeHtml = False
                .TabPosition = TabPosition.Top
                .ViewStateMode = System.Web.UI.ViewStateMode.Enabled
            End With
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    Public Shared Function SetASPxPageControl(ByVal TargetName As DevExpress.Web.ASPxPageControl, Optional Autopostback As Boolean = False)
        Try
            With TargetName
                ' ActiveTabIndex is reset to the first tab on every call. Calling this on postback
                ' would move the user back to tab 0.
                .ActiveTabIndex = 0
                .AutoPostBack = Autopostback
                .EnableHotTrack = True
                .EnableTabScrolling = True
                .EncodeHtml = False
                .TabPosition = TabPosition.Top
                .ViewStateMode = System.Web.UI.ViewStateMode.Enabled
            End With
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' Captions are aligned across all groups and placed left of their editors.
    ''' </summary>
    Public Shared Function SetASPxFormLayout(ByVal TargetName As DevExpress.Web.ASPxFormLayout)
        Try
            With TargetName
                .AlignItemCaptions = True
                .AlignItemCaptionsInAllGroups = True
                .EncodeHtml = False
                ' Adaptivity is off, so the layout keeps its columns on narrow screens instead of
                ' stacking items.
                .SettingsAdaptivity.AdaptivityMode = DevExpress.Web.FormLayoutAdaptivityMode.Off
                .SettingsItemCaptions.HorizontalAlign = FormLayoutHorizontalAlign.Left
                .SettingsItemCaptions.Location = LayoutItemCaptionLocation.Left
                .SettingsItems.HorizontalAlign = FormLayoutHorizontalAlign.Left
                .SettingsItems.VerticalAlign = FormLayoutVerticalAlign.NotSet
            End With
        Catch ex As Exception
            Throw ex
        End Try
    End Function



    ''' <summary>
    ''' Caption and NullText are assigned even when not passed, so a call without them sets them to
    ''' Nothing and replaces any value set earlier. DataSource, TextField and ValueField are only
    ''' applied when given. This method does not call DataBind, so binding is left to the caller or
    ''' to ForceDataBinding.
    ''' </summary>
    Public Shared Function SetASPxComboBox(ByVal TargetName As DevExpress.Web.ASPxComboBox, Optional Caption As String = Nothing, Optional TextField As String = Nothing, Optional ValueField As String = Nothing, Optional ByVal DataSource As Object = Nothing, Optional NullText As String = Nothing, Optional Autopostback As Boolean = False, Optional DropDownButtonEnable As Boolean = True, Optional DropDownButtonVisble As Boolean = True,
    Optional EnableCallbackMode As Boolean = True,
    Optional EnableClientSideAPI As Boolean = True, Optional ForceDataBinding As Boolean = True)
        Try
            With TargetName
                .AllowMouseWheel = True ' arrow keys invert
                ' AllowNull False means the editor does not accept an empty value as a valid
                ' selection.
                .AllowNull = False
                .AnimationType = AnimationType.None
                .AutoPostBack = Autopostback
                .AutoResizeWithContainer = False ' as firfox 978
                .Caption = Caption
                .CaptionSettings.Position = EditorCaptionPosition.Left
                .EncodeHtml = False
                .ClearButton.DisplayMode = ClearButtonDisplayMode.OnHover
                .ClearButton.Position = ButtonsPosition.Right
                .DropDownButton.Enabled = DropDownButtonEnable
                .DropDownButton.Visible = DropDownButtonVisble
                ' DropDownList style lets the user pick only listed items, not type free text.
                ' IncrementalFilteringMode None on a later line also turns off filtering the list
                ' while typing.
                .DropDownStyle = DropDownStyle.DropDownList
                ' With callback mode on, list items are fetched from the server in portions as the
                ' list scrolls rather than all being sent with the page.
                .EnableCallbackMode = EnableCallbackMode
                .EnableClientSideAPI = EnableClientSideAPI
                .ForceDataBinding = ForceDataBinding
                .EnableViewState = True
                .ViewStateMode = ViewStateMode.Enabled
                .IncrementalFilteringMode = DevExpress.Web.IncrementalFilteringMode.None
                .NullText = NullText 'FIXES WWIDTH WHEN YOU DON'T WANT 100%
                .ShowShadow = True
                If Not DataSource Is Nothing Then .DataSource = DataSource
                If Not TextField Is Nothing Then .TextField = TextField
                If Not ValueField Is Nothing Then .ValueField = ValueField
            End With
        Catch ex As Exception
            Throw ex
        End Try
    End Function

#End Region

End Class
