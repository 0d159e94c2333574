' Stand-in for the host program's API, not the host: its tables, rows and columns over the DataSet
' that replaces the database. The tables are the database itself, so what the SQL members change,
' the grid shows; Save keeps what the grid changed and a reload drops what was not saved. Filters and
' expressions are evaluated by System.Data; a null value reads as Nothing.

Public Class DataTable
    Public ReadOnly Source As Data.DataTable
    Private ReadOnly Name As String

    Friend Sub New(name As String, source As Data.DataTable)
        Me.Name = name
        Me.Source = source
    End Sub

    Friend Function NewRow() As Data.DataRow
        Dim r = Source.NewRow()
        Source.Rows.Add(r)
        Return r
    End Function

    Public Function AddNew() As DataRow
        Return New DataRow(NewRow())
    End Function

    Public Function Find(filter As String) As DataRow
        Return SQLSelect(filter).FirstOrDefault()
    End Function

    Public Function SQLSelect(filter As String) As List(Of DataRow)
        Return Source.Select(filter).Select(Function(r) New DataRow(r)).ToList()
    End Function

    Public Sub SQLDeleteFor(filter As String)
        For Each r In Source.Select(filter)
            Source.Rows.Remove(r)
        Next
    End Sub

    Public Sub SQLReplaceFor(column As String, value As Object, filter As String, Optional ignored As Boolean = False)
        For Each r In Source.Select(filter)
            r(column) = value
            r.AcceptChanges()
        Next
    End Sub

    Public Function SQLCompute(expression As String, filter As String) As Object
        Return NullToNothing(Source.Compute(expression, filter))
    End Function

    Public Sub Save()
        Source.AcceptChanges()
    End Sub

    ''' <summary>The table is the database: a reload drops the changes not saved, and is recorded.</summary>
    Public Sub Load(Optional ignored As Boolean = False)
        Source.RejectChanges()
        OO_00oOO.Recorded.Add("reloaded: " & Name)
    End Sub

    Friend Shared Function NullToNothing(value As Object) As Object
        Return If(IsDBNull(value), Nothing, value)
    End Function
End Class

Public Class DataRow
    Public ReadOnly Source As Data.DataRow

    Friend Sub New(source As Data.DataRow)
        Me.Source = source
    End Sub

    Default Public Property Item(column As String) As Object
        Get
            Return DataTable.NullToNothing(Source(column))
        End Get
        Set(value As Object)
            Source(column) = If(value, DBNull.Value)
        End Set
    End Property

    Public Sub Save()
        Source.AcceptChanges()
    End Sub
End Class

Public Class Row
    Inherits DataRow

    Friend Sub New(source As Data.DataRow)
        MyBase.New(source)
    End Sub

    Public Function IsNull(column As Integer) As Boolean
        Return Source.IsNull(column)
    End Function

    Public Sub Delete()
        Source.Delete()
    End Sub
End Class

''' <summary>A grid on a table. The start and the tests set its position, selection and kind.</summary>
Public Class Table
    ''' <summary>The stand-in draws no grid: every column is visible at this width.</summary>
    Private Const ColWidth As Integer = 80
    Public ReadOnly Name As String
    Public ReadOnly DataTable As DataTable
    Public ReadOnly Cols As New List(Of Col)
    Public Position As Integer = -1
    Public ColSel As Integer = -1
    Public TopRow, BottomRow, LeftCol, RightCol As Integer
    Public IsRelation, IsChild, IsParent, GridTreeVisible As Boolean

    Friend Sub New(name As String, dataTable As DataTable)
        Me.Name = name
        Me.DataTable = dataTable
        For Each c As Data.DataColumn In dataTable.Source.Columns
            Cols.Add(New Col(c))
        Next
    End Sub

    Public ReadOnly Property Current As Row
        Get
            Return If(Position < 0, Nothing, New Row(DataTable.Source.Select()(Position)))
        End Get
    End Property

    ''' <summary>The current cell as shown.</summary>
    Public ReadOnly Property Text As String
        Get
            Return Convert.ToString(Current.Source(ColSel))
        End Get
    End Property

    Public Function AddNew() As Row
        Dim r = DataTable.NewRow()
        Position = Array.IndexOf(DataTable.Source.Select(), r)
        Return New Row(r)
    End Function

    Public Function GetColVisibleWidth() As String
        Return String.Join("|", Cols.Select(Function(c) c.DataCol.Source.ColumnName & "|" & ColWidth))
    End Function
End Class

Public Class Col
    Public ReadOnly DataCol As DataCol

    Friend Sub New(column As Data.DataColumn)
        DataCol = New DataCol(column)
    End Sub

    Public ReadOnly Property IsNumeric As Boolean
        Get
            Dim code = Type.GetTypeCode(DataCol.Source.DataType)
            Return code >= TypeCode.SByte AndAlso code <= TypeCode.Decimal
        End Get
    End Property

    Public ReadOnly Property IsDate As Boolean
        Get
            Return DataCol.Source.DataType Is GetType(Date)
        End Get
    End Property

    Public ReadOnly Property IsString As Boolean
        Get
            Return DataCol.Source.DataType Is GetType(String)
        End Get
    End Property

    Public ReadOnly Property IsBoolean As Boolean
        Get
            Return DataCol.Source.DataType Is GetType(Boolean)
        End Get
    End Property
End Class

Public Enum DateTimeFormatEnum
    [Date]
    DateTime
End Enum

Public Class DataCol
    Public ReadOnly Source As Data.DataColumn
    Public DateTimeFormat As DateTimeFormatEnum

    Friend Sub New(source As Data.DataColumn)
        Me.Source = source
    End Sub

    Public Sub RaiseDataColChanged()
        OO_00oOO.Recorded.Add("DataColChanged raised: " & Source.ColumnName)
    End Sub
End Class
