' Stand-in for the host program's interop assembly: only the members that the add-on calls, plus
' what the host's own part needs (making shapes and setting the selection) set directly.
Public Enum cdrShapeType
    cdrNoShape
    cdrRectangleShape
    cdrEllipseShape
    cdrCurveShape
    cdrPolygonShape
    cdrBitmapShape
    cdrTextShape
    cdrGroupShape
    cdrSelectionShape
    cdrGuidelineShape
    cdrBlendGroupShape
    cdrExtrudeGroupShape
    cdrOLEObjectShape
    cdrContourGroupShape
    cdrLinearDimensionShape
    cdrBevelGroupShape
    cdrDropShadowGroupShape
    cdr3DObjectShape
    cdrArtisticMediaGroupShape
    cdrConnectorShape
    cdrMeshFillShape
    cdrCustomShape
    cdrCustomEffectGroupShape
    cdrSymbolShape
    cdrHTMLFormObjectShape
    cdrHTMLActiveObjectShape
    cdrPerfectShape
    cdrEPSShape
End Enum

Public Interface ICUIDataSourceFactory
    Function CreateDataSource(DataSourceName As String, Proxy As DataSourceProxy) As Object
End Interface

''' <summary>Keeps the names of the properties whose listeners it was told to update.</summary>
Public Class DataSourceProxy
    Public ReadOnly Property Updated As New List(Of String)
    Public Sub UpdateListeners(Names As String)
        Updated.Add(Names)
    End Sub
End Class

Public Class Application
    Public Event SelectionChange()
    Private m_selection As New ShapeRange()
    Public Property LanguagePath As String = ""
    Public ReadOnly Property FrameWork As New FrameWork()
    Public ReadOnly Property ActiveDocument As New Document()
    ''' <summary>Setting the selection raises SelectionChange, as the host does.</summary>
    Public Property ActiveSelectionRange As ShapeRange
        Get
            Return m_selection
        End Get
        Set(value As ShapeRange)
            m_selection = value
            RaiseEvent SelectionChange()
        End Set
    End Property
End Class

Public Class FrameWork
    Public ReadOnly Property Application As New FrameWorkApplication()
End Class

Public Class FrameWorkApplication
    Public ReadOnly Property DataSources As New Dictionary(Of String, ICUIDataSourceFactory)
    Public Sub RegisterDataSource(DataSourceName As String, Factory As ICUIDataSourceFactory)
        DataSources(DataSourceName) = Factory
    End Sub
End Class

''' <summary>Keeps the names of finished command groups, as the host's undo list would.</summary>
Public Class Document
    Public ReadOnly Property UndoList As New List(Of String)
    Private m_group As String = Nothing
    Public Sub BeginCommandGroup(Name As String)
        m_group = Name
    End Sub
    Public Sub EndCommandGroup()
        UndoList.Add(m_group)
    End Sub
End Class

Public Class ShapeRange
    Private ReadOnly m_shapes As Shape()
    Public Sub New(ParamArray shapes As Shape())
        m_shapes = shapes
    End Sub
    Public ReadOnly Property Count As Integer
        Get
            Return m_shapes.Length
        End Get
    End Property
    Default Public ReadOnly Property Item(index As Integer) As Shape
        Get
            Return m_shapes(index - 1)
        End Get
    End Property
End Class

Public Class Shape
    Public Property Type As cdrShapeType
    Public Property Name As String = ""
    Public Property CenterX As Double
    Public Property CenterY As Double
    Public Property DisplayCurve As Curve
End Class

''' <summary>A shape's outline, kept as a polyline through the given points (x1, y1, x2, y2, ...).</summary>
Public Class Curve
    Private ReadOnly m_points As Double()
    Public Sub New(ParamArray points As Double())
        m_points = points
    End Sub
    Private Function SegmentLength(i As Integer) As Double
        Return Math.Sqrt((m_points(i) - m_points(i - 2)) ^ 2 + (m_points(i + 1) - m_points(i - 1)) ^ 2)
    End Function
    Public ReadOnly Property Length As Double
        Get
            Dim total As Double = 0
            For i As Integer = 2 To m_points.Length - 2 Step 2
                total += SegmentLength(i)
            Next
            Return total
        End Get
    End Property
    ''' <summary>The point at Offset along the outline from its start; past the end, the end.</summary>
    Public Sub GetPointPositionAt(ByRef x As Double, ByRef y As Double, Offset As Double)
        x = m_points(0)
        y = m_points(1)
        For i As Integer = 2 To m_points.Length - 2 Step 2
            Dim seg As Double = SegmentLength(i)
            If Offset < seg Then
                x += (m_points(i) - x) * Offset / seg
                y += (m_points(i + 1) - y) * Offset / seg
                Return
            End If
            Offset -= seg
            x = m_points(i)
            y = m_points(i + 1)
        Next
    End Sub
End Class
