Imports ESRI.ArcGIS.Carto
Imports ESRI.ArcGIS.Framework
Imports ESRI.ArcGIS.ArcMapUI
Imports ESRI.ArcGIS.ADF
Imports System.Runtime.InteropServices
Imports ESRI.ArcGIS.Geometry
Imports System.Windows.Forms
Imports ESRI.ArcGIS.esriSystem
Imports ESRI.ArcGIS.Display
Imports ESRI.ArcGIS.DisplayUI
Imports System.Drawing

''' <summary>
''' The fixed GUIDs register this page in the LayerPropertyPages category through
''' RegisterFunction, so the layer properties dialog can list it.
''' </summary>
<ComClass("41FFFABE-D6EB-45D2-A02E-E6AFF1BB23ED", "E5A33ED0-6DD2-4A43-8191-A32DB33CF802", "D4B68155-6B89-4295-A380-5E64965F451C"), System.Runtime.InteropServices.ProgId("FENDEVEXSeriesLocatorFrame.HighlightLayerPropertyPage")> _
Public Class HighlightLayerPropertyPage
    Implements IComPropertyPage


#Region "Component Category Registration"
    <ComVisible(False), ComRegisterFunctionAttribute()> _
    Public Shared Sub RegisterFunction(ByVal registerType As Type)
        ' Required for ArcGIS Component Category Registrar support
        ArcGISCategoryRegistration(registerType)
    End Sub

    <ComVisible(False), ComUnregisterFunctionAttribute()> _
    Public Shared Sub UnregisterFunction(ByVal registerType As Type)
        ' Required for ArcGIS Component Category Registrar support
        ArcGISCategoryUnregistration(registerType)
    End Sub

#Region "ArcGIS Component Category Registrar generated code"
    ''' <summary>
    ''' Required method for ArcGIS Component Category registration -
    ''' Do not modify the contents of this method with the code editor.
    ''' </summary>
    Private Shared Sub ArcGISCategoryRegistration(ByVal registerType As Type)
        ' Doubled braces escape literal braces in String.Format, giving a key of the form
        ' HKEY_CLASSES_ROOT\CLSID\{guid}.
        Dim regKey As String = String.Format("HKEY_CLASSES_ROOT\CLSID\{{{0}}}", registerType.GUID)
        ESRI.ArcGIS.ADF.CATIDs.LayerPropertyPages.Register(regKey)
    End Sub
    ''' <summary>
    ''' Required method for ArcGIS Component Category unregistration -
    ''' Do not modify the contents of this method with the code editor.
    ''' </summary>
    Private Shared Sub ArcGISCategoryUnregistration(ByVal registerType As Type)
        Dim regKey As String = String.Format("HKEY_CLASSES_ROOT\CLSID\{{{0}}}", registerType.GUID)
        ESRI.ArcGIS.ADF.CATIDs.LayerPropertyPages.Unregister(regKey)

    End Sub

#End Region
#End Region

    Private m_pageTitle As String
    Private m_dirtyFlag As Boolean = False                  ' Has the page been modified?
    Private m_pageSite As IComPropertyPageSite              ' The Page's site.
    Private m_targetLayer As ILayer

    Public Sub New()
        InitializeComponent()
        System.Windows.Forms.Application.EnableVisualStyles()
        ' Initialize the page title, this is the title that is shown in the properties dialog's tab
        m_pageTitle = "Series Locator Frame Highlight Layer"
    End Sub

    ''' <summary>
    ''' The site is notified on every change of state, when the flag is cleared as well as when
    ''' it is set.
    ''' </summary>
    Private Sub SetPageDirty(ByVal dirty As Boolean)
        ' The objective here is to keep a local dirty flag and only call m_pageSite.PageChanged() once.
        ' (Control events that modify the page call Me.SetPageDirty(True), which calls m_pageSite.PageChanged() )
        ' Apply() calls SetPageDirty(False) (to clear the flag), which sets the dirty flag to false but does not
        ' fire PageChanged.
        If m_dirtyFlag <> dirty Then
            ' Keep track of the current dirty state
            m_dirtyFlag = dirty
            ' Notify the property dialog of the page's updated dirty state
            If Not m_pageSite Is Nothing Then m_pageSite.PageChanged()
        End If
    End Sub

