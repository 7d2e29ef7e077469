Imports System.Runtime.InteropServices

''' <summary>
''' COM clients create this class by this ProgId, so renaming the ProgId breaks any client that
''' creates it by that name.
''' </summary>
<ProgId("FENDEVEXSeriesLocatorFrame.IHighlightLayer")> _
Public Class HighlightLayer
    Implements IHighlightLayer

    ''' <summary>
    ''' Backing fields for the four properties; the setters store what they are given with no range
    ''' check, so any Short, negative or above 255, comes back unchanged.
    ''' </summary>
    Private m_Transparency As Short
    Private m_Symbol As ESRI.ArcGIS.Display.ISymbol
    Private m_Shape As ESRI.ArcGIS.Geometry.IPolygon
    Private m_SymbolScale As Short

    Public Property Transparency() As Short Implements IHighlightLayer.Transparency
        Get
            Return m_Transparency
        End Get
        Set(ByVal value As Short)
            m_Transparency = value
        End Set
    End Property

    Public Property Symbol() As ESRI.ArcGIS.Display.ISymbol Implements IHighlightLayer.Symbol
        Get
            Return m_Symbol
        End Get
        Set(ByVal value As ESRI.ArcGIS.Display.ISymbol)
            m_Symbol = value
        End Set
    End Property

    ''' <summary>
    ''' Shape is Nothing until assigned; the example's Highlight reads Shape.Envelope from any
    ''' highlight layer it finds, so Shape must be set before such a layer is reported.
    ''' </summary>
    Public Property Shape() As ESRI.ArcGIS.Geometry.IPolygon Implements IHighlightLayer.Shape
        Get
            Return m_Shape
        End Get
        Set(ByVal value As ESRI.ArcGIS.Geometry.IPolygon)
            m_Shape = value
        End Set
    End Property

    Public Property SymbolScale() As Short Implements IHighlightLayer.SymbolScale
        Get
            Return m_SymbolScale
        End Get
        Set(ByVal value As Short)
            m_SymbolScale = value
        End Set
    End Property
End Class
