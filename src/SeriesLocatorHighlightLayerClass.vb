' Draws one highlight polygon on the map as a dynamic layer, filled with a configurable symbol and
' blended through a transparency display filter. The constructor sets the defaults and creates the
' filter before pushing the transparency into it. Transparency set through ILayerEffects or
' IHighlightLayer passes through one setter, which keeps the stored percentage and the filter's
' value in step. Draw and UsesFilter both read that value. Save and Load persist transparency,
' scale, symbol and shape behind a leading version number, in one fixed order, and the stored
' shape also drives the reported extent and area of interest.
Imports ESRI.ArcGIS.ADF.BaseClasses
Imports ESRI.ArcGIS.Geodatabase
Imports ESRI.ArcGIS.Geometry
Imports System.Drawing

Imports ESRI.ArcGIS.esriSystem
Imports System.Runtime.InteropServices
Imports ESRI.ArcGIS.Carto
Imports ESRI.ArcGIS.Display
Imports ESRI.ArcGIS.DisplayUI
Imports System.Math
Imports System.Diagnostics

<ComClass(SeriesLocatorHighlightLayerClass.ClassId, SeriesLocatorHighlightLayerClass.InterfaceId, SeriesLocatorHighlightLayerClass.EventsId)> _
<System.Runtime.InteropServices.ProgId("SeriesLocatorFrame.SeriesLocatorHighlightLayerClass")> _
Public NotInheritable Class SeriesLocatorHighlightLayerClass
    Inherits BaseDynamicLayer
    Implements ILayerEffects, IHighlightLayer, IDisplayAdmin

#Region "Class Member Variables"
    ''' <summary>
    ''' GUIDs used by the ComClass attribute for this class, its interface and its events.
    ''' </summary>
    Public Const ClassId As String = "CCA69756-BD0A-4B8C-8F29-5F9C6A3311B4"
    Public Const InterfaceId As String = "832ADF8C-B9BB-4B6C-9BDF-482BD92532DB"
    Public Const EventsId As String = "74032296-6A7E-4E68-AEC5-01107ABB3FD0"


    ''' <summary>
    ''' Checked by Draw; the constructor sets it True.
    ''' </summary>
    Private m_bVisible As Boolean
    Private m_pHighlightSymbol As ISymbol
    Private m_iTransparency As Short
    Private m_pHighlightShape As IPolygon
    Private m_iScale As Short

    Private m_pDisplayFilter As ITransparencyDisplayFilter

#End Region

