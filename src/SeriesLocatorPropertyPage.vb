' Provides the ArcMap property page that edits the series locator settings stored on a map frame,
' and registers it as an element property page. SetObjects picks the map frame that has locator
' properties and keeps a private copy of its property set. Activate loads that copy into fields
' and fills the controls while m_bInitializing blocks their change events. Each later control
' change writes the whole form back into the copy through UpdateProperties and marks the page
' dirty. Apply copies the edited set onto the frame, then either runs the layout refresh command
' or reports that the locator can't be drawn.
Imports System
Imports System.Runtime.InteropServices
Imports System.Windows.Forms

Imports ESRI.ArcGIS.ADF.CATIDs
Imports ESRI.ArcGIS.ArcMapUI
Imports ESRI.ArcGIS.Carto
Imports ESRI.ArcGIS.DisplayUI
Imports ESRI.ArcGIS.Geodatabase
Imports ESRI.ArcGIS.Display
Imports ESRI.ArcGIS.Framework
Imports ESRI.ArcGIS.esriSystem

Imports FENDEVEXMapSeries
Imports FENDEVEXExceptionHandler

''' <summary>
''' The Guid is the CLSID that the registration functions format into the registry key, so changing
''' it registers the page under a different key.
''' </summary>
<ClassInterface(ClassInterfaceType.None), ProgId("FENDEVEXSeriesLocatorFrame.SeriesLocatorPropertyPage"), Guid("759F2BB6-1852-47E3-B596-FDABD0A95E06")> _
Public Class SeriesLocatorPropertyPage
    Inherits System.Windows.Forms.UserControl
    Implements ESRI.ArcGIS.Framework.IComPropertyPage

    ' Standard ESRI code to add component category information
    <ComRegisterFunction(), ComVisibleAttribute(False)> Public Shared Sub RegisterFunction(ByVal registerType As [Type])
        ' Required for ArcGIS Component Category Registrar support
        ArcGISCategoryRegistration(registerType)

    End Sub

    ''' <summary>
    ''' Runs when the assembly is unregistered for COM and removes the category entry that
    ''' RegisterFunction added.
    ''' </summary>
    <ComUnregisterFunction(), ComVisibleAttribute(False)> Public Shared Sub UnregisterFunction(ByVal registerType As [Type])

        ' Required for ArcGIS Component Category Registrar support
        ArcGISCategoryUnregistration(registerType)
    End Sub

    Private Shared Sub ArcGISCategoryRegistration(ByVal registerType As Type)
        ' Doubled braces emit literal braces, so a type GUID g becomes
        ' "HKEY_CLASSES_ROOT\CLSID\{g}", because Type.GUID formats without braces.
        Dim sKey As String = String.Format("HKEY_CLASSES_ROOT\CLSID\{{{0}}}", registerType.GUID)
        ' Adds the class key to the ArcGIS element property pages component category, which is how
        ' ArcMap finds this page for layout elements.
        ElementPropertyPages.Register(sKey)
    End Sub

    Private Shared Sub ArcGISCategoryUnregistration(ByVal registerType As Type)
        Dim sKey As String = String.Format("HKEY_CLASSES_ROOT\CLSID\{{{0}}}", registerType.GUID)
        ElementPropertyPages.Unregister(sKey)
    End Sub

