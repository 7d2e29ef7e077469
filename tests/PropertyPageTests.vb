Imports System.Reflection
Imports BelriRen
Imports ESRI.ArcGIS.ADF.CATIDs
Imports ESRI.ArcGIS.Carto
Imports ESRI.ArcGIS.esriSystem
Imports ESRI.ArcGIS.Framework
Imports Microsoft.Win32

''' <summary>
''' The test acts as the page's site and as the refresh command, so the counters record PageChanged
''' and Execute calls made by the page.
''' </summary>
Public Class PropertyPageTests
    Implements IComPropertyPageSite, ICommandItem
    Private ReadOnly m_host As New Host
    Private m_pageChanges, m_refreshes As Integer

    Private Sub PageChanged() Implements IComPropertyPageSite.PageChanged
        m_pageChanges += 1
    End Sub

    Private Sub Execute() Implements ICommandItem.Execute
        m_refreshes += 1
    End Sub

    Private Shared Function SetOf(ParamArray items As Object()) As ISet
        Dim result As New [Set]
        For Each item In items
            result.Add(item)
        Next
        Return result
    End Function

    ''' <summary>The host's dialog opening the locator frame's page.</summary>
    Private Function OpenPage() As SeriesLocatorPropertyPage
        Dim page As New SeriesLocatorPropertyPage With {.PageSite = Me}
        page.SetObjects(SetOf(m_host.Locator))
        page.Activate()
        Return page
    End Function

    ''' <summary>
    ''' Reads the page's private working copy through reflection so edits can be inspected before
    ''' Apply stores them.
    ''' </summary>
    Private Shared Function WorkingCopy(ByVal page As SeriesLocatorPropertyPage) As IPropertySet
        Return GetType(SeriesLocatorPropertyPage).GetField("m_SeriesLocatorProperties", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(page)
    End Function

    <Fact>
    Public Sub EachPageAppliesOnlyToWhatItEdits()
        Using page As New SeriesLocatorPropertyPage
            Assert.False(page.Applies(Nothing))
            Assert.False(page.Applies(SetOf()))
            Assert.False(page.Applies(SetOf(m_host.Locator)))
            m_host.AddLocator()
            Assert.True(page.Applies(SetOf(m_host.Series, m_host.Locator)))
        End Using
        Using page As New HighlightLayerPropertyPage
            ' The highlight-layer page needs a SeriesLocatorHighlightLayerClass in the set, not
            ' just the locator frame.
            Assert.False(page.Applies(SetOf(m_host.Locator)))
            Assert.True(page.Applies(SetOf(m_host.Locator, New SeriesLocatorHighlightLayerClass)))
        End Using
    End Sub

    <Fact>
    Public Sub ActivateShowsTheSettingsAndTheDrawableSeriesFrames()
        ' A frame inside a group element is still listed. "Plain" is left out, and "<None>" always
        ' comes first in the combo.
        Dim group As New GroupElement
        CType(m_host.Document.PageLayout, PageLayout).AddElement(group, 0)
        m_host.AddFrame("Grouped", True, group)
        m_host.AddFrame("Plain", False)
        m_host.AddLocator("CenterMap", True, "HighlightTransparency", CShort(40))
        Using page = OpenPage()
            Assert.Equal({"<None>", "Series", "Grouped"}, page.cmbMapSeriesFrame.Items.Cast(Of String))
            Assert.Equal("Series", page.cmbMapSeriesFrame.Text)
            Assert.True(page.chkCenterMap.Checked)
            Assert.False(page.chkRotateMap.Checked)
            Assert.Equal("40", page.txtHighlightTransparency.Text)
            Assert.False(page.sstabLocatorProperties.Enabled)
            Assert.False(page.IsPageDirty)
        End Using
    End Sub

    <Fact>
    Public Sub AControlChangeWritesTheWorkingCopyNotTheFrame()
        m_host.AddLocator("HighlightTransparency", CShort(40))
        Using page = OpenPage()
            ' 150 is clamped to 100 in the working copy, and the non-numeric "abc" leaves that 100
            ' unchanged. Choosing "<None>" clears CanDrawMap. The frame's stored properties keep
            ' 40 throughout.
            page.txtHighlightTransparency.Text = "150"
            Assert.True(page.IsPageDirty)
            Assert.True(m_pageChanges > 0)
            Assert.Equal(100, CInt(WorkingCopy(page).GetProperty("HighlightTransparency")))
            page.txtHighlightTransparency.Text = "abc"
            Assert.Equal(100, CInt(WorkingCopy(page).GetProperty("HighlightTransparency")))
            page.cmbMapSeriesFrame.Text = "<None>"
            Assert.False(WorkingCopy(page).GetProperty("CanDrawMap"))
            Assert.Equal(40S, GetLocatorProperties(m_host.Locator).GetProperty("HighlightTransparency"))
        End Using
    End Sub

    <Fact>
    Public Sub CancelLeavesTheFrameAndApplyStoresACopy()
        ' Registers this test under the refresh-layout command id, so a refresh triggered by Apply
        ' is counted in m_refreshes.
        CType(m_host.Document.CommandBars, CommandBars).Commands("FENDEVEXLayoutsCmds.RefreshLayout") = Me
        m_host.AddLocator()
        Using page = OpenPage()
            page.chkCenterMap.Checked = True
            ' Cancel throws away the CenterMap edit without writing it and clears the dirty flag.
            ' The later Apply stores a separate object from the working copy and runs the refresh
            ' exactly once.
            page.Cancel()
            Assert.False(page.IsPageDirty)
            Assert.False(GetLocatorProperties(m_host.Locator).GetProperty("CenterMap"))
            page.chkRotateMap.Checked = True
            page.Apply()
            Assert.False(page.IsPageDirty)
            Dim stored = GetLocatorProperties(m_host.Locator)
            Assert.True(stored.GetProperty("RotateMap"))
            Assert.NotSame(WorkingCopy(page), stored)
            Assert.Equal(1, m_refreshes)
        End Using
    End Sub

    <Theory>
    <InlineData(GetType(SeriesLocatorPropertyPage), ElementPropertyPages.CATID)>
    <InlineData(GetType(HighlightLayerPropertyPage), LayerPropertyPages.CATID)>
    Public Sub RegistrationAddsAndRemovesTheCategory(ByVal pageType As Type, ByVal catid As String)
        ' The key is built from the page type's GUID and the category id. Registering must create
        ' it, and unregistering must remove it again.
        Dim key = "CLSID\{" & pageType.GUID.ToString() & "}\Implemented Categories\" & catid
        pageType.GetMethod("RegisterFunction").Invoke(Nothing, {pageType})
        Assert.NotNull(Registry.ClassesRoot.OpenSubKey(key))
        pageType.GetMethod("UnregisterFunction").Invoke(Nothing, {pageType})
        Assert.Null(Registry.ClassesRoot.OpenSubKey(key))
    End Sub
End Class
