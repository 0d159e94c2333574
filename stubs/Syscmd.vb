' Stand-in for the host program's API, not the host: its own grid commands. They are not rebuilt:
' each records its name and argument, for the start to print and the tests to read.

Public NotInheritable Class Syscmd
    Private Shared Sub Run(kind As String, Optional argument As Object = Nothing, <Runtime.CompilerServices.CallerMemberName> Optional command As String = Nothing)
        OO_00oOO.Recorded.Add("Syscmd." & kind & "." & command & "(" & Convert.ToString(argument) & ")")
    End Sub

    Public NotInheritable Class Column
        Public Shared Sub AddDataColumn()
            Run("Column")
        End Sub
        Public Shared Sub AddExpressionColumn()
            Run("Column")
        End Sub
        Public Shared Sub Delete()
            Run("Column")
        End Sub
        Public Shared Sub EditExpression()
            Run("Column")
        End Sub
        Public Shared Sub Freeze()
            Run("Column")
        End Sub
        Public Shared Sub Hide()
            Run("Column")
        End Sub
        Public Shared Sub InsertDataColumn()
            Run("Column")
        End Sub
        Public Shared Sub InsertExpressionColumn()
            Run("Column")
        End Sub
        Public Shared Sub Lock()
            Run("Column")
        End Sub
        Public Shared Sub Modify()
            Run("Column")
        End Sub
        Public Shared Sub ModifyProperty()
            Run("Column")
        End Sub
        Public Shared Sub MoveLeft()
            Run("Column")
        End Sub
        Public Shared Sub MoveRight()
            Run("Column")
        End Sub
        Public Shared Sub UnFreeze()
            Run("Column")
        End Sub
        Public Shared Sub UnHide()
            Run("Column")
        End Sub
        Public Shared Sub UnLock()
            Run("Column")
        End Sub
        Public Shared Sub Width()
            Run("Column")
        End Sub
    End Class

    Public NotInheritable Class Edit
        Public Shared Sub Copy()
            Run("Edit")
        End Sub
        Public Shared Sub Cut()
            Run("Edit")
        End Sub
        Public Shared Sub Paste()
            Run("Edit")
        End Sub
        Public Shared Sub Redo()
            Run("Edit")
        End Sub
        Public Shared Sub Undo()
            Run("Edit")
        End Sub
    End Class

    Public NotInheritable Class Filter
        Public Shared Sub Advanced()
            Run("Filter")
        End Sub
        Public Shared Sub Between()
            Run("Filter")
        End Sub
        Public Shared Sub Contains()
            Run("Filter")
        End Sub
        Public Shared Sub EndsWith()
            Run("Filter")
        End Sub
        Public Shared Sub Equal(value As Boolean)
            Run("Filter", value)
        End Sub
        Public Shared Sub FilterBoolean(value As Boolean)
            Run("Filter", value)
        End Sub
        Public Shared Sub FilterByMonth(value As Integer)
            Run("Filter", value)
        End Sub
        Public Shared Sub FilterByQuarter(value As Integer)
            Run("Filter", value)
        End Sub
        Public Shared Sub HideSameValues()
            Run("Filter")
        End Sub
        Public Shared Sub LessThan(value As Boolean)
            Run("Filter", value)
        End Sub
        Public Shared Sub LockStatusFilter(value As Boolean)
            Run("Filter", value)
        End Sub
        Public Shared Sub MoreThan(value As Boolean)
            Run("Filter", value)
        End Sub
        Public Shared Sub NotBetween()
            Run("Filter")
        End Sub
        Public Shared Sub NotContains()
            Run("Filter")
        End Sub
        Public Shared Sub NotEndsWith()
            Run("Filter")
        End Sub
        Public Shared Sub NotLessThan(value As Boolean)
            Run("Filter", value)
        End Sub
        Public Shared Sub NotLike()
            Run("Filter")
        End Sub
        Public Shared Sub NotMoreThan(value As Boolean)
            Run("Filter", value)
        End Sub
        Public Shared Sub NotNull()
            Run("Filter")
        End Sub
        Public Shared Sub NotStartsWith()
            Run("Filter")
        End Sub
        Public Shared Sub Null()
            Run("Filter")
        End Sub
        Public Shared Sub SameDay()
            Run("Filter")
        End Sub
        Public Shared Sub SameHour()
            Run("Filter")
        End Sub
        Public Shared Sub SameMinute()
            Run("Filter")
        End Sub
        Public Shared Sub SameMonth()
            Run("Filter")
        End Sub
        Public Shared Sub SameQuarter()
            Run("Filter")
        End Sub
        Public Shared Sub SameWeek()
            Run("Filter")
        End Sub
        Public Shared Sub SameYear()
            Run("Filter")
        End Sub
        Public Shared Sub ShowRedundantValues()
            Run("Filter")
        End Sub
        Public Shared Sub ShowSameValues()
            Run("Filter")
        End Sub
        Public Shared Sub ShowUnqiueValues()
            Run("Filter")
        End Sub
        Public Shared Sub StartsWith()
            Run("Filter")
        End Sub
        Public Shared Sub UnFilter()
            Run("Filter")
        End Sub
        Public Shared Sub Unequal(value As Boolean)
            Run("Filter", value)
        End Sub
        Public Shared Sub Values()
            Run("Filter")
        End Sub
        Public Shared Sub [Like]()
            Run("Filter")
        End Sub
    End Class

    Public NotInheritable Class GridTree
        Public Shared Sub AddChild()
            Run("GridTree")
        End Sub
        Public Shared Sub MoveLeft()
            Run("GridTree")
        End Sub
        Public Shared Sub MoveRight()
            Run("GridTree")
        End Sub
    End Class

    Public NotInheritable Class Project
        Public Shared Sub DesignRibbonMenu()
            Run("Project")
        End Sub
        Public Shared Sub FormDesigner()
            Run("Project")
        End Sub
        Public Shared Sub OpenSystemMenu()
            Run("Project")
        End Sub
        Public Shared Sub OpenUserMenu()
            Run("Project")
        End Sub
        Public Shared Sub Save()
            Run("Project")
        End Sub
    End Class

    Public NotInheritable Class Row
        Public Shared Sub AddNew()
            Run("Row")
        End Sub
        Public Shared Sub Clone()
            Run("Row")
        End Sub
        Public Shared Sub Delete()
            Run("Row")
        End Sub
        Public Shared Sub Insert()
            Run("Row")
        End Sub
        Public Shared Sub Lock()
            Run("Row")
        End Sub
        Public Shared Sub MoveDown()
            Run("Row")
        End Sub
        Public Shared Sub MoveUp()
            Run("Row")
        End Sub
        Public Shared Sub Refresh()
            Run("Row")
        End Sub
        Public Shared Sub UnLock()
            Run("Row")
        End Sub
    End Class

    Public NotInheritable Class Sort
        Public Shared Sub Ascending()
            Run("Sort")
        End Sub
        Public Shared Sub Descending()
            Run("Sort")
        End Sub
        Public Shared Sub UnSort()
            Run("Sort")
        End Sub
    End Class

    Public NotInheritable Class Table
        Public Shared Sub DockSetting()
            Run("Table")
        End Sub
    End Class
End Class
