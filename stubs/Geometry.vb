' Stand-in for the host's ArcObjects Geometry library: envelopes, points, polylines and polygons.
' Project keeps the coordinates (the host's part uses one spatial reference); polygon difference is
' handed on to NetTopologySuite.
Imports NetTopologySuite.Geometries

Namespace ESRI.ArcGIS.Geometry

    Public Interface ISpatialReference
        Property Name As String
    End Interface

    Public Class ProjectedCoordinateSystem
        Implements ISpatialReference
        Public Property Name As String Implements ISpatialReference.Name
    End Class

    Public Interface IGeometry
        Property SpatialReference As ISpatialReference
        Sub Project(ByVal newReferenceSystem As ISpatialReference)
        ReadOnly Property Envelope As IEnvelope
    End Interface

    Public Interface IPoint
        Inherits IGeometry
        Property X As Double
        Property Y As Double
    End Interface

    Public Interface IEnvelope
        Inherits IGeometry
        Sub PutCoords(ByVal XMin As Double, ByVal YMin As Double, ByVal XMax As Double, ByVal YMax As Double)
        Sub Expand(ByVal dx As Double, ByVal dy As Double, ByVal asRatio As Boolean)
        ReadOnly Property XMin As Double
        ReadOnly Property YMin As Double
        ReadOnly Property XMax As Double
        ReadOnly Property YMax As Double
        ReadOnly Property Width As Double
        ReadOnly Property Height As Double
        ReadOnly Property LowerLeft As IPoint
        ReadOnly Property LowerRight As IPoint
        ReadOnly Property UpperLeft As IPoint
        ReadOnly Property UpperRight As IPoint
    End Interface

    Public Interface IArea
        ReadOnly Property Centroid As IPoint
    End Interface

    Public Interface IPolygon
        Inherits IGeometry
    End Interface

    Public Interface IPolyline
        Inherits IGeometry
        Property FromPoint As IPoint
        Property ToPoint As IPoint
    End Interface

    Public Interface IPointCollection
        Sub AddPoint(ByVal inPoint As IPoint)
    End Interface

    Public Interface ITopologicalOperator2
        Function Difference(ByVal other As IGeometry) As IGeometry
    End Interface

    Public Interface ITransform2D
    End Interface

    Public MustInherit Class Geometry
        Implements IGeometry
        Public Property SpatialReference As ISpatialReference Implements IGeometry.SpatialReference

        ''' <summary>
        ''' ArcObjects' Project converts the coordinates into the new system; here only the
        ''' reference is replaced.
        ''' </summary>
        Public Sub Project(ByVal newReferenceSystem As ISpatialReference) Implements IGeometry.Project
            SpatialReference = newReferenceSystem
        End Sub

        ''' <summary>The bounding box, as a new envelope.</summary>
        Public ReadOnly Property Envelope As IEnvelope Implements IGeometry.Envelope
            Get
                ' A polygon with no points has no corners, so Min raises InvalidOperationException
                ' here, where ArcObjects gives an empty envelope.
                Dim result As New EnvelopeClass With {.SpatialReference = SpatialReference}
                Dim points = Corners()
                result.PutCoords(points.Min(Function(p) p.X), points.Min(Function(p) p.Y), points.Max(Function(p) p.X), points.Max(Function(p) p.Y))
                Return result
            End Get
        End Property

        Protected MustOverride Function Corners() As IEnumerable(Of IPoint)
    End Class

    Public Class Point
        Inherits Geometry
        Implements IPoint
        Public Property X As Double Implements IPoint.X
        Public Property Y As Double Implements IPoint.Y

        Public Sub New(Optional ByVal x As Double = 0, Optional ByVal y As Double = 0)
            Me.X = x
            Me.Y = y
        End Sub

        Protected Overrides Function Corners() As IEnumerable(Of IPoint)
            Return {Me}
        End Function
    End Class

    Public Class EnvelopeClass
        Inherits Geometry
        Implements IEnvelope, IArea, ITransform2D
        Private m_xMin, m_yMin, m_xMax, m_yMax As Double

        Public Sub PutCoords(ByVal XMin As Double, ByVal YMin As Double, ByVal XMax As Double, ByVal YMax As Double) Implements IEnvelope.PutCoords
            m_xMin = XMin : m_yMin = YMin : m_xMax = XMax : m_yMax = YMax
        End Sub

        ''' <summary>As a ratio the size is multiplied about the centre; else dx and dy are added on each side.</summary>
        Public Sub Expand(ByVal dx As Double, ByVal dy As Double, ByVal asRatio As Boolean) Implements IEnvelope.Expand
            If asRatio Then
                dx = Width * (dx - 1) / 2
                dy = Height * (dy - 1) / 2
            End If
            PutCoords(m_xMin - dx, m_yMin - dy, m_xMax + dx, m_yMax + dy)
        End Sub

        Public ReadOnly Property XMin As Double Implements IEnvelope.XMin
            Get
                Return m_xMin
            End Get
        End Property
        Public ReadOnly Property YMin As Double Implements IEnvelope.YMin
            Get
                Return m_yMin
            End Get
        End Property
        Public ReadOnly Property XMax As Double Implements IEnvelope.XMax
            Get
                Return m_xMax
            End Get
        End Property
        Public ReadOnly Property YMax As Double Implements IEnvelope.YMax
            Get
                Return m_yMax
            End Get
        End Property
        Public ReadOnly Property Width As Double Implements IEnvelope.Width
            Get
                Return m_xMax - m_xMin
            End Get
        End Property
        Public ReadOnly Property Height As Double Implements IEnvelope.Height
            Get
                Return m_yMax - m_yMin
            End Get
        End Property
        Public ReadOnly Property LowerLeft As IPoint Implements IEnvelope.LowerLeft
            Get
                Return New Point(m_xMin, m_yMin)
            End Get
        End Property
        Public ReadOnly Property LowerRight As IPoint Implements IEnvelope.LowerRight
            Get
                Return New Point(m_xMax, m_yMin)
            End Get
        End Property
        Public ReadOnly Property UpperLeft As IPoint Implements IEnvelope.UpperLeft
            Get
                Return New Point(m_xMin, m_yMax)
            End Get
        End Property
        Public ReadOnly Property UpperRight As IPoint Implements IEnvelope.UpperRight
            Get
                Return New Point(m_xMax, m_yMax)
            End Get
        End Property
        Public ReadOnly Property Centroid As IPoint Implements IArea.Centroid
            Get
                Return New Point((m_xMin + m_xMax) / 2, (m_yMin + m_yMax) / 2)
            End Get
        End Property

        Protected Overrides Function Corners() As IEnumerable(Of IPoint)
            Return {LowerLeft, UpperRight}
        End Function
    End Class

    ''' <summary>
    ''' This class holds only a from point and a to point, so its envelope spans just those two,
    ''' whereas an ArcObjects polyline keeps every vertex and its envelope covers all of them.
    ''' </summary>
    Public Class PolylineClass
        Inherits Geometry
        Implements IPolyline
        Public Property FromPoint As IPoint Implements IPolyline.FromPoint
        Public Property ToPoint As IPoint Implements IPolyline.ToPoint

        Protected Overrides Function Corners() As IEnumerable(Of IPoint)
            Return {FromPoint, ToPoint}
        End Function
    End Class

    ''' <summary>Rings of points; AddPoint extends the last ring, the first ring is the outer one.</summary>
    Public Class Polygon
        Inherits Geometry
        Implements IPolygon, IPointCollection, ITopologicalOperator2
        Public ReadOnly Rings As New List(Of List(Of IPoint))

        Public Sub AddPoint(ByVal inPoint As IPoint) Implements IPointCollection.AddPoint
            If Rings.Count = 0 Then Rings.Add(New List(Of IPoint))
            Rings(Rings.Count - 1).Add(New Point(inPoint.X, inPoint.Y))
        End Sub

        Public Function Copy() As Polygon
            Dim result As New Polygon With {.SpatialReference = SpatialReference}
            For Each ring In Rings
                result.Rings.Add(New List(Of IPoint)(ring))
            Next
            Return result
        End Function

        Public Function Difference(ByVal other As IGeometry) As IGeometry Implements ITopologicalOperator2.Difference
            Dim result As New Polygon With {.SpatialReference = SpatialReference}
            Dim parts = ToNts().Difference(CType(other, Polygon).ToNts())
            For i = 0 To parts.NumGeometries - 1
                Dim part = CType(parts.GetGeometryN(i), NetTopologySuite.Geometries.Polygon)
                For Each ring In {part.Shell}.Concat(part.Holes)
                    result.Rings.Add(ring.Coordinates.Select(Function(c) CType(New Point(c.X, c.Y), IPoint)).ToList())
                Next
            Next
            Return result
        End Function

        Private Function ToNts() As NetTopologySuite.Geometries.Polygon
            Dim factory As New GeometryFactory()
            Dim rings = Me.Rings.Select(Function(ring)
                                            Dim coordinates = ring.Select(Function(p) New Coordinate(p.X, p.Y)).ToList()
                                            If Not coordinates(0).Equals2D(coordinates.Last()) Then coordinates.Add(coordinates(0))
                                            Return factory.CreateLinearRing(coordinates.ToArray())
                                        End Function).ToArray()
            ' The rings of every part of a Difference result are listed one after another, and
            ' this takes only the first as the shell, so a second part comes back as a hole;
            ' ArcObjects tells exterior rings from interior ones by their orientation.
            Return factory.CreatePolygon(rings(0), rings.Skip(1).ToArray())
        End Function

        Protected Overrides Function Corners() As IEnumerable(Of IPoint)
            Return Rings.SelectMany(Function(ring) ring)
        End Function
    End Class

End Namespace
