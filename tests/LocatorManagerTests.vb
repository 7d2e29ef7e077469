Imports BelriRen
Imports ESRI.ArcGIS.Carto
Imports ESRI.ArcGIS.Display
Imports ESRI.ArcGIS.esriSystem
Imports ESRI.ArcGIS.Geometry

''' <summary>
''' xUnit creates a new instance of this class for each test, so every test starts from its own Host
''' and nothing carries over between tests.
''' </summary>
Public Class LocatorManagerTests
    Private ReadOnly m_host As New Host

    ''' <summary>
    ''' Packs the envelope as XMin, YMin, XMax, YMax so one array comparison checks all four bounds
    ''' in that order.
    ''' </summary>
    Private Shared Sub AssertEnvelope(ByVal expected As Double(), ByVal actual As IEnvelope)
        Assert.Equal(expected, {actual.XMin, actual.YMin, actual.XMax, actual.YMax})
    End Sub

    <Fact>
    Public Sub AddThenRemoveLocatorProperties()
        m_host.AddLocator()
        Assert.True(m_host.Manager.IsSeriesLocatorFrame(m_host.Locator))
        m_host.Manager.RemoveLocatorProperties(m_host.Locator)
        Assert.False(m_host.Manager.IsSeriesLocatorFrame(m_host.Locator))
    End Sub

    <Fact>
    Public Sub CanDrawMapNeedsTheFlagAndADrawableSeriesFrame()
        ' CanDrawMap stays false with no locator properties, with "<None>" as the series frame,
        ' with CanDrawMap set to False, with a frame name that matches nothing, and with a frame
        ' added with False (which the page tests show is left out of the series-frame list). Only
        ' the default AddLocator() makes it true.
        Assert.False(m_host.Manager.CanDrawMap(m_host.Locator))
        m_host.AddLocator("MapSeriesFrameName", "<None>")
        Assert.False(m_host.Manager.CanDrawMap(m_host.Locator))
        m_host.AddLocator("CanDrawMap", False)
        Assert.False(m_host.Manager.CanDrawMap(m_host.Locator))
        m_host.AddLocator("MapSeriesFrameName", "Gone")
        Assert.False(m_host.Manager.CanDrawMap(m_host.Locator))
        m_host.AddFrame("Plain", False)
        m_host.AddLocator("MapSeriesFrameName", "Plain")
        Assert.False(m_host.Manager.CanDrawMap(m_host.Locator))
        m_host.AddLocator()
        Assert.True(m_host.Manager.CanDrawMap(m_host.Locator))
    End Sub

    <Fact>
    Public Sub GettersRaiseUntilSetMapFrameAndAfterReset()
        ' The getters need SetMapFrame to have run first, and Reset puts them back into the state
        ' where they raise.
        Assert.ThrowsAny(Of Exception)(Function() m_host.Manager.ParentMapSeriesFrameName)
        m_host.AddLocator("HideMap", False)
        m_host.Manager.SetMapFrame(m_host.Locator)
        Assert.Equal("Series", m_host.Manager.ParentMapSeriesFrameName)
        Assert.Same(m_host.Series, m_host.Manager.ParentMapSeriesFrame)
        Assert.False(m_host.Manager.HideMap)
        m_host.Manager.Reset()
        Assert.ThrowsAny(Of Exception)(Function() m_host.Manager.HideMap)
    End Sub

    <Fact>
    Public Sub VersionOneSettingsHighlightWithAnElement()
        ' TurnTo takes the page number and then name/value pairs. With Version 1, a single
        ' highlight element is expected and no layer, even though HighlightWithLayer and
        ' InvertHighlight are True. The element's envelope is the plain page square, so the
        ' inversion is not applied.
        m_host.TurnTo(1, "Version", 1, "HighlightWithLayer", True, "InvertHighlight", True)
        Assert.Empty(m_host.HighlightLayers())
        AssertEnvelope({0, 0, 100, 100}, Assert.Single(m_host.HighlightElements()).Geometry.Envelope)
    End Sub

    <Fact>
    Public Sub GraphicHighlightIsReplacedOnTheNextPageAndOtherElementsStay()
        Dim other As New PolygonElement With {.Name = "Note", .Geometry = Host.Square(0, 0, 1)}
        m_host.LocatorMap.AddElement(other, 0)
        m_host.TurnTo(1, "HighlightWithLayer", False)
        m_host.Manager.SetMapToPageNumber(2)
        ' Across these tests, page n spans x from 100(n-1) to 100n and y from 0 to 100, so page 2
        ' is 100..200. Only the previous highlight element is replaced, and the "Note" element
        ' stays.
        AssertEnvelope({100, 0, 200, 100}, Assert.Single(m_host.HighlightElements()).Geometry.Envelope)
        Assert.Contains(other, m_host.LocatorMap.Elements)
    End Sub

    <Fact>
    Public Sub LayerHighlightIsAddedOnceWithTheSettingsTransparency()
        ' Transparency is stored as a Short. The layer turns 40 into an opacity of 255 × (100 −
        ' 40) / 100 = 153 when it draws.
        m_host.TurnTo(1, "HighlightTransparency", CShort(40))
        m_host.Manager.SetMapToPageNumber(3)
        Dim layer = Assert.Single(m_host.HighlightLayers())
        AssertEnvelope({200, 0, 300, 100}, layer.Shape.Envelope)
        Assert.Equal(40S, CType(layer, ILayerEffects).Transparency)
        Dim display As New RecordingDisplay
        CType(layer, ILayer).Draw(esriDrawPhase.esriDPGeography, display, Nothing)
        Assert.Equal(New Short?(153), display.Opacities.Single())
    End Sub

    <Fact>
    Public Sub InvertedHighlightIsTwiceTheMapBoundsLessThePage()
        ' The outer ring is 800 by 800 and centred on (150, 50), which is page 2's centre. The
        ' second ring is the page itself, left as a hole.
        m_host.TurnTo(2, "InvertHighlight", True)
        Dim shape = CType(Assert.Single(m_host.HighlightLayers()).Shape, Polygon)
        AssertEnvelope({-250, -350, 550, 450}, shape.Envelope)
        Assert.Equal(2, shape.Rings.Count)
        Dim hole As New Polygon
        ' The hole ring's points are copied into a new Polygon so the ring's own envelope can be
        ' checked apart from the outer ring.
        shape.Rings(1).ForEach(AddressOf hole.AddPoint)
        AssertEnvelope({100, 0, 200, 100}, hole.Envelope)
    End Sub

    <Fact>
    Public Sub HighlightOffRemovesTheLayer()
        ' The layer added on page 1 must be removed when the next page turns HighlightCurrent off.
        m_host.TurnTo(1)
        m_host.TurnTo(2, "HighlightCurrent", False)
        Assert.Empty(m_host.HighlightLayers())
        Assert.Empty(m_host.HighlightElements())
    End Sub

    <Fact>
    Public Sub CenterMapCentresOnThePageAtTheSameScale()
        ' Page 3 is centred at (250, 50). The resulting 400-wide extent from 50 to 450, and from
        ' -150 to 250, keeps the earlier MapScale.
        Dim scale = m_host.LocatorMap.MapScale
        m_host.TurnTo(3, "CenterMap", True)
        AssertEnvelope({50, -150, 450, 250}, m_host.LocatorMap.Extent)
        Assert.Equal(scale, m_host.LocatorMap.MapScale)
    End Sub

    <Fact>
    Public Sub RotateMapCopiesTheSeriesFramesRotation()
        CType(m_host.Series.Map, IActiveView).ScreenDisplay.DisplayTransformation.Rotation = 15
        ' Page 1's centre is (50, 50). With the 15° rotation copied over, the extent's envelope is
        ' still a 400 by 400 square around that centre.
        m_host.TurnTo(1, "RotateMap", True, "CenterMap", True)
        Assert.Equal(15.0, m_host.LocatorMap.ScreenDisplay.DisplayTransformation.Rotation)
        AssertEnvelope({-150, -150, 250, 250}, m_host.LocatorMap.Extent)
    End Sub

    <Fact>
    Public Sub APageOutOfRangeLeavesTheMapAsItWas()
        ' Pages 9 and 0 fall outside the series here. Neither call moves the extent or removes the
        ' highlight layer that page 2 added.
        m_host.TurnTo(2, "CenterMap", True)
        Dim before = m_host.LocatorMap.Extent
        m_host.Manager.SetMapToPageNumber(9)
        m_host.Manager.SetMapToPageNumber(0)
        AssertEnvelope({before.XMin, before.YMin, before.XMax, before.YMax}, m_host.LocatorMap.Extent)
        Assert.Single(m_host.HighlightLayers())
    End Sub

    <Fact>
    Public Sub WithoutASeriesFrameNameAPageChangesNothingAndRaisesNothing()
        ' Standard error is redirected to a buffer so the test can assert that nothing was
        ' written. It is restored in Finally so later output is not captured even if TurnTo
        ' throws.
        Dim before = m_host.LocatorMap.Extent, stderr = Console.Error, errors As New IO.StringWriter
        Console.SetError(errors)
        Try
            m_host.TurnTo(1, "MapSeriesFrameName", "<None>", "CenterMap", True)
        Finally
            Console.SetError(stderr)
        End Try
        Assert.Equal("", errors.ToString())
        AssertEnvelope({before.XMin, before.YMin, before.XMax, before.YMax}, m_host.LocatorMap.Extent)
        Assert.Empty(m_host.HighlightLayers())
    End Sub
End Class
