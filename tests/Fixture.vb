' What the tests share: the stand-in's state, emptied before each test, and the answer to a message box.
<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

Friend Module Fixture
    Private ReadOnly Src As String = IO.Path.GetFullPath(IO.Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "../../../../src")) & "/"
    Private Box As Timer
    ''' <summary>How many message boxes were answered since the last Fresh.</summary>
    Friend Answered As Integer

    ''' <summary>Empties the database, Vars and the records, as a project that just opened.</summary>
    Sub Fresh()
        If OO_00oOO.Database.Tables.Count = 0 Then OO_00oOO.Database.ReadXmlSchema(Src & "LiteInvoiceNew2024.xsd")
        OO_00oOO.ProjectPath = Src
        OO_00oOO.Database.Clear()
        OO_00oOO.Vars.Clear()
        OO_00oOO.Recorded.Clear()
        Answered = 0
        If Box IsNot Nothing Then Box.Dispose()
    End Sub

    ''' <summary>Adds a row of column, value pairs to a database table.</summary>
    Function Add(table As String, ParamArray pairs() As Object) As Data.DataRow
        Dim r = OO_00oOO.Database.Tables(table).NewRow()
        For i = 0 To pairs.Length - 1 Step 2
            r(CStr(pairs(i))) = pairs(i + 1)
        Next
        OO_00oOO.Database.Tables(table).Rows.Add(r)
        r.AcceptChanges()
        Return r
    End Function

    ''' <summary>Makes a table current at one cell, as the start does.</summary>
    Function Current(table As String, position As Integer, column As Integer) As Table
        Dim t = OO_00oOO.Tables(table)
        t.Position = position
        t.TopRow = position
        t.BottomRow = position
        t.ColSel = column
        t.LeftCol = column
        t.RightCol = column
        t.IsRelation = False
        t.IsChild = False
        t.IsParent = False
        OO_00oOO.CurrentTable = t
        Return t
    End Function

    ''' <summary>The values of one column of a database table, in row order.</summary>
    Function Column(table As String, name As String) As String()
        Return OO_00oOO.Database.Tables(table).Select().Select(Function(r) Convert.ToString(r(name))).ToArray()
    End Function

    ''' <summary>Clicks the button of the next message box that is labelled with this answer.</summary>
    Sub Answer(result As DialogResult)
        Box = New Timer With {.Interval = 50}
        AddHandler Box.Tick,
            Sub()
                For Each f In Application.OpenForms.Cast(Of System.Windows.Forms.Form)().ToList()
                    For Each b In f.Controls.OfType(Of Button)().Where(Function(x) x.Text = result.ToString())
                        Box.Stop()
                        Answered += 1
                        b.PerformClick()
                    Next
                Next
            End Sub
        Box.Start()
    End Sub

    ''' <summary>Calls a handler by name with the argument its parameter takes, as the start does.</summary>
    Sub Run(handler As String, Optional argument As Object = Nothing)
        Dim method = GetType(UserCode).GetMethod(handler)
        Dim parameters = method.GetParameters()
        If parameters.Length > 0 AndAlso argument Is Nothing Then argument = Activator.CreateInstance(parameters(0).ParameterType)
        method.Invoke(Nothing, If(parameters.Length = 0, {}, {argument}))
    End Sub
End Module
