' Stand-in for the host's ArcObjects Framework and ArcMapUI libraries: the running application
' (AppRef, made by CreateObject("esriFramework.AppRef")), its open map document and command bars,
' and the property page interfaces. The host's part opens a document with AppRef.Open.
Imports System.Runtime.InteropServices
Imports ESRI.ArcGIS.Carto
Imports ESRI.ArcGIS.esriSystem

Namespace ESRI.ArcGIS.Framework

    Public Interface ICommandItem
        Sub Execute()
    End Interface

    Public Interface ICommandBars
        Function Find(ByVal identifier As Object, ByVal noRecurse As Boolean, ByVal noCreate As Boolean) As ICommandItem
    End Interface

    ''' <summary>Commands by the Value of their UID.</summary>
    Public Class CommandBars
        Implements ICommandBars
        Public ReadOnly Commands As New Dictionary(Of String, ICommandItem)

        ''' <summary>
        ''' noRecurse and noCreate are ignored, and a UID that is not in Commands gives Nothing; in
        ''' ArcObjects, noCreate set to False lets Find create a command that is missing.
        ''' </summary>
        Public Function Find(ByVal identifier As Object, ByVal noRecurse As Boolean, ByVal noCreate As Boolean) As ICommandItem Implements ICommandBars.Find
            Dim command As ICommandItem = Nothing
            Commands.TryGetValue(CStr(CType(identifier, IUID).Value), command)
            Return command
        End Function
    End Class

    Public Interface IDocument
        ReadOnly Property CommandBars As ICommandBars
    End Interface

    Public Interface IApplication
        ReadOnly Property Document As IDocument
    End Interface

    <ProgId("esriFramework.AppRef")>
    Public Class AppRef
        Implements IApplication
        Private Shared s_document As IDocument

        ''' <summary>Opens the document that every AppRef then answers with.</summary>
        Public Shared Sub Open(ByVal document As IDocument)
            s_document = document
        End Sub

        Public ReadOnly Property Document As IDocument Implements IApplication.Document
            Get
                Return s_document
            End Get
        End Property
    End Class

    Public Interface IComPropertyPageSite
        Sub PageChanged()
    End Interface

    Public Interface IComPropertyPage
        Function Activate() As Integer
        Function Applies(ByVal objects As ISet) As Boolean
        Sub Apply()
        Sub Cancel()
        Sub Deactivate()
        ReadOnly Property Height As Integer
        ReadOnly Property HelpContextID(ByVal controlID As Integer) As Integer
        ReadOnly Property HelpFile As String
        Sub Hide()
        ReadOnly Property IsPageDirty As Boolean
        WriteOnly Property PageSite As IComPropertyPageSite
        Property Priority As Integer
        Sub SetObjects(ByVal objects As ISet)
        Sub Show()
        Property Title As String
        ReadOnly Property Width As Integer
    End Interface

End Namespace

Namespace ESRI.ArcGIS.ArcMapUI

    Public Interface IMxDocument
        Property ActiveView As IActiveView
        ReadOnly Property PageLayout As IPageLayout
        ReadOnly Property Maps As IMaps
        Sub UpdateContents()
    End Interface

    ''' <summary>A map document: one page layout and the maps of its frames.</summary>
    Public Class MxDocument
        Implements IMxDocument, ESRI.ArcGIS.Framework.IDocument
        Public Property ActiveView As IActiveView Implements IMxDocument.ActiveView
        Public ReadOnly Property PageLayout As IPageLayout = New PageLayout Implements IMxDocument.PageLayout
        Public ReadOnly Property Maps As IMaps = New Maps Implements IMxDocument.Maps
        Public ReadOnly Property CommandBars As ESRI.ArcGIS.Framework.ICommandBars = New ESRI.ArcGIS.Framework.CommandBars Implements ESRI.ArcGIS.Framework.IDocument.CommandBars

        ''' <summary>There is no table of contents to refresh here.</summary>
        Public Sub UpdateContents() Implements IMxDocument.UpdateContents
        End Sub
    End Class

End Namespace

Namespace ESRI.ArcGIS.Geodatabase

    Public Interface IFeature
        ReadOnly Property ShapeCopy As ESRI.ArcGIS.Geometry.IGeometry
        ReadOnly Property Extent As ESRI.ArcGIS.Geometry.IEnvelope
    End Interface

    Public Class Feature
        Implements IFeature
        Public Property Shape As ESRI.ArcGIS.Geometry.Polygon

        ''' <summary>
        ''' Shape.Copy makes new ring lists but keeps the same Point objects, so a vertex changed on
        ''' the copy also changes the stored shape; ArcObjects' ShapeCopy returns an independent
        ''' clone.
        ''' </summary>
        Public ReadOnly Property ShapeCopy As ESRI.ArcGIS.Geometry.IGeometry Implements IFeature.ShapeCopy
            Get
                Return Shape.Copy()
            End Get
        End Property

        Public ReadOnly Property Extent As ESRI.ArcGIS.Geometry.IEnvelope Implements IFeature.Extent
            Get
                Return Shape.Envelope
            End Get
        End Property
    End Class

End Namespace
