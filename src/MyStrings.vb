' Supplies the add-on's user-facing text: a transaction name, a count format, and a display name
' for a shape chosen from its type, its custom name and a count. Every string is read through a
' LocalizationLoader for the FitObjectsToPathIntl library. Each reader substitutes a fixed
' fallback when the resource comes back empty. Properties reload their string on every access
' rather than caching it.
Imports Corel.Interop.VGCore
Friend Class MyStrings
    Private m_loc As LocalizationLoader = Nothing
    Public Sub New (app As Application)
        m_loc = New LocalizationLoader(app, "FitObjectsToPathIntl")
    End Sub

    ''' <summary>
    ''' Prefers the shape's own name; only an empty name falls back to the localized type name for
    ''' the given resource ID.
    ''' </summary>
    Private Function GetNamedShapeName_internal(id As Integer, name As String) As String
        If (name = "") Then
            Return m_loc.LoadString(id)
        Else
            Return name
        End If
    End Function

    Private Function GetShapeName_internal(type As cdrShapeType, count As Integer, name As String) As String
        ' A cdrNoShape type with a count of 2 or more yields Invalid; a lower count, including
        ' zero, yields None.
        If (type = cdrShapeType.cdrNoShape) Then
            If (count >= 2) Then
                Return Invalid
            Else
                Return None
            End If
        End If

        ' Supported types map to fixed resource IDs and still honour a custom name; e.g. a
        ' rectangle named "Frame" returns "Frame", while an unnamed one returns string 10401.
        If (type = cdrShapeType.cdrRectangleShape) Then
            Return GetNamedShapeName_internal(10401, name)
        ElseIf (type = cdrShapeType.cdrEllipseShape) Then
            Return GetNamedShapeName_internal(10402, name)
        ElseIf (type = cdrShapeType.cdrCurveShape) Then
            Return GetNamedShapeName_internal(10403, name)
        ElseIf (type = cdrShapeType.cdrPolygonShape) Then
            Return GetNamedShapeName_internal(10404, name)
        ElseIf (type = cdrShapeType.cdrTextShape) Then
            Return GetNamedShapeName_internal(10406, name)
        ElseIf (type = cdrShapeType.cdrGroupShape) Then
            Return GetNamedShapeName_internal(10407, name)
        ElseIf (type = cdrShapeType.cdrPerfectShape) Then
            Return GetNamedShapeName_internal(10410, name)

        ElseIf (type = cdrShapeType.cdrBitmapShape) Then
            Return Invalid
        ElseIf (type = cdrShapeType.cdrSelectionShape) Then
            Return Invalid
        ElseIf (type = cdrShapeType.cdrGuidelineShape) Then
            Return Invalid
        ElseIf (type = cdrShapeType.cdrBlendGroupShape) Then
            Return Invalid
        ElseIf (type = cdrShapeType.cdrExtrudeGroupShape) Then
            Return Invalid
        ElseIf (type = cdrShapeType.cdrOLEObjectShape) Then
            Return Invalid
        ElseIf (type = cdrShapeType.cdrContourGroupShape) Then
            Return Invalid
        ElseIf (type = cdrShapeType.cdrLinearDimensionShape) Then
            Return Invalid
        ElseIf (type = cdrShapeType.cdrBevelGroupShape) Then
            Return Invalid
        ElseIf (type = cdrShapeType.cdrDropShadowGroupShape) Then
            Return Invalid
        ElseIf (type = cdrShapeType.cdr3DObjectShape) Then
            Return Invalid
        ElseIf (type = cdrShapeType.cdrArtisticMediaGroupShape) Then
            Return Invalid
        ElseIf (type = cdrShapeType.cdrConnectorShape) Then
            Return Invalid
        ElseIf (type = cdrShapeType.cdrMeshFillShape) Then
            Return Invalid
        ElseIf (type = cdrShapeType.cdrCustomShape) Then
            Return Invalid
        ElseIf (type = cdrShapeType.cdrCustomEffectGroupShape) Then
            Return Invalid
        ElseIf (type = cdrShapeType.cdrSymbolShape) Then
            Return Invalid
        ElseIf (type = cdrShapeType.cdrHTMLFormObjectShape) Then
            Return Invalid
        ElseIf (type = cdrShapeType.cdrHTMLActiveObjectShape) Then
            Return Invalid
        ElseIf (type = cdrShapeType.cdrEPSShape) Then
            Return Invalid
        End If
        ' Types matching no branch return empty text, which GetShapeName turns into its
        ' unknown-shape fallback.
        Return ""

    End Function
    Public Function GetShapeName(type As cdrShapeType, count As Integer, name As String) As String
        ' An empty result also arises when a supported type's string fails to load; e.g. an
        ' unnamed ellipse with no string 10402 ends up as string 10409 or the debug text.
        Dim result As String = GetShapeName_internal(type, count, name)
        If (result <> "") Then
            Return result
        Else
            Return LoadString(10409, "DEBUG_FAILURE: Unknown")
        End If
    End Function

    Public Function LoadString(id As Integer, Optional def As String = "") As String
        ' Empty text is the loader's only failure signal, so a resource that exists but is empty
        ' also gets the default.
        Dim result As String = m_loc.LoadString(id)
        If (result = "") Then
            Return def
        Else
            Return result
        End If
    End Function
    Public ReadOnly Property TransactionName() As String
        Get
            Return LoadString(10309, "DEBUG FAILURE: Objects To Path")
        End Get
    End Property
    Public ReadOnly Property SelectionCountFormat As String
        Get
            ' The fallback "{0}" lets a composite format show just the count when no localized
            ' format is available.
            Return LoadString(10310, "{0}")
        End Get
    End Property
    Public ReadOnly Property None As String
        Get
            Return LoadString(10311, "DEBUG FAILURE: None")
        End Get
    End Property
    Public ReadOnly Property Invalid As String
        Get
            Return LoadString(10408, "DEBUG FAILURE: Invalid")
        End Get
    End Property
End Class
