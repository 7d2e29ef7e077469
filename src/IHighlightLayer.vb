' Declares the settings a highlight layer exposes for reading and writing: transparency, drawing
' symbol, polygon shape and symbol scale.
Imports ESRI.ArcGIS.Carto
Imports ESRI.ArcGIS.Geodatabase
Imports ESRI.ArcGIS.Geometry
Imports ESRI.ArcGIS.esriSystem
Imports ESRI.ArcGIS.Framework
Imports ESRI.ArcGIS.Display
Imports ESRI.ArcGIS.DisplayUI

Public Interface IHighlightLayer
    Property Transparency() As Short
    Property Symbol() As ESRI.ArcGIS.Display.ISymbol
    Property Shape() As ESRI.ArcGIS.Geometry.IPolygon
    Property SymbolScale() As Short
End Interface
