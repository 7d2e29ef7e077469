' Renders an ArcGIS symbol into a bitmap and reads and writes locator settings kept in a map frame
' element's custom properties. ImageFromSymbol picks a drawing envelope by symbol type, then uses
' CreateTransFromDC for the transformation and CreateSymShape for the geometry before drawing. The
' locator settings sit two levels deep: the element's custom property set holds
' "MapLogicProperties", which in turn holds "SeriesLocatorProperties". HasMapLogicProperties and
' HasLocatorProperties probe those levels, and Get, Set and Delete rely on them before touching
' the sets. FindMap, FindDataFrame and FindLayer look up maps, frames and layers by name, and
' MakeDataFrameName builds on FindMap.
Imports ESRI.ArcGIS.Carto
Imports ESRI.ArcGIS.esriSystem
Imports ESRI.ArcGIS.Display
Imports ESRI.ArcGIS.Geometry
Imports ESRI.ArcGIS.ArcMapUI
Imports ESRI.ArcGIS.Geodatabase

Module General_Functions

    Declare Function GetDeviceCaps Lib "gdi32" (ByVal hDC As Integer, ByVal nIndex As Integer) As Integer

    Public Function ImageFromSymbol(ByVal symbol As ESRI.ArcGIS.Display.ISymbol, ByVal width As Integer, ByVal height As Integer) As System.Drawing.Image
        ' The bitmap is the result, and the symbol is drawn straight onto it through the Graphics
        ' device context.
        Dim resultBitmap As Bitmap = New Bitmap(width, height)
        Dim drawGraphics As Graphics = Graphics.FromImage(resultBitmap)
        Dim pixelPerInch As Integer = 0

        ' The handle locks the Graphics object until it is released, so the Finally block releases
        ' it before Dispose, even when the raise below leaves the Try.
        Dim hDC As IntPtr = drawGraphics.GetHdc()
        Dim shape As IGeometry = Nothing

        Try
            If hDC <> 0 Then
                Dim extEnvelope As IEnvelope = New EnvelopeClass()

                If TypeOf symbol Is IMarkerSymbol Then
                    ' With pixelPerInch at 0, a 40x20 image gives the envelope (0,10)-(40,20), the
                    ' upper half. CreateSymShape then places a marker at its centroid (20,15).
                    extEnvelope.PutCoords(pixelPerInch, ((height - (pixelPerInch))) / 2, (width - pixelPerInch), (height - (pixelPerInch)))
                ElseIf TypeOf symbol Is ITextSymbol Then
                    extEnvelope.PutCoords(pixelPerInch, ((height - (pixelPerInch))) / 2, (width - pixelPerInch), (height - (pixelPerInch)))
                ElseIf (TypeOf symbol Is ILineSymbol) Or (TypeOf symbol Is ITextSymbol) Then
                    ' Line symbols reach this branch, because text symbols were already taken
                    ' above. For 40x20 the envelope is (0,10)-(40,20), so CreateSymShape's line
                    ' runs along y=10 from x=0 to x=40.
                    extEnvelope.PutCoords(pixelPerInch, ((height - (pixelPerInch))) / 2, (width - pixelPerInch), (height - (pixelPerInch)))
                Else
                    ' Fill and other symbols get the whole image, (0,0)-(40,20) for a 40x20
                    ' bitmap, and CreateSymShape uses that envelope itself as the shape.
                    extEnvelope.PutCoords(pixelPerInch, pixelPerInch, (width - (pixelPerInch)), (height - (pixelPerInch)))
                End If

                Dim transform As ITransformation = CreateTransFromDC(CInt(hDC), width, height)
                shape = CreateSymShape(symbol, extEnvelope)

                If (Not transform Is Nothing) And (Not shape Is Nothing) Then
                    ' SetupDC must come before Draw and ResetDC after it, so the symbol is bound
                    ' to this device context only for the one draw.
                    symbol.SetupDC(CInt(hDC), transform)
                    symbol.Draw(shape)
                    symbol.ResetDC()
                Else
                    ' The raised error leaves the function without returning the bitmap. The
                    ' Finally block still frees the device context.
                    Err.Raise(-2147214496, "basDrawSymbol.DrawToDC", "Could not create required Transformation or Geometry for this draw operation.")
                End If
            End If
        Finally
            drawGraphics.ReleaseHdc(hDC)
            drawGraphics.Dispose()
        End Try
        Return resultBitmap
    End Function
    ''' <summary>
    ''' A display transformation whose visible bounds are the device's pixels, 0,0 to width,height.
    ''' The device's resolution is not asked for.
    ''' </summary>
    Public Function CreateTransFromDC(ByVal hDC As Integer, ByVal width As Integer, ByVal height As Integer) As ITransformation
        ' The bounds match the bitmap's pixel size, so envelope coordinates from ImageFromSymbol
        ' map one to one onto pixels.
        Dim pBounds As IEnvelope = New EnvelopeClass()
        pBounds.PutCoords(0, 0, width, height)
        Dim pDisplayTransformation As IDisplayTransformation = New DisplayTransformation()
        pDisplayTransformation.VisibleBounds = pBounds
        CreateTransFromDC = pDisplayTransformation
    End Function
    Public Function CreateSymShape(ByVal pSymbol As ESRI.ArcGIS.Display.ISymbol, ByVal pEnvelope As IEnvelope) As IGeometry

        Dim pShape As IGeometry = Nothing
        ' A marker is drawn at a single point, the envelope's centre.
        If TypeOf pSymbol Is IMarkerSymbol Then
            Dim pArea As ESRI.ArcGIS.Geometry.IArea = pEnvelope
            pShape = pArea.Centroid
        ElseIf TypeOf pSymbol Is ILineSymbol Or TypeOf pSymbol Is ITextSymbol Then
            Dim pPolyline As ESRI.ArcGIS.Geometry.IPolyline = New ESRI.ArcGIS.Geometry.PolylineClass
            pPolyline.FromPoint = pEnvelope.LowerLeft
            pPolyline.ToPoint = pEnvelope.LowerRight
            pShape = pPolyline
        Else
            pShape = pEnvelope
        End If
        CreateSymShape = pShape

    End Function

    Public Function GetLocatorProperties(ByRef MapFrame As IMapFrame) As IPropertySet
        ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
        ' Purpose: Returns the locator property set from the custom
        ' properties of a map frame.
        ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
        Dim pItemPSet As IPropertySet = Nothing

        ' Callers that cannot be sure the settings exist should call HasLocatorProperties first,
        ' because a missing set raises vbObjectError + 513 here instead of returning Nothing.
        If HasLocatorProperties(MapFrame) Then
            Dim pElement As IElement = MapFrame
            Dim pElementProps As IElementProperties = pElement
            Dim pElementCustomPSet As IPropertySet = pElementProps.CustomProperty
            ' Both lookups are safe here, because HasLocatorProperties has already checked both
            ' levels.
            Dim pMapLogicPSet As IPropertySet = pElementCustomPSet.GetProperty("MapLogicProperties")
            pItemPSet = pMapLogicPSet.GetProperty("SeriesLocatorProperties")
        Else
            Err.Raise(Number:=vbObjectError + 513, Source:="SeriesLocatorProperties.GetLocatorProperties", Description:="MapFrame has no locator properties.")
        End If

        'Return
        GetLocatorProperties = pItemPSet

    End Function
    Public Function HasLocatorProperties(ByRef MapFrame As IMapFrame) As Boolean
        ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
        ' Purpose: Returns true if the map frame has locator
        ' properties stored in the custom properites, false if
        ' not.
        ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
        Dim bHasItemProps As Boolean = False
        Dim pPset As IPropertySet = Nothing

        Dim pElement As IElement = MapFrame
        ' HasMapLogicProperties checks the outer level first, so the lookup below only runs when
        ' "MapLogicProperties" holds a property set.
        If HasMapLogicProperties(pElement) Then
            Dim pElementProps As IElementProperties = pElement
            pPset = pElementProps.CustomProperty
            Dim pMapLogicPSet As IPropertySet = pPset.GetProperty("MapLogicProperties")
            ' From here on, any error in the lookup is passed over. A failed GetProperty leaves
            ' pItemPSet as Nothing and the function returns False.
            On Error Resume Next
            Dim pItemPSet As IPropertySet = pMapLogicPSet.GetProperty("SeriesLocatorProperties")
            ' TypeName gives "Nothing" for a null reference, so this filters out an absent entry.
            ' The next test then also requires the stored value to be a property set.
            If TypeName(pItemPSet) <> "Nothing" Then
                If TypeOf pMapLogicPSet.GetProperty("SeriesLocatorProperties") Is IPropertySet Then
                    bHasItemProps = True
                End If
            End If
        End If
        Return bHasItemProps
    End Function
    Private Function HasMapLogicProperties(ByRef pElement As IElement) As Boolean

        '########################################################################
        ' Purpose: Returns true if the element has map logic
        ' properties stored in the custom properites, false if
        ' not.
        '########################################################################

        Dim bHasItemProps As Boolean = False
        Dim pPset As IPropertySet
        Dim pElementProps As IElementProperties = pElement

        ' An element with no custom property at all has no map logic settings. Returning early
        ' avoids the type test on Nothing.
        If IsNothing(pElementProps.CustomProperty) Then Return bHasItemProps

        If TypeOf pElementProps.CustomProperty Is IPropertySet Then
            pPset = pElementProps.CustomProperty
            ' The lookup of "MapLogicProperties" may fail on a set that lacks the key. Errors are
            ' passed over, so the result stays False.
            On Error Resume Next
            Dim pItemPSet As IPropertySet = pPset.GetProperty("MapLogicProperties")
            If TypeName(pItemPSet) <> "Nothing" Then
                If TypeOf pPset.GetProperty("MapLogicProperties") Is IPropertySet Then
                    bHasItemProps = True
                End If
            End If
        End If

        'Return
        HasMapLogicProperties = bHasItemProps

    End Function

    ''' <summary>
    ''' Looks the map up by name, then finds its frame element on the page layout. Returns Nothing
    ''' when no frame is found.
    ''' </summary>
    Public Function FindDataFrame(ByRef pMxDoc As IMxDocument, ByRef sDataFrameName As String) As IMapFrame
        Dim pGC As IGraphicsContainer = pMxDoc.PageLayout
        Dim pMap As IMap = FindMap(pMxDoc, sDataFrameName)
        ' FindFrame looks up the page layout element that shows this map. Casting it to IMapFrame
        ' gives the data frame that holds the custom properties.
        Dim pFrameElement As IFrameElement = pGC.FindFrame(pMap) '#The Data frame is a Frame Element
        Dim pMapFrame As IMapFrame = pFrameElement
        FindDataFrame = pMapFrame
    End Function
    Public Function FindMap(ByRef pDoc As IMxDocument, ByRef sFrameName As String) As IMap

        'Make sure that a Map with a specific nammed map FrameName Name is present in the Doocument

        Dim pMap As IMap = Nothing

        ' The loop stops at the first map whose name equals sFrameName. With no match, FindMap
        ' returns its default of Nothing, which MakeDataFrameName relies on.
        For i = 0 To pDoc.Maps.Count - 1
            If pDoc.Maps(i).Name = sFrameName Then
                pMap = pDoc.Maps(i)
                Exit For
            End If
        Next

        'Return
        If Not pMap Is Nothing Then FindMap = pMap

    End Function
    Public Function FindLayer(ByRef sLayerName As String, ByRef pMap As IMap) As IFeatureLayer
        Dim pFL As IFeatureLayer
        For i As Short = 0 To pMap.LayerCount - 1
            If TypeOf pMap.Layer(i) Is IFeatureLayer Then
                pFL = pMap.Layer(i)
                ' The comparison uses uppercased names, so "roads" matches a layer named "Roads".
                ' Only layers that are feature layers are compared.
                If UCase(pFL.Name) = UCase(sLayerName) Then
                    FindLayer = pFL
                    Exit Function
                End If
            End If
        Next i
        FindLayer = Nothing
    End Function
    Public Function NewLocatorProperties() As IPropertySet

        '  Create and return a locator property set.

        Dim sFrameName As String = "<None>"
        Dim bCenterMap As Boolean = False
        Dim bRotateMap As Boolean = False
        Dim bHighlightCurrent As Boolean = True
        Dim pBlueColor As IColor = New RgbColor
        ' RGB packs the three channel values into one integer, which is converted to the unsigned
        ' value that IColor.RGB takes.
        pBlueColor.RGB = System.Convert.ToUInt32(RGB(0, 255, 255))
        Dim pFillSym As IFillSymbol = New SimpleFillSymbol
        pFillSym.Color = pBlueColor
        Dim pSym As ISymbol = pFillSym
        Dim bHighlightWithLayer As Boolean = True
        Dim shTransparency As Short = 0
        Dim bInvertHighlight As Boolean = False
        Dim bHideMap As Boolean = True
        Dim bCanDrawMap As Boolean = False

        ' These keys and default values make up the complete locator set that SetLocatorProperties
        ' stores under "SeriesLocatorProperties".
        Dim pPset As IPropertySet = New PropertySet
        pPset.SetProperty("MapSeriesFrameName", sFrameName)
        pPset.SetProperty("CenterMap", bCenterMap)
        pPset.SetProperty("RotateMap", bRotateMap)
        pPset.SetProperty("HighlightCurrent", bHighlightCurrent)
        pPset.SetProperty("HighlightSymbol", pSym)
        pPset.SetProperty("HighlightWithLayer", bHighlightWithLayer)
        pPset.SetProperty("HighlightTransparency", shTransparency)
        pPset.SetProperty("InvertHighlight", bInvertHighlight)
        pPset.SetProperty("HideMap", bHideMap)
        pPset.SetProperty("CanDrawMap", bCanDrawMap)
        ' The set is stamped with version number 2 alongside the settings.
        pPset.SetProperty("Version", 2)

        NewLocatorProperties = pPset
    End Function


    Public Function SetLocatorProperties(ByRef pMapFrame As IMapFrame, ByRef pProperties As IPropertySet) As Boolean

        ' Sets the locator properties on the dataframe specified.  If there
        ' are no existing locator properties on the element, then they are
        ' added.  If there are existing locator properties, then they are
        ' simply modified.

        Dim pCustomPropertySet As IPropertySet
        Dim pMapLogicPSet As IPropertySet
        Dim bReturn As Boolean = False

        Dim pElement As IElement = pMapFrame
        Dim pElementProps As IElementProperties = pElement

        ' When the map logic level is missing, a custom property that is Nothing or is not a
        ' property set is replaced by a new, empty one. An existing property set is kept, and a
        ' new "MapLogicProperties" set is added to it.
        If HasMapLogicProperties(pElement) = False Then
            If IsNothing(pElementProps.CustomProperty) Then
                pCustomPropertySet = New PropertySet
                pElementProps.CustomProperty = pCustomPropertySet
            ElseIf TypeOf pElementProps.CustomProperty Is IPropertySet = False Then
                pCustomPropertySet = New PropertySet
                pElementProps.CustomProperty = pCustomPropertySet
            Else
                pCustomPropertySet = pElementProps.CustomProperty
            End If
            pMapLogicPSet = New PropertySet
            pCustomPropertySet.SetProperty("MapLogicProperties", pMapLogicPSet)
        Else
            pCustomPropertySet = pElementProps.CustomProperty
            pMapLogicPSet = pCustomPropertySet.GetProperty("MapLogicProperties")
        End If
        ' Any existing "SeriesLocatorProperties" entry is replaced by pProperties. The function
        ' returns True whenever it gets this far, and errors from the calls above propagate to the
        ' caller.
        pMapLogicPSet.SetProperty("SeriesLocatorProperties", pProperties)
        bReturn = True

        'Return
        SetLocatorProperties = bReturn

    End Function


    Public Sub DeleteLocatorProperties(ByRef pMapFrame As IMapFrame)

        'If you plan on turning of the locator for this dataframe, you should remove the
        'locator custom properties

        Dim pCustomPropertySet As IPropertySet
        Dim pElement As IElement = pMapFrame
        Dim pElementProps As IElementProperties = pElement

        ' Only the inner "SeriesLocatorProperties" entry is removed. The "MapLogicProperties" set
        ' stays, so HasMapLogicProperties still returns True afterwards.
        If HasLocatorProperties(pMapFrame) Then
            pCustomPropertySet = pElementProps.CustomProperty
            Dim pMapLogicPSet As IPropertySet = pCustomPropertySet.GetProperty("MapLogicProperties")
            pMapLogicPSet.RemoveProperty("SeriesLocatorProperties")
        End If

    End Sub
    Public Function MakeDataFrameName(ByRef pDoc As IMxDocument, ByRef Name As String) As String

        ' The counter is declared without a type. It starts at 1, so the first name tried is the
        ' base name followed by " 1".
        Dim iHighestDFNum
        iHighestDFNum = 1
        Dim sLayerBase As String
        sLayerBase = Name & " "
        Dim sLayerName As String = sLayerBase & iHighestDFNum
        Dim pMap As IMap = FindMap(pDoc, sLayerName)
        ' Numbers go up until FindMap finds no map with that name. For example, with "Locator 1"
        ' and "Locator 2" present and Name "Locator", the result is "Locator 3".
        Do Until pMap Is Nothing
            iHighestDFNum = iHighestDFNum + 1
            sLayerName = sLayerBase & iHighestDFNum
            pMap = FindMap(pDoc, sLayerName)
        Loop

        'Return
        MakeDataFrameName = sLayerName

    End Function
    Public Function FindHighlightLayer(ByRef sLayerName As String, ByRef pMap As IMap) As IHighlightLayer
        For i As Short = 0 To pMap.LayerCount - 1
            ' This works like FindLayer but only looks at highlight layers. It compares uppercased
            ' names and returns the first match, or Nothing.
            If TypeOf pMap.Layer(i) Is IHighlightLayer Then
                Dim pLayer As ILayer = pMap.Layer(i)
                If UCase(pLayer.Name) = UCase(sLayerName) Then
                    FindHighlightLayer = pLayer
                    Exit Function
                End If
            End If
        Next i
        FindHighlightLayer = Nothing

    End Function

End Module
