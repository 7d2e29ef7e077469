Imports BelriRen
Imports ESRI.ArcGIS.ArcMapUI
Imports ESRI.ArcGIS.Carto
Imports ESRI.ArcGIS.Display
Imports ESRI.ArcGIS.esriSystem
Imports ESRI.ArcGIS.Framework
Imports ESRI.ArcGIS.Geodatabase
Imports ESRI.ArcGIS.Geometry

' AppRef answers with one open document for the whole process.
<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' The host's part, as the example does it: a document opened through AppRef whose layout holds the
''' map series frame "Series" (index layer "Pages", three 100 m square pages side by side) and the
''' locator frame "Locator".
''' </summary>
Friend Class Host
    Public ReadOnly Document As New MxDocument
    Public ReadOnly Series As MapFrame
    Public ReadOnly Locator As MapFrame
    Public ReadOnly Manager As New FENDEVEXSeriesLocatorManager

    Public Sub New()
        Series = AddFrame("Series", True)
        Locator = AddFrame("Locator", False)
        CType(Locator.Map, Map).Extent = Square(-50, -150, 400).Envelope
        AppRef.Open(Document)
    End Sub

    Public ReadOnly Property LocatorMap As Map
        Get
            Return Locator.Map
        End Get
    End Property

    Public Shared Function Square(ByVal x As Double, ByVal y As Double, ByVal size As Double) As Polygon
        Dim result As New Polygon
        For Each corner In {New Point(x, y), New Point(x, y + size), New Point(x + size, y + size), New Point(x + size, y), New Point(x, y)}
            result.AddPoint(corner)
        Next
        Return result
    End Function

    ''' <summary>A frame on the layout; a series frame gets the index layer and its series properties.</summary>
    Public Function AddFrame(ByVal name As String, ByVal isSeries As Boolean, Optional ByVal group As GroupElement = Nothing) As MapFrame
        Dim map As New Map With {.Name = name, .MapUnits = esriUnits.esriMeters, .SpatialReference = New ProjectedCoordinateSystem}
        Dim frame As New MapFrame With {.Map = map, .Geometry = Square(0, 0, 4)}
        If isSeries Then
            Dim pages As New FeatureLayer With {.Name = "Pages"}
            For i = 0 To 2
                pages.Features.Add(New Feature With {.Shape = Square(100 * i, 0, 100)})
            Next
            map.AddLayer(pages)
            map.Extent = Square(0, 0, 100).Envelope
            Dim mapLogic As New PropertySet, seriesProperties As New PropertySet
            seriesProperties.SetProperty("IndexLayerName", "Pages")
            mapLogic.SetProperty("MapSeriesProperties", seriesProperties)
            frame.CustomProperty = New PropertySet
            frame.CustomProperty.SetProperty("MapLogicProperties", mapLogic)
        End If
        Document.Maps.Add(map)
        If group Is Nothing Then CType(Document.PageLayout, PageLayout).AddElement(frame, 0) Else group.Elements.Add(frame)
        Return frame
    End Function

    ''' <summary>The layout command's part: locator properties for "Series", then the given name/value pairs.</summary>
    Public Function AddLocator(ParamArray settings As Object()) As IPropertySet
        Dim properties = Manager.MakeLocatorProperties()
        properties.SetProperty("MapSeriesFrameName", "Series")
        properties.SetProperty("CanDrawMap", True)
        For i = 0 To settings.Length - 1 Step 2
            properties.SetProperty(settings(i), settings(i + 1))
        Next
        Manager.AddLocatorProperties(Locator, properties)
        Return properties
    End Function

    ''' <summary>The map series' part: the locator set up with the settings, then turned to the page.</summary>
    Public Sub TurnTo(ByVal page As Integer, ParamArray settings As Object())
        AddLocator(settings)
        Manager.SetMapFrame(Locator)
        Manager.SetMapToPageNumber(page)
    End Sub

    Public Function HighlightElements() As List(Of PolygonElement)
        Return LocatorMap.Elements.OfType(Of PolygonElement).Where(Function(e) e.Name = "BELRIRENPOLYGON").ToList()
    End Function

    Public Function HighlightLayers() As List(Of IHighlightLayer)
        Return Enumerable.Range(0, LocatorMap.LayerCount).Select(Function(i) LocatorMap.Layer(i)).OfType(Of IHighlightLayer).ToList()
    End Function
End Class

''' <summary>Records what a layer draws and the filter opacity it draws through.</summary>
Friend Class RecordingDisplay
    Implements IDisplay
    Public ReadOnly Drawn As New List(Of IGeometry)
    Public ReadOnly Opacities As New List(Of Short?)
    Public Property Filter As ITransparencyDisplayFilter Implements IDisplay.Filter

    Public Sub SetSymbol(ByVal sym As ISymbol) Implements IDisplay.SetSymbol
    End Sub

    Public Sub DrawPolygon(ByVal Geometry As IGeometry) Implements IDisplay.DrawPolygon
        Drawn.Add(Geometry)
        Opacities.Add(If(Filter Is Nothing, CType(Nothing, Short?), Filter.Transparency))
    End Sub
End Class
