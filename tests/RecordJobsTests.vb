' The handlers that change records, open forms and write reports.
Imports NPOI.HSSF.UserModel

''' <summary>
''' Each test starts from the state that Fresh sets up here, because xUnit builds a new instance of
''' the class for every test case.
''' </summary>
Public Class RecordJobsTests
    Public Sub New()
        Fresh()
    End Sub

    ''' <summary>
    ''' Five payments: HK2 and HK3 have notes about HK1's amounts. HK4's note ends in a marker
    ''' naming HK1 and it is marked as paid back. HK5 has the same marker followed by one more word.
    ''' </summary>
    Private Sub AddPayments()
        Add("dbo_钱款流水", "流水单号", "HK1", "开票流水单号", "")
        Add("dbo_钱款流水", "流水单号", "HK2", "备注", "HK1的多余金额")
        Add("dbo_钱款流水", "流水单号", "HK3", "备注", "HK1的应收/应付金额")
        Add("dbo_钱款流水", "流水单号", "HK4", "备注", "尾款--单号HK1 回款了", "应收款状态", "已回款")
        Add("dbo_钱款流水", "流水单号", "HK5", "备注", "--单号HK1 回款了 手改", "应收款状态", "已回款")
    End Sub

    <Fact>
    Public Sub DeletePaymentRemovesItsDerivedRowsAndMarks()
        AddPayments()
        ' Sets HK1 as the current row, and the delete then works from that row.
        Current("dbo_钱款流水", 0, 0)
        Answer(DialogResult.Yes)
        UserCode.AxsjTgX05rmLYPbAp(New ContextCommandEventArgs)
        Assert.Equal(1, Answered)
        ' HK1 goes, and so do HK2 and HK3, whose notes name HK1's amounts. HK4 and HK5 stay
        ' because their notes only mention HK1 in the marker.
        Assert.Equal({"HK4", "HK5"}, Column("dbo_钱款流水", "流水单号"))
        ' HK4's note loses its "--单号HK1 回款了" tail, leaving "尾款". HK5's note ends in an extra word,
        ' so it does not match and is kept as written.
        Assert.Equal({"尾款", "--单号HK1 回款了 手改"}, Column("dbo_钱款流水", "备注"))
        ' Only HK4, whose note was rewritten, has its repayment status cleared; HK5 keeps "已回款".
        Assert.Equal({"", "已回款"}, Column("dbo_钱款流水", "应收款状态"))
        Assert.Contains("reloaded: dbo_钱款流水", OO_00oOO.Recorded)
        ' No pending changes are left, so every edit above has been saved, not just made in
        ' memory.
        Assert.Null(OO_00oOO.Database.GetChanges())
    End Sub

    <Theory>
    <InlineData("KP1", DialogResult.OK)>
    <InlineData("", DialogResult.No)>
    Public Sub DeletePaymentRefusedWhenInvoicedOrDeclined(invoice As String, answer As DialogResult)
        AddPayments()
        OO_00oOO.Database.Tables("dbo_钱款流水").Rows(0)("开票流水单号") = invoice
        Current("dbo_钱款流水", 0, 0)
        Fixture.Answer(answer)
        UserCode.AxsjTgX05rmLYPbAp(New ContextCommandEventArgs)
        Assert.Equal(1, Answered)
        Assert.Equal({"HK1", "HK2", "HK3", "HK4", "HK5"}, Column("dbo_钱款流水", "流水单号"))
        ' The index 3 row is HK4, so this shows no note was rewritten either.
        Assert.Equal("尾款--单号HK1 回款了", Column("dbo_钱款流水", "备注")(3))
    End Sub

    ''' <summary>
    ''' KP1 takes the given status while KP2 is always unaudited. Each invoice has one detail row
    ''' and one selected payment linked to it. The current table is named without the dbo_ prefix.
    ''' </summary>
    Private Sub AddInvoices(status As String)
        Add("dbo_开票流水", "开票流水单号", "KP1", "状态", status)
        Add("dbo_开票流水", "开票流水单号", "KP2", "状态", "未审核")
        Add("dbo_开票流水明细表", "开票流水单号", "KP1")
        Add("dbo_开票流水明细表", "开票流水单号", "KP2")
        Add("dbo_钱款流水", "流水单号", "HK1", "开票流水单号", "KP1", "选中", "1")
        Add("dbo_钱款流水", "流水单号", "HK2", "开票流水单号", "KP2", "选中", "1")
        Current("开票流水", 0, 0)
    End Sub

    <Fact>
    Public Sub DeleteInvoiceRemovesItAndUnlinksItsPayments()
        AddInvoices("未审核")
        Answer(DialogResult.Yes)
        UserCode.AYrsjb7jGuu1SVWb4(New ContextCommandEventArgs)
        Assert.Equal({"KP2"}, Column("dbo_开票流水", "开票流水单号"))
        Assert.Equal({"KP2"}, Column("dbo_开票流水明细表", "开票流水单号"))
        ' HK1 is unlinked from KP1 and loses its selected flag, while HK2 still points at KP2.
        Assert.Equal({"", "KP2"}, Column("dbo_钱款流水", "开票流水单号"))
        Assert.Equal({"", "1"}, Column("dbo_钱款流水", "选中"))
        ' The grid, the payments table and both detail-window tables are reloaded after the
        ' delete.
        For Each table In {"开票流水", "dbo_钱款流水", "开票流水明细窗口_Table1", "开票流水明细窗口_Table2"}
            Assert.Contains("reloaded: " & table, OO_00oOO.Recorded)
        Next
    End Sub

    <Theory>
    <InlineData("已审核", DialogResult.OK)>
    <InlineData("未审核", DialogResult.No)>
    Public Sub DeleteInvoiceRefusedWhenAuditedOrDeclined(status As String, answer As DialogResult)
        AddInvoices(status)
        Fixture.Answer(answer)
        UserCode.AYrsjb7jGuu1SVWb4(New ContextCommandEventArgs)
        Assert.Equal(1, Answered)
        Assert.Equal({"KP1", "KP2"}, Column("dbo_开票流水", "开票流水单号"))
        Assert.Equal({"KP1", "KP2"}, Column("dbo_开票流水明细表", "开票流水单号"))
        Assert.Equal({"1", "1"}, Column("dbo_钱款流水", "选中"))
    End Sub

    <Fact>
    Public Sub NewPaymentOpensTheFormOnAFilledRow()
        UserCode.AoARIxWyiwc0rO9Mv(New ContextCommandEventArgs)
        Dim row = OO_00oOO.Database.Tables("dbo_钱款流水").Rows(0)
        ' The serial number is "HK" followed by exactly 14 digits.
        Assert.Matches("^HK\d{14}$", CStr(row("流水单号")))
        Assert.Equal(Date.Today, row("日期"))
        Assert.Equal(Environment.UserName, row("经手人"))
        Assert.Equal("汇入", row("流水方向"))
        Assert.Equal("公账", row("流水方式"))
        Assert.Equal("新增", OO_00oOO.Vars("钱款流水当前行状态"))
        ' The form gets a wrapper around the new row, not a copy, and it is marked as being in add
        ' mode.
        Assert.Same(row, CType(OO_00oOO.Vars("钱款流水当前行"), Row).Source)
        Assert.Equal({"form opened: 钱款流水"}, OO_00oOO.Recorded)
    End Sub

    <Fact>
    Public Sub NewInvoiceHandsANewRowToTheForm()
        UserCode.A3Quu7DzRJde582fO(New ContextCommandEventArgs)
        Assert.Equal("新增", OO_00oOO.Vars("开票流水单据状态"))
        Assert.Same(OO_00oOO.Database.Tables("dbo_开票流水").Rows(0), CType(OO_00oOO.Vars("开票流水主表新增行"), Foxtable.DataRow).Source)
        Assert.Equal({"form opened: 开票编辑"}, OO_00oOO.Recorded)
    End Sub

    <Fact>
    Public Sub NewDeductionOpensTheFormInNewMode()
        UserCode.Apr3CXVUssmGkE1qh(New ContextCommandEventArgs)
        Assert.Equal("新增", OO_00oOO.Vars("当前抵扣流水状态"))
        Assert.Equal({"form opened: 抵扣流水"}, OO_00oOO.Recorded)
    End Sub

    <Fact>
    Public Sub NewCustomerNumbersOnFromTheNamedRowWithTheHighestIdentify()
        Add("dbo_单位信息", "_Identify", 1, "单位编号", "pelvivan-57", "单位名称", "甲")
        Add("dbo_单位信息", "_Identify", 2, "单位编号", "pelvivan-12", "单位名称", "乙")
        Add("dbo_单位信息", "_Identify", 3, "单位编号", "pelvivan-90", "单位名称", "")
        UserCode.AoqLgUFeFXJOOhcMk(New ContextCommandEventArgs)
        Assert.Equal({"pelvivan-57", "pelvivan-12", "pelvivan-90", "pelvivan-13"}, Column("dbo_单位信息", "单位编号"))
        Assert.Equal({"form opened: 单位信息"}, OO_00oOO.Recorded)
    End Sub

    <Fact>
    Public Sub NewCustomerNumbersFromOneWithNoNamedRow()
        Add("dbo_单位信息", "_Identify", 3, "单位编号", "pelvivan-90", "单位名称", "")
        UserCode.AoqLgUFeFXJOOhcMk(New ContextCommandEventArgs)
        Assert.Equal({"pelvivan-90", "pelvivan-1"}, Column("dbo_单位信息", "单位编号"))
    End Sub

    <Theory>
    <InlineData("AMzyvqeHAAMLb0csO", "开票流水报表.xls")>
    <InlineData("AVlnVDzf6wq2N0F3j", "开票流水统计.xls")>
    Public Sub ReportListsCustomersInvoicesAndTheirDetails(handler As String, file As String)
        Dim path = OO_00oOO.ProjectPath & "Reports/" & file
        ' The old file is deleted first, so the read below can only succeed on a file the handler
        ' wrote.
        IO.File.Delete(path)
        Add("dbo_单位信息", "单位编号", "pelvivan-1", "单位名称", "甲")
        Add("dbo_开票流水", "开票流水单号", "KP2", "状态", "未审核")
        Add("dbo_开票流水", "开票流水单号", "KP1", "状态", "已审核")
        ' Detail KP9 has no invoice row, and KP1 is listed twice.
        For Each invoice In {"KP1", "KP9", "KP2", "KP1"}
            Add("dbo_开票流水明细表", "开票流水单号", invoice)
        Next
        Run(handler)
        Dim book As HSSFWorkbook
        Using stream = IO.File.OpenRead(path)
            book = New HSSFWorkbook(stream)
        End Using
        ' Reads column A of each data row, from row 1 upward, which skips the header in row 0.
        Dim cells = Function(sheet As String) Enumerable.Range(1, book.GetSheet(sheet).LastRowNum).Select(Function(i) book.GetSheet(sheet).GetRow(i).GetCell(0).StringCellValue).ToArray()
        ' KP9 is dropped, and the details follow invoice order (KP2 first, since it was added
        ' first). The two KP1 rows stay next to each other.
        Assert.Equal({"KP2", "KP1", "KP1"}, cells("dbo_开票流水明细表"))
        Assert.Equal({"KP2", "KP1"}, cells("dbo_开票流水"))
        ' The customer name is in the third column of the first data row.
        Assert.Equal("甲", book.GetSheet("dbo_单位信息").GetRow(1).GetCell(2).StringCellValue)
        Assert.Equal({"file opened: " & path}, OO_00oOO.Recorded)
    End Sub

    <Fact>
    Public Sub SavedStyleHoldsTheVisibleColumnWidths()
        ' Row and column -1 make the table current with no cell selected.
        Dim t = Current("dbo_开票流水", -1, -1)
        UserCode.AhniIgM5cke5MErfZ(New ContextCommandEventArgs)
        Dim style = OO_00oOO.Database.Tables("表格样式").Rows(0)
        Assert.Equal("dbo_开票流水", style("表名"))
        Assert.Equal(t.GetColVisibleWidth(), style("样式"))
        Assert.Equal(True, style("是否启用"))
        ' Unchanged means the style row was saved, not just added.
        Assert.Equal(Data.DataRowState.Unchanged, style.RowState)
    End Sub

    <Fact>
    Public Sub StyleCommandOpensTheStyleForm()
        UserCode.ARuEJYixvdaqmPntC(New ContextCommandEventArgs)
        Assert.Equal({"form opened: 表格样式"}, OO_00oOO.Recorded)
    End Sub

    <Theory>
    <InlineData(False, "reloaded: dbo_单位信息")>
    <InlineData(True, Nothing)>
    Public Sub ReloadSkipsRelationTables(relation As Boolean, expected As String)
        Current("dbo_单位信息", -1, -1).IsRelation = relation
        UserCode.AJce7NZ8arNenERxn(New ContextCommandEventArgs)
        ' An expected value of Nothing means nothing at all should be recorded.
        Assert.Equal(If(expected Is Nothing, {}, {expected}), OO_00oOO.Recorded)
    End Sub

    <Theory>
    <InlineData(1, "DataColChanged raised: 单位编号")>
    <InlineData(-1, Nothing)>
    Public Sub RecomputeRaisesTheSelectedColumnOnly(column As Integer, expected As String)
        Current("dbo_单位信息", -1, column)
        UserCode.AV1ACRRGnPK2W6Lvz(New ContextCommandEventArgs)
        Assert.Equal(If(expected Is Nothing, {}, {expected}), OO_00oOO.Recorded)
    End Sub
End Class
