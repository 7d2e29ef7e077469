' Stand-in for the host's ArcObjects Display and DisplayUI libraries. Symbols are plain and draw
' nothing through a device context; SimpleDisplay draws filled polygons onto a System.Drawing.Graphics.
' SymbolSelector stands in for the host's symbol dialog: a plain colour choice.
Imports System.Drawing
Imports System.Drawing.Drawing2D
Imports ESRI.ArcGIS.Geometry

Namespace ESRI.ArcGIS.Display

    Public Enum esriDynamicDrawPhase
        esriDDPImmediate = 0
        esriDDPCompiled = 1
    End Enum

    Public Interface IColor
        Property RGB As Integer
    End Interface

    Public Class RgbColor
        Implements IColor
        Public Property RGB As Integer Implements IColor.RGB
    End Class

    Public Interface IGrayColor
        Inherits IColor
        Property Level As Integer
    End Interface

    Public Class GrayColor
        Implements IGrayColor
        Public Property Level As Integer Implements IGrayColor.Level

        Public Property RGB As Integer Implements IColor.RGB
            Get
                Return Information.RGB(Level, Level, Level)
            End Get
            Set(ByVal value As Integer)
                Level = value And &HFF
            End Set
        End Property
    End Class

    Public Interface ITransformation
    End Interface

    Public Interface IDisplayTransformation
        Inherits ITransformation
        Property Rotation As Double
        Property VisibleBounds As IEnvelope
    End Interface

    Public Class DisplayTransformation
        Implements IDisplayTransformation
        Public Property Rotation As Double Implements IDisplayTransformation.Rotation
        Public Property VisibleBounds As IEnvelope Implements IDisplayTransformation.VisibleBounds
    End Class

    Public Interface ISymbol
        Sub SetupDC(ByVal hDC As Integer, ByVal Transformation As ITransformation)
        Sub Draw(ByVal Geometry As IGeometry)
        Sub ResetDC()
    End Interface

    Public Interface IFillSymbol
        Inherits ISymbol
        Property Color As IColor
    End Interface

    Public Interface IMarkerSymbol
        Inherits ISymbol
    End Interface

    Public Interface ILineSymbol
        Inherits ISymbol
    End Interface

    Public Interface ITextSymbol
        Inherits ISymbol
    End Interface

    Public Class SimpleFillSymbol
        Implements IFillSymbol
        Public Property Color As IColor Implements IFillSymbol.Color

        ''' <summary>
        ''' SetupDC, Draw and ResetDC do nothing, so drawing through the symbol on a device context
        ''' paints nothing; the real SimpleFillSymbol draws the geometry there.
        ''' </summary>
        Public Sub SetupDC(ByVal hDC As Integer, ByVal Transformation As ITransformation) Implements ISymbol.SetupDC
        End Sub

        Public Sub Draw(ByVal Geometry As IGeometry) Implements ISymbol.Draw
        End Sub

        Public Sub ResetDC() Implements ISymbol.ResetDC
        End Sub
    End Class

    Public Interface ITransparencyDisplayFilter
        ''' <summary>Opacity from 0 (clear) to 255 (opaque).</summary>
        Property Transparency As Short
    End Interface

    Public Class TransparencyDisplayFilter
        Implements ITransparencyDisplayFilter
        Public Property Transparency As Short = 255 Implements ITransparencyDisplayFilter.Transparency
    End Class

    Public Interface IDisplay
        Property Filter As ITransparencyDisplayFilter
        Sub SetSymbol(ByVal sym As ISymbol)
        Sub DrawPolygon(ByVal Geometry As IGeometry)
    End Interface

    Public Interface IDisplayAdmin
        ReadOnly Property UsesFilter As Boolean
    End Interface

    Public Interface IDynamicDisplay
    End Interface

    Public Interface IScreenDisplay
        ReadOnly Property DisplayTransformation As IDisplayTransformation
    End Interface

    Public Class ScreenDisplay
        Implements IScreenDisplay
        Public ReadOnly Property DisplayTransformation As IDisplayTransformation = New DisplayTransformation Implements IScreenDisplay.DisplayTransformation
    End Class

    ''' <summary>
    ''' Fills polygons in the fill symbol's colour, outlined in black, mapping the transformation's
    ''' visible bounds (turned by its rotation) onto the whole of a width by height Graphics.
    ''' </summary>
    Public Class SimpleDisplay
        Implements IDisplay
        Private ReadOnly m_graphics As Graphics
        Private m_symbol As ISymbol
        Public Property Filter As ITransparencyDisplayFilter Implements IDisplay.Filter

        Public Sub New(ByVal graphics As Graphics, ByVal width As Integer, ByVal height As Integer, ByVal transformation As IDisplayTransformation)
            m_graphics = graphics
            Dim bounds = transformation.VisibleBounds
            m_graphics.TranslateTransform(width / 2.0F, height / 2.0F)
            m_graphics.RotateTransform(CSng(transformation.Rotation))
            m_graphics.ScaleTransform(CSng(width / bounds.Width), CSng(-height / bounds.Height))
            m_graphics.TranslateTransform(CSng(-(bounds.XMin + bounds.XMax) / 2), CSng(-(bounds.YMin + bounds.YMax) / 2))
        End Sub

        Public Sub SetSymbol(ByVal sym As ISymbol) Implements IDisplay.SetSymbol
            m_symbol = sym
        End Sub

        Public Sub DrawPolygon(ByVal Geometry As IGeometry) Implements IDisplay.DrawPolygon
            Dim rgb = CType(m_symbol, IFillSymbol).Color.RGB
            Dim alpha = If(Filter Is Nothing, 255, CInt(Filter.Transparency))
            Using path As New GraphicsPath(FillMode.Alternate), brush As New SolidBrush(Color.FromArgb(alpha, rgb And &HFF, (rgb >> 8) And &HFF, (rgb >> 16) And &HFF)), pen As New Pen(Color.Black, 0)
                For Each ring In CType(Geometry, Polygon).Rings
                    path.AddPolygon(ring.Select(Function(p) New PointF(CSng(p.X), CSng(p.Y))).ToArray())
                Next
                m_graphics.FillPath(brush, path)
                m_graphics.DrawPath(pen, path)
            End Using
        End Sub
    End Class

End Namespace

Namespace ESRI.ArcGIS.DisplayUI

    Public Interface ISymbolSelector
        Function AddSymbol(ByVal sym As ESRI.ArcGIS.Display.ISymbol) As Boolean
        Function SelectSymbol(ByVal hParentWnd As Integer) As Boolean
        Function GetSymbolAt(ByVal Index As Integer) As ESRI.ArcGIS.Display.ISymbol
    End Interface

    ''' <summary>Offers a colour dialog; OK gives a new fill symbol in the chosen colour.</summary>
    Public Class SymbolSelector
        Implements ISymbolSelector
        Private m_symbol As ESRI.ArcGIS.Display.ISymbol

        Public Function AddSymbol(ByVal sym As ESRI.ArcGIS.Display.ISymbol) As Boolean Implements ISymbolSelector.AddSymbol
            m_symbol = sym
            Return TypeOf sym Is ESRI.ArcGIS.Display.IFillSymbol
        End Function

        ''' <summary>
        ''' hParentWnd is ignored, and OK yields a new plain fill in the chosen colour, so any
        ''' property other than colour of the symbol given to AddSymbol is lost; the host's selector
        ''' returns the edited symbol itself.
        ''' </summary>
        Public Function SelectSymbol(ByVal hParentWnd As Integer) As Boolean Implements ISymbolSelector.SelectSymbol
            Using dialog As New System.Windows.Forms.ColorDialog
                Dim rgb = CType(m_symbol, ESRI.ArcGIS.Display.IFillSymbol).Color.RGB
                dialog.Color = System.Drawing.ColorTranslator.FromWin32(rgb)
                If dialog.ShowDialog() <> System.Windows.Forms.DialogResult.OK Then Return False
                Dim color As New ESRI.ArcGIS.Display.RgbColor With {.RGB = System.Drawing.ColorTranslator.ToWin32(dialog.Color)}
                m_symbol = New ESRI.ArcGIS.Display.SimpleFillSymbol With {.Color = color}
                Return True
            End Using
        End Function

        ''' <summary>
        ''' Index is ignored; the one symbol held is returned.
        ''' </summary>
        Public Function GetSymbolAt(ByVal Index As Integer) As ESRI.ArcGIS.Display.ISymbol Implements ISymbolSelector.GetSymbolAt
            Return m_symbol
        End Function
    End Class

End Namespace
