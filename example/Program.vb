Imports CGS
Imports Corel.Interop.VGCore

''' <summary>
''' Plays the host's part around the add-on. The first argument, if any, is the host's LanguagePath.
''' </summary>
Module Program
    Sub Main(args As String())
        Dim app As New Application With {.LanguagePath = If(args.Length > 0, args(0), "Languages\XX")}
        ' Addon must be built first. It stores app for AddonDataSource's constructor and registers
        ' the factory that the lookup below needs; without it the dictionary lookup would throw
        ' KeyNotFoundException.
        Dim start As New Addon(app)
        Dim proxy As New DataSourceProxy()
        Dim source As AddonDataSource = app.FrameWork.Application.DataSources(AddonDataSource.DataSourceName) _
            .CreateDataSource(AddonDataSource.DataSourceName, proxy)

        ' The path is the polyline (0,0)-(60,0)-(60,80), which is 140 long. Fit therefore spaces
        ' the four shapes 140/3 apart, giving centres (0,0), (46.67,0), (60,33.33) and (60,80).
        app.ActiveSelectionRange = New ShapeRange(New Shape With {.Type = cdrShapeType.cdrCurveShape, .DisplayCurve = New Curve(0, 0, 60, 0, 60, 80)})
        source.PickPath()
        Dim shapes As Shape() = {New Shape(), New Shape(), New Shape(), New Shape()}
        app.ActiveSelectionRange = New ShapeRange(shapes)
        Console.WriteLine("Path: " & source.PathName)
        Console.WriteLine("Selection: " & source.SelectionCount)
        source.Fit()
        For Each shape As Shape In shapes
            Console.WriteLine("Centre: ({0}, {1})", shape.CenterX, shape.CenterY)
        Next
        Console.WriteLine("Undo: " & String.Join(", ", app.ActiveDocument.UndoList))
        ' Each selection set after the source exists raises SelectionChange, so this prints
        ' SelectionCount, PathName, SelectionCount.
        Console.WriteLine("Proxy told: " & String.Join(", ", proxy.Updated))
    End Sub
End Module
