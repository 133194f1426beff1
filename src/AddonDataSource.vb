Imports Corel.Interop.VGCore

''' <summary>
''' What the host's controls bind to: picks the path from the selection, counts the selected
''' objects and fits them along the path in one undo step.
''' </summary>
Public Class AddonDataSource
    Public Const DataSourceName As String = "FitObjectsToPathDataSource"
    Private m_proxy As DataSourceProxy = Nothing
    Private m_strings As MyStrings = Nothing
    Private WithEvents m_app As Application = Nothing
    Private m_path As Shape = Nothing
    Private m_pathName As String

    Public Sub New(proxy As DataSourceProxy)
        m_proxy = proxy
        m_app = Addon.App
        m_strings = New MyStrings(m_app)
        m_pathName = m_strings.None
    End Sub

    ''' <summary>
    ''' One selected shape becomes the path unless its type is Invalid; none or several keep no path.
    ''' </summary>
    Public Sub PickPath()
        Dim selection As ShapeRange = m_app.ActiveSelectionRange
        m_path = Nothing
        If (selection.Count = 1) Then
            m_pathName = m_strings.GetShapeName(selection(1).Type, 1, selection(1).Name)
            If (m_pathName <> m_strings.Invalid) Then
                m_path = selection(1)
            End If
        Else
            m_pathName = m_strings.GetShapeName(cdrShapeType.cdrNoShape, selection.Count, "")
        End If
        m_proxy.UpdateListeners("PathName")
    End Sub

    Public ReadOnly Property PathName As String
        Get
            Return m_pathName
        End Get
    End Property

    Public ReadOnly Property SelectionCount As String
        Get
            Return String.Format(m_strings.SelectionCountFormat, m_app.ActiveSelectionRange.Count)
        End Get
    End Property

    Private Sub m_app_SelectionChange() Handles m_app.SelectionChange
        m_proxy.UpdateListeners("SelectionCount")
    End Sub

    ''' <summary>
    ''' Moves the centres of the selected shapes, in order, evenly along the path from its start to
    ''' its end; a lone shape goes to the start.
    ''' </summary>
    Public Sub Fit()
        If m_path Is Nothing Then
            Exit Sub
        End If
        Dim selection As ShapeRange = m_app.ActiveSelectionRange
        Dim curve As Curve = m_path.DisplayCurve
        Dim spacing As Double = 0
        If (selection.Count > 1) Then
            spacing = curve.Length / (selection.Count - 1)
        End If
        m_app.ActiveDocument.BeginCommandGroup(m_strings.TransactionName)
        For i As Integer = 1 To selection.Count
            Dim x As Double, y As Double
            curve.GetPointPositionAt(x, y, spacing * (i - 1))
            selection(i).CenterX = x
            selection(i).CenterY = y
        Next
        m_app.ActiveDocument.EndCommandGroup()
    End Sub
End Class
