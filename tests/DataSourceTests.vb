Imports Corel.Interop.VGCore
Imports Xunit

''' <summary>Uses the add-on as the host does: through the start and the factory it registers.</summary>
Public Class DataSourceTests
    Private ReadOnly m_app As New Application With {.LanguagePath = "Languages\ZZ"}
    Private ReadOnly m_proxy As New DataSourceProxy()
    ''' <summary>
    ''' It is typed Object, so PickPath, Fit and PathName below are late-bound calls, which compile
    ''' only with Option Strict Off.
    ''' </summary>
    Private ReadOnly m_source As Object

    ''' <summary>
    ''' xUnit builds a new instance per test, so each Fact starts with a fresh application, proxy
    ''' and source, and the shared Addon.App is overwritten each time.
    ''' </summary>
    Public Sub New()
        Dim start As New Addon(m_app)
        m_source = m_app.FrameWork.Application.DataSources(AddonDataSource.DataSourceName).CreateDataSource("", m_proxy)
    End Sub

    ''' <summary>
    ''' Setting the selection also sends SelectionCount to the proxy before PickPath sends PathName.
    ''' </summary>
    Private Sub Pick(ParamArray shapes As Shape())
        m_app.ActiveSelectionRange = New ShapeRange(shapes)
        m_source.PickPath()
    End Sub

    Private Function Centres(ParamArray shapes As Shape()) As Double()
        m_app.ActiveSelectionRange = New ShapeRange(shapes)
        m_source.Fit()
        Return shapes.SelectMany(Function(s) {s.CenterX, s.CenterY}).ToArray()
    End Function

    <Fact>
    Public Sub StartRegistersAFactoryWhoseDataSourceTellsTheGivenProxy()
        Assert.Equal("None", m_source.PathName)
        m_source.PickPath()
        Assert.Equal({"PathName"}, m_proxy.Updated.ToArray())
    End Sub

    <Fact>
    Public Sub PickingNamesThePath()
        Pick(New Shape With {.Type = cdrShapeType.cdrRectangleShape, .Name = "Road"})
        Assert.Equal("Road", m_source.PathName)
        Pick(New Shape With {.Type = cdrShapeType.cdrEllipseShape})
        Assert.Equal("Ellipse", m_source.PathName)
        ' Two shapes and zero shapes both take the no-shape branch with their count, giving
        ' Invalid and then None.
        Pick(New Shape(), New Shape())
        Assert.Equal("Invalid", m_source.PathName)
        Pick()
        Assert.Equal("None", m_source.PathName)
    End Sub

    <Fact>
    Public Sub SelectionChangeCountsTheShapesAndTellsTheProxy()
        m_app.ActiveSelectionRange = New ShapeRange(New Shape(), New Shape(), New Shape())
        Assert.Equal("3 objects selected", m_source.SelectionCount)
        Assert.Equal({"SelectionCount"}, m_proxy.Updated.ToArray())
    End Sub

    <Fact>
    Public Sub FitSpreadsTheCentresEvenlyAlongThePathInOneGroup()
        Pick(New Shape With {.Type = cdrShapeType.cdrCurveShape, .DisplayCurve = New Curve(0, 0, 30, 0, 30, 40)})
        ' The path is 30 + 40 = 70 long, so three shapes sit 35 apart. Offset 35 passes the first
        ' segment with 5 left, giving (30,5), and offset 70 lands on the end.
        Assert.Equal({0, 0, 30, 5, 30, 40}, Centres(New Shape(), New Shape(), New Shape()))
        ' A lone shape gets spacing 0 and goes to the start, overriding its CenterX of 9.
        Assert.Equal({0, 0}, Centres(New Shape With {.CenterX = 9}))
        Assert.Equal({"Objects To Path", "Objects To Path"}, m_app.ActiveDocument.UndoList.ToArray())
    End Sub

    <Fact>
    Public Sub FitMovesNothingOnceAnInvalidPickDropsThePath()
        Pick(New Shape With {.Type = cdrShapeType.cdrCurveShape, .DisplayCurve = New Curve(0, 0, 10, 0)})
        ' The bitmap pick yields no path, so Fit exits before opening a command group; the centre
        ' stays put and the undo list stays empty.
        Pick(New Shape With {.Type = cdrShapeType.cdrBitmapShape, .DisplayCurve = New Curve(0, 0, 10, 0)})
        Assert.Equal({7, 3}, Centres(New Shape With {.CenterX = 7, .CenterY = 3}))
        Assert.Empty(m_app.ActiveDocument.UndoList)
    End Sub
End Class
