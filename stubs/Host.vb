' Stand-in for the host program's API, not the host: its application object, the event arguments it
' hands to the handlers, its forms and its opener, as UserCode.vb calls them. The host's designed
' forms are not rebuilt: opening one is recorded.

''' <summary>The host's application object. The database is one DataSet in memory.</summary>
Public NotInheritable Class OO_00oOO
    ''' <summary>The data source LiteInvoiceNew2024, read with the schema src/LiteInvoiceNew2024.xsd.</summary>
    Public Shared ReadOnly Database As New Data.DataSet("LiteInvoiceNew2024")
    ''' <summary>What the host would show: the commands run, the forms opened, the files opened.</summary>
    Public Shared ReadOnly Recorded As New List(Of String)
    Public Shared ReadOnly Vars As New Dictionary(Of String, Object)
    Public Shared ReadOnly User As New UserInfo
    Public Shared ProjectPath As String
    Public Shared CurrentTable As Table

    ' The query tables show the rows of a database table under their own name.
    Private Shared ReadOnly Queries As New Dictionary(Of String, String) From {
        {"开票流水", "dbo_开票流水"}, {"开票流水明细窗口_Table1", "dbo_开票流水明细表"}, {"开票流水明细窗口_Table2", "dbo_钱款流水"}}
    Private Shared ReadOnly TableCache As New Dictionary(Of String, Table)
    Private Shared ReadOnly DataTableCache As New Dictionary(Of String, DataTable)
    Private Shared ReadOnly MenuCache As New Dictionary(Of String, RibbonMenu.ContextMenu)

    Private Shared Function Cached(Of T)(cache As Dictionary(Of String, T), name As String, make As Func(Of T)) As T
        If Not cache.ContainsKey(name) Then cache(name) = make()
        Return cache(name)
    End Function

    Public Shared Function DataTables(name As String) As DataTable
        Return Cached(DataTableCache, name, Function() New DataTable(name, Database.Tables(If(Queries.ContainsKey(name), Queries(name), name))))
    End Function

    Public Shared Function Tables(name As String) As Table
        Return Cached(TableCache, name, Function() New Table(name, DataTables(name)))
    End Function

    Public Shared Function ContextMenus(name As String) As RibbonMenu.ContextMenu
        Return Cached(MenuCache, name, Function() New RibbonMenu.ContextMenu)
    End Function

    Public Shared Function Forms(name As String) As Form
        Return New Form(name)
    End Function

    Public Class UserInfo
        Public ReadOnly Name As String = Environment.UserName
    End Class
End Class

Public Class Form
    Private ReadOnly Name As String

    Friend Sub New(name As String)
        Me.Name = name
    End Sub

    Public Sub Open()
        OO_00oOO.Recorded.Add("form opened: " & Name)
    End Sub
End Class

''' <summary>Hands a file to the desktop's opener, xdg-open.</summary>
Public Class Process
    Public File As String

    Public Sub Start()
        OO_00oOO.Recorded.Add("file opened: " & LocalPath(File))
        Diagnostics.Process.Start(New Diagnostics.ProcessStartInfo("xdg-open", """" & LocalPath(File) & """") With {.UseShellExecute = False})
    End Sub

    ''' <summary>The code writes Windows paths; here the separator is the machine's own.</summary>
    Friend Shared Function LocalPath(path As String) As String
        Return path.Replace("\"c, IO.Path.DirectorySeparatorChar)
    End Function
End Class

Public Class ContextCommandEventArgs
End Class

Public Class RibbonButtonEventArgs
End Class

Public Class ContextMenuEventArgs
    Public ContextMenu As RibbonMenu.ContextMenu
End Class

Public Class ContextCommandMenuEventArgs
    Public CommandMenu As RibbonMenu.ContextCommandMenu
End Class

Public Class TableEventArgs
    Public Table As Table
End Class