#Region "Class Level Variables"
    ''' <summary>
    ''' Set by the PageSite property and told through PageChanged whenever the dirty state changes.
    ''' </summary>
    Private m_pageSite As ESRI.ArcGIS.Framework.IComPropertyPageSite
    ''' <summary>
    ''' Reported through IsPageDirty, and gates whether Apply writes anything.
    ''' </summary>
    Private m_dirtyFlag As Boolean = False
    ''' <summary>
    ''' The frame chosen in SetObjects and the target that Apply writes to.
    ''' </summary>
    Private m_MapFrame As IMapFrame
    ''' <summary>
    ''' A working copy of the frame's locator properties, so edits stay off the frame until Apply.
    ''' </summary>
    Private m_SeriesLocatorProperties As IPropertySet
    ''' <summary>
    ''' Starts True so that change events raised while the form is built or populated do not write
    ''' back into the property set.
    ''' </summary>
    Private m_bInitializing As Boolean = True
    Private m_pageTitle As String
    ''' <summary>
    ''' Mirrors the combo text; "&lt;None&gt;" means no map series frame is selected.
    ''' </summary>
    Private m_sMapSeriesFrameName As String
    ''' <summary>
    ''' Derived in UpdateProperties from whether a frame name is selected.
    ''' </summary>
    Private m_bCanDrawMap As Boolean
    Private m_bCenterMap As Boolean
    Private m_bRotateMap As Boolean
    Private m_bHighlightCurrent As Boolean
    ''' <summary>
    ''' The symbol as loaded; m_pSymbol holds the edited one.
    ''' </summary>
    Private m_pHighlightSymbol As ISymbol
    Private m_bHighlightWithLayer As Boolean
    ''' <summary>
    ''' Stored as a percentage; UpdateProperties clamps typed values to 0-100.
    ''' </summary>
    Private m_iHighlightTransparency As Short
    Private m_bInvertHighlight As Boolean
    Private m_bHideMap As Boolean

    ' Copy of form elements
    Private m_pSeriesMapFrame As IMapFrame
    ''' <summary>
    ''' Used by PopulateForm to decide which layout frames qualify for the combo list.
    ''' </summary>
    Private m_pMapSeriesManager As IMapSeriesManager
    ''' <summary>
    ''' A VB Collection, so its items are indexed from 1.
    ''' </summary>
    Private m_pMapSeriesFrames As Collection
    Private m_pSymbol As ISymbol

