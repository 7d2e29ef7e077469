' The host's part: opens a document with a map series frame "Series" and a locator frame "Locator",
' gives the locator its properties as the layout command does, and turns the pages as the map series
' does, printing what the locator map shows on each page.
Imports System.Drawing
Imports System.Globalization
Imports System.Windows.Forms
Imports BelriRen
Imports ESRI.ArcGIS.ArcMapUI
Imports ESRI.ArcGIS.Carto
Imports ESRI.ArcGIS.Display
Imports ESRI.ArcGIS.esriSystem
Imports ESRI.ArcGIS.Framework
Imports ESRI.ArcGIS.Geodatabase
Imports ESRI.ArcGIS.Geometry

Module Program
    ''' <summary>
    ''' Parsing and printing with the invariant culture keeps "12.5" and "0,0,100,50" meaning the
    ''' same on machines whose decimal separator is a comma.
    ''' </summary>
    Private ReadOnly Invariant As CultureInfo = CultureInfo.InvariantCulture

    <STAThread>
    Function Main(ByVal args As String()) As Integer
        ' An onlyPage of 0 means every page is shown, and a png of Nothing means no image is
        ' written.
        Dim rotation As Double = 0, onlyPage As Integer = 0, png As String = Nothing
        Dim showProperties As Boolean = False, showLayerProperties As Boolean = False
        Dim settings As New List(Of String()), pages As New List(Of Polygon)
        Dim i As Integer = 0
        While i < args.Length
            Select Case args(i)
                Case "--rotation" : i += 1 : rotation = Double.Parse(args(i), Invariant)
                Case "--page" : i += 1 : onlyPage = Integer.Parse(args(i))
                Case "--png" : i += 1 : png = args(i)
                Case "--properties" : showProperties = True
                Case "--layer-properties" : showLayerProperties = True
                Case Else
                    ' Any other argument holding "=" becomes a locator setting; splitting into at
                    ' most two parts keeps later "=" in the value, so "Label=a=b" gives name
                    ' "Label" and value "a=b".
                    If args(i).Contains("=") Then
                        settings.Add(args(i).Split({"="c}, 2))
                    Else
                        ' Anything else is one page rectangle in map meters,
                        ' "xmin,ymin,xmax,ymax"; pages are numbered 1, 2, ... in the order given.
                        Dim c = args(i).Split(","c).Select(Function(v) Double.Parse(v, Invariant)).ToArray()
                        pages.Add(Rectangle(c(0), c(1), c(2), c(3)))
                    End If
            End Select
            i += 1
        End While
        ' Without a page there is nothing to turn, so usage goes to standard error and the exit
        ' code is 2.
        If pages.Count = 0 Then
            Console.Error.WriteLine("usage: SeriesLocatorExample [--rotation DEG] [--page N] [--png FILE] [--properties] [--layer-properties] [NAME=VALUE ...] xmin,ymin,xmax,ymax ...")
            Return 2
        End If

        ' The document: both maps in meters, in one spatial reference, each holding the index layer.
        Dim meters As New ProjectedCoordinateSystem With {.Name = "Meters"}
        Dim doc As New MxDocument
        Dim layout = CType(doc.PageLayout, PageLayout)
        ' Frame geometries are in page units: the series frame is 6 by 8 and the locator frame 2.5
        ' by 2.5, which the map uses to fit extents and compute scale.
        Dim seriesFrame = AddFrame(doc, "Series", meters, pages, Rectangle(1, 1, 7, 9))
        Dim locatorFrame = AddFrame(doc, "Locator", meters, pages, Rectangle(7.5, 6.5, 10, 9))
        ' The series map starts on the first page, fitted to its 6 by 8 frame: page 0,0,100,50
        ' gives scale max(100/6, 50/8) = 16.67 and extent 0,-41.67,100,91.67.
        CType(seriesFrame.Map, IActiveView).Extent = pages(0).Envelope
        CType(seriesFrame.Map, IActiveView).ScreenDisplay.DisplayTransformation.Rotation = rotation
        ' The locator starts on the union of all page envelopes grown by 20% about its centre:
        ' pages 0,0,100,50 and 100,0,200,50 give 0,0,200,50, then -20,-5,220,55, which the square
        ' frame widens to -20,-95,220,145.
        Dim all As IEnvelope = New EnvelopeClass
        all.PutCoords(pages.Min(Function(p) p.Envelope.XMin), pages.Min(Function(p) p.Envelope.YMin), pages.Max(Function(p) p.Envelope.XMax), pages.Max(Function(p) p.Envelope.YMax))
        all.Expand(1.2, 1.2, True)
        CType(locatorFrame.Map, IActiveView).Extent = all
        ' The series frame's custom property nests MapLogicProperties, then MapSeriesProperties,
        ' then IndexLayerName = "Pages", the name AddFrame gives each frame's index layer.
        Dim seriesProperties As New PropertySet, mapLogic As New PropertySet
        seriesProperties.SetProperty("IndexLayerName", "Pages")
        mapLogic.SetProperty("MapSeriesProperties", seriesProperties)
        seriesFrame.CustomProperty = New PropertySet
        CType(seriesFrame.CustomProperty, IPropertySet).SetProperty("MapLogicProperties", mapLogic)
        doc.ActiveView = layout
        AppRef.Open(doc)

        ' The layout command's part.
        Dim manager As New FENDEVEXSeriesLocatorManager
        Dim locatorProperties = manager.MakeLocatorProperties()
        ' "Series" matches the series frame because a MapFrame's name is its map's name.
        locatorProperties.SetProperty("MapSeriesFrameName", "Series")
        locatorProperties.SetProperty("CanDrawMap", True)
        ' Each value is typed before it is stored: "true" or "false" become Boolean, whole numbers
        ' in the Short range become Short, and anything else stays a String, so "Transparency=50"
        ' stores Short 50 but "Transparency=40000" stores the string "40000".
        For Each setting In settings
            Dim flag As Boolean, number As Short
            If Boolean.TryParse(setting(1), flag) Then
                locatorProperties.SetProperty(setting(0), flag)
            ElseIf Short.TryParse(setting(1), number) Then
                locatorProperties.SetProperty(setting(0), number)
            Else
                locatorProperties.SetProperty(setting(0), setting(1))
            End If
        Next
        manager.AddLocatorProperties(locatorFrame, locatorProperties)
        ' The property page, if asked for, edits the locator frame after its properties are
        ' attached and before any page is turned.
        If showProperties Then ShowPage(New SeriesLocatorPropertyPage, locatorFrame)
        Console.WriteLine("Locator is a series locator frame: {0}, can draw: {1}", manager.IsSeriesLocatorFrame(locatorFrame), manager.CanDrawMap(locatorFrame))

        ' The map series' part.
        manager.SetMapFrame(locatorFrame)
        Dim locatorMap = CType(locatorFrame.Map, Map)
        ' With --page N the loop runs once: the first pass sets page N and the second pass exits,
        ' so only page N is printed.
        For page = 1 To pages.Count
            If onlyPage <> 0 AndAlso page <> 1 Then Exit For
            manager.SetMapToPageNumber(If(onlyPage <> 0, onlyPage, page))
            Console.WriteLine("page {0}: extent {1}  scale {2:0.##}  rotation {3:0.##}  highlight {4}", If(onlyPage <> 0, onlyPage, page), Format(locatorMap.Extent),
                              locatorMap.MapScale, locatorMap.ScreenDisplay.DisplayTransformation.Rotation, Highlight(locatorMap))
        Next

        ' These run after the loop, so the layer dialog and the PNG show the locator as the last
        ' page set left it.
        Dim layer = HighlightLayer(locatorMap)
        If showLayerProperties AndAlso layer IsNot Nothing Then ShowPage(New HighlightLayerPropertyPage, layer)
        If png IsNot Nothing Then Draw(locatorMap, png)
        Return 0
    End Function

    ''' <summary>
    ''' Builds a closed five-point ring: "0,0,100,50" gives (0,0), (0,50), (100,50), (100,0) and
    ''' (0,0) again.
    ''' </summary>
    Private Function Rectangle(ByVal xMin As Double, ByVal yMin As Double, ByVal xMax As Double, ByVal yMax As Double) As Polygon
        Dim result As New Polygon
        Dim corners As IEnvelope = New EnvelopeClass
        corners.PutCoords(xMin, yMin, xMax, yMax)
        For Each corner In {corners.LowerLeft, corners.UpperLeft, corners.UpperRight, corners.LowerRight, corners.LowerLeft}
            result.AddPoint(corner)
        Next
        Return result
    End Function

    ''' <summary>
    ''' Each frame gets its own map and index layer named "Pages", but both layers hold features
    ''' over the same Polygon objects, so the spatial reference is set on shared shapes.
    ''' </summary>
    Private Function AddFrame(ByVal doc As MxDocument, ByVal name As String, ByVal reference As ISpatialReference, ByVal pages As List(Of Polygon), ByVal onPage As Polygon) As MapFrame
        Dim map As New Map With {.Name = name, .SpatialReference = reference, .MapUnits = esriUnits.esriMeters}
        Dim index As New FeatureLayer With {.Name = "Pages"}
        For Each page In pages
            page.SpatialReference = reference
            index.Features.Add(New Feature With {.Shape = page})
        Next
        map.AddLayer(index)
        ' Setting Map links the map back to this frame, which lets the map fit its extent to
        ' onPage; adding the frame to the layout lets FindFrame find it from its map.
        Dim frame As New MapFrame With {.Map = map, .Geometry = onPage}
        doc.Maps.Add(map)
        CType(doc.PageLayout, IGraphicsContainer).AddElement(frame, 0)
        Return frame
    End Function

    ''' <summary>
    ''' At most two decimals are printed: 16.666 prints as 16.67 and 0.5 as 0.5.
    ''' </summary>
    Private Function Format(ByVal envelope As IEnvelope) As String
        Return String.Format(Invariant, "{0:0.##},{1:0.##},{2:0.##},{3:0.##}", envelope.XMin, envelope.YMin, envelope.XMax, envelope.YMax)
    End Function

    ''' <summary>
    ''' Two ways of marking the current page are recognised, in this order: a highlight layer,
    ''' reported by its shape's envelope and transparency, or a map element named "BELRIRENPOLYGON";
    ''' with neither, the result is "none".
    ''' </summary>
    Private Function Highlight(ByVal map As Map) As String
        Dim layer = HighlightLayer(map)
        If layer IsNot Nothing Then Return String.Format("layer {0} transparency {1}", Format(layer.Shape.Envelope), CType(layer, ILayerEffects).Transparency)
        Dim element = map.Elements.OfType(Of IElementProperties).FirstOrDefault(Function(e) e.Name = "BELRIRENPOLYGON")
        If element IsNot Nothing Then Return "element " & Format(CType(element, IElement).Geometry.Envelope)
        Return "none"
    End Function

    Private Function HighlightLayer(ByVal map As Map) As IHighlightLayer
        ' Layers are searched from index 0, the top one, so the topmost highlight layer is
        ' returned; the result is Nothing when there is none.
        Return Enumerable.Range(0, map.LayerCount).Select(Function(i) map.Layer(i)).OfType(Of IHighlightLayer).FirstOrDefault()
    End Function

    ''' <summary>Draws the map's layers, bottom first, then its polygon elements.</summary>
    Private Sub Draw(ByVal map As Map, ByVal file As String)
        Dim extent = map.Extent
        ' The image is 400 pixels wide with the extent's aspect ratio, so the 240 by 240 locator
        ' extent above gives 400 by 400.
        Dim width = 400, height = CInt(400 * extent.Height / extent.Width)
        Using bitmap As New Bitmap(width, height), graphics = System.Drawing.Graphics.FromImage(bitmap)
            graphics.Clear(Color.White)
            Dim transformation As New DisplayTransformation With {.VisibleBounds = extent, .Rotation = map.ScreenDisplay.DisplayTransformation.Rotation}
            Dim display As New SimpleDisplay(graphics, width, height, transformation)
            ' Drawing from the last index up to 0 paints the top layer last, over the others;
            ' elements come after all layers so they lie on top.
            For i = map.LayerCount - 1 To 0 Step -1
                map.Layer(i).Draw(esriDrawPhase.esriDPGeography, display, Nothing)
            Next
            For Each element In map.Elements.OfType(Of PolygonElement)
                display.SetSymbol(element.Symbol)
                display.DrawPolygon(element.Geometry)
            Next
            bitmap.Save(file, Imaging.ImageFormat.Png)
        End Using
    End Sub

    ''' <summary>The host's properties dialog for one page: OK, Cancel and Apply.</summary>
    Private Sub ShowPage(ByVal page As IComPropertyPage, ByVal target As Object)
        Dim objects As New [Set]
        objects.Add(target)
        If Not page.Applies(objects) Then Return
        Using dialog As New PageDialog(page)
            ' The site is set before the objects are given and the page activated, so changes the
            ' page reports reach the dialog's Apply button from the start.
            page.PageSite = dialog
            page.SetObjects(objects)
            page.Activate()
            ' OK applies, while Cancel or closing the window cancels; Deactivate runs only after
            ' the dialog is disposed.
            If dialog.ShowDialog() = DialogResult.OK Then page.Apply() Else page.Cancel()
        End Using
        page.Deactivate()
    End Sub

    Private Class PageDialog
        Inherits Form
        Implements IComPropertyPageSite
        Private ReadOnly m_page As IComPropertyPage
        Private ReadOnly m_apply As New Button With {.Text = "Apply", .Enabled = False}

        Public Sub New(ByVal page As IComPropertyPage)
            m_page = page
            Text = page.Title
            ' Leaves 16 pixels beside the page and 48 below it for the button row.
            ClientSize = New Size(page.Width + 16, page.Height + 48)
            Controls.Add(CType(page, Control))
            Dim ok As New Button With {.Text = "OK"}, cancel As New Button With {.Text = "Cancel"}
            For Each button In {ok, cancel, m_apply}
                ' The buttons sit 88 pixels apart, counted back from the right edge: for a page
                ' 300 wide the client area is 316, so OK sits at 52, Cancel at 140 and Apply at
                ' 228, all 12 pixels below the page.
                button.Location = New System.Drawing.Point(ClientSize.Width - 88 * (3 - Array.IndexOf({ok, cancel, m_apply}, button)), page.Height + 12)
                Controls.Add(button)
            Next
            ok.DialogResult = DialogResult.OK
            cancel.DialogResult = DialogResult.Cancel
            AddHandler m_apply.Click, Sub() m_page.Apply()
        End Sub

        ''' <summary>
        ''' The page calls this through its site when it changes, so Apply is enabled only while the
        ''' page is dirty, and clicking it applies without closing.
        ''' </summary>
        Public Sub PageChanged() Implements IComPropertyPageSite.PageChanged
            m_apply.Enabled = m_page.IsPageDirty
        End Sub
    End Class
End Module
