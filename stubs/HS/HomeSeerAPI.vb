' Stand-in for the HS host program (not the real thing): the HomeSeerAPI names the program uses, answered from zwave_network.json.

Namespace HomeSeerAPI

    ''' <summary>The HS host as the program sees it.</summary>
    Public Interface IHSApplication
        ''' <summary>Writes an HS log line; the stand-in prints it to standard output.</summary>
        Sub WriteLog(mType As String, mEntry As String)
        ''' <summary>A Scheduler.Classes.clsDeviceEnumeration over all devices, in file order.</summary>
        Function GetDeviceEnumerator() As Object
        ''' <summary>The Scheduler.Classes.DeviceClass with that ref, or Nothing.</summary>
        Function GetDeviceByRef(dvRef As Integer) As Object
        ''' <summary>Calls a plug-in function; only the "Z-Wave" plug-in is there.</summary>
        Function PluginFunction(plugName As String, plugInstance As String, procName As String, parms() As Object) As Object
        Function GetHSEdition() As editions
    End Interface

    Public Enum editions
        HS3STANDARD
        HS3PRO
        HS3BASIC
        HS3ZEE
        HS4STANDARD
        HS4PRO
    End Enum

    Public Interface IPlugInAPI
        Enum enumPollResult
            Unknown = 0
            OK = 1
            Device_Not_Found = 2
            Timeout = 3
        End Enum

        ''' <summary>A Structure, so a Nothing result reads as Unknown (a failure).</summary>
        Structure PollResultInfo
            Public Result As enumPollResult
            Public Value As Double
        End Structure
    End Interface

    Public Class PlugExtraData
        Public Class clsPlugExtraData
            Private ReadOnly Named As Dictionary(Of String, Object)

            Friend Sub New(values As Dictionary(Of String, Object))
                Named = If(values, New Dictionary(Of String, Object))
            End Sub

            ''' <summary>The named value from the device's "extra" object, or Nothing when absent.</summary>
            Public Function GetNamed(name As String) As Object
                If name Is Nothing Then Return Nothing
                Dim value As Object = Nothing
                If Named.TryGetValue(name, value) Then Return value
                Return Nothing
            End Function
        End Class
    End Class

    Public Class Enums
        Public Enum eRelationship
            Not_Set = 0
            Indeterminate = 1
            Parent_Root = 2
            Standalone = 3
            Child = 4
        End Enum
    End Class

    ''' <summary>The stand-in's own way to link to HS (the real host is reached another way).</summary>
    Public Class HSConnection
        Private Shared _networkFile As String = Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "zwave_network.json")

        ''' <summary>Path of the network file; read again on each Connect.</summary>
        Public Shared Property NetworkFile As String
            Get
                Return _networkFile
            End Get
            Set(value As String)
                _networkFile = value
            End Set
        End Property

        ''' <summary>
        ''' A new stand-in HS object, or Nothing when the host is not this machine, the network
        ''' file cannot be read, or user/password do not match the file. Each refusal is logged.
        ''' </summary>
        Public Shared Function Connect(host As String, user As String, password As String) As IHSApplication
            If Not HSStandIn.StandInHost.IsThisMachine(host) Then
                HSStandIn.StandInHost.Log("Error", "Connect refused: host '" & host & "' is not this machine")
                Return Nothing
            End If
            Dim net As HSStandIn.NetworkData
            Try
                net = HSStandIn.NetworkData.Load(NetworkFile)
            Catch ex As Exception
                HSStandIn.StandInHost.Log("Error", "Connect refused: cannot read network file '" & NetworkFile & "': " & ex.Message)
                Return Nothing
            End Try
            If user <> net.User OrElse password <> net.Password Then
                HSStandIn.StandInHost.Log("Error", "Connect refused: user name or password does not match for user '" & user & "'")
                Return Nothing
            End If
            Return New HSStandIn.StandInHost(net)
        End Function
    End Class

End Namespace
