' These are event handlers for a Foxtable project. They cover context-menu commands, menu-opening
' handlers that show, hide or relabel items based on the current table and selected column, ribbon
' buttons, and routines that create or delete payment (钱款流水), invoice (开票流水) and company (单位信息)
' records. Most command handlers forward to a single Syscmd call. The business routines run SQL on
' the back-end tables, save, and then reload the affected tables so open grids match the database.
' State for forms is passed through OO_00oOO.Vars keys that are set before each form is opened.
' Option Compare Text makes every string comparison with =, <> and > in this module
' case-insensitive.
Option Compare Text
Imports System.Windows.Forms
Imports Foxtable
Public Module UserCode

''' <summary>
''' Deletes the current row through Syscmd alone, without the invoice check and linked-row cleanup
''' that AxsjTgX05rmLYPbAp performs for payment rows.
''' </summary>
Public Sub A95PjaBP3KbTHFQ0y(ByVal e As Foxtable.ContextCommandEventArgs)
Syscmd.Row.Delete()
End Sub
Public Sub ADSgrCrlYwhtchPTl(ByVal e As Foxtable.ContextCommandEventArgs)
Syscmd.Row.Delete()
End Sub
''' <summary>
''' Deletes the current payment row and undoes its links to other payment rows. It refuses if an
''' invoice number is recorded and asks for confirmation. It deletes the auxiliary rows whose 备注
''' names this payment and strips this payment's marker from other rows. Only then does it delete
''' the row itself, save the table and reload it.
''' </summary>
Public Sub AxsjTgX05rmLYPbAp(ByVal e As Foxtable.ContextCommandEventArgs)
Dim markedRows As System.Collections.Generic.List(Of Foxtable.DataRow)
Dim row1 As Foxtable.DataRow
' Any non-empty invoice number blocks the delete. The check runs before the prompt, so the user is
' never asked to confirm something that cannot happen.
If OO_00oOO.CurrentTable.Current.Item("开票流水单号") <> "" Then
MessageBox.Show("当前汇款流水已开票，不能删除")
Exit Sub
End If
Dim result As DialogResult
' Answering No returns before any database statement runs, so nothing changes.
result = MessageBox.Show("确定删除当前流水吗？不可恢复？", "提示", MessageBoxButtons.YesNo)
If result = DialogResult.No Then
Exit Sub
End If
Dim paymentNo As String
paymentNo = OO_00oOO.CurrentTable.Current.Item("流水单号")
Dim escapedNo As String
' Doubling single quotes keeps the number inside the SQL string literal. For example, A'1 becomes
' A''1.
escapedNo = Replace(paymentNo, "'", "''")
' SQLDeleteFor runs directly against the database. It matches exactly two 备注 texts built from the
' number: for HK1 these are "HK1的多余金额" and "HK1的应收/应付金额".
OO_00oOO.DataTables("dbo_钱款流水").SQLDeleteFor("备注='" & escapedNo & "的多余金额' or 备注='" & escapedNo & "的应收/应付金额'")
Dim marker As String
' marker stays unescaped because it is replaced in memory below. Only the copy placed in the SQL
' text is escaped.
marker = "--单号" & paymentNo & " 回款了"
' The pattern has a leading % only, so it finds rows whose 备注 ends with the marker. For example,
' with HK1 a 备注 of "abc--单号HK1 回款了" matches.
markedRows = OO_00oOO.DataTables("dbo_钱款流水").SQLSelect("备注 like '%" & Replace(marker, "'", "''") & "'")
If markedRows.Count > 0 Then
For Each row1 In markedRows
' Replace removes every occurrence of the marker, leaving "abc" in the example above. The status
' is cleared, and each row is saved individually as it is changed.
row1("备注") = row1("备注").ToString.Replace(marker, "")
row1("应收款状态") = ""
row1.Save
Next

