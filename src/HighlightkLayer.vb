Imports System.Runtime.InteropServices

''' <summary>
''' COM clients create this class by this ProgId, so renaming the ProgId breaks any client that
''' creates it by that name.
''' </summary>
<ProgId("FENDEVEXSeriesLocatorFrame.IHighlightLayer")> _
Public Class HighlightkLayer
    Implements IHighlightLayer

    Public Property Transparency() As Short Implements IHighlightLayer.Transparency
        Get
            Return Nothing
        End Get
        Set(ByVal value As Short)

        End Set
    End Property

    Public Property Symbol() As ESRI.ArcGIS.Display.ISymbol Implements IHighlightLayer.Symbol
        Get
            Return Nothing
        End Get
        Set(ByVal value As ESRI.ArcGIS.Display.ISymbol)

        End Set
    End Property

    Public Property Shape() As ESRI.ArcGIS.Geometry.IPolygon Implements IHighlightLayer.Shape
        Get
            Return Nothing
        End Get
        Set(ByVal value As ESRI.ArcGIS.Geometry.IPolygon)

        End Set
    End Property

    Public Property SymbolScale() As Short Implements IHighlightLayer.SymbolScale
        Get
            Return Nothing
        End Get
        Set(ByVal value As Short)

        End Set
    End Property
End Class
