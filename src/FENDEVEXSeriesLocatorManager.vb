Imports System
Imports System.Drawing
Imports System.Runtime.InteropServices
Imports System.Windows.Forms
Imports ESRI.ArcGIS
Imports ESRI.ArcGIS.ADF
Imports ESRI.ArcGIS.Framework
Imports ESRI.ArcGIS.ArcMapUI
Imports ESRI.ArcGIS.esriSystem
Imports ESRI.ArcGIS.Geodatabase
Imports ESRI.ArcGIS.Geometry
Imports ESRI.ArcGIS.Carto
Imports ESRI.ArcGIS.Display


''' <summary>
''' Drives a locator frame from a map series frame. Per page it can copy the series rotation, centre
''' on the page feature and highlight that feature.
''' </summary>
<ComClass(FENDEVEXSeriesLocatorManager.ClassId, FENDEVEXSeriesLocatorManager.InterfaceId, _
 FENDEVEXSeriesLocatorManager.EventsId), _
 ProgId("FENDEVEXSeriesLocatorFrame.FENDEVEXSeriesLocatorManager")> _
Public Class FENDEVEXSeriesLocatorManager

  ' These  GUIDs provide the COM identity for this class 
  ' and its COM interfaces. If you change them, existing 
  ' clients will no longer be able to access the class.
  Public Const ClassId As String = "FDBED124-19BE-47AB-BD47-E64A311BE32A"
  Public Const InterfaceId As String = "C0547B4E-A2AD-4AAA-8CAA-A6D2724A0D82"
  Public Const EventsId As String = "AC06EC98-EF6D-48D9-9BBC-D7E4BC7F414A"

#Region "COM Registration Function(s)"
  <ComRegisterFunction(), ComVisible(False)> _
  Public Shared Sub RegisterFunction(ByVal registerType As Type)
  End Sub

  <ComUnregisterFunction(), ComVisible(False)> _
  Public Shared Sub UnregisterFunction(ByVal registerType As Type)
  End Sub
#End Region

#Region "Members"

  Private m_bMapFrameSet As Boolean = False
  Private m_lPageCount As Integer
  Private SeriesLocatorProperties As IPropertySet
  Private m_pMapFrame As IMapFrame
  Private m_pFeature As IFeature
  Private m_sMapSeriesFrameName As String
  Private m_bCenterMap As Boolean
  Private m_bRotateMap As Boolean
  Private m_bHighlightCurrent As Boolean
  Private m_pHighlightSymbol As ESRI.ArcGIS.Display.ISymbol
  Private m_bHighlightWithLayer As Boolean
  Private m_iHighlightTransparency As Short
  Private m_bInvertHighlight As Boolean
  Private m_bHideMap As Boolean
  Private m_bCanDrawMap As Boolean
  Private m_dPageRotation As Double
  Private m_pMapSeriesManager As FENDEVEXMapSeries.FENDEVEXMapSeriesManager
  Private m_pSeriesMapFrame As IMapFrame

#End Region

#Region "Constructor/Destructor Code"

  Public Sub New()

    MyBase.New()

  End Sub

#End Region