#End Region
#Region "Private Methods"
    ''' <summary>
    ''' Notifies the site only when the value actually changes, so repeated calls with the same
    ''' value do not raise PageChanged.
    ''' </summary>
    Private Sub SetPageDirty(ByVal dirty As Boolean)
        If (m_dirtyFlag <> dirty) Then
            m_dirtyFlag = dirty
            If (Not (m_pageSite) Is Nothing) Then
                m_pageSite.PageChanged()
            End If
        End If
    End Sub

    ''' <summary>
    ''' Sets the initializing flag first so that PopulateForm's control changes cannot reach
    ''' UpdateProperties, and clears it last.
    ''' </summary>
    Private Sub SetupForActivation()
        m_bInitializing = True

        m_sMapSeriesFrameName = m_SeriesLocatorProperties.GetProperty("MapSeriesFrameName")
        m_bCenterMap = m_SeriesLocatorProperties.GetProperty("CenterMap")
        m_bRotateMap = m_SeriesLocatorProperties.GetProperty("RotateMap")
        m_bHideMap = m_SeriesLocatorProperties.GetProperty("HideMap")
        m_bHighlightCurrent = m_SeriesLocatorProperties.GetProperty("HighlightCurrent")
        m_pHighlightSymbol = m_SeriesLocatorProperties.GetProperty("HighlightSymbol")

        ' Version 1 sets lack the three highlight keys, so fixed defaults are used (50%
        ' transparency, graphic highlight, not inverted); any other version leaves those fields as
        ' they were.
        Select Case CInt(m_SeriesLocatorProperties.GetProperty("Version"))
            Case 1
                m_bHighlightWithLayer = False
                m_iHighlightTransparency = 50
                m_bInvertHighlight = False

            Case 2
                m_bHighlightWithLayer = m_SeriesLocatorProperties.GetProperty("HighlightWithLayer")
                m_iHighlightTransparency = m_SeriesLocatorProperties.GetProperty("HighlightTransparency")
                m_bInvertHighlight = m_SeriesLocatorProperties.GetProperty("InvertHighlight")
        End Select

        ' Must follow the reads above, because PopulateForm sets the controls from these fields.
        PopulateForm()

        sstabLocatorProperties.SelectedIndex = 0

        Dim VCSkip As Boolean = False
        ' A license level below 1 disables the whole tab control, which also disables its child
        ' controls, so the settings can be seen but not edited.
        If LicenseLevel(VCSkip) < 1 Then
            sstabLocatorProperties.Enabled = False
        Else
            sstabLocatorProperties.Enabled = True
        End If

        Me.Refresh()

        m_bInitializing = False
    End Sub

    ''' <summary>
    ''' Rebuilds the list of eligible map series frames from the page layout, then sets every
    ''' control from the fields loaded in SetupForActivation.
    ''' </summary>
    Private Sub PopulateForm()
        Dim x As Object
        Dim pApp As ESRI.ArcGIS.Framework.IApplication
        Dim pElement As ESRI.ArcGIS.Carto.IElement
        Dim pElementProps As ESRI.ArcGIS.Carto.IElementProperties
        Dim pSubElement As ESRI.ArcGIS.Carto.IElement
        Dim pEnumElement As ESRI.ArcGIS.Carto.IEnumElement
        Dim pElementGraphicsContainer As IGraphicsContainer
        Dim pElement2 As IElement
        Dim pGroupElement As IGroupElement
        Dim pFrame As ESRI.ArcGIS.Carto.IMapFrame
        Dim pDoc As ESRI.ArcGIS.ArcMapUI.IMxDocument

        ' AppRef returns the running ArcGIS application, which gives access to its current
        ' document and page layout.
        pApp = CreateObject("esriFramework.AppRef")
        pDoc = pApp.Document

        ' Creating a new collection on each call keeps frames from an earlier activation from
        ' piling up in the list.
        m_pMapSeriesFrames = New Collection
        m_pMapSeriesManager = New FENDEVEXMapSeriesManager

        ' Add the Map Series Frames to the Combo list
        pElementGraphicsContainer = pDoc.PageLayout

        ' Reset rewinds the container so that Next starts at the first layout element.
        pElementGraphicsContainer.Reset()
        pElement = pElementGraphicsContainer.Next
        ' Three element shapes are searched: map frames placed directly, the members of
        ' IEnumElement elements, and the direct children of group elements; groups nested inside
        ' groups are not descended.
        Do While Not (pElement Is Nothing)
            If TypeOf pElement Is IMapFrame Then
                pFrame = CType(pElement, IMapFrame)
                ' A frame is listed only when the manager reports that it is a map series frame
                ' and that it can draw pages.
                If m_pMapSeriesManager.IsMapSeriesFrame(pFrame) Then
                    If m_pMapSeriesManager.CanDrawPages(pFrame) Then
                        ' Only add map series frames that have enough information to draw pages
                        m_pMapSeriesFrames.Add(pFrame)
                    End If
                End If
            ElseIf TypeOf pElement Is IEnumElement Then
                pEnumElement = pElement
                pEnumElement.Reset()
                pSubElement = pEnumElement.Next
                Do While Not (pSubElement Is Nothing)
                    If TypeOf pSubElement Is IMapFrame Then
                        pFrame = CType(pSubElement, IMapFrame)
                        If m_pMapSeriesManager.IsMapSeriesFrame(pFrame) Then
                            If m_pMapSeriesManager.CanDrawPages(pFrame) Then
                                ' Only add map series frames that have enough information to draw pages
                                m_pMapSeriesFrames.Add(pFrame)
                            End If
                        End If
                    End If
                    pSubElement = pEnumElement.Next
                Loop
            ElseIf TypeOf pElement Is IGroupElement Then
                pGroupElement = pElement
                ' Group element children are indexed from 0 to ElementCount - 1.
                For x = 0 To pGroupElement.ElementCount - 1
                    pElement2 = pGroupElement.Element(x)
                    If TypeOf pElement2 Is IMapFrame Then
                        pFrame = CType(pElement2, IMapFrame)
                        If m_pMapSeriesManager.IsMapSeriesFrame(pFrame) Then
                            If m_pMapSeriesManager.CanDrawPages(pFrame) Then
                                ' Only add map series frames that have enough information to draw pages
                                m_pMapSeriesFrames.Add(pFrame)
                            End If
                        End If
                    End If
                Next
            End If
            pElement = pElementGraphicsContainer.Next
        Loop

        ' "<None>" goes first, so collection item i ends up at combo index i.
        cmbMapSeriesFrame.Items.Clear()
        cmbMapSeriesFrame.Items.Add("<None>")
        ' The Collection is 1-based, so the loop runs from 1 to Count.
        For x = 1 To m_pMapSeriesFrames.Count
            pFrame = CType(m_pMapSeriesFrames.Item(x), IMapFrame)
            pElement = CType(pFrame, IElement)
            pElementProps = CType(pElement, IElementProperties)
            cmbMapSeriesFrame.Items.Add(pElementProps.Name)
        Next
        ' A list holding only "<None>" leaves nothing to choose, so the combo is disabled.
        If cmbMapSeriesFrame.Items.Count <= 1 Then
            cmbMapSeriesFrame.Enabled = False
        Else
            cmbMapSeriesFrame.Enabled = True
        End If

        ' Checks a saved frame name against the current layout; when the name is missing, only the
        ' fields fall back to "<None>", and the working property set keeps the old name until an
        ' edit calls UpdateProperties.
        If Not m_sMapSeriesFrameName = "<None>" Then
            m_pSeriesMapFrame = FindDataFrame(pDoc, m_sMapSeriesFrameName)
            If m_pSeriesMapFrame Is Nothing Then
                MsgBox("Map Series Frame no longer exists in Layout!", MsgBoxStyle.Critical, "Map Series Not Found!")
                m_sMapSeriesFrameName = "<None>"
                m_bCanDrawMap = False
            End If
        End If

        ' Setting Text can raise SelectedIndexChanged, whose handler copies the text but stops at
        ' the initializing guard.
        cmbMapSeriesFrame.Text = m_sMapSeriesFrameName

        If m_bCenterMap Then
            chkCenterMap.CheckState = System.Windows.Forms.CheckState.Checked
        Else
            chkCenterMap.CheckState = System.Windows.Forms.CheckState.Unchecked
        End If

        If m_bRotateMap Then
            chkRotateMap.CheckState = System.Windows.Forms.CheckState.Checked
        Else
            chkRotateMap.CheckState = System.Windows.Forms.CheckState.Unchecked
        End If

        If m_bHighlightCurrent Then
            chkHighlightCurrent.CheckState = System.Windows.Forms.CheckState.Checked
        Else
            chkHighlightCurrent.CheckState = System.Windows.Forms.CheckState.Unchecked
        End If

        ' The two radio buttons are set as a pair, so exactly one is checked.
        If m_bHighlightWithLayer Then
            OptHighlightAsLayer.Checked = True
            OptHighlightAsGraphic.Checked = False
        Else
            OptHighlightAsLayer.Checked = False
            OptHighlightAsGraphic.Checked = True
        End If

        ' The Short converts to its text form here.
        txtHighlightTransparency.Text = m_iHighlightTransparency

        If m_bInvertHighlight Then
            chkInvertHighlight.CheckState = System.Windows.Forms.CheckState.Checked
        Else
            chkInvertHighlight.CheckState = System.Windows.Forms.CheckState.Unchecked
        End If

        If m_bHideMap Then
            chkHideMap.CheckState = System.Windows.Forms.CheckState.Checked
        Else
            chkHideMap.CheckState = System.Windows.Forms.CheckState.Unchecked
        End If

        ' m_pSymbol starts as the loaded symbol, and the preview is drawn to the picture box's
        ' client size.
        m_pSymbol = m_pHighlightSymbol
        picCurrentSymbol.Image = ImageFromSymbol(m_pSymbol, picCurrentSymbol.ClientRectangle.Width, picCurrentSymbol.ClientRectangle.Height)
    End Sub

    ''' <summary>
    ''' Writes every control's state back into the working set, not just the one that changed, so
    ''' the set always matches the whole form.
    ''' </summary>
    Private Sub UpdateProperties()
        If m_bInitializing Then
            Exit Sub
        End If

        m_SeriesLocatorProperties.SetProperty("MapSeriesFrameName", cmbMapSeriesFrame.Text)

        If chkCenterMap.CheckState = System.Windows.Forms.CheckState.Checked Then
            m_SeriesLocatorProperties.SetProperty("CenterMap", True)
        Else
            m_SeriesLocatorProperties.SetProperty("CenterMap", False)
        End If

        If chkRotateMap.CheckState = System.Windows.Forms.CheckState.Checked Then
            m_SeriesLocatorProperties.SetProperty("RotateMap", True)
        Else
            m_SeriesLocatorProperties.SetProperty("RotateMap", False)
        End If

        If chkHighlightCurrent.CheckState = System.Windows.Forms.CheckState.Checked Then
            m_SeriesLocatorProperties.SetProperty("HighlightCurrent", True)
        Else
            m_SeriesLocatorProperties.SetProperty("HighlightCurrent", False)
        End If

        If chkInvertHighlight.CheckState = System.Windows.Forms.CheckState.Checked Then
            m_SeriesLocatorProperties.SetProperty("InvertHighlight", True)
        Else
            m_SeriesLocatorProperties.SetProperty("InvertHighlight", False)
        End If

        m_SeriesLocatorProperties.SetProperty("HighlightWithLayer", OptHighlightAsLayer.Checked)

        Dim iTransVal As Object
        ' Non-numeric text leaves the stored value as it was; "150" is stored as 100, "-5" as 0,
        ' and "abc" changes nothing.
        If IsNumeric(txtHighlightTransparency.Text) Then
            iTransVal = txtHighlightTransparency.Text
            If iTransVal < 0 Then
                iTransVal = 0
            End If
            If iTransVal > 100 Then
                iTransVal = 100
            End If
            m_SeriesLocatorProperties.SetProperty("HighlightTransparency", iTransVal)
        End If

        m_SeriesLocatorProperties.SetProperty("HighlightSymbol", m_pSymbol)

        If chkHideMap.CheckState = System.Windows.Forms.CheckState.Checked Then
            m_SeriesLocatorProperties.SetProperty("HideMap", True)
        Else
            m_SeriesLocatorProperties.SetProperty("HideMap", False)
        End If

        ' Uses the field the combo handler keeps in sync, so choosing "<None>" stores CanDrawMap
        ' False and any frame name stores True.
        If m_sMapSeriesFrameName = "<None>" Then
            m_bCanDrawMap = False
        Else
            m_bCanDrawMap = True
        End If

        m_SeriesLocatorProperties.SetProperty("CanDrawMap", m_bCanDrawMap)

        ' Stamping version 2 makes the next SetupForActivation read the three highlight keys
        ' written above.
        m_SeriesLocatorProperties.SetProperty("Version", 2)

        ' Sets the flag directly and raises PageChanged every time, rather than only on a
        ' transition as SetPageDirty does.
        m_dirtyFlag = True
        If Not (m_pageSite Is Nothing) Then
            m_pageSite.PageChanged()
        End If
    End Sub

