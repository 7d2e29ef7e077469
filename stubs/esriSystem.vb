' Stand-in for the host's ArcObjects esriSystem library (property sets, sets, object copy, UIDs,
' variant streams and the shared enums), which can't be had here.
Namespace ESRI.ArcGIS.esriSystem

    Public Enum esriDrawPhase
        esriDPGeography = 1
        esriDPAnnotation = 2
        esriDPSelection = 4
    End Enum

    Public Enum esriUnits
        esriUnknownUnits = 0
        esriMeters = 9
    End Enum

    Public Interface IPropertySet
        Function GetProperty(ByVal Name As String) As Object
        Sub SetProperty(ByVal Name As String, ByVal Value As Object)
        Sub RemoveProperty(ByVal Name As String)
    End Interface

    ''' <summary>Named values; reading a name that was never set raises.</summary>
    Public Class PropertySet
        Implements IPropertySet
        Friend ReadOnly Values As New Dictionary(Of String, Object)(StringComparer.OrdinalIgnoreCase)

        Public Function GetProperty(ByVal Name As String) As Object Implements IPropertySet.GetProperty
            If Not Values.ContainsKey(Name) Then Throw New KeyNotFoundException("Property " & Name & " not found.")
            Return Values(Name)
        End Function

        Public Sub SetProperty(ByVal Name As String, ByVal Value As Object) Implements IPropertySet.SetProperty
            Values(Name) = Value
        End Sub

        Public Sub RemoveProperty(ByVal Name As String) Implements IPropertySet.RemoveProperty
            Values.Remove(Name)
        End Sub
    End Class

    Public Interface ISet
        ReadOnly Property Count As Integer
        Sub Reset()
        Function [Next]() As Object
        Sub Add(ByVal unk As Object)
    End Interface

    Public Class [Set]
        Implements ISet
        Private ReadOnly m_items As New List(Of Object)
        Private m_index As Integer

        Public ReadOnly Property Count As Integer Implements ISet.Count
            Get
                Return m_items.Count
            End Get
        End Property

        Public Sub Reset() Implements ISet.Reset
            m_index = 0
        End Sub

        Public Function [Next]() As Object Implements ISet.Next
            If m_index >= m_items.Count Then Return Nothing
            m_index += 1
            Return m_items(m_index - 1)
        End Function

        Public Sub Add(ByVal unk As Object) Implements ISet.Add
            m_items.Add(unk)
        End Sub
    End Class

    Public Interface IObjectCopy
        Function Copy(ByVal pInObject As Object) As Object
    End Interface

    ''' <summary>Copies property sets deeply; other values are shared.</summary>
    Public Class ObjectCopy
        Implements IObjectCopy

        ''' <summary>
        ''' ArcObjects' ObjectCopy copies any persistable object through its persistence stream;
        ''' here anything that is not a PropertySet comes back as the same reference.
        ''' </summary>
        Public Function Copy(ByVal pInObject As Object) As Object Implements IObjectCopy.Copy
            Dim source = TryCast(pInObject, PropertySet)
            If source Is Nothing Then Return pInObject
            Dim result As New PropertySet
            For Each entry In source.Values
                result.Values(entry.Key) = Copy(entry.Value)
            Next
            Return result
        End Function
    End Class

    Public Interface IUID
        Property Value As Object
    End Interface

    Public Class UID
        Implements IUID
        Public Property Value As Object Implements IUID.Value
    End Class

    Public Class UIDClass
        Inherits UID
    End Class

    Public Interface IVariantStream
        Sub Write(ByVal Value As Object)
        Function Read() As Object
    End Interface

    ''' <summary>Values are read back in the order they were written.</summary>
    Public Class VariantStream
        Implements IVariantStream
        Private ReadOnly m_values As New Queue(Of Object)

        Public Sub Write(ByVal Value As Object) Implements IVariantStream.Write
            m_values.Enqueue(Value)
        End Sub

        Public Function Read() As Object Implements IVariantStream.Read
            Return m_values.Dequeue()
        End Function
    End Class

    Public Interface ITrackCancel
    End Interface

End Namespace
