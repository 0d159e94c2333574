' The start: does the host's part on the stand-in in stubs/ and no more.
' Example.exe <data.xml> <table> <row> <column> [IsRelation|IsChild|IsParent|GridTreeVisible|handler]...
' A row or column may be a range, first:last; -1 is none. The data file is written back at the end.
Module Program
    Sub Main(args() As String)
        OO_00oOO.ProjectPath = IO.Path.GetFullPath(IO.Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "../../../../src")) & "/"
        OO_00oOO.Database.ReadXmlSchema(OO_00oOO.ProjectPath & "LiteInvoiceNew2024.xsd")
        OO_00oOO.Database.ReadXml(args(0))
        OO_00oOO.Database.AcceptChanges()
        ' The project's own start code, as the host runs it when the project opens.
        UserCode.A0R8veOoqKtsESHTW()
        UserCode.AfemUMx750o4huKkE()
        UserCode.AugGTbz9qun1F5hl9()
        Dim t = OO_00oOO.Tables(args(1))
        OO_00oOO.CurrentTable = t
        Span(args(2), t.TopRow, t.BottomRow)
        Span(args(3), t.LeftCol, t.RightCol)
        t.Position = t.TopRow
        t.ColSel = t.LeftCol
        For Each name In args.Skip(4)
            Dim flag = GetType(Table).GetField(name)
            If flag IsNot Nothing AndAlso flag.FieldType Is GetType(Boolean) Then
                flag.SetValue(t, True)
                Continue For
            End If
            Dim handler = GetType(UserCode).GetMethod(name)
            Dim parameters = handler.GetParameters()
            handler.Invoke(Nothing, If(parameters.Length = 0, {}, {Argument(parameters(0).ParameterType, name)}))
        Next
        For Each line In OO_00oOO.Recorded
            Console.WriteLine(line)
        Next
        For Each v In OO_00oOO.Vars
            Console.WriteLine("Vars(" & v.Key & ") = " & Show(v.Value))
        Next
        Console.WriteLine("StatusBar.Message3 = " & RibbonMenu.StatusBar.Message3)
        PrintMenu("Cell", OO_00oOO.ContextMenus("Cell").Items)
        PrintMenu("Range", OO_00oOO.ContextMenus("Range").Items)
        For Each table As Data.DataTable In OO_00oOO.Database.Tables
            Console.WriteLine(table.TableName & ":")
            For Each r In table.Select()
                Console.WriteLine("  " & Show(r))
            Next
        Next
        OO_00oOO.Database.WriteXml(args(0))
    End Sub

    Private Sub Span(text As String, ByRef first As Integer, ByRef last As Integer)
        Dim ends = text.Split(":"c)
        first = CInt(ends.First())
        last = CInt(ends.Last())
    End Sub

    ''' <summary>The Cell menu, a submenu of it named after the handler, the current table, or a new argument.</summary>
    Private Function Argument(type As Type, handler As String) As Object
        If type Is GetType(ContextMenuEventArgs) Then Return New ContextMenuEventArgs With {.ContextMenu = OO_00oOO.ContextMenus("Cell")}
        If type Is GetType(ContextCommandMenuEventArgs) Then Return New ContextCommandMenuEventArgs With {.CommandMenu = OO_00oOO.ContextMenus("Cell").Items(handler)}
        If type Is GetType(TableEventArgs) Then Return New TableEventArgs With {.Table = OO_00oOO.CurrentTable}
        Return Activator.CreateInstance(type)
    End Function

    Private Function Show(value As Object) As String
        If TypeOf value Is Foxtable.DataRow Then value = CType(value, Foxtable.DataRow).Source
        If TypeOf value Is Data.DataRow Then Return String.Join(" | ", CType(value, Data.DataRow).ItemArray)
        Return Convert.ToString(value)
    End Function

    Private Sub PrintMenu(path As String, items As RibbonMenu.Commands)
        For Each item In items
            Console.WriteLine(path & " > " & item.Name & ": Visible=" & item.Visible & " Enabled=" & item.Enabled &
                              " Text=" & item.Text & " Delimiter=" & item.Delimiter)
            PrintMenu(path & " > " & item.Name, CType(item, RibbonMenu.ContextCommandMenu).Items)
        Next
    End Sub
End Module
