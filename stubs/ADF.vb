' Stand-in for the host's ArcObjects ADF (.NET support) library: the dynamic layer base class and
' the component category registration, which writes the category under the class's registry key.
Imports ESRI.ArcGIS.Carto
Imports ESRI.ArcGIS.Display
Imports ESRI.ArcGIS.esriSystem
Imports ESRI.ArcGIS.Geometry
Imports Microsoft.Win32

Namespace ESRI.ArcGIS.ADF.BaseClasses

    ''' <summary>
    ''' Only ILayer is implemented here; the ADF's BaseDynamicLayer also implements IDynamicLayer,
    ''' IGeoDataset and IPersistVariant, so type checks for those fail on layers built on this stub.
    ''' </summary>
    Public MustInherit Class BaseDynamicLayer
        Implements ILayer
        Protected m_sName As String
        Protected m_IsCached As Boolean

        Public Property Name As String Implements ILayer.Name
            Get
                Return m_sName
            End Get
            Set(ByVal value As String)
                m_sName = value
            End Set
        End Property

        Public MustOverride Sub Draw(ByVal drawPhase As esriDrawPhase, ByVal Display As IDisplay, ByVal trackCancel As ITrackCancel) Implements ILayer.Draw
        Public MustOverride Sub DrawDynamicLayer(ByVal DynamicDrawPhase As esriDynamicDrawPhase, ByVal Display As IDisplay, ByVal DynamicDisplay As IDynamicDisplay)
        Public MustOverride Sub Save(ByVal Stream As IVariantStream)
        Public MustOverride Sub Load(ByVal Stream As IVariantStream)
        Public MustOverride ReadOnly Property ID As UID
        Public MustOverride ReadOnly Property AreaOfInterest As IEnvelope
        Public MustOverride ReadOnly Property Extent As IEnvelope
    End Class

End Namespace

Namespace ESRI.ArcGIS.ADF.CATIDs

    ''' <summary>Adds and removes a component category key under a class's registry key.</summary>
    Public MustInherit Class ComponentCategory
        Protected Shared Sub Add(ByVal regKey As String, ByVal catid As String)
            Registry.SetValue(regKey & "\Implemented Categories\" & catid, "", "")
        End Sub

        Protected Shared Sub Remove(ByVal regKey As String, ByVal catid As String)
            Dim root = Registry.ClassesRoot.OpenSubKey(regKey.Substring(regKey.IndexOf("\"c) + 1) & "\Implemented Categories", True)
            If root IsNot Nothing Then root.DeleteSubKey(catid, False)
        End Sub
    End Class

    Public Class LayerPropertyPages
        Inherits ComponentCategory
        Public Const CATID As String = "{1476C782-6F57-11D2-A2C6-080009B6F22B}"

        Public Shared Sub Register(ByVal regKey As String)
            Add(regKey, CATID)
        End Sub

        Public Shared Sub Unregister(ByVal regKey As String)
            Remove(regKey, CATID)
        End Sub
    End Class

    Public Class ElementPropertyPages
        Inherits ComponentCategory
        Public Const CATID As String = "{B3D5D8B5-9B8E-11D2-AADF-000000000000}"

        Public Shared Sub Register(ByVal regKey As String)
            Add(regKey, CATID)
        End Sub

        Public Shared Sub Unregister(ByVal regKey As String)
            Remove(regKey, CATID)
        End Sub
    End Class

End Namespace
