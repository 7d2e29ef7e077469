' Stand-in for the maker's map series extension (FENDEVEXMapSeries) and exception dialog
' (FENDEVEXExceptionHandler). A series frame's CustomProperty holds "MapLogicProperties" ->
' "MapSeriesProperties" -> "IndexLayerName"; page n (from 1) is the index layer's n-th feature.
' The dialog writes its message and the exception's to standard error.
Imports ESRI.ArcGIS.Carto
Imports ESRI.ArcGIS.esriSystem
Imports ESRI.ArcGIS.Geodatabase

Namespace FENDEVEXMapSeries

    Public Interface IMapSeriesManager
        Function IsMapSeriesFrame(ByVal MapFrame As IMapFrame) As Boolean
        Function CanDrawPages(ByVal MapFrame As IMapFrame) As Boolean
    End Interface

    Public Class FENDEVEXMapSeriesManager
        Implements IMapSeriesManager
        Private m_pages As FeatureLayer

        Public Sub Reset()
            m_pages = Nothing
        End Sub

        Public Function IsMapSeriesFrame(ByVal MapFrame As IMapFrame) As Boolean Implements IMapSeriesManager.IsMapSeriesFrame
            Return SeriesProperties(MapFrame) IsNot Nothing
        End Function

        Public Function CanDrawPages(ByVal MapFrame As IMapFrame) As Boolean Implements IMapSeriesManager.CanDrawPages
            Dim pages = IndexLayer(MapFrame)
            Return pages IsNot Nothing AndAlso pages.Features.Count > 0
        End Function

        Public Sub SetMapFrame(ByVal MapFrame As IMapFrame)
            m_pages = IndexLayer(MapFrame)
        End Sub

        Public ReadOnly Property PageCount As Integer
            Get
                Return m_pages.Features.Count
            End Get
        End Property

        Public Function GetPageFeature(ByVal PageNumber As Integer) As IFeature
            If PageNumber < 1 OrElse PageNumber > PageCount Then Throw New ArgumentOutOfRangeException(NameOf(PageNumber), PageNumber, "No such page in the series.")
            Return m_pages.Features(PageNumber - 1)
        End Function

        Private Shared Function SeriesProperties(ByVal MapFrame As IMapFrame) As IPropertySet
            Try
                Return CType(CType(CType(MapFrame, IElementProperties).CustomProperty, IPropertySet).GetProperty("MapLogicProperties"), IPropertySet).GetProperty("MapSeriesProperties")
            Catch
                Return Nothing
            End Try
        End Function

        Private Shared Function IndexLayer(ByVal MapFrame As IMapFrame) As FeatureLayer
            Dim series = SeriesProperties(MapFrame)
            If series Is Nothing Then Return Nothing
            Dim map = MapFrame.Map
            For i = 0 To map.LayerCount - 1
                If TypeOf map.Layer(i) Is FeatureLayer AndAlso String.Equals(map.Layer(i).Name, CStr(series.GetProperty("IndexLayerName")), StringComparison.OrdinalIgnoreCase) Then Return map.Layer(i)
            Next
            Return Nothing
        End Function
    End Class

End Namespace

Namespace FENDEVEXExceptionHandler

    Public Class HandledExceptionManager
        Public Shared Sub ShowDialog(ByVal strWhatHappened As String, ByVal strHowUserAffected As String, ByVal strWhatUserCanDo As String, ByVal objException As Exception)
            Console.Error.WriteLine(String.Join(" ", {strWhatHappened.Trim(), strHowUserAffected, strWhatUserCanDo}.Where(Function(text) text <> "")))
            Console.Error.WriteLine(objException.Message)
        End Sub
    End Class

End Namespace