#Region "MapFrameHighlight"
    ''' <summary>
    ''' Defaults are the layer name, no caching, visible, 75 percent transparency, symbol scale 200
    ''' and a gray level-150 simple fill. Any exception is only written to the trace, so
    ''' construction still completes.
    ''' </summary>
    Public Sub New()
        Try
            'base class members
            MyBase.m_sName = "Series Locator Frame Highlight Layer"
            MyBase.m_IsCached = False


            m_bVisible = True

            m_iTransparency = 75
            m_iScale = 200

            Dim pGray As IGrayColor
            pGray = New GrayColor
            pGray.Level = 150


            Dim pFillSymbol As IFillSymbol
            pFillSymbol = New SimpleFillSymbol
            pFillSymbol.Color = pGray

            m_pHighlightSymbol = pFillSymbol

            ' The filter must exist before the next line, because the transparency setter writes
            ' the converted value into it.
            m_pDisplayFilter = New TransparencyDisplayFilter
            ILayerEffects_Transparency = m_iTransparency
        Catch ex As Exception
            System.Diagnostics.Trace.WriteLine(ex.Message)
        End Try
    End Sub
#End Region

#Region "IDynamicLayer Members"
    Public Overrides Sub Draw(ByVal drawPhase As ESRI.ArcGIS.esriSystem.esriDrawPhase, ByVal Display As ESRI.ArcGIS.Display.IDisplay, ByVal trackCancel As ESRI.ArcGIS.esriSystem.ITrackCancel)
        'Only draw during the map geography phase
        If Not drawPhase = ESRI.ArcGIS.esriSystem.esriDrawPhase.esriDPGeography Then Return

        'Only draw when visible (user may have turned if visible or turned it off)
        If m_bVisible Then
            ' The filter is applied only when transparency is above zero. This is the same
            ' test UsesFilter reports, so the display knows when to honour it. The display's own
            ' filter is put back afterwards, so other layers don't draw through this one.
            Dim pPreviousFilter As ITransparencyDisplayFilter = Display.Filter
            If Not (m_pDisplayFilter Is Nothing) AndAlso m_iTransparency > 0 Then
                Display.Filter = m_pDisplayFilter
            End If

            ' SetSymbol must come before DrawPolygon, which draws with the symbol last set on the
            ' display.
            Display.SetSymbol(m_pHighlightSymbol)
            Display.DrawPolygon(m_pHighlightShape)
            Display.Filter = pPreviousFilter
        End If
    End Sub

    ''' <summary>
    ''' Does no drawing in any phase: the immediate-phase check returns early and otherwise the
    ''' method simply ends, so all output comes from Draw.
    ''' </summary>
    Public Overrides Sub DrawDynamicLayer(ByVal DynamicDrawPhase As ESRI.ArcGIS.Display.esriDynamicDrawPhase, ByVal Display As ESRI.ArcGIS.Display.IDisplay, ByVal DynamicDisplay As ESRI.ArcGIS.Display.IDynamicDisplay)
        If Not DynamicDrawPhase = esriDynamicDrawPhase.esriDDPImmediate Then Return
    End Sub

    ''' <summary>
    ''' Writes a format version of 1, then transparency, scale, symbol and shape; Load must read
    ''' them back in exactly this order.
    ''' </summary>
    Public Overrides Sub Save(ByVal Stream As ESRI.ArcGIS.esriSystem.IVariantStream)
        Stream.Write(1)
        Stream.Write(Me.m_iTransparency)
        Stream.Write(Me.m_iScale)
        Stream.Write(Me.m_pHighlightSymbol)
        Stream.Write(Me.m_pHighlightShape)
    End Sub

    Public Overrides Sub Load(ByVal Stream As ESRI.ArcGIS.esriSystem.IVariantStream)
        Dim iVersion As Short = CShort(Stream.Read)
        ' A stream whose version is below 1 leaves every field at its constructor default.
        ' Transparency goes through the ILayerEffects setter so the display filter is recomputed
        ' from the loaded value.
        If iVersion >= 1 Then
            Me.ILayerEffects_Transparency = CShort(Stream.Read)
            Me.m_iScale = CShort(Stream.Read)
            Me.m_pHighlightSymbol = DirectCast(Stream.Read, ISymbol)
            Me.m_pHighlightShape = DirectCast(Stream.Read, IPolygon)
        End If
    End Sub

    ''' <summary>
    ''' Builds a new UID on each call, whose value is the class's ProgID.
    ''' </summary>
    Public Overrides ReadOnly Property ID() As ESRI.ArcGIS.esriSystem.UID
        Get
            Dim uidMe As ESRI.ArcGIS.esriSystem.UID = New ESRI.ArcGIS.esriSystem.UID
            uidMe.Value = "SeriesLocatorFrame.SeriesLocatorHighlightLayerClass"
            Return uidMe
        End Get
    End Property

    ''' <summary>
    ''' This and Extent both return the bounding envelope of the highlight polygon, so they follow
    ''' whatever shape was last set or loaded.
    ''' </summary>
    Public Overrides ReadOnly Property AreaOfInterest() As ESRI.ArcGIS.Geometry.IEnvelope
        Get
            Return m_pHighlightShape.Envelope.Envelope
        End Get
    End Property

    Public Overrides ReadOnly Property Extent() As ESRI.ArcGIS.Geometry.IEnvelope
        Get
            Return m_pHighlightShape.Envelope.Envelope
        End Get
    End Property
#End Region


