' Stand-in for the HS host program (not the real thing): the device classes the program uses, filled from zwave_network.json.

Namespace Scheduler.Classes

    ''' <summary>
    ''' One HS device. Every member is a Function taking the host (callers pass Nothing or the
    ''' host); the get_ forms are there too because VB cannot call get_X on a property declared
    ''' in another VB assembly.
    ''' </summary>
    Public Class DeviceClass
        Private ReadOnly _ref As Integer
        Private ReadOnly _name As String
        Private ReadOnly _location As String
        Private ReadOnly _location2 As String
        Private ReadOnly _interface As String
        Private ReadOnly _relationship As HomeSeerAPI.Enums.eRelationship
        Private ReadOnly _extra As HomeSeerAPI.PlugExtraData.clsPlugExtraData

        Friend Sub New(ref As Integer, name As String, location As String, location2 As String, iface As String,
                       relationship As HomeSeerAPI.Enums.eRelationship, extra As Dictionary(Of String, Object))
            _ref = ref
            _name = name
            _location = location
            _location2 = location2
            _interface = iface
            _relationship = relationship
            _extra = New HomeSeerAPI.PlugExtraData.clsPlugExtraData(extra)
        End Sub

        Public Function Ref(hs As Object) As Integer
            Return _ref
        End Function

        Public Function Name(hs As Object) As String
            Return _name
        End Function

        Public Function get_Name(hs As Object) As String
            Return _name
        End Function

        Public Function Location(hs As Object) As String
            Return _location
        End Function

        Public Function get_Location(hs As Object) As String
            Return _location
        End Function

        Public Function Location2(hs As Object) As String
            Return _location2
        End Function

        Public Function get_Location2(hs As Object) As String
            Return _location2
        End Function

        Public Function Relationship(hs As Object) As HomeSeerAPI.Enums.eRelationship
            Return _relationship
        End Function

        Public Function [Interface](hs As Object) As String
            Return _interface
        End Function

        Public Function PlugExtraData_Get(hs As Object) As HomeSeerAPI.PlugExtraData.clsPlugExtraData
            Return _extra
        End Function
    End Class

    ''' <summary>Hands out the devices one at a time, in file order.</summary>
    Public Class clsDeviceEnumeration
        Private ReadOnly _devices As List(Of DeviceClass)
        Private _next As Integer

        Friend Sub New(devices As IEnumerable(Of DeviceClass))
            _devices = New List(Of DeviceClass)(devices)
        End Sub

        ''' <summary>The next device, or Nothing past the end.</summary>
        Public Function GetNext() As DeviceClass
            If _next >= _devices.Count Then Return Nothing
            _next += 1
            Return _devices(_next - 1)
        End Function

        ''' <summary>True once the last device has been handed out, or when there are none.</summary>
        Public ReadOnly Property Finished As Boolean
            Get
                Return _next >= _devices.Count
            End Get
        End Property
    End Class

End Namespace
