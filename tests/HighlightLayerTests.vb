Imports BelriRen
Imports ESRI.ArcGIS.Carto
Imports ESRI.ArcGIS.Display
Imports ESRI.ArcGIS.esriSystem

Public Class HighlightLayerTests
    <Fact>
    Public Sub SaveThenLoadIntoALayerMadeFromItsID()
        Dim layer As IHighlightLayer = New SeriesLocatorHighlightLayerClass()
        Dim symbol As New SimpleFillSymbol
        layer.Transparency = 30
        layer.SymbolScale = 120
        layer.Symbol = symbol
        layer.Shape = Host.Square(0, 0, 10)
        Dim stream As New VariantStream
        ' The stub VariantStream queues each written value by reference, so Load must read the
        ' values back in the same order that Save wrote them.
        CType(layer, SeriesLocatorHighlightLayerClass).Save(stream)
        ' The ID's Value is passed to CreateObject as a ProgID, so this checks that the saved
        ' layer names a class that can be created by name; loaded is untyped, so Load is called
        ' late-bound.
        Dim loaded = CreateObject(CType(layer, SeriesLocatorHighlightLayerClass).ID.Value)
        loaded.Load(stream)
        Dim restored As IHighlightLayer = loaded
        Assert.Equal(30S, restored.Transparency)
        Assert.Equal(120S, restored.SymbolScale)
        ' Same rather than Equal: the stream holds the objects themselves, so the loaded layer
        ' gets back the very symbol and shape that were saved.
        Assert.Same(symbol, restored.Symbol)
        Assert.Same(layer.Shape, restored.Shape)
        Dim display As New RecordingDisplay
        CType(restored, ILayer).Draw(esriDrawPhase.esriDPGeography, display, Nothing)
        ' Transparency 30 must survive the round trip and show up as filter opacity 178 when the
        ' restored layer draws.
        Assert.Equal(New Short?(178), display.Opacities.Single())
    End Sub

    <Fact>
    Public Sub DrawsOnlyInTheGeographyPhaseThroughTheFilterWhenTransparent()
        Dim layer As IHighlightLayer = New SeriesLocatorHighlightLayerClass()
        layer.Shape = Host.Square(0, 0, 10)
        Dim display As New RecordingDisplay
        CType(layer, ILayer).Draw(esriDrawPhase.esriDPGeography, display, Nothing)
        ' No transparency was set, yet the draw goes through a filter with opacity 64, the same
        ' value Transparency 75 gives below; once Draw returns, the filter is off the display
        ' again.
        Assert.Equal(New Short?(64), display.Opacities.Single())
        Assert.Null(display.Filter)
        ' A fresh display, so the Single calls below see only draws made at transparency 0.
        display = New RecordingDisplay
        layer.Transparency = 0
        CType(layer, ILayer).Draw(esriDrawPhase.esriDPAnnotation, display, Nothing)
        Assert.Empty(display.Drawn)
        CType(layer, ILayer).Draw(esriDrawPhase.esriDPGeography, display, Nothing)
        Assert.Same(layer.Shape, display.Drawn.Single())
        ' At transparency 0 the polygon is drawn with no filter on the display, and the layer
        ' reports that it uses none.
        Assert.Null(display.Opacities.Single())
        Assert.False(CType(layer, IDisplayAdmin).UsesFilter)
        layer.Transparency = 75
        CType(layer, ILayer).Draw(esriDrawPhase.esriDPGeography, display, Nothing)
        ' Last, because this display already holds the draw made at transparency 0.
        Assert.Equal(New Short?(64), display.Opacities.Last())
    End Sub

    <Fact>
    Public Sub HighlightLayerGivesBackWhatWasSet()
        Dim layer As IHighlightLayer = CreateObject("FENDEVEXSeriesLocatorFrame.IHighlightLayer")
        Dim symbol As New SimpleFillSymbol, shape = Host.Square(0, 0, 1)
        layer.Transparency = 20
        layer.SymbolScale = 5
        layer.Symbol = symbol
        layer.Shape = shape
        Assert.Equal({20S, 5S}, {layer.Transparency, layer.SymbolScale})
        Assert.Same(symbol, layer.Symbol)
        Assert.Same(shape, layer.Shape)
    End Sub
End Class