#Region "ILayerEffects Members"

    ''' <summary>
    ''' Transparency is the only effect reported as supported.
    ''' </summary>
    Private ReadOnly Property ILayerEffects_SupportsTransparency() As Boolean Implements ILayerEffects.SupportsTransparency
        Get
            Return True
        End Get
    End Property

    ''' <summary>
    ''' Shared backing for ILayerEffects and IHighlightLayer transparency, held as a percentage.
    ''' </summary>
    Private Property ILayerEffects_Transparency() As Short Implements ILayerEffects.Transparency
        Get
            Return m_iTransparency
        End Get
        Set(ByVal Value As Short)
            m_iTransparency = Value
            ' Converts the percentage to the filter's inverted 0 to 255 scale: 0 gives 255 and 100
            ' gives 0. The default 75 gives 255 minus 191.25, i.e. 63.75, which becomes 64 when
            ' assigned.
            m_pDisplayFilter.Transparency = 255 - ((m_iTransparency * 255) / 100)
        End Set
    End Property


    ''' <summary>
    ''' Empty getters here and below return the type's default, False or 0, and the setters discard
    ''' their value. Contrast, brightness and interactive adjustment are therefore reported as
    ''' unsupported and ignored.
    ''' </summary>
    Private ReadOnly Property ILayerEffects_SupportsContrastChange() As Boolean Implements ILayerEffects.SupportsContrastChange
        Get
        End Get
    End Property

    Private ReadOnly Property ILayerEffects_SupportsBrightnessChange() As Boolean Implements ILayerEffects.SupportsBrightnessChange
        Get
        End Get
    End Property

    Private Property ILayerEffects_SupportsInteractive() As Boolean Implements ILayerEffects.SupportsInteractive
        Get
        End Get
        Set(ByVal Value As Boolean)
        End Set
    End Property

    Private Property ILayerEffects_Contrast() As Short Implements ILayerEffects.Contrast
        Get
        End Get
        Set(ByVal Value As Short)
        End Set
    End Property

    Private Property ILayerEffects_Brightness() As Short Implements ILayerEffects.Brightness
        Get
        End Get
        Set(ByVal Value As Short)
        End Set
    End Property


#End Region

#Region "IDisplayAdmin Members"

    ''' <summary>
    ''' Returns False for zero or any negative transparency.
    ''' </summary>
    Private ReadOnly Property UsesFilter() As Boolean Implements IDisplayAdmin.UsesFilter
        Get
            If m_iTransparency > 0 Then
                Return True
            Else
                Return False
            End If
        End Get
    End Property

#End Region

#Region "IHighlightLayer Members"

    ''' <summary>
    ''' Symbol and Shape return and store the caller's references directly, so later changes to a
    ''' passed-in object show at the next draw.
    ''' </summary>
    Private Property Symbol() As ISymbol Implements IHighlightLayer.Symbol
        Get
            Return m_pHighlightSymbol
        End Get
        Set(ByVal Value As ISymbol)
            m_pHighlightSymbol = Value
        End Set
    End Property

    Private Property Shape() As IPolygon Implements IHighlightLayer.Shape
        Get
            Return m_pHighlightShape
        End Get
        Set(ByVal Value As IPolygon)
            m_pHighlightShape = Value
        End Set
    End Property

    ''' <summary>
    ''' Defaults to 200 and is round-tripped through Save and Load with the other settings.
    ''' </summary>
    Private Property SymbolScale() As Short Implements IHighlightLayer.SymbolScale 'for symbols that represent distances, i.e., halo around points
        Get
            Return m_iScale
        End Get
        Set(ByVal Value As Short)
            m_iScale = Value
        End Set
    End Property

    ''' <summary>
    ''' The setter routes through the ILayerEffects setter rather than the field, so both interfaces
    ''' read one value and the display filter stays in step with it.
    ''' </summary>
    Private Property Transparency() As Short Implements IHighlightLayer.Transparency
        Get
            Return m_iTransparency
        End Get
        Set(ByVal Value As Short)
            ILayerEffects_Transparency = Value
        End Set
    End Property

#End Region

End Class
