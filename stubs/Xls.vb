' Stand-in for the host program's API, not the host: its report books. The template engine is not
' rebuilt: NPOI reads the .xls template and writes the report. Each sheet named after an added table
' gets that table's rows under its header row, each header cell naming the column it takes.

Public NotInheritable Class XLS
    Public Class Book
        Private ReadOnly Workbook As HSSFWorkbook
        Private ReadOnly Added As New Dictionary(Of String, Data.DataRow())
        Private ReadOnly Relations As New List(Of String())

        Public Sub New(template As String)
            Using file = IO.File.OpenRead(Process.LocalPath(template))
                Workbook = New HSSFWorkbook(file)
            End Using
        End Sub

        ''' <summary>Runs "Select * from {table}" on the stand-in's table of that name.</summary>
        Public Sub AddDataTable(name As String, dataSource As String, sql As String)
            Dim table = Text.RegularExpressions.Regex.Match(sql, "\{(.+)\}").Groups(1).Value
            Added(name) = OO_00oOO.DataTables(table).Source.Select()
        End Sub

        Public Sub AddRelation(parentTable As String, parentColumn As String, childTable As String, childColumn As String)
            Relations.Add({parentTable, parentColumn, childTable, childColumn})
        End Sub

        ''' <summary>A related table lists each parent's rows in the parent's order; rows with no parent are left out.</summary>
        Public Sub Build()
            For Each rel In Relations
                Dim children = Added(rel(2))
                Added(rel(2)) = Added(rel(0)).SelectMany(Function(p) children.Where(Function(c) Equals(c(rel(3)), p(rel(1))))).ToArray()
            Next
            For Each table In Added
                Dim sheet = Workbook.GetSheet(table.Key)
                If sheet Is Nothing Then Continue For
                Dim header = sheet.GetRow(0)
                For i = 0 To table.Value.Length - 1
                    Dim row = sheet.CreateRow(i + 1)
                    For Each cell As ICell In header
                        row.CreateCell(cell.ColumnIndex).SetCellValue(Convert.ToString(table.Value(i)(cell.StringCellValue)))
                    Next
                Next
            Next
        End Sub

        Public Sub Save(path As String)
            path = Process.LocalPath(path)
            IO.Directory.CreateDirectory(IO.Path.GetDirectoryName(path))
            Using file = IO.File.Create(path)
                Workbook.Write(file)
            End Using
        End Sub
    End Class
End Class
