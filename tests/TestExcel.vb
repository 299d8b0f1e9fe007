<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' Starts the stand-in Excel with the add-in loaded, as ExcelHost does, opens forms from the ribbon
''' and answers the dialogs they show as a user would.
''' </summary>
Friend Module TestExcel
    Friend Function StartExcel(ParamArray files As String()) As Excel.Application
        For Each frm In Application.OpenForms.Cast(Of Form)().ToList()
            frm.Close()
        Next
        Dim app As New Excel.Application()
        For Each file In files
            app.Workbooks.Open(file)
        Next
        If files.Length = 0 Then app.Workbooks.Add()
        Dim addIn As New ThisAddIn(app)
        Return app
    End Function

    Friend Function OpenFromRibbon(Of T As Form)(button As Func(Of Ribbon1, Microsoft.Office.Tools.Ribbon.RibbonButton)) As T
        button(New Ribbon1()).PerformClick()
        Return Application.OpenForms.OfType(Of T)().Last()
    End Function

    ''' <summary>
    ''' Hands the next dialog to answer once it shows; the list it gives holds that dialog.
    ''' </summary>
    Friend Function Answer(respond As Action(Of Form)) As List(Of Form)
        Dim before = Application.OpenForms.Cast(Of Form)().ToList()
        Dim shown As New List(Of Form)
        Dim timer As New Timer With {.Interval = 200}
        AddHandler timer.Tick,
            Sub()
                Dim dialog = Application.OpenForms.Cast(Of Form)().FirstOrDefault(Function(f) Not before.Contains(f))
                If dialog Is Nothing Then Return
                timer.Dispose()
                shown.Add(dialog)
                respond(dialog)
            End Sub
        timer.Start()
        Return shown
    End Function

    Friend Function NewFolder() As String
        Dim folder = IO.Path.Combine(IO.Path.GetTempPath(), IO.Path.GetRandomFileName())
        IO.Directory.CreateDirectory(folder)
        Return folder
    End Function
End Module
