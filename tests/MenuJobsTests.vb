' Menus shaped by the grid's state, the start code and the host's own commands.

Public Class MenuJobsTests
    ''' <summary>
    ''' xUnit builds a new instance for each test, so this constructor runs before every test: Fresh
    ''' empties the data and the records, then these five rows are seeded. The first unit row has a
    ''' 25-character number and a name, while the second has only a number. HK1 has a date and HK2
    ''' has none, which gives the null-date case at row 1. Add accepts each row, so no seeded row
    ''' counts as changed.
    ''' </summary>
    Public Sub New()
        Fresh()
        Add("dbo_单位信息", "单位编号", "pelvivan-1234567890123456", "单位名称", "甲")
        Add("dbo_单位信息", "单位编号", "pelvivan-2")
        Add("dbo_钱款流水", "流水单号", "HK1", "日期", #2026-12-01#)
        Add("dbo_钱款流水", "流水单号", "HK2")
        Add("表格样式", "表名", "dbo_单位信息", "是否启用", True)
    End Sub

    ''' <summary>
    ''' Each call gives a new empty menu. Its Commands indexer creates an item the first time it is
    ''' asked for, with Visible and Enabled both True. An assertion of True can therefore pass on an
    ''' item the handler never touched, while an assertion of False shows the handler set it.
    ''' </summary>
    Private Shared Function CellMenu() As ContextMenuEventArgs
        Return New ContextMenuEventArgs With {.ContextMenu = New RibbonMenu.ContextMenu}
    End Function

    ''' <summary>
    ''' This submenu is made on its own, not taken from the Cell menu, so it starts empty in every
    ''' test.
    ''' </summary>
    Private Shared Function SubMenu() As ContextCommandMenuEventArgs
        Return New ContextCommandMenuEventArgs With {.CommandMenu = New RibbonMenu.ContextCommandMenu("Filter")}
    End Function

    <Theory>
    <InlineData("dbo_钱款流水", "钱款业务")>
    <InlineData("开票流水", "开票业务")>
    <InlineData("dbo_单位信息", "单位信息")>
    <InlineData("抵扣流水", "抵扣登记")>
    Public Sub CellMenuShowsTheBusinessMenuOfTheCurrentTable(table As String, shown As String)
        ' Position and ColSel of -1 mean there is no current row or column, so only the table's
        ' name can decide which menu is shown.
        Current(table, -1, -1)
        Dim e = CellMenu()
        UserCode.APYkouZdEqFHrgSX9(e)
        For Each item In {"钱款业务", "开票业务", "单位信息", "抵扣登记"}
            Assert.Equal(item = shown, e.ContextMenu.Items(item).Visible)
        Next
        Assert.False(e.ContextMenu.Items("菜单设计").Visible)
        Assert.False(e.ContextMenu.Items("窗口设计").Visible)
    End Sub

    ''' <summary>
    ''' The same e is passed to all three calls. The second call must turn off what the first turned
    ''' on, and the third, with IsParent added to IsRelation, must turn DockSetting back on.
    ''' </summary>
    <Fact>
    Public Sub CellMenuFollowsTheGridsKindAndCurrentRow()
        Dim t = Current("dbo_单位信息", 0, 0)
        t.IsChild = True
        Dim e = CellMenu()
        UserCode.APYkouZdEqFHrgSX9(e)
        Assert.True(e.ContextMenu.Items("DockSetting").Visible)
        Assert.True(e.ContextMenu.Items("Filter").Enabled)
        Assert.True(e.ContextMenu.Items("Load").Visible)
        t = Current("dbo_单位信息", -1, 0)
        t.IsRelation = True
        UserCode.APYkouZdEqFHrgSX9(e)
        Assert.False(e.ContextMenu.Items("DockSetting").Visible)
        Assert.False(e.ContextMenu.Items("Filter").Enabled)
        Assert.False(e.ContextMenu.Items("Load").Visible)
        t.IsParent = True
        UserCode.APYkouZdEqFHrgSX9(e)
        Assert.True(e.ContextMenu.Items("DockSetting").Visible)
    End Sub

    <Theory>
    <InlineData(True)>
    <InlineData(False)>
    Public Sub RelationMenuShowsDockSettingOnlyForRelationTables(relation As Boolean)
        Current("dbo_单位信息", 0, 0).IsRelation = relation
        Dim e = CellMenu()
        UserCode.AJFUu6cZopgiCGJQX(e)
        Assert.Equal(relation, e.ContextMenu.Items("DockSetting").Visible)
    End Sub

    ''' <summary>
    ''' Lists the names of the visible items, separated by spaces, in the order the handler first
    ''' asked for them, since that is when Commands adds them. It gives "" when no item is visible.
    ''' </summary>
    Private Shared Function Shown(menu As RibbonMenu.ContextCommandMenu) As String
        Return String.Join(" ", menu.Items.Where(Function(i) i.Visible).Select(Function(i) i.Name))
    End Function

    ' {t} stands for the current cell as shown.
    <Theory>
    <InlineData("dbo_单位信息", 0, 1, "Equal NotEqual StringFilter StatusFilter SameValues AdvancedFilter Null NotNull", "等于 ""pelvivan-123456...""", Nothing, Nothing)>
    <InlineData("dbo_单位信息", 0, 0, "Less LessOrEqual More MoreOrEqual Equal NotEqual ValueFilter StatusFilter SameValues AdvancedFilter Null NotNull", "等于 {t}", "小于 {t}", "数值筛选")>
    <InlineData("dbo_钱款流水", 0, 1, "Less LessOrEqual More MoreOrEqual Equal NotEqual SamePeriod Period ValueFilter StatusFilter SameValues AdvancedFilter Null NotNull", "等于 {t}", "早于 {t}", "日期筛选")>
    <InlineData("表格样式", 0, 2, "FilterTrue FilterFalse StatusFilter AdvancedFilter", Nothing, Nothing, Nothing)>
    <InlineData("dbo_钱款流水", 1, 1, "Period ValueFilter StatusFilter SameValues AdvancedFilter Null NotNull", Nothing, Nothing, "日期筛选")>
    <InlineData("dbo_钱款流水", -1, 1, "FilterTrue FilterFalse Period StringFilter ValueFilter StatusFilter SameValues AdvancedFilter Null NotNull", Nothing, Nothing, "日期筛选")>
    Public Sub FilterMenuFollowsTheColumnTypeAndTheCurrentValue(table As String, row As Integer, column As Integer, visible As String, equal As String, less As String, value As String)
        ' In the first case the expected Equal label is the unit number cut to its first 15
        ' characters, "pelvivan-123456", followed by "...".
        Dim t = Current(table, row, column)
        Dim e = SubMenu()
        UserCode.AB4B12OOYeh0IYWTA(e)
        Assert.Equal(visible, Shown(e.CommandMenu))
        ' The current cell's text is swapped for {t} so the expectation does not depend on how the
        ' value is formatted. With ?. the Replace, and so t.Text, runs only when a label was set;
        ' in the row -1 case Current is Nothing.
        Assert.Equal(equal, e.CommandMenu.Items("Equal").Text?.Replace(t.Text, "{t}"))
        Assert.Equal(less, e.CommandMenu.Items("Less").Text?.Replace(t.Text, "{t}"))
        Assert.Equal(value, e.CommandMenu.Items("ValueFilter").Text)
        Assert.Equal(table = "表格样式", e.CommandMenu.Items("StatusFilter").Delimiter)
        Assert.Equal(table <> "表格样式", e.CommandMenu.Items("AdvancedFilter").Delimiter)
    End Sub

    <Theory>
    <InlineData(DateTimeFormatEnum.Date, False)>
    <InlineData(DateTimeFormatEnum.DateTime, True)>
    Public Sub FilterMenuOffersHoursOnlyForColumnsWithATime(format As DateTimeFormatEnum, hours As Boolean)
        Dim t = Current("dbo_钱款流水", 0, 1)
        t.Cols(1).DataCol.DateTimeFormat = format
        Dim e = SubMenu()
        UserCode.AB4B12OOYeh0IYWTA(e)
        ' Tables are cached for the whole run and Fresh does not clear that cache, so the format
        ' is put back here or it would reach later tests.
        t.Cols(1).DataCol.DateTimeFormat = DateTimeFormatEnum.Date
        ' The indexer returns a ContextCommand; the cast holds because Commands creates every
        ' missing item as a ContextCommandMenu.
        Dim period = CType(e.CommandMenu.Items("SamePeriod"), RibbonMenu.ContextCommandMenu)
        Assert.Equal(hours, period.Items("Hour").Visible)
        Assert.Equal(hours, period.Items("Minute").Visible)
    End Sub

    <Fact>
    Public Sub FilterMenuIsLeftAloneWithNoColumnSelected()
        Current("dbo_单位信息", 0, -1)
        Dim e = SubMenu()
        UserCode.AB4B12OOYeh0IYWTA(e)
        ' Empty shows the handler did not even look up an item, because a lookup alone would have
        ' added one.
        Assert.Empty(e.CommandMenu.Items)
    End Sub

    <Theory>
    <InlineData("dbo_钱款流水", 1, "早于...")>
    <InlineData("dbo_单位信息", 0, "小于...")>
    <InlineData("dbo_单位信息", 1, Nothing)>
    Public Sub ComparisonLabelsFollowTheColumnType(table As String, column As Integer, less As String)
        Current(table, 0, column)
        Dim e = SubMenu()
        UserCode.AKc4LpQfldfww79yV(e)
        Assert.Equal(less, e.CommandMenu.Items("Less").Text)
    End Sub

    <Theory>
    <InlineData(True)>
    <InlineData(False)>
    Public Sub TreeMenuFollowsTheGridTree(tree As Boolean)
        Current("dbo_单位信息", 0, 0).GridTreeVisible = tree
        Dim e = SubMenu()
        UserCode.A58QFjYReDPDImKG9(e)
        Assert.Equal(If(tree, "AddChild MoveLeft MoveRight", ""), Shown(e.CommandMenu))
    End Sub

    ''' <summary>
    ''' For the case (1, 0, True), rows 0 to 1 of column 0 in the event's own table give True. The
    ''' case (0, 0) is a single cell, so False. The case (1, 1) reaches column 1, which the
    ''' comparison test above treats as non-numeric, so False. The last case names another table in
    ''' the event, so False.
    ''' </summary>
    <Theory>
    <InlineData(1, 0, True, True)>
    <InlineData(0, 0, True, False)>
    <InlineData(1, 1, True, False)>
    <InlineData(1, 0, False, False)>
    Public Sub AggregateFlagOnlyForAMultiCellNumericSelection(bottom As Integer, right As Integer, sameTable As Boolean, expected As Boolean)
        Dim t = Current("dbo_单位信息", 0, 0)
        t.BottomRow = bottom
        t.RightCol = right
        ' This is preset so the final assertion shows the handler clears Message3 in every case.
        RibbonMenu.StatusBar.Message3 = "合计"
        UserCode.AbeaMMRNWWwcstH9j(New TableEventArgs With {.Table = If(sameTable, t, OO_00oOO.Tables("dbo_钱款流水"))})
        Assert.Equal(expected, OO_00oOO.Vars("SysUpdateAggregate"))
        Assert.Equal("", RibbonMenu.StatusBar.Message3)
    End Sub

    <Fact>
    Public Sub ProjectStartSetsThePrintInfoFlag()
        UserCode.A0R8veOoqKtsESHTW()
        ' Fresh clears Vars, so this value can only come from the call above.
        Assert.Equal(True, OO_00oOO.Vars("SysUpdatePrintInfo"))
    End Sub

    <Fact>
    Public Sub ProjectStartFillsTheRangeMenuOnce()
        Dim names = {"Cut", "Copy", "Paste", "RowMenu", "ColMenu", "Ascending", "Descending", "UnSort"}
        ' The second call must add nothing: the assertion below expects exactly these eight names,
        ' in this order.
        UserCode.AfemUMx750o4huKkE()
        UserCode.AfemUMx750o4huKkE()
        Dim range = OO_00oOO.ContextMenus("Range").Items
        Assert.Equal(names, range.Select(Function(i) i.Name))
        ' Same shows each Range item is the very object held by the Cell menu, so a change made
        ' through one menu shows in the other.
        Assert.All(names, Sub(n) Assert.Same(OO_00oOO.ContextMenus("Cell").Items(n), range(n)))
    End Sub

    <Theory>
    <InlineData("A95PjaBP3KbTHFQ0y", "Syscmd.Row.Delete()")>
    <InlineData("Am4ZfpRg1sGxJU0Xt", "Syscmd.Column.InsertDataColumn()")>
    <InlineData("ASlOUVzKe87Rabucd", "Syscmd.Filter.FilterByMonth(4)")>
    <InlineData("A3BMNjCouXQS6c7NW", "Syscmd.Filter.MoreThan(True)")>
    <InlineData("AxDeAX2ijzjxB9whv", "Syscmd.Sort.Ascending()")>
    <InlineData("AALxJXWdxx2KHSncN", "Syscmd.Edit.Undo()")>
    <InlineData("A9sRhdhaulYtIjpKC", "Syscmd.GridTree.MoveRight()")>
    <InlineData("AnkbV8sVGtQf3ZS0M", "Syscmd.Project.OpenSystemMenu()")>
    <InlineData("A6UvNjf8Uak9bF5hr", "Syscmd.Table.DockSetting()")>
    Public Sub HostCommandHandlersReachTheirCommand(handler As String, command As String)
        ' With no argument given, Run builds a default instance of the handler's parameter type.
        ' Since Fresh cleared Recorded, a one-element array shows the handler issued exactly one
        ' command. For example, "Syscmd.Filter.FilterByMonth(4)" carries the month argument, and
        ' the method name is supplied by CallerMemberName.
        Run(handler)
        Assert.Equal({command}, OO_00oOO.Recorded)
    End Sub
End Class