#End Region
    ''' <summary>
    ''' The title is fixed here, and the Title setter ignores any other value.
    ''' </summary>
    Public Sub New()
        MyBase.New()
        'Initial Form Manual
        InitializeComponent()

        'Visual Style initial
        System.Windows.Forms.Application.EnableVisualStyles()

        m_pageTitle = "Series Locator"
    End Sub

#Region "IComPropertyPage Interface Implementation"
#Region "IComPropertyPage Methods"
    ''' <summary>
    ''' Loads and displays the working properties, then clears the dirty flag, since loading by
    ''' itself is not an edit; the returned window handle is what the host embeds.
    ''' </summary>
    Public Function Activate() As Integer Implements ESRI.ArcGIS.Framework.IComPropertyPage.Activate

        SetupForActivation()

        SetPageDirty(False)

        Activate = Me.Handle.ToInt32

    End Function

    ''' <summary>
    ''' Returns True as soon as any object in the set is a map frame that HasLocatorProperties
    ''' accepts; a null or empty set returns False.
    ''' </summary>
    Public Function Applies(ByVal objects As ESRI.ArcGIS.esriSystem.ISet) As Boolean Implements ESRI.ArcGIS.Framework.IComPropertyPage.Applies

        If (objects Is Nothing) Then
            Return False
        End If

        If (objects.Count = 0) Then
            Return False
        End If

        Dim pObject As Object
        Dim bReturn As Boolean = False

        objects.Reset()

        pObject = objects.Next

        While (Not pObject Is Nothing)
            If TypeOf pObject Is ESRI.ArcGIS.Carto.IMapFrame Then
                If HasLocatorProperties(pObject) Then
                    bReturn = True
                    Exit While
                End If
            End If
            pObject = objects.Next
        End While

        Return (bReturn)

    End Function

    ''' <summary>
    ''' Does nothing unless the page is dirty. Otherwise it gives the frame its own copy of the
    ''' working set, so later edits on the page do not reach it, and then checks whether the locator
    ''' can be drawn.
    ''' </summary>
    Public Sub Apply() Implements ESRI.ArcGIS.Framework.IComPropertyPage.Apply

        Dim pNewSeriesLocatorProperties As IPropertySet
        Dim pObjectCopy As IObjectCopy
        Dim pSeriesLocatorManager As FENDEVEXSeriesLocatorManager
        Dim bOkay As Boolean

        ' Only needs to update if something was changed on the page
        If m_dirtyFlag Then

            pObjectCopy = New ObjectCopy

            pNewSeriesLocatorProperties = pObjectCopy.Copy(m_SeriesLocatorProperties)

            ' Set new LocatorProperties to the object
            SetLocatorProperties(m_MapFrame, pNewSeriesLocatorProperties)

            pSeriesLocatorManager = New FENDEVEXSeriesLocatorManager

            bOkay = pSeriesLocatorManager.CanDrawMap(m_MapFrame)

            If bOkay Then
                ' We force drawing the map here since the properties changed on the page.
                ' This may turn "Can Draw" back to "Can Not Draw" on Apply if the changes 
                '  make the Series Locator get worse instead of better
                Dim pComBarItem As ESRI.ArcGIS.Framework.ICommandItem
                Dim pApp As ESRI.ArcGIS.Framework.IApplication
                Dim pAppUID As IUID

                pApp = CreateObject("esriFramework.AppRef")

                pAppUID = New UIDClass
                ' The command is looked up by this ProgID among the document's command bars.
                pAppUID.Value = "FENDEVEXLayoutsCmds.RefreshLayout"

                ' When Find returns Nothing, the refresh is skipped without any message.
                pComBarItem = pApp.Document.CommandBars.Find(pAppUID, False, False)
                If Not pComBarItem Is Nothing Then
                    pComBarItem.Execute()
                End If
            Else
                MsgBox("Series Locator can not be drawn with current properties.", MsgBoxStyle.Information, "Properties Incomplete")
            End If

            ' Clears the dirty flag whether or not the locator could be drawn.
            SetPageDirty(False)
        End If


    End Sub

    ''' <summary>
    ''' Needs no rollback, because edits were only ever made to the copied property set; clearing
    ''' the dirty flag is enough.
    ''' </summary>
    Public Sub Cancel() Implements ESRI.ArcGIS.Framework.IComPropertyPage.Cancel

        If m_dirtyFlag Then
            SetPageDirty(False)
        End If


    End Sub

    ''' <summary>
    ''' Drops the references to the frame, the working set and the frame lists, then disposes the
    ''' control.
    ''' </summary>
    Public Sub Deactivate() Implements ESRI.ArcGIS.Framework.IComPropertyPage.Deactivate

        m_MapFrame = Nothing
        m_SeriesLocatorProperties = Nothing
        m_pHighlightSymbol = Nothing
        m_pMapSeriesManager = Nothing

        m_pMapSeriesFrames = Nothing
        m_pSeriesMapFrame = Nothing

        Dispose(True)
    End Sub

    ''' <summary>
    ''' Named Height1 because Height already exists on UserControl; the Implements clause maps it to
    ''' the interface member.
    ''' </summary>
    Public ReadOnly Property Height1() As Integer Implements ESRI.ArcGIS.Framework.IComPropertyPage.Height
        Get
            Return Me.Height
        End Get
    End Property

    ''' <summary>
    ''' Returns 0, so no help topic is tied to any control.
    ''' </summary>
    Public ReadOnly Property HelpContextID(ByVal controlID As Integer) As Integer Implements ESRI.ArcGIS.Framework.IComPropertyPage.HelpContextID
        Get
            ' Return the page HelpContextID (should implement topic-based help)
            Return 0
        End Get
    End Property

    Public ReadOnly Property HelpFile() As String Implements ESRI.ArcGIS.Framework.IComPropertyPage.HelpFile
        Get
            Return String.Empty
        End Get
    End Property

    ''' <summary>
    ''' Implemented as an empty method.
    ''' </summary>
    Public Sub Hide1() Implements ESRI.ArcGIS.Framework.IComPropertyPage.Hide

        ' Not Used
    End Sub

    Public ReadOnly Property IsPageDirty() As Boolean Implements ESRI.ArcGIS.Framework.IComPropertyPage.IsPageDirty

        Get
            ' Return dirty flag
            Return m_dirtyFlag
        End Get
    End Property
    ''' <summary>
    ''' Write-only; the site is used only to raise PageChanged.
    ''' </summary>
    Public WriteOnly Property PageSite() As ESRI.ArcGIS.Framework.IComPropertyPageSite Implements ESRI.ArcGIS.Framework.IComPropertyPage.PageSite

        Set(ByVal Value As ESRI.ArcGIS.Framework.IComPropertyPageSite)
            m_pageSite = Value
        End Set

    End Property

    ''' <summary>
    ''' Always reports 0, and the setter discards whatever it is given.
    ''' </summary>
    Public Property Priority() As Integer Implements ESRI.ArcGIS.Framework.IComPropertyPage.Priority

        Get
            Return 0
        End Get
        Set(ByVal Value As Integer)
            ' Ignored
        End Set

    End Property

    ''' <summary>
    ''' Every qualifying map frame overwrites the previous one, so the last frame in the set that
    ''' has locator properties is the one edited. A null or empty set leaves the earlier selection
    ''' in place.
    ''' </summary>
    Public Sub SetObjects(ByVal objects As ESRI.ArcGIS.esriSystem.ISet) Implements ESRI.ArcGIS.Framework.IComPropertyPage.SetObjects

        Dim pObject As Object

        If (objects Is Nothing) Then
            Exit Sub
        End If

        If (objects.Count = 0) Then
            Exit Sub
        End If

        objects.Reset()

        pObject = objects.Next

        While (Not pObject Is Nothing)
            If TypeOf pObject Is ESRI.ArcGIS.Carto.IMapFrame Then
                If HasLocatorProperties(pObject) Then
                    m_MapFrame = pObject
                    Dim pSeriesLocatorProperties As IPropertySet
                    Dim pObjectCopy As IObjectCopy

                    pSeriesLocatorProperties = GetLocatorProperties(pObject)

                    pObjectCopy = New ObjectCopy

                    ' Make a copy of the properties for this dialog so we can cancel if we want
                    m_SeriesLocatorProperties = pObjectCopy.Copy(pSeriesLocatorProperties)
                End If
            End If
            pObject = objects.Next
        End While
    End Sub

    ''' <summary>
    ''' Implemented as an empty method.
    ''' </summary>
    Public Sub Show1() Implements ESRI.ArcGIS.Framework.IComPropertyPage.Show

        ' Not Used
    End Sub
    ''' <summary>
    ''' Always returns the title set in the constructor.
    ''' </summary>
    Public Property Title() As String Implements ESRI.ArcGIS.Framework.IComPropertyPage.Title

        Get
            Return (m_pageTitle)
        End Get
        Set(ByVal Value As String)
            ' Ignore
        End Set

    End Property

    Public ReadOnly Property Width1() As Integer Implements ESRI.ArcGIS.Framework.IComPropertyPage.Width
        Get
            Return Me.Width
        End Get
    End Property

#End Region
#End Region

#Region "Control Property and Event Handlers"

    ''' <summary>
    ''' Copies the text before the guard, so the field follows the combo even while the form is
    ''' being populated.
    ''' </summary>
    Private Sub cmbMapSeriesFrame_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmbMapSeriesFrame.SelectedIndexChanged
        m_sMapSeriesFrameName = cmbMapSeriesFrame.Text
        If m_bInitializing Then Exit Sub
        UpdateProperties()
    End Sub

    Private Sub chkCenterMap_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkCenterMap.CheckedChanged
        If m_bInitializing Then Exit Sub
        UpdateProperties()
    End Sub

    Private Sub chkRotateMap_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkRotateMap.CheckedChanged
        If m_bInitializing Then Exit Sub
        UpdateProperties()
    End Sub

    Private Sub chkHighlightCurrent_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkHighlightCurrent.CheckedChanged
        If m_bInitializing Then Exit Sub
        UpdateProperties()
    End Sub

    Private Sub OptHighlightAsLayer_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OptHighlightAsLayer.CheckedChanged
    End Sub

    ''' <summary>
    ''' Checking one radio button unchecks the other, so this handler runs on every switch, and
    ''' UpdateProperties records OptHighlightAsLayer's state.
    ''' </summary>
    Private Sub OptHighlightAsGraphic_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OptHighlightAsGraphic.CheckedChanged
        If m_bInitializing Then Exit Sub
        UpdateProperties()
    End Sub

    ''' <summary>
    ''' Gives the selector the symbol currently being edited. If the user confirms, the symbol at
    ''' index 0 replaces m_pSymbol, the preview is redrawn and the properties are written;
    ''' cancelling the selector changes nothing.
    ''' </summary>
    Private Sub cmdSymbolProps_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdSymbolProps.Click
        Dim pSymbolSelector As ISymbolSelector

        If m_pHighlightSymbol Is Nothing Then
            Exit Sub
        End If

        pSymbolSelector = New SymbolSelector

        If pSymbolSelector.AddSymbol(m_pSymbol) Then
            If pSymbolSelector.SelectSymbol(Me.Handle.ToInt32) Then
                m_pSymbol = pSymbolSelector.GetSymbolAt(0)
                picCurrentSymbol.Image = ImageFromSymbol(m_pSymbol, picCurrentSymbol.ClientRectangle.Width, picCurrentSymbol.ClientRectangle.Height)
                UpdateProperties()
            End If
        End If

    End Sub

    ''' <summary>
    ''' A click on the preview pushes the current form state, separately from the MouseClick handler
    ''' below.
    ''' </summary>
    Private Sub picCurrentSymbol_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles picCurrentSymbol.Click
        If m_bInitializing Then Exit Sub
        UpdateProperties()
    End Sub

    ''' <summary>
    ''' Runs on every keystroke; partial text that is not numeric is simply not stored.
    ''' </summary>
    Private Sub txtHighlightTransparency_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtHighlightTransparency.TextChanged
        If m_bInitializing Then Exit Sub
        UpdateProperties()
    End Sub

    Private Sub chkInvertHighlight_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkInvertHighlight.CheckedChanged
        If m_bInitializing Then Exit Sub
        UpdateProperties()
    End Sub

    Private Sub chkHideMap_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkHideMap.CheckedChanged
        If m_bInitializing Then Exit Sub
        UpdateProperties()
    End Sub

    ''' <summary>
    ''' Forwards the click to the symbol button only while that button is enabled, so disabling the
    ''' button also disables editing through the preview.
    ''' </summary>
    Private Sub picCurrentSymbol_MouseClick(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles picCurrentSymbol.MouseClick
        If (cmdSymbolProps.Enabled) Then
            cmdSymbolProps_Click(cmdSymbolProps, New System.EventArgs())
        End If
    End Sub

#End Region

End Class