#Region "Public Implementation"
  '
  '  SeriesLocatorProperties
  '
  '   MapSeriesFrameName   string
  '   CenterMap            boolean
  '   RotateMap            boolean
  '
  ' SetMapFrame sets the m_pFeatureLayer to the current map frame feature layer
  ' This function must be called from a VB routine before any of the classes methods
  ' can be accessed.
  Public Sub SetMapFrame(ByRef MapFrame As IMapFrame)
    Try

      Dim version As Integer
      ' The running application is reached through the AppRef ProgID. Its document is used to look
      ' up the series frame by name.
      Dim pApp As IApplication = CreateObject("esriFramework.AppRef")
      Dim pMxDoc As IMxDocument = pApp.Document
      Dim SelriNexProperties As IPropertySet
      Dim pElement As IElement
      Dim pElementProps As IElementProperties
      Dim pPropSet As IPropertySet

      ' An error raised inside this Try goes to the Catch, which shows a dialog. The caller never
      ' sees an exception, and the fields set so far keep their values.
      If HasLocatorProperties(MapFrame) = False Then
        Err.Raise(vbObjectError + 513, "FENDEVEXSeriesLocatorManager.SetMapFrame", _
          "MapFrame has no locator properties.")
      End If

      m_pMapFrame = MapFrame

      '
      ' SeriesLocatorProperties
      '
      '   MapSeriesFrameName   string
      '   CenterMap boolean
      '   RotateMap  boolean
      pElement = MapFrame
      pElementProps = pElement
      SelriNexProperties = pElementProps.CustomProperty
      ' The settings sit two levels deep: CustomProperty holds a "MapLogicProperties" set, and that
      ' set holds "SeriesLocatorProperties". A frame without this nesting is caught by
      ' HasLocatorProperties above.
      pPropSet = SelriNexProperties.GetProperty("MapLogicProperties")
      SeriesLocatorProperties = pPropSet.GetProperty("SeriesLocatorProperties")
      m_sMapSeriesFrameName = SeriesLocatorProperties.GetProperty("MapSeriesFrameName")

      m_bCenterMap = SeriesLocatorProperties.GetProperty("CenterMap")
      m_bRotateMap = SeriesLocatorProperties.GetProperty("RotateMap")
      m_bHideMap = SeriesLocatorProperties.GetProperty("HideMap")
      m_bHighlightCurrent = SeriesLocatorProperties.GetProperty("HighlightCurrent")
      m_pHighlightSymbol = SeriesLocatorProperties.GetProperty("HighlightSymbol")
      version = SeriesLocatorProperties.GetProperty("Version")
      ' Version 1 settings lack the three highlight keys, so defaults are used: element highlight,
      ' transparency 50 and no inversion. Other version numbers leave these fields as they were.
      If version = 1 Then
        ' Set the new parameters to defaults
        m_bHighlightWithLayer = False
        m_iHighlightTransparency = 50
        m_bInvertHighlight = False
      ElseIf version = 2 Then
        ' Assume the current version is 2, upgrade
        m_bHighlightWithLayer = SeriesLocatorProperties.GetProperty("HighlightWithLayer")
        m_iHighlightTransparency = SeriesLocatorProperties.GetProperty("HighlightTransparency")
        m_bInvertHighlight = SeriesLocatorProperties.GetProperty("InvertHighlight")
      End If

      '
      ' If there is no Map Series Frame Name then
      '   we don't have a MapSeriesManager class
      If m_sMapSeriesFrameName = "<None>" Then
        m_bMapFrameSet = True
        m_bCanDrawMap = False
        Exit Sub
      End If

      '
      ' Get the Map Series Frame from the name
      m_pSeriesMapFrame = FindDataFrame(pMxDoc, m_sMapSeriesFrameName)

      If (m_pSeriesMapFrame Is Nothing) Then
        ' The Map Series Frame Name has dissappeared
        Err.Raise(vbObjectError + 513, "FENDEVEXSeriesLocatorManager.SetMapFrame", _
          "Locator Frames parent Map Series Frame no longer exists in Layout.")
        m_bMapFrameSet = False
        Exit Sub
      End If

      m_pMapSeriesManager = New FENDEVEXMapSeries.FENDEVEXMapSeriesManager()
      m_pMapSeriesManager.Reset()

      If Not m_pMapSeriesManager.IsMapSeriesFrame(m_pSeriesMapFrame) Then
        ' The Series Properties have dissappeared
        Err.Raise(vbObjectError + 513, "FENDEVEXSeriesLocatorManager.SetMapFrame", _
         "Locator Frames parent Data Frame has no series properties.")
        m_bMapFrameSet = False
        Exit Sub
      End If

      If Not m_pMapSeriesManager.CanDrawPages(m_pSeriesMapFrame) Then
        ' The Series can't draw pages
        Err.Raise(vbObjectError + 513, "FENDEVEXSeriesLocatorManager.SetMapFrame", _
         "Locator Frames parent Data Frame can't be drawn.")
        m_bMapFrameSet = False
        Exit Sub
      End If

      ' The series manager is bound to the series frame before m_bMapFrameSet turns True.
      ' SetMapToPageNumber relies on both for PageCount and GetPageFeature.
      m_pMapSeriesManager.SetMapFrame(m_pSeriesMapFrame)
      m_bMapFrameSet = True


      ' m_bCanDrawMap is re-derived from the stored flag and the series frame state rather than
      ' taken from the flag alone.
      m_bCanDrawMap = CanDrawMap(m_pMapFrame)

    Catch ex As Exception
      FENDEVEXExceptionHandler.HandledExceptionManager.ShowDialog( _
            "An error has occured while attempting to initialize series locator properties." & vbCrLf, "", "", ex)

    End Try
  End Sub

  Public Function IsSeriesLocatorFrame(ByRef MapFrame As IMapFrame) As Boolean
    Dim bIsSeriesLocatorFrame As Boolean

    bIsSeriesLocatorFrame = False

    If (HasLocatorProperties(MapFrame)) Then bIsSeriesLocatorFrame = True
    Return (bIsSeriesLocatorFrame)
  End Function

  ''' <summary>
  ''' Checks, without touching this instance's fields, that the stored CanDrawMap flag is True. It
  ''' also checks that the series frame is named, still in the layout, has series properties and can
  ''' draw pages. If any check fails the result is False.
  ''' </summary>
  Public Function CanDrawMap(ByRef MapFrame As IMapFrame) As Boolean
    Dim bRetVal As Boolean
    Dim SelriNexProperties As IPropertySet
    Dim MapFrameElement As Carto.IElement
    Dim MapFrameElementProps As Carto.IElementProperties

    bRetVal = False
    '
    ' If the Frame is not a SeriesLocator Frame
    '  then you can't draw the map
    '
    If (HasLocatorProperties(MapFrame) = False) Then
      bRetVal = False
    Else

      MapFrameElement = MapFrame
      MapFrameElementProps = MapFrameElement
      SelriNexProperties = MapFrameElementProps.CustomProperty
      Dim pPropSet As IPropertySet
      pPropSet = SelriNexProperties.GetProperty("MapLogicProperties")

      Dim SeriesLocatorProperties As IPropertySet
      SeriesLocatorProperties = pPropSet.GetProperty("SeriesLocatorProperties")
      bRetVal = SeriesLocatorProperties.GetProperty("CanDrawMap")

      If bRetVal = True Then

        ' Is the Map Series Frame still there?
        Dim pSeriesMapFrame As IMapFrame
        Dim sMapSeriesFrameName As String
        sMapSeriesFrameName = SeriesLocatorProperties.GetProperty("MapSeriesFrameName")
        '
        ' If the MapSeriesFrameName is None, it was never placed
        If sMapSeriesFrameName = "<None>" Then

          bRetVal = False

        Else
          Dim pApp As IApplication = CreateObject("esriFramework.AppRef")
          Dim pMxDoc As IMxDocument = pApp.Document
          pSeriesMapFrame = FindDataFrame(pMxDoc, sMapSeriesFrameName)
          If (pSeriesMapFrame Is Nothing) Then
            ' The Map Series Frame Name has dissappeared
            bRetVal = False
          Else
            '
            ' Have the Series Properties been set
            '
            Dim pMapSeriesManager As FENDEVEXMapSeries.FENDEVEXMapSeriesManager
            pMapSeriesManager = New FENDEVEXMapSeries.FENDEVEXMapSeriesManager()
            pMapSeriesManager.Reset()
            If Not pMapSeriesManager.IsMapSeriesFrame(pSeriesMapFrame) Then
              ' The Series Properties have dissappeared
              bRetVal = False
            Else
              If Not pMapSeriesManager.CanDrawPages(pSeriesMapFrame) Then
                ' The Series can't draw pages
                bRetVal = False
              Else
                bRetVal = True
              End If
            End If
          End If
        End If
      End If
    End If

    Return (bRetVal)
  End Function
  '
  ' SetMapToPageNumber
  '  if the current map frame is not a MapSeriesLocator frame
  '  then nothing happens
  '  if MapFrame has not been set, raise the error
  '  if PageNumber is out of range, raise the error
  Public Sub SetMapToPageNumber(ByRef PageNumber As Integer)
    '
    Try
      Dim lPageNumber As Integer

      lPageNumber = PageNumber
      ' MapFrame HAS to be a SeriesLocatorFrame
      If m_bMapFrameSet = False Then
        Err.Raise(vbObjectError + 513, "FENDEVEXSeriesLocatorManager.SetMapToPageNumber", _
           "MapFrame has not been set.")
      End If
      ' Without a Map Series Frame Name there is no MapSeriesManager class, so nothing happens
      If m_sMapSeriesFrameName = "<None>" Then Exit Sub

      ' An out-of-range number raises into the Catch, and the page feature and map are left as
      ' they were.
      If lPageNumber < 0 Or lPageNumber > m_pMapSeriesManager.PageCount Then
        Err.Raise(vbObjectError + 513, "FENDEVEXSeriesLocatorManager.SetMapToPageNumber", _
          "Page number out of range.")
      End If
      ' m_pFeature must be assigned before DrawPage, which reads it for the extent and the
      ' highlight shape.
      m_pFeature = m_pMapSeriesManager.GetPageFeature(lPageNumber)

      DrawPage(lPageNumber)
    Catch ex As Exception
      FENDEVEXExceptionHandler.HandledExceptionManager.ShowDialog( _
            "An error has occured while attempting to upate series locator." & vbCrLf, "", "", ex)

    End Try
  End Sub



  Public Function MakeLocatorProperties() As IPropertySet
    '
    ' SeriesLocatorProperties
    '
    '   MapSeriesFrameName   String
    '   CenterMap            Boolean
    '   RotateMap            Boolean
    '   HideMap              Boolean
    '   HighlightCurrent     Boolean
    '   HighlightSymbol      ISymbol
    '   HighlightWithLayer   Boolean    -- New with Version 2
    '   HighlightTransparency Short     -- new with Version 2
    '   InvertHighlight       Boolean   -- New with Version 2

    MakeLocatorProperties = NewLocatorProperties()
  End Function


  Public Sub AddLocatorProperties(ByRef MapFrame As Carto.IMapFrame, ByRef SeriesProperties As IPropertySet)
    '
    ' Set the Locator Property of MapFrame
    ' A False result raises. The frame already held in m_pMapFrame stays bound.
    If Not SetLocatorProperties(MapFrame, SeriesProperties) Then
      Err.Raise(vbObjectError + 513, "FENDEVEXSeriesLocatorManager.AddLocatorProperties", _
         "Error attempting to set locator properties.")
    End If
    ' Don't clear m_pMapFrame

  End Sub
  Public Sub RemoveLocatorProperties(ByRef MapFrame As Carto.IMapFrame)
    '
    ' Delete the Locator Property of MapFrame
    Call DeleteLocatorProperties(MapFrame)
  End Sub
  Public Sub Reset()
    SeriesLocatorProperties = Nothing
    ' After Reset, SetMapFrame must be called again. m_bMapFrameSet is False, so
    ' SetMapToPageNumber and the getters raise until then.
    m_pMapFrame = Nothing
    m_pHighlightSymbol = Nothing
    m_pFeature = Nothing
    m_bMapFrameSet = False
    m_pMapSeriesManager = Nothing
    m_pSeriesMapFrame = Nothing
  End Sub

  ' This assumes that the 
  '   m_pFeature has already been set
  Private Sub DrawPage(ByRef PageNumber As Integer)
    '
    ' Traverse all the elements of the data frame, deleting
    'the PolygonElement.  Only one can be on a page
    '
    Dim pApp As IApplication = CreateObject("esriFramework.AppRef")
    Dim pMxDoc As IMxDocument = pApp.Document
    Dim pMap As IMap
    Dim pActiveView As IActiveView
    Dim vIndex As Object

    pMap = m_pMapFrame.Map
    If pMap Is Nothing Then
      MsgBox("Could not find map in DrawPage routine!!!")
      Exit Sub
    End If

    ' Make sure we are viewing the layout
    If Not TypeOf (pMxDoc.ActiveView) Is IPageLayout Then
      pMxDoc.ActiveView = pMxDoc.PageLayout
    End If

    pActiveView = pMap
    ' Rotation is reset for every page. When RotateMap is off, SetMapExtent then treats the map as
    ' unrotated. When it is on, the series frame's current display rotation is copied.
    m_dPageRotation = 0
    If m_bRotateMap = True Then
      Dim pFrameView As ESRI.ArcGIS.Carto.IActiveView
      pFrameView = m_pSeriesMapFrame.Map
      m_dPageRotation = pFrameView.ScreenDisplay.DisplayTransformation.Rotation
      pActiveView.ScreenDisplay.DisplayTransformation.Rotation = m_dPageRotation
    End If

    If m_bCenterMap = True Then
      Call SetMapExtent(m_pFeature, pActiveView)
    End If

    Dim pGraphicsContainer As IGraphicsContainer
    pGraphicsContainer = pMap
    pGraphicsContainer.Reset()
    Dim pProps As IElementProperties
    '
    ' Step Two: Delete any polygons that are on these Page
    Dim PolygonElementColl As Collection
    ' Matches are collected first and deleted afterwards, so the container is not changed while
    ' Next is walking it. Collection indexes start at 1.
    PolygonElementColl = New Collection
    pProps = pGraphicsContainer.Next
    While Not pProps Is Nothing
      ' This name tags the elements added at the end of this routine. Only elements carrying it
      ' are removed, so other graphics in the map stay.
      If pProps.Name = "BELRIRENPOLYGON" Then
        PolygonElementColl.Add(pProps)
      End If
      pProps = pGraphicsContainer.Next
    End While

    For vIndex = 1 To PolygonElementColl.Count
      pGraphicsContainer.DeleteElement(PolygonElementColl(vIndex))
    Next vIndex

    PolygonElementColl = Nothing

    Dim pPolygon As IPolygon
    If m_bHighlightCurrent = True Then
      ' ShapeCopy gives a separate geometry, so projecting or differencing it leaves the
      ' feature's stored shape unchanged.
      Dim pFeaturePolygon As IPolygon
      pFeaturePolygon = m_pFeature.ShapeCopy
      Dim pFeatureSRef As ISpatialReference
      pFeatureSRef = m_pFeature.Extent.SpatialReference
      Dim pMapSRef As ISpatialReference
      pMapSRef = pMap.SpatialReference
      If (Not pMapSRef Is Nothing) Then
        ' Project needs a source spatial reference, so the feature's one is assigned first.
        ' Without a map spatial reference the copy stays in feature coordinates.
        pFeaturePolygon.SpatialReference = pFeatureSRef
        pFeaturePolygon.Project(pMapSRef)
      End If
      ' The highlight is the page in map coordinates; InvertHighlight replaces it below.
      pPolygon = pFeaturePolygon

      If m_bInvertHighlight Then
        Dim pWorldEnv As IEnvelope
        ' Expand(2, 2, True) doubles width and height about the centre, so 100 x 50 map bounds
        ' become 200 x 100. The ring is closed by adding UpperLeft again.
        pWorldEnv = m_pMapFrame.MapBounds.Envelope
        pWorldEnv.Expand(2, 2, True)
        Dim pPolygonPoints As IPointCollection
        pPolygonPoints = New ESRI.ArcGIS.Geometry.Polygon
        pPolygonPoints.AddPoint(pWorldEnv.UpperLeft)
        pPolygonPoints.AddPoint(pWorldEnv.UpperRight)
        pPolygonPoints.AddPoint(pWorldEnv.LowerRight)
        pPolygonPoints.AddPoint(pWorldEnv.LowerLeft)
        pPolygonPoints.AddPoint(pWorldEnv.UpperLeft)

        ' Now take the difference
        Dim pTopoOp As ITopologicalOperator2
        pTopoOp = pPolygonPoints
        ' The difference is everything inside the enlarged rectangle except the page feature. The
        ' highlight then shades the surroundings rather than the page.
        pPolygon = pTopoOp.Difference(pFeaturePolygon)
      End If

      ' This is the new code for placing the Series Locator Frame as a layer in the map
      If m_bHighlightWithLayer = True Then

        Dim sName As String
        ' Create new highlight layer
        sName = "Series Locator Frame Highlight Layer"
        Dim pHighlightLayer As IHighlightLayer


        pHighlightLayer = FindHighlightLayer(sName, pMap)

        ' The layer is created and added only on the first page. Later pages update its shape,
        ' symbol and transparency in place. UpdateContents refreshes the table of contents after a
        ' layer is added or removed.
        If pHighlightLayer Is Nothing Then

          pHighlightLayer = New SeriesLocatorHighlightLayerClass()
          If m_bInvertHighlight = True Then
            pHighlightLayer.Shape = pPolygon
          Else
            pHighlightLayer.Shape = pFeaturePolygon
          End If
          pHighlightLayer.Symbol = m_pHighlightSymbol
          pHighlightLayer.Transparency = m_iHighlightTransparency
          pMap.AddLayer(pHighlightLayer)
          pMxDoc.UpdateContents()
        Else
          If m_bInvertHighlight = True Then
            pHighlightLayer.Shape = pPolygon
          Else
            pHighlightLayer.Shape = pFeaturePolygon
          End If
          pHighlightLayer.Symbol = m_pHighlightSymbol
          pHighlightLayer.Transparency = m_iHighlightTransparency
        End If

      Else

        Dim sName As String
        sName = "Series Locator Frame Highlight Layer"
        Dim pHighlightLayer As IHighlightLayer
        pHighlightLayer = FindHighlightLayer(sName, pMap)
        ' Switching to element mode removes any highlight layer, so the two styles never show
        ' together.
        If Not (pHighlightLayer Is Nothing) Then
          pMap.DeleteLayer(pHighlightLayer)
          pMxDoc.UpdateContents()
        End If

        ' This previous code for placing the Series Locator Frame as an element in the code
        Dim pElement As IElement
        Dim pFillShapeElement As IFillShapeElement
        pElement = New PolygonElement
        pElement.Geometry = pPolygon
        pFillShapeElement = pElement
        pFillShapeElement.Symbol = m_pHighlightSymbol
        Dim pElementProperties As IElementProperties
        pElementProperties = pElement
        pElementProperties.Name = "BELRIRENPOLYGON"
        '
        ' So that the elements aren't stacked adjacent to each other
        ' we have to add each element individually to the container.
        'otherwise you can't move the element.
        pGraphicsContainer.AddElement(pElement, 0)
      End If

    Else
      ' If we aren't highlighting the current map frame, then that layer needs to be deleted
      Dim sName As String
      sName = "Series Locator Frame Highlight Layer"
      Dim pHighlightLayer As IHighlightLayer
      ' Element polygons were already deleted above, so with highlighting off only the layer
      ' remains to remove.
      pHighlightLayer = FindHighlightLayer(sName, pMap)
      If Not pHighlightLayer Is Nothing Then
        pMap.DeleteLayer(pHighlightLayer)
        pMxDoc.UpdateContents()
      End If

    End If
  End Sub
  Private Sub SetMapExtent(ByRef pFeature As IFeature, ByRef pActiveView As IActiveView)
    '
    '
    Dim pMap As IMap
    Dim pEnv As IEnvelope
    Dim pArea As IArea
    Dim originalScale As Double
    Dim pMapSRef As ISpatialReference
    Dim pFeatSRef As ISpatialReference

    ' pActiveView is the locator's map, cast back to IMap for units, scale and spatial reference.
    pMap = pActiveView
    pEnv = pFeature.Extent
    pFeatSRef = pEnv.SpatialReference
    pMapSRef = pMap.SpatialReference
    Dim pFeatureGeometry As IGeometry = Nothing
    If Not (pMapSRef Is Nothing) Then
      pFeatureGeometry = pEnv
      pFeatureGeometry.SpatialReference = pFeatSRef
      pFeatureGeometry.Project(pMapSRef)
    End If

    '
    ' Map is rotated
    If Not (m_dPageRotation = 0) Then
      Dim pTransform As ESRI.ArcGIS.Geometry.ITransform2D
      pTransform = pFeatureGeometry
      pArea = pEnv
    End If

    ' If the Map Series PageLayer is in Map Units shift the extent
    ' If it is in Page units DO NOT RESET THE EXTENT
    '    AS this causes the Scale to change,
    '    because the new space isn't exactly the same as the old
    '
    If pMap.MapUnits = esriUnits.esriUnknownUnits Then
      pActiveView.Extent = pEnv
    Else
      ' Setting Extent refits the scale to the envelope. Restoring the saved scale keeps the new
      ' centre, so the locator only pans. For example, a 1:50000 map stays at 1:50000, centred on
      ' the page feature.
      originalScale = pMap.MapScale
      ' If we are using a rotated envelope we do this by
      ' setting the extent to the rotated envelope
      pActiveView.Extent = pFeatureGeometry.Envelope
      pMap.MapScale = originalScale
    End If
  End Sub

  Public ReadOnly Property ParentMapSeriesFrame() As Carto.IMapFrame
    Get
      ' These getters require both a successful SetMapFrame and a drawable series frame.
      If m_bMapFrameSet = False Then
        Err.Raise(vbObjectError + 513, "FENDEVEXSeriesLocatorManager.ParentMapSeriesFrame", _
           "MapFrame has not been set.")
      End If
      If m_bCanDrawMap = False Then
        Err.Raise(vbObjectError + 513, "FENDEVEXSeriesLocatorManager.ParentMapSeriesFrame", _
           "Frame properties have not been set.")
      End If

      Return (m_pSeriesMapFrame)

    End Get

  End Property
  Public ReadOnly Property ParentMapSeriesFrameName() As String
    Get
      If m_bMapFrameSet = False Then
        Err.Raise(vbObjectError + 513, "FENDEVEXSeriesLocatorManager.ParentMapSeriesFrameName", _
           "MapFrame has not been set.")
      End If
      If m_bCanDrawMap = False Then
        Err.Raise(vbObjectError + 513, "FENDEVEXSeriesLocatorManager.ParentMapSeriesFrameName", _
           "Frame properties have not been set.")
      End If

      Return (m_sMapSeriesFrameName)

    End Get

  End Property
    Public ReadOnly Property HideMap() As Boolean
        Get
            If m_bMapFrameSet = False Then
                Err.Raise(vbObjectError + 513, "HideMap.ParentMapSeriesFrameName", _
                   "MapFrame has not been set.")
            End If
            If m_bCanDrawMap = False Then
                Err.Raise(vbObjectError + 513, "HideMap.ParentMapSeriesFrameName", _
                   "Frame properties have not been set.")
            End If

            Return (m_bHideMap)

        End Get

    End Property
#End Region
End Class