End If
' The current row is deleted and saved only after the linked rows are handled. A failure above
' leaves the payment in place.
OO_00oOO.CurrentTable.Current.Delete
' The Save commits the deletion of the current row. The Load that follows refreshes the grid, so
' rows removed by SQLDeleteFor or edited through SQLSelect show their database state.
OO_00oOO.DataTables("dbo_钱款流水").Save
OO_00oOO.DataTables("dbo_钱款流水").Load(True)
End Sub
Public Sub Am4ZfpRg1sGxJU0Xt(ByVal e As Foxtable.ContextCommandEventArgs)
Syscmd.Column.InsertDataColumn()
End Sub
Public Sub ASrZetrS3G3CD1B9n(ByVal e As Foxtable.ContextCommandEventArgs)
Syscmd.Column.AddDataColumn()
End Sub
''' <summary>
''' Stores the current table's visible column widths, as the string from GetColVisibleWidth, in a
''' new enabled 表格样式 row under the table name. Each call adds another row. Earlier rows for the same
''' table are neither removed nor disabled here.
''' </summary>
Public Sub AhniIgM5cke5MErfZ(ByVal e As Foxtable.ContextCommandEventArgs)
Dim strLineColumns As String
strLineColumns = OO_00oOO.CurrentTable.GetColVisibleWidth()
Dim r1 As Row
r1 = OO_00oOO.Tables("表格样式").AddNew
r1("表名") = OO_00oOO.CurrentTable.Name
r1("样式") = strLineColumns
r1("是否启用") = True
r1.Save
End Sub
Public Sub Aq5ewMNiZyOjHN2vC(ByVal e As Foxtable.ContextCommandEventArgs)
Syscmd.Column.Width()
End Sub
Public Sub ARuEJYixvdaqmPntC(ByVal e As Foxtable.ContextCommandEventArgs)
OO_00oOO.Forms("表格样式").Open
End Sub
Public Sub ASlOUVzKe87Rabucd(ByVal e As Foxtable.ContextCommandEventArgs)
' The month-filter handlers in this module pass month numbers 1 through 12 to FilterByMonth, one
' per handler. The quarter handlers pass 1 through 4 to FilterByQuarter.
Syscmd.Filter.FilterByMonth(4)
End Sub
Public Sub AV1ACRRGnPK2W6Lvz(ByVal e As Foxtable.ContextCommandEventArgs)
' Nothing happens without a current table or a selected column (ColSel below 0). Otherwise
' DataColChanged is raised for the data column behind the selected grid column.
If not OO_00oOO.CurrentTable is nothing then
If OO_00oOO.CurrentTable.ColSel >= 0 Then
Dim c As DataCol
c = OO_00oOO.CurrentTable.Cols(OO_00oOO.CurrentTable.ColSel).DataCol
c.RaiseDataColChanged()
End If
End If
End Sub
Public Sub A4Yn0zXcAKAyPFTJ9(ByVal e As Foxtable.ContextCommandEventArgs)
Syscmd.Filter.SameDay()
End Sub
Public Sub A3BMNjCouXQS6c7NW(ByVal e As Foxtable.ContextCommandEventArgs)
Syscmd.Filter.MoreThan(True)
End Sub
Public Sub ABTjXbTEIMr0peRtj(ByVal e As Foxtable.ContextCommandEventArgs)
Syscmd.Filter.NotMoreThan(True)
End Sub
Public Sub AsIjzLMlQmY2GnDWU(ByVal e As Foxtable.ContextCommandEventArgs)
Syscmd.Column.MoveRight()
End Sub
Public Sub A5JYDczSeqJXaW5YC(ByVal e As Foxtable.ContextCommandEventArgs)
Syscmd.Column.UnFreeze()
End Sub
Public Sub AekcmD89JPJYGQvZV(ByVal e As Foxtable.ContextCommandEventArgs)
Syscmd.Filter.Unequal(true)
End Sub
Public Sub AWwJi26pTdm5LB6r0(ByVal e As Foxtable.ContextCommandEventArgs)
Syscmd.Filter.MoreThan(False)
End Sub
Public Sub AbPYG0pKmmSbVmpRT(ByVal e As Foxtable.ContextCommandEventArgs)
Syscmd.Filter.Advanced()
End Sub
Public Sub A37Mv6UsZYa36XNIy(ByVal e As Foxtable.ContextCommandEventArgs)
Syscmd.Row.AddNew()
End Sub
''' <summary>
''' The DockSetting item is shown only when the current table is a relation table.
''' </summary>
Public Sub AJFUu6cZopgiCGJQX(ByVal e As Foxtable.ContextMenuEventArgs)
e.ContextMenu.Items("DockSetting").Visible = OO_00oOO.CurrentTable.IsRelation
End Sub
''' <summary>
''' Adjusts the grid menu each time it opens. Filter is enabled only when there is a current row.
''' Load is hidden for relation tables, matching the check in AJce7NZ8arNenERxn. Each business
''' submenu appears only for the table it serves, and the two design items are always hidden.
''' Because of Option Compare Text, the table-name tests ignore case.
''' </summary>
Public Sub APYkouZdEqFHrgSX9(ByVal e As Foxtable.ContextMenuEventArgs)
e.ContextMenu.Items("DockSetting").Visible = OO_00oOO.CurrentTable.IsChild OrElse OO_00oOO.CurrentTable.IsParent
e.ContextMenu.Items("Filter").Enabled = OO_00oOO.CurrentTable.Current IsNot Nothing
e.ContextMenu.Items("Load").Visible=Not OO_00oOO.CurrentTable.IsRelation
e.ContextMenu.Items("钱款业务").Visible = OO_00oOO.CurrentTable.Name = "dbo_钱款流水"
e.ContextMenu.Items("开票业务").Visible = OO_00oOO.CurrentTable.Name = "开票流水"
e.ContextMenu.Items("单位信息").Visible = OO_00oOO.CurrentTable.Name = "dbo_单位信息"
e.ContextMenu.Items("抵扣登记").Visible = OO_00oOO.CurrentTable.Name = "抵扣流水"
e.ContextMenu.Items("菜单设计").Visible = False
e.ContextMenu.Items("窗口设计").Visible = False
End Sub
Public Sub A3Rqvmr4i6gQleApt(ByVal e As Foxtable.ContextCommandEventArgs)
Syscmd.Filter.FilterByMonth(12)
End Sub
Public Sub ArfyfXcv0eTco7Fzg(ByVal e As Foxtable.ContextCommandEventArgs)
Syscmd.Column.UnHide()
End Sub
Public Sub AM3Jp99shiaxCU2JO(ByVal e As Foxtable.ContextCommandEventArgs)
Syscmd.Filter.UnFilter()
End Sub
Public Sub AEXHRXlKQxC50CSGS(ByVal e As Foxtable.ContextCommandEventArgs)
Syscmd.Filter.FilterByQuarter(1)
End Sub
Public Sub Aw0TLRPo5kfExZYvE(ByVal e As Foxtable.ContextCommandEventArgs)
Syscmd.Row.Refresh()
End Sub
Public Sub A58QFjYReDPDImKG9(ByVal e As Foxtable.ContextCommandMenuEventArgs)
' The tree-editing commands appear only while the grid's tree is visible.
e.CommandMenu.Items("AddChild").Visible = OO_00oOO.CurrentTable.GridTreeVisible
e.CommandMenu.Items("MoveLeft").Visible = OO_00oOO.CurrentTable.GridTreeVisible
e.CommandMenu.Items("MoveRight").Visible = OO_00oOO.CurrentTable.GridTreeVisible
End Sub
Public Sub A9sRhdhaulYtIjpKC(ByVal e As Foxtable.ContextCommandEventArgs)
Syscmd.GridTree.MoveRight()
End Sub
Public Sub A5QI0VsWeVUVoiY1X(ByVal e As Foxtable.ContextCommandEventArgs)
Syscmd.Filter.Values()
End Sub
Public Sub A9wYxxpXIQj6XRkxl(ByVal e As Foxtable.ContextCommandEventArgs)
Syscmd.Row.Clone()
End Sub
Public Sub A1drDYaLZ7xpikayV(ByVal e As Foxtable.ContextCommandEventArgs)
Syscmd.Filter.Equal(false)
End Sub
Public Sub AGhXes8aqTIiU3Mzp(ByVal e As Foxtable.ContextCommandEventArgs)
Syscmd.Column.AddExpressionColumn()
End Sub
Public Sub ADgYFxmjJv74rTYeN(ByVal e As Foxtable.ContextCommandEventArgs)
Syscmd.Column.InsertExpressionColumn()
End Sub
Public Sub AzZLYch7IT17serLL(ByVal e As Foxtable.ContextCommandEventArgs)
Syscmd.Column.Delete()
End Sub
Public Sub AHISfecEM73lItrDP(ByVal e As Foxtable.ContextCommandEventArgs)
Syscmd.Filter.StartsWith()
End Sub
Public Sub A85fnEhJrtbPOqD9c(ByVal e As Foxtable.ContextCommandEventArgs)
Syscmd.Filter.NotStartsWith()
End Sub
Public Sub AVWi5CdmvpKtCJMF0(ByVal e As Foxtable.ContextCommandEventArgs)
Syscmd.Filter.EndsWith()
End Sub
Public Sub Am9vHbCEKtoIFnrQ2(ByVal e As Foxtable.ContextCommandEventArgs)
Syscmd.Column.MoveLeft()
End Sub
Public Sub AM3EUWTrzD254I7DH(ByVal e As Foxtable.ContextCommandEventArgs)
Syscmd.Column.EditExpression()
End Sub
Public Sub Am63JdnL4ZxYbC7R5(ByVal e As Foxtable.ContextCommandEventArgs)
Syscmd.Filter.LessThan(True)
End Sub
Public Sub AnkbV8sVGtQf3ZS0M(ByVal e As Foxtable.RibbonButtonEventArgs)
' The ribbon-button handlers that follow each forward to a single Syscmd project or edit command.
Syscmd.Project.OpenSystemMenu()
End Sub
Public Sub A3zKgiBl694a61Xkv(ByVal e As Foxtable.RibbonButtonEventArgs)
Syscmd.Project.OpenUserMenu()
End Sub
Public Sub AALxJXWdxx2KHSncN(ByVal e As Foxtable.RibbonButtonEventArgs)
Syscmd.Edit.Undo()
End Sub
Public Sub AQrl1crF1KUcG3QG3(ByVal e As Foxtable.RibbonButtonEventArgs)
Syscmd.Edit.Redo()
End Sub
Public Sub A8xFCarwXTYRgzaFz(ByVal e As Foxtable.ContextCommandEventArgs)
Syscmd.Column.Freeze()
End Sub
''' <summary>
''' Deletes the current invoice unless its 状态 is 已审核. The invoice number is escaped once and reused
''' in all four SQL conditions. Header and detail rows are deleted in the database, and the payment
''' rows that referenced the invoice have their 选中 and 开票流水单号 cleared.
''' </summary>
Public Sub AYrsjb7jGuu1SVWb4(ByVal e As Foxtable.ContextCommandEventArgs)
Dim 开票流水单号 As String
开票流水单号=OO_00oOO.CurrentTable.Current.Item("开票流水单号")
开票流水单号 = Replace(开票流水单号, "'", "''")
' Any status other than exactly 已审核 (case aside) counts as deletable, including an empty status.
If Not OO_00oOO.CurrentTable.Current.Item("状态") = "已审核" Then
Dim result As DialogResult
result = MessageBox.Show("确定删除当前的开票吗？", "提示", MessageBoxButtons.YesNo)
If result = DialogResult.No Then Exit Sub
OO_00oOO.DataTables("dbo_开票流水").SQLDeleteFor("开票流水单号='" + 开票流水单号 + "'")
OO_00oOO.DataTables("dbo_开票流水明细表").SQLDeleteFor("开票流水单号='" + 开票流水单号 + "'")
' 选中 must be cleared before 开票流水单号. Both calls select rows by 开票流水单号, so clearing that column
' first would leave the second call matching no rows.
OO_00oOO.DataTables("dbo_钱款流水").SQLReplaceFor("选中","","开票流水单号='" + 开票流水单号 + "'",False)
OO_00oOO.DataTables("dbo_钱款流水").SQLReplaceFor("开票流水单号","","开票流水单号='" + 开票流水单号 + "'",False)
OO_00oOO.DataTables("dbo_开票流水").Save
OO_00oOO.DataTables("dbo_开票流水明细表").Save
OO_00oOO.DataTables("dbo_钱款流水").Save
' The reloads include 开票流水 and the two 开票流水明细窗口 tables, so views built on the same data stop
' showing the deleted invoice.
OO_00oOO.DataTables("开票流水").Load(True)
OO_00oOO.DataTables("dbo_钱款流水").Load(True)
OO_00oOO.DataTables("开票流水明细窗口_Table1").Load(True)
OO_00oOO.DataTables("开票流水明细窗口_Table2").Load(True)
Else
MessageBox.Show("已审核的单子不能删除")
End If
End Sub
''' <summary>
''' Runs when a table's selection changes. It first clears the status message and resets
''' SysUpdateAggregate to False. The flag becomes True only for the current table when the selection
''' covers more than one cell and every selected column is numeric. For example, columns 2 to 4, all
''' numeric, across rows 1 to 5 give True, while a single cell leaves False.
''' </summary>
Public Sub AbeaMMRNWWwcstH9j(ByVal e As Foxtable.TableEventArgs)
RibbonMenu.StatusBar.Message3=""
OO_00oOO.Vars("SysUpdateAggregate")=False
' The reset happens before this return, so events from any other table leave the flag False.
If Not e.Table Is OO_00oOO.CurrentTable OrElse OO_00oOO.CurrentTable Is Nothing Then Return
Dim t As Table
t=OO_00oOO.CurrentTable
' A single selected cell jumps past the assignment, keeping the flag False.
If t.TopRow=t.BottomRow AndAlso t.LeftCol=t.RightCol Then GoTo 结束
For i As Integer = t.LeftCol To t.RightCol
' One non-numeric column anywhere in the selected column range is enough to keep the flag False.
If Not t.Cols(i).IsNumeric() Then GoTo 结束
Next
OO_00oOO.Vars("SysUpdateAggregate")=True
结束:
End Sub
Public Sub A0R8veOoqKtsESHTW() '要插入的用户代码

' This sets a flag in Vars, and other code reads it.
OO_00oOO.Vars("SysUpdatePrintInfo")=True
End Sub '用户代码结束
''' <summary>
''' Fills the Range context menu with commands taken from the Cell menu. The Count check means this
''' happens only the first time, so later calls add no duplicates. The first Add passes False as a
''' second argument, while the rest use the default.
''' </summary>
Public Sub AfemUMx750o4huKkE() '要插入的用户代码
'声明变量
Dim MenuRange As RibbonMenu.ContextMenu
MenuRange= OO_00oOO.ContextMenus("Range")
If MenuRange.Items.Count=0 then
MenuRange.Items.Add(OO_00oOO.ContextMenus("Cell").Items("Cut"),false)
MenuRange.items.Add(OO_00oOO.ContextMenus("Cell").Items("Copy"))
MenuRange.items.Add(OO_00oOO.ContextMenus("Cell").Items("Paste"))
MenuRange.items.Add(OO_00oOO.ContextMenus("Cell").Items("RowMenu"))
MenuRange.items.Add(OO_00oOO.ContextMenus("Cell").Items("ColMenu"))
MenuRange.items.Add(OO_00oOO.ContextMenus("Cell").Items("Ascending"))
MenuRange.items.Add(OO_00oOO.ContextMenus("Cell").Items("Descending"))
MenuRange.items.Add(OO_00oOO.ContextMenus("Cell").Items("UnSort"))
End If
End Sub '用户代码结束
Public Sub AXHqklwOBbTGlJ25r(ByVal e As Foxtable.ContextCommandEventArgs)
Syscmd.Filter.ShowSameValues()
End Sub
Public Sub AyRCsb11YHDIDRDWm(ByVal e As Foxtable.ContextCommandEventArgs)
Syscmd.Filter.LockStatusFilter(false)
End Sub
Public Sub ADLqU9kE5gEPjhC8U(ByVal e As Foxtable.ContextCommandEventArgs)
Syscmd.Filter.FilterBoolean(false)
End Sub
''' <summary>
''' Relabels the four comparison commands by the type of the selected column. Date columns get
''' before/after wording and numeric columns get smaller/greater wording. Other types keep their
''' current captions. A column must be selected, because ColSel is used as an index directly.
''' </summary>
Public Sub AKc4LpQfldfww79yV(ByVal e As Foxtable.ContextCommandMenuEventArgs)
Dim Table1 As Table
Dim Col1 As Col
Table1=OO_00oOO.CurrentTable
Dim cm1 As RibbonMenu.ContextCommandMenu
cm1=e.CommandMenu
Col1=Table1.Cols(Table1.ColSel)
Dim cmLess As RibbonMenu.ContextCommand
cmLess=cm1.Items("Less")
Dim cmLessOrEqual As RibbonMenu.ContextCommand
cmLessOrEqual=cm1.Items("LessOrEqual")
Dim cmMore As RibbonMenu.ContextCommand
cmMore=cm1.Items("More")
Dim cmMoreOrEqual As RibbonMenu.ContextCommand
cmMoreOrEqual=cm1.Items("MoreOrEqual")
If Col1.IsDate Then
cmLess.Text="早于..."
cmMore.Text="晚于..."
cmLessOrEqual.Text="不晚于..."
cmMoreOrEqual.Text="不早于..."
Elseif Col1.IsNumeric Then
cmLess.Text="小于..."
cmMore.Text="大于..."
cmLessOrEqual.Text="不大于..."
cmMoreOrEqual.Text="不小于..."
End If
End Sub
Public Sub Apr3CXVUssmGkE1qh(ByVal e As Foxtable.ContextCommandEventArgs)
' The state is stored before Open, so it is already set when the 抵扣流水 form loads.
OO_00oOO.Vars("当前抵扣流水状态")="新增"
OO_00oOO.Forms("抵扣流水").Open()
End Sub
Public Sub AUAyiHTvK3TxqaCSo(ByVal e As Foxtable.ContextCommandEventArgs)
Syscmd.Column.MoveRight()
End Sub
Public Sub AyZJODbSSqcYZurtv(ByVal e As Foxtable.ContextCommandEventArgs)
Syscmd.Column.Modify()
End Sub
Public Sub AVY1GzoUFM6y7AsFU(ByVal e As Foxtable.ContextCommandEventArgs)
Syscmd.Project.FormDesigner()
End Sub
Public Sub A5H6cv13udSVd8WkA(ByVal e As Foxtable.ContextCommandEventArgs)
Syscmd.Filter.NotLessThan(false)
End Sub
Public Sub AO18Qax5bFr4B131o(ByVal e As Foxtable.ContextCommandEventArgs)
Syscmd.Filter.FilterByMonth(11)
End Sub
Public Sub AtIDae6VhD4MEJzej(ByVal e As Foxtable.ContextCommandEventArgs)
Syscmd.Filter.FilterByMonth(8)
End Sub
Public Sub A6UvNjf8Uak9bF5hr(ByVal e As Foxtable.ContextCommandEventArgs)
Syscmd.Table.DockSetting()
End Sub
Public Sub A7qVT0yTWCdufWteF(ByVal e As Foxtable.ContextCommandEventArgs)
Syscmd.Filter.FilterByMonth(9)
End Sub
Public Sub AEtDNw7SlplE7nSTj(ByVal e As Foxtable.ContextCommandEventArgs)
Syscmd.Filter.FilterByMonth(6)
End Sub
Public Sub AwZqGQAd9KQByAcrm(ByVal e As Foxtable.ContextCommandEventArgs)
Syscmd.Edit.Paste()
End Sub
Public Sub AhqyUJPULD7ouLsdP(ByVal e As Foxtable.ContextCommandEventArgs)
Syscmd.Filter.FilterByMonth(10)
End Sub
Public Sub AfJeWHg4YAauQfhTb(ByVal e As Foxtable.ContextCommandEventArgs)
Syscmd.Filter.FilterByMonth(3)
End Sub
Public Sub AfwNjWg9kKno2OJPU(ByVal e As Foxtable.ContextCommandEventArgs)
Syscmd.Row.Insert()
End Sub
Public Sub Ap0j1NVOc6zNsuv7e(ByVal e As Foxtable.ContextCommandEventArgs)
Syscmd.Row.AddNew
End Sub
''' <summary>
''' Reloads only non-relation tables. This is the same condition under which APYkouZdEqFHrgSX9 shows
''' the Load item.
''' </summary>
Public Sub AJce7NZ8arNenERxn(ByVal e As Foxtable.ContextCommandEventArgs)
Dim t As Table
t=OO_00oOO.CurrentTable
if not t.IsRelation then
t.DataTable.Load(True)
end if
End Sub
Public Sub ABm5D9EDyGZljLWwp(ByVal e As Foxtable.ContextCommandEventArgs)
Syscmd.Filter.ShowUnqiueValues()
End Sub
Public Sub A9REvpEQF62g7EwVT(ByVal e As Foxtable.ContextCommandEventArgs)
Syscmd.Filter.NotContains()
End Sub
Public Sub AxDeAX2ijzjxB9whv(ByVal e As Foxtable.ContextCommandEventArgs)
Syscmd.Sort.Ascending()
End Sub
Public Sub AC9EO6qLBs1iwoY3F(ByVal e As Foxtable.ContextCommandEventArgs)
Syscmd.Sort.Ascending()
End Sub
Public Sub A9sF1AHArz0YZbHS0(ByVal e As Foxtable.ContextCommandEventArgs)
Syscmd.Filter.UnFilter()
End Sub
Public Sub A9xEO3K5cKPs7pLkQ(ByVal e As Foxtable.ContextCommandEventArgs)
Syscmd.Filter.FilterByQuarter(3)
End Sub
Public Sub ARCKinwtZY9ikF52R(ByVal e As Foxtable.ContextCommandEventArgs)
Syscmd.Table.DockSetting()
End Sub
Public Sub AwnbFZLuparszwIO1(ByVal e As Foxtable.ContextCommandEventArgs)
Syscmd.Filter.FilterBoolean(true)
End Sub
Public Sub AYCrKCLPKgk4OJTHX(ByVal e As Foxtable.ContextCommandEventArgs)
Syscmd.GridTree.AddChild()
End Sub
Public Sub AVcgYcaKzUd7hUnQI(ByVal e As Foxtable.ContextCommandEventArgs)
Syscmd.Edit.Cut()
End Sub
Public Sub AVrXPd6nsJYd6PCJt(ByVal e As Foxtable.ContextCommandEventArgs)
Syscmd.Filter.Equal(false)
End Sub
Public Sub AMjTD0rNUfsUZUM8A(ByVal e As Foxtable.ContextCommandEventArgs)
Syscmd.Column.Hide()
End Sub
Public Sub AkeduR7pcrZj0GZKe(ByVal e As Foxtable.ContextCommandEventArgs)
Syscmd.Filter.NotMoreThan(false)
End Sub
Public Sub At7M38cYEWOKc5ipf(ByVal e As Foxtable.ContextCommandEventArgs)
Syscmd.Filter.SameQuarter()
End Sub
Public Sub ARYoF6ReGuSIseMae(ByVal e As Foxtable.ContextCommandEventArgs)
Syscmd.Column.ModifyProperty()
End Sub
Public Sub AR967noK3KlOKqGfs(ByVal e As Foxtable.ContextCommandEventArgs)
Syscmd.GridTree.MoveLeft()
End Sub
Public Sub AcBWp50L54j8t3NvF(ByVal e As Foxtable.ContextCommandEventArgs)
Syscmd.Filter.Like()
End Sub
Public Sub ApPHFdX5oxkFSsgcw(ByVal e As Foxtable.ContextCommandEventArgs)
Syscmd.Filter.NotBetween()
End Sub
Public Sub AzyuvvUKLPyCCgwYi(ByVal e As Foxtable.ContextCommandEventArgs)
Syscmd.Filter.FilterByMonth(7)
End Sub
Public Sub Ao6qZ9cYPPnU5lg8P(ByVal e As Foxtable.ContextCommandEventArgs)
Syscmd.Edit.Copy()
End Sub
Public Sub AvWac7l0CkrHaxE6E(ByVal e As Foxtable.ContextCommandEventArgs)
Syscmd.Filter.SameHour()
End Sub
Public Sub AffVdaeN0MMAERj72(ByVal e As Foxtable.ContextCommandEventArgs)
Syscmd.Row.Lock()
End Sub
Public Sub AT2zGOZSX7aC0nnJX(ByVal e As Foxtable.ContextCommandEventArgs)
Syscmd.Filter.FilterByQuarter(2)
End Sub
Public Sub A3Quu7DzRJde582fO(ByVal e As Foxtable.ContextCommandEventArgs)
' Creates the new invoice header row and stores it, together with the state 新增, in Vars before the
' 开票编辑 form opens, so the form has that row available when it loads.
OO_00oOO.Vars("开票流水单据状态")="新增"
OO_00oOO.Vars("开票流水主表新增行")=OO_00oOO.DataTables("dbo_开票流水").AddNew()
OO_00oOO.Forms("开票编辑").Open()
End Sub
Public Sub AI49eQe2Ewc2eSY94(ByVal e As Foxtable.ContextCommandEventArgs)
Syscmd.Filter.FilterByQuarter(4)
End Sub
Public Sub AR7s9ZbuKkE8o3gNX(ByVal e As Foxtable.ContextCommandEventArgs)
Syscmd.Filter.NotNull()
End Sub
Public Sub AcaHrQhI00LxCHphw(ByVal e As Foxtable.ContextCommandEventArgs)
Syscmd.Filter.SameMinute()
End Sub
Public Sub Ai2wYustlSGQU5M3T(ByVal e As Foxtable.ContextCommandEventArgs)
Syscmd.Column.Freeze()
End Sub
''' <summary>
''' Adds a company row and gives it the next number. The number is taken from the company with the
''' highest _Identify among database rows that have a non-empty 单位名称, plus one, after the fixed
''' prefix. For example, a last number of 57 yields prefix-58. The new row has not been saved, so it
''' cannot affect the SQL lookup.
''' </summary>
Public Sub AoqLgUFeFXJOOhcMk(ByVal e As Foxtable.ContextCommandEventArgs)
Dim r1 As Row
r1 = OO_00oOO.Tables("dbo_单位信息").AddNew
Dim maxId As Integer
' SQLCompute evaluates the maximum in the database, not in the loaded rows. Find then locates that
' row among the rows loaded in the table.
maxId = OO_00oOO.DataTables("dbo_单位信息").SQLCompute("max(_Identify)", "单位名称 <> ''")
Dim lastRow As Foxtable.DataRow
lastRow = OO_00oOO.DataTables("dbo_单位信息").Find("_Identify='" & maxId & "'")
Dim lastNo As Integer
' The stored number must contain a hyphen with an integer after it, otherwise the split or the
' conversion fails. E.g. "…-57" gives 57. With no named row lastNo stays 0, so numbering starts at 1.
If Not lastRow Is Nothing Then lastNo = lastRow("单位编号").Split("-")(1)
r1("单位编号") = "pelvivan-" & (lastNo + 1)
' The row is left unsaved, and the form opens on the table where it was just added.
OO_00oOO.Forms("单位信息").Open()
End Sub
Public Sub AF2TwB0bE87WqkUjN(ByVal e As Foxtable.ContextCommandEventArgs)
Syscmd.Filter.Between()
End Sub
Public Sub Awe2xMkb3kby7dqio(ByVal e As Foxtable.ContextCommandEventArgs)
Syscmd.Sort.Descending()
End Sub
Public Sub Aam38IkohqGmPFzO3(ByVal e As Foxtable.ContextCommandEventArgs)
Syscmd.Project.DesignRibbonMenu()
End Sub
Public Sub AQyV6HWTSPfglAS6W(ByVal e As Foxtable.ContextCommandEventArgs)
Syscmd.Filter.Equal(true)
End Sub
Public Sub AZiZkK3UMuR9e6Fgq(ByVal e As Foxtable.ContextCommandEventArgs)
Syscmd.Sort.UnSort()
End Sub
Public Sub AYQfSbXll4xmB7BTg(ByVal e As Foxtable.ContextCommandEventArgs)
Syscmd.Column.Hide()
End Sub
Public Sub Ag0dadte8bCBpbGaP(ByVal e As Foxtable.ContextCommandEventArgs)
Syscmd.Filter.Contains()
End Sub
Public Sub ASVPKkBSprkFoUFNQ(ByVal e As Foxtable.ContextCommandEventArgs)
Syscmd.Filter.Null()
End Sub
Public Sub AZwPq3alvdWUsGQ80(ByVal e As Foxtable.ContextCommandEventArgs)
Syscmd.Filter.Unequal(false)
End Sub
Public Sub AiekN05zgLGshsuVS(ByVal e As Foxtable.ContextCommandEventArgs)
Syscmd.Row.UnLock()
End Sub
Public Sub Ac3F0czw8iP9azU6G(ByVal e As Foxtable.ContextCommandEventArgs)
Syscmd.Row.MoveDown()
End Sub
Public Sub A8dvc4vKr6V002zmh(ByVal e As Foxtable.ContextCommandEventArgs)
Syscmd.Filter.HideSameValues()
End Sub
Public Sub AA8sSFaI8P94NHp8M(ByVal e As Foxtable.ContextCommandEventArgs)
Syscmd.Column.UnLock()
End Sub
''' <summary>
''' Rebuilds the filter submenu for the selected column and the current cell. It does nothing when
''' no column is selected. Boolean columns offer only True/False filters. Other columns offer equal,
''' not equal, null and not-null filters. Comparisons appear only for a non-null, non-string value.
''' Captions include the current cell's displayed text.
''' </summary>
Public Sub AB4B12OOYeh0IYWTA(ByVal e As Foxtable.ContextCommandMenuEventArgs)
Dim t As Table
t = OO_00oOO.CurrentTable
If t.ColSel < 0 Then Exit Sub
Dim cm1 As RibbonMenu.ContextCommandMenu
cm1 = e.CommandMenu
Dim col1 As Col
col1 = t.Cols(t.ColSel)
Dim cmLess As RibbonMenu.ContextCommand
cmLess = cm1.Items("Less")
Dim cmLessOrEqual As RibbonMenu.ContextCommand
cmLessOrEqual = cm1.Items("LessOrEqual")
Dim cmMore As RibbonMenu.ContextCommand
cmMore = cm1.Items("More")
Dim cmMoreOrEqual As RibbonMenu.ContextCommand
cmMoreOrEqual = cm1.Items("MoreOrEqual")
Dim cmEqual As RibbonMenu.ContextCommand
cmEqual = cm1.Items("Equal")
Dim cmNotEqual As RibbonMenu.ContextCommand
cmNotEqual = cm1.Items("NotEqual")
Dim cmTrue As RibbonMenu.ContextCommand
cmTrue = cm1.Items("FilterTrue")
Dim cmFalse As RibbonMenu.ContextCommand
cmFalse = cm1.Items("FilterFalse")
Dim cmSamePeriod As RibbonMenu.ContextCommandMenu
cmSamePeriod = cm1.Items("SamePeriod")
Dim cmPeriod As RibbonMenu.ContextCommandMenu
cmPeriod = cm1.Items("Period")
Dim cmString As RibbonMenu.ContextCommandMenu
cmString = cm1.Items("StringFilter")
Dim cmValue As RibbonMenu.ContextCommandMenu
cmValue = cm1.Items("ValueFilter")
Dim cmStatus As RibbonMenu.ContextCommandMenu
cmStatus = cm1.Items("StatusFilter")
Dim cmSameValues As RibbonMenu.ContextCommandMenu
cmSameValues = cm1.Items("SameValues")
Dim cmAdvanced As RibbonMenu.ContextCommand
cmAdvanced = cm1.Items("AdvancedFilter")
Dim cmNull As RibbonMenu.ContextCommand
cmNull = cm1.Items("Null")
Dim cmNotNull As RibbonMenu.ContextCommand
cmNotNull = cm1.Items("NotNull")
' A Boolean column draws its separator before the status group. Every other column draws it before
' the advanced filter.
cmStatus.Delimiter = col1.IsBoolean
cmAdvanced.Delimiter = Not col1.IsBoolean
If col1.IsDate Then
cmValue.Text = "日期筛选"
ElseIf col1.IsNumeric Then
cmValue.Text = "数值筛选"
End If
' With no current row (Position below 0), the value-based items are hidden and only the period
' menu remains, and only for dates. The branch below runs only when a row is current.
If t.Position < 0 Then
cmLess.Visible = False
cmLessOrEqual.Visible = False
cmMore.Visible = False
cmMoreOrEqual.Visible = False
cmEqual.Visible = False
cmNotEqual.Visible = False
cmSamePeriod.Visible = False
cmPeriod.Visible = col1.IsDate
Else
cmPeriod.Visible = col1.IsDate
cmSamePeriod.Visible = col1.IsDate
' The separator falls on the same-period menu only when the period menu above it is hidden. For a
' date column both are visible, so there is no separator.
cmSamePeriod.Delimiter = Not cmPeriod.Visible
cmString.Visible = col1.IsString
cmValue.Visible = col1.IsDate OrElse col1.IsNumeric
cmValue.Delimiter = col1.IsNumeric
Dim txt As String
If col1.IsDate Then
' Hour and minute grouping are hidden when the column stores dates without a time part.
cmSamePeriod.Items("Hour").Visible = Not (col1.DataCol.DateTimeFormat = DateTimeFormatEnum.Date)
cmSamePeriod.Items("Minute").Visible = Not (col1.DataCol.DateTimeFormat = DateTimeFormatEnum.Date)
End If
If col1.IsBoolean Then
cmTrue.Visible = True
cmFalse.Visible = True
cmEqual.Visible = False
cmNotEqual.Visible = False
cmLess.Visible = False
cmMore.Visible = False
cmLessOrEqual.Visible = False
cmMoreOrEqual.Visible = False
cmSameValues.Visible = False
cmNull.Visible = False
cmNotNull.Visible = False
Else
cmTrue.Visible = False
cmFalse.Visible = False
cmEqual.Visible = True
cmNotEqual.Visible = True
cmNull.Visible = True
cmNotNull.Visible = True
' Less/greater comparisons need an actual value that can be ordered. They are hidden for null
' cells and for string columns.
If t.Current.IsNull(t.ColSel) OrElse col1.IsString Then
cmLess.Visible = False
cmMore.Visible = False
cmLessOrEqual.Visible = False
cmMoreOrEqual.Visible = False
Else
cmLess.Visible = True
cmMore.Visible = True
cmLessOrEqual.Visible = True
cmMoreOrEqual.Visible = True
End If
End If
' A null cell overrides the earlier settings. There is no value to compare with, so equal, not
' equal and same-period are hidden.
If t.Current.IsNull(t.ColSel) Then
cmEqual.Visible = False
cmNotEqual.Visible = False
cmSamePeriod.Visible = False
cmValue.Delimiter = True
ElseIf col1.IsString Then
txt = t.Text
' Long strings are cut so the caption stays short. A 20-character value shows its first 15
' characters followed by "...".
If txt > "" AndAlso txt.Length > 15 Then
txt = txt.SubString(0, 15) & "..."
End If
cmEqual.Text = "等于 """ & txt & """"
cmNotEqual.Text = "不等于 """ & txt & """"
ElseIf col1.IsNumeric Then
' Numeric and date captions show t.Text, the cell's displayed text, without truncation.
cmEqual.Text = "等于 " & t.Text
cmNotEqual.Text = "不等于 " & t.Text
cmLess.Text = "小于 " & t.Text
cmLessOrEqual.Text = "不大于 " & t.Text
cmMore.Text = "大于 " & t.Text
cmMoreOrEqual.Text = "不小于 " & t.Text
ElseIf col1.IsDate Then
cmEqual.Text = "等于 " & t.Text
cmNotEqual.Text = "不等于 " & t.Text
cmLess.Text = "早于 " & t.Text
cmMore.Text = "晚于 " & t.Text
cmLessOrEqual.Text = "不晚于 " & t.Text
cmMoreOrEqual.Text = "不早于 " & t.Text
End If
End If
End Sub
Public Sub AFTxHXORYs9kmkKSP(ByVal e As Foxtable.ContextCommandEventArgs)
Syscmd.Row.MoveUp()
End Sub
Public Sub AkT958rAinftJ08Wq(ByVal e As Foxtable.RibbonButtonEventArgs)
Syscmd.Project.Save()
End Sub
Public Sub Ah2JaWyRXLVghbR30(ByVal e As Foxtable.ContextCommandEventArgs)
Syscmd.Filter.LockStatusFilter(true)
End Sub
Public Sub AWpk1RG9KwaI6q4TG(ByVal e As Foxtable.ContextCommandEventArgs)
Syscmd.Filter.SameYear()
End Sub
Public Sub AMzyvqeHAAMLb0csO(ByVal e As Foxtable.ContextCommandEventArgs)
' Builds a report from the template in Attachments. It adds three tables by SQL and relates header
' to detail rows on 开票流水单号. Build fills the template, the result is saved under Reports with the
' same file name, and Process then opens the saved file.
Dim bk As New XLS.Book(OO_00oOO.ProjectPath & "Attachments\开票流水报表.xls")
Dim fl As String
fl = OO_00oOO.ProjectPath & "Reports\开票流水报表.xls"
bk.AddDataTable("dbo_单位信息", "LiteInvoiceNew2024", "Select * from {dbo_单位信息}")
bk.AddDataTable("dbo_开票流水", "LiteInvoiceNew2024", "Select * From {dbo_开票流水}")
bk.AddDataTable("dbo_开票流水明细表", "LiteInvoiceNew2024", "Select * from {dbo_开票流水明细表}")
' The relation links each 开票流水 row to its 明细 rows. Both columns must hold the same invoice number.
bk.AddRelation("dbo_开票流水", "开票流水单号", "dbo_开票流水明细表", "开票流水单号")
bk.Build()
bk.Save(fl)
Dim proc As New Foxtable.Process
proc.File = fl
proc.Start()
End Sub
Public Sub A4XwROIYHkyo5SvnR(ByVal e As Foxtable.ContextCommandEventArgs)
Syscmd.Column.UnHide()
End Sub
Public Sub Ak2KjNq6lqv3CslXB(ByVal e As Foxtable.ContextCommandEventArgs)
Syscmd.Filter.NotEndsWith()
End Sub
Public Sub AFX9z8FffhrJt3B4b(ByVal e As Foxtable.ContextCommandEventArgs)
Syscmd.Column.ModifyProperty()
End Sub
Public Sub Axrt5VKdNM3ZLQeAf(ByVal e As Foxtable.ContextCommandEventArgs)
Syscmd.Column.Lock()
End Sub
Public Sub AntiK1WOIoExoKlmG(ByVal e As Foxtable.ContextCommandEventArgs)
Syscmd.Sort.Descending()
End Sub
Public Sub AnCXdKNGclgaHQvQ3(ByVal e As Foxtable.ContextCommandEventArgs)
Syscmd.Filter.FilterByMonth(1)
End Sub
Public Sub AT6wqaP1Vt7U1Xvsy(ByVal e As Foxtable.ContextCommandEventArgs)
Syscmd.Filter.NotLessThan(true)
End Sub
Public Sub AzNU422tA1KAOYYhw(ByVal e As Foxtable.ContextCommandEventArgs)
Syscmd.Filter.NotLike()
End Sub
Public Sub A5PfDUNAbtHdB4gP3(ByVal e As Foxtable.ContextCommandEventArgs)
Syscmd.Column.MoveLeft()
End Sub
Public Sub Ao5DZqjqmQqUK9lBU(ByVal e As Foxtable.ContextCommandEventArgs)
Syscmd.Filter.Unequal(false)
End Sub
Public Sub AugGTbz9qun1F5hl9()
End Sub
Public Sub AVlnVDzf6wq2N0F3j(ByVal e As Foxtable.ContextCommandEventArgs)
' This follows the same steps as AMzyvqeHAAMLb0csO but uses a different template and output file
' name.
Dim bk As New XLS.Book(OO_00oOO.ProjectPath & "Attachments\开票流水统计.xls")
Dim fl As String
fl = OO_00oOO.ProjectPath & "Reports\开票流水统计.xls"
bk.AddDataTable("dbo_单位信息", "LiteInvoiceNew2024", "Select * from {dbo_单位信息}")
bk.AddDataTable("dbo_开票流水", "LiteInvoiceNew2024", "Select * From {dbo_开票流水}")
bk.AddDataTable("dbo_开票流水明细表", "LiteInvoiceNew2024", "Select * from {dbo_开票流水明细表}")
bk.AddRelation("dbo_开票流水", "开票流水单号", "dbo_开票流水明细表", "开票流水单号")
bk.Build()
bk.Save(fl)
Dim proc As New Foxtable.Process
proc.File = fl
proc.Start()
End Sub
Public Sub AmKRAUO1gLjpqpjRC(ByVal e As Foxtable.ContextCommandEventArgs)
Syscmd.Filter.LessThan(false)
End Sub
Public Sub Ab1EUe9DTman82el1(ByVal e As Foxtable.ContextCommandEventArgs)
Syscmd.Filter.SameWeek()
End Sub
Public Sub A4hLCJvHfYtLlc4D3(ByVal e As Foxtable.ContextCommandEventArgs)
Syscmd.Filter.ShowRedundantValues()
End Sub
Public Sub A7lpe1PiOKpktg29K(ByVal e As Foxtable.ContextCommandEventArgs)
Syscmd.Column.UnFreeze()
End Sub
Public Sub Aj8DVz49USxLIRswJ(ByVal e As Foxtable.ContextCommandEventArgs)
Syscmd.Filter.FilterByMonth(5)
End Sub
Public Sub AhEbcLHMb0RjZ2RRh(ByVal e As Foxtable.ContextCommandEventArgs)
Syscmd.Filter.FilterByMonth(2)
End Sub
Public Sub AoARIxWyiwc0rO9Mv(ByVal e As Foxtable.ContextCommandEventArgs)
' Adds a payment row with defaults and opens the 钱款流水 form on it. The number is HK plus a 14-digit
' timestamp down to the second. The date is today, the handler is the current user, and the
' direction and method are 汇入 and 公账. The row and the state 新增 are placed in Vars before Open. The
' row is not saved here.
Dim r1 As Row
r1 = OO_00oOO.Tables("dbo_钱款流水").AddNew
r1("流水单号") = "HK" & Format(Date.Now, "yyyyMMddHHmmss")
r1("日期") = Date.Today
r1("经手人") = OO_00oOO.User.Name
r1("流水方向") = "汇入"
r1("流水方式") = "公账"
OO_00oOO.Vars("钱款流水当前行状态") = "新增"
OO_00oOO.Vars("钱款流水当前行") = r1
OO_00oOO.Forms("钱款流水").Open()
End Sub
Public Sub A7ym9NJFmnUtQby7Y(ByVal e As Foxtable.RibbonButtonEventArgs)
Syscmd.Edit.Redo()
End Sub
Public Sub A6wxYF3dx2TlLVg5x(ByVal e As Foxtable.ContextCommandEventArgs)
Syscmd.Filter.SameMonth()
End Sub
Public Sub ApypR0qiRmAxvwDPH(ByVal e As Foxtable.ContextCommandEventArgs)
Syscmd.Column.UnLock()
End Sub
Public Sub ATnsCBhUYDJCqsCUc(ByVal e As Foxtable.ContextCommandEventArgs)
Syscmd.Column.Lock()
End Sub
End Module
