Imports DevExpress.Web

Public Class ControlTests
    <Fact>
    Public Sub G8_ComboBoxSettingsAndBinding()
        Dim items As New DataTable()
        ' Two text and value columns that the combo setter is told to bind by name.
        items.Columns.Add("TxtField") : items.Columns.Add("ValField")
        items.Rows.Add("India", "IN") : items.Rows.Add("Chile", "CL")
        Dim combo As New ASPxComboBox With {.Caption = "old", .NullText = "old"}
        ' The setter clears the Caption that was set before it and turns off AllowNull, so the
        ' list has no empty choice.
        DxControlsStandardsW.SetASPxComboBox(combo, TextField:="TxtField", ValueField:="ValField", DataSource:=items)
        Assert.Null(combo.Caption)
        Assert.False(combo.AllowNull)
        Assert.Equal(DropDownStyle.DropDownList, combo.DropDownStyle)
        Assert.Equal(ClearButtonDisplayMode.OnHover, combo.ClearButton.DisplayMode)
        ' Items are read after DataBind and keep the source row order, India then Chile, without
        ' sorting.
        combo.DataBind()
        Assert.Equal({"India", "Chile"}, combo.Items.Cast(Of System.Web.UI.WebControls.ListItem).Select(Function(i) i.Text))
        ' ValField supplies each item's Value, so the second item holds CL.
        Assert.Equal("CL", combo.Items(1).Value)
    End Sub

    <Fact>
    Public Sub G8_GridSettingsFollowTheFlags()
        Dim grid As New ASPxGridView()
        ' Only SettingsDataSecurity is passed, which turns on delete; the defaults leave detail
        ' rows off, hide the vertical scroll bar and show all records without paging.
        DxControlsStandardsW.SetASPxGridView(grid, "Orders", "PK_Order", SettingsDataSecurity:=True)
        Assert.Equal("Orders", grid.Caption)
        Assert.Equal("PK_Order", grid.KeyFieldName)
        Assert.True(grid.SettingsDataSecurity.AllowDelete)
        Assert.False(grid.SettingsDetail.ShowDetailRow)
        Assert.Equal(ScrollBarMode.Hidden, grid.Settings.VerticalScrollBarMode)
        Assert.Equal(GridViewPagerMode.ShowAllRecords, grid.SettingsPager.Mode)
        Assert.Equal(DevExpress.XtraGrid.ColumnSortMode.DisplayText, grid.SettingsBehavior.SortMode)
        Dim lookup As New ASPxGridLookup()
        lookup.GridView.Caption = "kept"
        ' The lookup setter leaves the inner grid's caption as it was, and SettingsDetail turns on
        ' detail rows; its vertical scroll bar is Auto, unlike the plain grid's Hidden.
        DxControlsStandardsW.SetASPxGridViewLookup(lookup, SettingsDetail:=True)
        Assert.Equal("kept", lookup.GridView.Caption)
        Assert.True(lookup.GridView.SettingsDetail.ShowDetailRow)
        Assert.Equal(ScrollBarMode.Auto, lookup.GridView.Settings.VerticalScrollBarMode)
    End Sub

    <Fact>
    Public Sub G8_ViewsMenusTabsAndLayouts()
        Dim view As New ASPxDataView()
        ' A column count of 4 gives 7 rows per page in table layout and 40 items per page in flow
        ' layout.
        DxControlsStandardsW.SetASPxDataView(view, 4)
        Assert.Equal(4, view.SettingsTableLayout.ColumnCount)
        Assert.Equal(7, view.SettingsTableLayout.RowsPerPage)
        Assert.Equal(40, view.SettingsFlowLayout.ItemsPerPage)
        Dim gallery As New ASPxImageGallery()
        ' ItemsPerPage goes to the flow layout, while the image cache folder is set to a fixed
        ' path.
        DxControlsStandardsW.SetASPxImageGallery(gallery, ItemsPerPage:=12)
        Assert.Equal("~/App_Images/Wallpapers/", gallery.SettingsFolder.ImageCacheFolder)
        Assert.Equal(12, gallery.SettingsFlowLayout.ItemsPerPage)
        Assert.Equal(Drawing.Color.Transparent, gallery.Styles.Pager.BackColor)
        Dim menu As New ASPxMenu()
        ' The second argument sets AutoPostBack.
        DxControlsStandardsW.SetASPxMenu(menu, True)
        Assert.True(menu.AutoPostBack)
        Assert.Equal(AutoSeparatorMode.None, menu.AutoSeparators)
        Dim pages As New ASPxPageControl With {.ActiveTabIndex = 3}
        ' The setter resets a page control opened on tab 3 back to the first tab.
        DxControlsStandardsW.SetASPxPageControl(pages)
        Assert.Equal(0, pages.ActiveTabIndex)
        Dim tabs As New ASPxTabControl()
        DxControlsStandardsW.SetASPxTabControl(tabs)
        Assert.Equal(TabPosition.Top, tabs.TabPosition)
        Dim layout As New ASPxFormLayout()
        DxControlsStandardsW.SetASPxFormLayout(layout)
        Assert.Equal(LayoutItemCaptionLocation.Left, layout.SettingsItemCaptions.Location)
        Assert.Equal(FormLayoutAdaptivityMode.Off, layout.SettingsAdaptivity.AdaptivityMode)
    End Sub
End Class