#Region "IComPropertyPage implementation"
    Public Function Activate() As Integer Implements IComPropertyPage.Activate
        ' If the page was dirty, clearing it here fires PageChanged on the site.
        SetPageDirty(False)
        ' The properties dialog hosts the page through this window handle.
        Return Me.Handle.ToInt32()
    End Function
    Public Function Applies(ByVal objects As ESRI.ArcGIS.esriSystem.ISet) As Boolean Implements IComPropertyPage.Applies
        ' A missing or empty set means the page is not offered.
        If objects Is Nothing OrElse objects.Count = 0 Then
            Return False
        End If

        Dim isApplicable As Boolean = False
        ' ISet keeps an internal cursor, so rewind it before walking the set.
        objects.Reset()
        Dim anObject As Object = objects.Next
        Do While Not anObject Is Nothing
            ' if selected set contains a highlight layer...
            If TypeOf anObject Is IHighlightLayer Then
                isApplicable = True
                Exit Do
            End If
            ' Get the next item in the collection
            anObject = objects.Next
        Loop
        Return isApplicable

    End Function
    Public Sub Apply() Implements IComPropertyPage.Apply

        If m_dirtyFlag Then

        End If
    End Sub
    Public Sub Cancel() Implements IComPropertyPage.Cancel
        ' Clearing the flag also notifies the site through SetPageDirty.
        If m_dirtyFlag Then
            SetPageDirty(False)
        End If
    End Sub
    ''' <summary>
    ''' Dropping the layer breaks the Layer to PropertyPages to PageSite to layer cycle. Once
    ''' Dispose(True) runs, this control cannot be shown again.
    ''' </summary>
    Public Sub Deactivate() Implements IComPropertyPage.Deactivate
        ' * Release any COM objects
        ' * NOTE: To break layer references, release the layer's reference to the property pages and the layer
        ' * Layer --> PropertyPages --> PageSite --> layer
        m_targetLayer = Nothing

        ' Terminate the designer
        Dispose(True)
    End Sub

    ''' <summary>
    ''' The members ending in 1 exist because UserControl already has Height, Width, Show and
    ''' Hide. These implement the interface versions.
    ''' </summary>
    Public ReadOnly Property Height1() As Integer Implements IComPropertyPage.Height
        Get
            Return Me.Height
        End Get
    End Property
    Public ReadOnly Property HelpContextID(ByVal controlID As Integer) As Integer Implements IComPropertyPage.HelpContextID
        Get
            ' Set this to the context ID you wish to show as "help" when ?/help is clicked.
            ' ? is the ID of the page's control, NOT the dialog.
            Return 0
        End Get
    End Property
    Public ReadOnly Property HelpFile() As String Implements IComPropertyPage.HelpFile
        Get
            ' Return the location of the help file to use when help is activated.
            Return String.Empty
        End Get
    End Property

    Public Sub Hide1() Implements IComPropertyPage.Hide

    End Sub
    Public ReadOnly Property IsPageDirty() As Boolean Implements IComPropertyPage.IsPageDirty
        Get
            Return m_dirtyFlag
        End Get
    End Property
    Public WriteOnly Property PageSite() As IComPropertyPageSite Implements IComPropertyPage.PageSite
        Set(ByVal Value As IComPropertyPageSite)
            ' Get a reference to the pages property page site so we can change it's changed state when a property on the page is changed
            m_pageSite = Value
        End Set
    End Property
    ''' <summary>
    ''' The priority is always 0, and assigned values are ignored.
    ''' </summary>
    Public Property Priority() As Integer Implements IComPropertyPage.Priority
        Get
            Return 0
        End Get
        Set(ByVal Value As Integer)

        End Set
    End Property
    Public Sub SetObjects(ByVal objects As ESRI.ArcGIS.esriSystem.ISet) Implements IComPropertyPage.SetObjects
        If objects Is Nothing OrElse objects.Count = 0 Then
            Return
        End If

        ' Clear the target first so a set with no layer leaves no stale target from an earlier
        ' call.
        m_targetLayer = Nothing
        'Reset target layer
        objects.Reset()
        Dim anObject As Object = objects.Next
        Do While Not anObject Is Nothing
            ' if selected set contains a layer...
            If TypeOf anObject Is ILayer Then
                ' When the set holds several layers, the last one found becomes the target.
                m_targetLayer = anObject
            End If
            ' Get the next item in the collection
            anObject = objects.Next
        Loop

    End Sub
    Public Sub Show1() Implements IComPropertyPage.Show

    End Sub
    Public Property Title() As String Implements IComPropertyPage.Title
        Get
            Return m_pageTitle
        End Get
        Set(ByVal Value As String)
        End Set
    End Property
    Public ReadOnly Property Width1() As Integer Implements IComPropertyPage.Width
        Get
            Return Me.Width
        End Get
    End Property
#End Region

End Class
