' Stand-in for the host's ArcObjects Carto library: maps, page layouts, frames, elements and layers.
' A map's extent is fitted to its frame's shape, and its scale is the extent's width over the frame's.
Imports ESRI.ArcGIS.Display
Imports ESRI.ArcGIS.esriSystem
Imports ESRI.ArcGIS.Geodatabase
Imports ESRI.ArcGIS.Geometry

Namespace ESRI.ArcGIS.Carto

    Public Interface ILayer
        Property Name As String
        Sub Draw(ByVal drawPhase As esriDrawPhase, ByVal Display As IDisplay, ByVal trackCancel As ITrackCancel)
    End Interface

    Public Interface IFeatureLayer
        Inherits ILayer
    End Interface

    Public Interface ILayerEffects
        ReadOnly Property SupportsTransparency As Boolean
        Property Transparency As Short
        ReadOnly Property SupportsContrastChange As Boolean
        ReadOnly Property SupportsBrightnessChange As Boolean
        Property SupportsInteractive As Boolean
        Property Contrast As Short
        Property Brightness As Short
    End Interface

    Public Interface IElement
        Property Geometry As IGeometry
    End Interface

    Public Interface IElementProperties
        Property CustomProperty As Object
        Property Name As String
    End Interface

    Public Interface IFrameElement
    End Interface

    Public Interface IMapFrame
        Property Map As IMap
        ReadOnly Property MapBounds As IEnvelope
    End Interface

    Public Interface IFillShapeElement
        Property Symbol As IFillSymbol
    End Interface

    Public Interface IEnumElement
        Sub Reset()
        Function [Next]() As IElement
    End Interface

    Public Interface IGroupElement
        ReadOnly Property ElementCount As Integer
        ReadOnly Property Element(ByVal Index As Integer) As IElement
    End Interface

    Public Interface IGraphicsContainer
        Sub Reset()
        Function [Next]() As IElement
        Sub AddElement(ByVal Element As IElement, ByVal zorder As Integer)
        Sub DeleteElement(ByVal Element As IElement)
        Function FindFrame(ByVal frameObject As Object) As Object
    End Interface

    Public Interface IActiveView
        Property Extent As IEnvelope
        ReadOnly Property ScreenDisplay As IScreenDisplay
    End Interface

    Public Interface IPageLayout
    End Interface

    Public Interface IMap
        Property Name As String
        Property SpatialReference As ISpatialReference
        Property MapUnits As esriUnits
        Property MapScale As Double
        ReadOnly Property LayerCount As Integer
        ReadOnly Property Layer(ByVal Index As Integer) As ILayer
        Sub AddLayer(ByVal Layer As ILayer)
        Sub DeleteLayer(ByVal Layer As ILayer)
    End Interface

    Public Interface IMaps
        ReadOnly Property Count As Integer
        Default ReadOnly Property Item(ByVal Index As Integer) As IMap
        Sub Add(ByVal Map As IMap)
    End Interface

    Public Class Maps
        Inherits List(Of IMap)
        Implements IMaps

        Public ReadOnly Property Count1 As Integer Implements IMaps.Count
            Get
                Return Count
            End Get
        End Property

        Public ReadOnly Property Item1(ByVal Index As Integer) As IMap Implements IMaps.Item
            Get
                Return Item(Index)
            End Get
        End Property

        Public Sub Add1(ByVal Map As IMap) Implements IMaps.Add
            Add(Map)
        End Sub
    End Class

    ''' <summary>A view holding elements in drawing order; Next walks them from Reset on.</summary>
    Public Class GraphicsContainer
        Implements IGraphicsContainer, IActiveView
        Public ReadOnly Elements As New List(Of IElement)
        Protected ReadOnly m_extent As New EnvelopeClass
        Private m_index As Integer

        Public ReadOnly Property ScreenDisplay As IScreenDisplay = New ScreenDisplay Implements IActiveView.ScreenDisplay

        Public Overridable Property Extent As IEnvelope Implements IActiveView.Extent
            Get
                Return m_extent.Envelope
            End Get
            Set(ByVal value As IEnvelope)
                m_extent.PutCoords(value.XMin, value.YMin, value.XMax, value.YMax)
            End Set
        End Property

        Public Sub Reset() Implements IGraphicsContainer.Reset
            m_index = 0
        End Sub

        Public Function [Next]() As IElement Implements IGraphicsContainer.Next
            If m_index >= Elements.Count Then Return Nothing
            m_index += 1
            Return Elements(m_index - 1)
        End Function

        Public Sub AddElement(ByVal Element As IElement, ByVal zorder As Integer) Implements IGraphicsContainer.AddElement
            Elements.Add(Element)
        End Sub

        Public Sub DeleteElement(ByVal Element As IElement) Implements IGraphicsContainer.DeleteElement
            Elements.Remove(Element)
        End Sub

        ''' <summary>The frame, top level or inside a group element, that shows the given map.</summary>
        Public Function FindFrame(ByVal frameObject As Object) As Object Implements IGraphicsContainer.FindFrame
            For Each element In Elements.Concat(Elements.OfType(Of GroupElement).SelectMany(Function(g) g.Elements))
                If TypeOf element Is IMapFrame AndAlso CType(element, IMapFrame).Map Is frameObject Then Return element
            Next
            Return Nothing
        End Function
    End Class

    Public Class PageLayout
        Inherits GraphicsContainer
        Implements IPageLayout
    End Class

    Public Class Map
        Inherits GraphicsContainer
        Implements IMap
        Friend Frame As MapFrame
        Private ReadOnly m_layers As New List(Of ILayer)

        Public Property Name As String Implements IMap.Name
        Public Property SpatialReference As ISpatialReference Implements IMap.SpatialReference
        Public Property MapUnits As esriUnits Implements IMap.MapUnits

        ''' <summary>Setting it centres the map on the envelope, grown to the frame's shape.</summary>
        Public Overrides Property Extent As IEnvelope
            Get
                Return MyBase.Extent
            End Get
            Set(ByVal value As IEnvelope)
                Dim page = FrameEnvelope(value)
                Resize(CType(value, IArea).Centroid, Math.Max(value.Width / page.Width, value.Height / page.Height), page)
            End Set
        End Property

        ''' <summary>Setting it rescales about the centre.</summary>
        Public Property MapScale As Double Implements IMap.MapScale
            Get
                ' Scale here is the extent's width over the frame's width, with no unit
                ' conversion, and it reads 1 for a map without a frame; ArcMap gives a
                ' representative fraction that accounts for map and page units.
                Return m_extent.Width / FrameEnvelope(m_extent).Width
            End Get
            Set(ByVal value As Double)
                Resize(m_extent.Centroid, value, FrameEnvelope(m_extent))
            End Set
        End Property

        Private Function FrameEnvelope(ByVal fallback As IEnvelope) As IEnvelope
            If Frame Is Nothing OrElse Frame.Geometry Is Nothing Then Return fallback
            Return Frame.Geometry.Envelope
        End Function

        Private Sub Resize(ByVal centre As IPoint, ByVal scale As Double, ByVal page As IEnvelope)
            Dim dx = scale * page.Width / 2, dy = scale * page.Height / 2
            m_extent.PutCoords(centre.X - dx, centre.Y - dy, centre.X + dx, centre.Y + dy)
        End Sub

        Public ReadOnly Property LayerCount As Integer Implements IMap.LayerCount
            Get
                Return m_layers.Count
            End Get
        End Property

        Public ReadOnly Property Layer(ByVal Index As Integer) As ILayer Implements IMap.Layer
            Get
                Return m_layers(Index)
            End Get
        End Property

        ''' <summary>A new layer goes on top, at index 0.</summary>
        Public Sub AddLayer(ByVal Layer As ILayer) Implements IMap.AddLayer
            m_layers.Insert(0, Layer)
        End Sub

        Public Sub DeleteLayer(ByVal Layer As ILayer) Implements IMap.DeleteLayer
            m_layers.Remove(Layer)
        End Sub
    End Class

    Public Class Element
        Implements IElement, IElementProperties
        Public Property Geometry As IGeometry Implements IElement.Geometry
        Public Property CustomProperty As Object Implements IElementProperties.CustomProperty
        Public Overridable Property Name As String Implements IElementProperties.Name
    End Class

    Public Class PolygonElement
        Inherits Element
        Implements IFillShapeElement
        Public Property Symbol As IFillSymbol Implements IFillShapeElement.Symbol
    End Class

    Public Class GroupElement
        Inherits Element
        Implements IGroupElement
        Public ReadOnly Elements As New List(Of IElement)

        Public ReadOnly Property ElementCount As Integer Implements IGroupElement.ElementCount
            Get
                Return Elements.Count
            End Get
        End Property

        Public ReadOnly Property Element(ByVal Index As Integer) As IElement Implements IGroupElement.Element
            Get
                Return Elements(Index)
            End Get
        End Property
    End Class

    ''' <summary>A frame on the page (Geometry) showing a map; its name is its map's name.</summary>
    Public Class MapFrame
        Inherits Element
        Implements IMapFrame, IFrameElement
        Private m_map As Map

        Public Property Map As IMap Implements IMapFrame.Map
            Get
                Return m_map
            End Get
            Set(ByVal value As IMap)
                m_map = value
                m_map.Frame = Me
            End Set
        End Property

        Public ReadOnly Property MapBounds As IEnvelope Implements IMapFrame.MapBounds
            Get
                Return m_map.Extent
            End Get
        End Property

        Public Overrides Property Name As String
            Get
                Return m_map.Name
            End Get
            Set(ByVal value As String)
                m_map.Name = value
            End Set
        End Property
    End Class

    ''' <summary>Holds features and draws them as grey polygons in the geography phase.</summary>
    Public Class FeatureLayer
        Implements IFeatureLayer
        Public ReadOnly Features As New List(Of IFeature)
        Public Property Name As String Implements ILayer.Name

        Public Sub Draw(ByVal drawPhase As esriDrawPhase, ByVal Display As IDisplay, ByVal trackCancel As ITrackCancel) Implements ILayer.Draw
            If drawPhase <> esriDrawPhase.esriDPGeography Then Return
            ' Every feature is drawn with one fixed light grey fill, whereas a real feature layer
            ' draws through its renderer.
            Display.SetSymbol(New SimpleFillSymbol With {.Color = New GrayColor With {.Level = 220}})
            For Each feature In Features
                Display.DrawPolygon(feature.ShapeCopy)
            Next
        End Sub
    End Class

End Namespace
