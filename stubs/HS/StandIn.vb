' Stand-in for the HS host program (not the real thing): the stand-in HS object and its Z-Wave plug-in, worked out from zwave_network.json.

Namespace HSStandIn

    ''' <summary>One Z-Wave node of the network file.</summary>
    Friend Class NodeData
        Public Id As Integer
        Public DeviceRef As Integer
        Public Listening As Boolean
        Public Alive As Boolean
        Public Speed As String
        Public Manufacturer As String
        Public Firmware As String
        Public Library As String
        Public Basic As String
        Public Generic As String
        Public Specific As String
        Public CCSupported As String
        Public CCControlled As String
        Public CCSupportedSecure As String
        Public CCControlledSecure As String
        Public Neighbors As New List(Of Integer)
        Public Beaming As Boolean
        Public Level As Double
    End Class

    ''' <summary>The network file, read into plain fields.</summary>
    Friend Class NetworkData
        Public User As String
        Public Password As String
        Public Version As String
        Public Edition As String
        Public HomeId As String
        Public NetworkName As String
        Public Interfaces As New List(Of Dictionary(Of String, Object))
        Public ControllerNodeId As Integer
        Public ControllerIsPrimary As Boolean
        Public Devices As New List(Of Scheduler.Classes.DeviceClass)
        Public Nodes As New List(Of NodeData)

        Public Shared Function Load(file As String) As NetworkData
            Dim root As Dictionary(Of String, Object) = TryCast(New JavaScriptSerializer().DeserializeObject(System.IO.File.ReadAllText(file)), Dictionary(Of String, Object))
            If root Is Nothing Then Throw New InvalidDataException("the file does not hold a JSON object")
            Dim net As New NetworkData
            net.User = Str(root, "user")
            net.Password = Str(root, "password")
            net.Version = Str(root, "version")
            net.Edition = Str(root, "edition")
            net.HomeId = Str(root, "home_id")
            net.NetworkName = Str(root, "network_name")

            For Each item As Object In Arr(root, "interfaces")
                Dim d As Dictionary(Of String, Object) = Obj(item)
                Dim iface As New Dictionary(Of String, Object)
                iface("Unique") = Str(d, "Unique")
                iface("FriendlyName") = Str(d, "FriendlyName")
                iface("IsMain") = Bool(d, "IsMain")
                net.Interfaces.Add(iface)
            Next

            Dim ctrl As Dictionary(Of String, Object) = Obj(Value(root, "controller"))
            net.ControllerNodeId = Int(ctrl, "nodeid")
            net.ControllerIsPrimary = Bool(ctrl, "is_primary")

            For Each item As Object In Arr(root, "devices")
                Dim d As Dictionary(Of String, Object) = Obj(item)
                Dim rel As HomeSeerAPI.Enums.eRelationship = HomeSeerAPI.Enums.eRelationship.Not_Set
                If Not [Enum].TryParse(Str(d, "relationship"), True, rel) Then rel = HomeSeerAPI.Enums.eRelationship.Not_Set
                net.Devices.Add(New Scheduler.Classes.DeviceClass(Int(d, "ref"), Str(d, "name"), Str(d, "location"), Str(d, "location2"),
                                                                  Str(d, "interface"), rel, Obj(Value(d, "extra"))))
            Next

            For Each item As Object In Arr(root, "nodes")
                Dim d As Dictionary(Of String, Object) = Obj(item)
                Dim n As New NodeData
                n.Id = Int(d, "id")
                n.DeviceRef = Int(d, "device")
                n.Listening = Bool(d, "listening")
                n.Alive = Bool(d, "alive")
                n.Speed = Str(d, "speed")
                n.Manufacturer = Str(d, "manufacturer")
                n.Firmware = Str(d, "firmware")
                n.Library = Str(d, "library")
                n.Basic = Str(d, "basic")
                n.Generic = Str(d, "generic")
                n.Specific = Str(d, "specific")
                n.CCSupported = Str(d, "cc_supported")
                n.CCControlled = Str(d, "cc_controlled")
                n.CCSupportedSecure = Str(d, "cc_supported_secure")
                n.CCControlledSecure = Str(d, "cc_controlled_secure")
                For Each nb As Object In Arr(d, "neighbors")
                    n.Neighbors.Add(CInt(nb))
                Next
                n.Beaming = Bool(d, "beaming")
                n.Level = If(Value(d, "level") Is Nothing, 0, CDbl(Value(d, "level")))
                net.Nodes.Add(n)
            Next
            Return net
        End Function

        Private Shared Function Value(d As Dictionary(Of String, Object), key As String) As Object
            Dim v As Object = Nothing
            If d IsNot Nothing AndAlso d.TryGetValue(key, v) Then Return v
            Return Nothing
        End Function

        Private Shared Function Str(d As Dictionary(Of String, Object), key As String) As String
            Dim v As Object = Value(d, key)
            Return If(v Is Nothing, "", CStr(v))
        End Function

        Private Shared Function Int(d As Dictionary(Of String, Object), key As String) As Integer
            Dim v As Object = Value(d, key)
            Return If(v Is Nothing, 0, CInt(v))
        End Function

        Private Shared Function Bool(d As Dictionary(Of String, Object), key As String) As Boolean
            Dim v As Object = Value(d, key)
            Return v IsNot Nothing AndAlso CBool(v)
        End Function

        Private Shared Function Obj(v As Object) As Dictionary(Of String, Object)
            Return If(TryCast(v, Dictionary(Of String, Object)), New Dictionary(Of String, Object))
        End Function

        Private Shared Function Arr(d As Dictionary(Of String, Object), key As String) As Object()
            Return If(TryCast(Value(d, key), Object()), New Object() {})
        End Function
    End Class

    ''' <summary>The stand-in HS object handed out by HSConnection.Connect.</summary>
    Friend Class StandInHost
        Implements HomeSeerAPI.IHSApplication

        Private Const ZWAVE As String = "Z-Wave"
        Private ReadOnly Net As NetworkData

        Friend Sub New(net As NetworkData)
            Me.Net = net
        End Sub

        Friend Shared Sub Log(mType As String, mEntry As String)
            Console.WriteLine("HS log [" & mType & "] " & mEntry)
        End Sub

        ''' <summary>
        ''' True for "localhost", "::1", any 127.x.x.x, this machine's name or its host name.
        ''' No lookups of other addresses are made.
        ''' </summary>
        Friend Shared Function IsThisMachine(host As String) As Boolean
            Dim h As String = If(host, "").Trim()
            If h = "" Then Return False
            If String.Equals(h, "localhost", StringComparison.OrdinalIgnoreCase) Then Return True
            If h = "::1" Then Return True
            Dim parts() As String = h.Split("."c)
            If parts.Length = 4 AndAlso parts(0) = "127" AndAlso parts.All(Function(p) Byte.TryParse(p, Nothing)) Then Return True
            If String.Equals(h, Environment.MachineName, StringComparison.OrdinalIgnoreCase) Then Return True
            Try
                If String.Equals(h, System.Net.Dns.GetHostName(), StringComparison.OrdinalIgnoreCase) Then Return True
            Catch
            End Try
            Return False
        End Function

        ''' <summary>
        ''' Entries are written with Console.WriteLine to whatever Console.Out currently is, as "HS
        ''' log [type] entry", so a test can capture them by redirecting the console; the real host
        ''' keeps them in its own log instead.
        ''' </summary>
        Public Sub WriteLog(mType As String, mEntry As String) Implements HomeSeerAPI.IHSApplication.WriteLog
            Log(mType, mEntry)
        End Sub

        Public Function GetDeviceEnumerator() As Object Implements HomeSeerAPI.IHSApplication.GetDeviceEnumerator
            Return New Scheduler.Classes.clsDeviceEnumeration(Net.Devices)
        End Function

        Public Function GetDeviceByRef(dvRef As Integer) As Object Implements HomeSeerAPI.IHSApplication.GetDeviceByRef
            Return Net.Devices.FirstOrDefault(Function(d) d.Ref(Nothing) = dvRef)
        End Function

        ''' <summary>
        ''' The edition comes from the file's "edition" text, matched against the enum names with
        ''' case ignored; a value that Enum.TryParse rejects falls back to HS3STANDARD, whereas the
        ''' real host reports the edition it actually runs as.
        ''' </summary>
        Public Function GetHSEdition() As HomeSeerAPI.editions Implements HomeSeerAPI.IHSApplication.GetHSEdition
            Dim ed As HomeSeerAPI.editions
            If [Enum].TryParse(Net.Edition, True, ed) Then Return ed
            Return HomeSeerAPI.editions.HS3STANDARD
        End Function

        ''' <summary>
        ''' The plugInstance argument is never read and any plugName other than "Z-Wave" gives
        ''' Nothing, whereas the real host hands the call on to whichever plug-in instance is named;
        ''' inside the Z-Wave branch, a procName or ZwaveFunction keyword not listed here also gives
        ''' Nothing.
        ''' </summary>
        Public Function PluginFunction(plugName As String, plugInstance As String, procName As String, parms() As Object) As Object Implements HomeSeerAPI.IHSApplication.PluginFunction
            If plugName <> ZWAVE Then Return Nothing
            Select Case procName
                Case "Version"
                    Return Net.Version
                Case "GetControllerInfo"
                    Return ToJson(New Dictionary(Of String, Object) From {
                        {"controller_nodeid", Net.ControllerNodeId},
                        {"is_primary", Net.ControllerIsPrimary},
                        {"num_nodes", Net.Nodes.Count}})
                Case "ZwaveFunction"
                    Select Case CStr(Parm(parms, 0))
                        Case "interfaces"
                            Return ToJson(New Dictionary(Of String, Object) From {
                                {"Name", ZWAVE}, {"Version", Net.Version}, {"List", Net.Interfaces}})
                        Case "nodeinfo"
                            Return NodeInfoJson()
                    End Select
                    Return Nothing
                Case "GetRoutingInfo"
                    Return RoutingInfo(CInt(Parm(parms, 0)), CBool(Parm(parms, 1)))
                Case "SendNullCommand"
                    Return NullCommand(CInt(Parm(parms, 0)), CByte(Parm(parms, 1)))
                Case "RequestNodeLevel"
                    Return NodeLevel(CInt(Parm(parms, 0)))
                Case "RequestNodeNeighborUpdate"
                    Dim nodeid As Integer = CInt(Parm(parms, 0))
                    Dim n As NodeData = FindNode(nodeid)
                    If n IsNot Nothing AndAlso n.Alive Then
                        Log(ZWAVE, "Neighbor update requested for node " & nodeid)
                        Return 1
                    End If
                    Log(ZWAVE, "Neighbor update requested for node " & nodeid & " failed: node " & If(n Is Nothing, "not found", "is not responding"))
                    Return 0
                Case "SendZwaveRaw"
                    Return SendRaw(CInt(Parm(parms, 0)), TryCast(Parm(parms, 1), Byte()), CInt(Parm(parms, 2)))
                Case "SetPolling"
                    Log(ZWAVE, If(CBool(Parm(parms, 0)), "Z-Wave polling resumed", "Z-Wave polling suspended"))
                    Return Nothing
            End Select
            Return Nothing
        End Function

        Private Shared Function Parm(parms() As Object, index As Integer) As Object
            If parms Is Nothing OrElse index >= parms.Length Then Return Nothing
            Return parms(index)
        End Function

        Private Shared Function ToJson(value As Object) As String
            Return New JavaScriptSerializer().Serialize(value)
        End Function

        Private Function FindNode(nodeid As Integer) As NodeData
            Return Net.Nodes.FirstOrDefault(Function(n) n.Id = nodeid)
        End Function

        Private Function NodeInfoJson() As String
            ' Each node's LastWorkingRoute is worked out here from the file's neighbour lists by
            ' the search in WorkingRoutes, so it is a shortest hop path through listening, alive
            ' repeaters rather than the route a real controller last used; a node with no entry
            ' (the controller, a dead node or one not reached) gets an empty string.
            Dim routes As Dictionary(Of Integer, String) = WorkingRoutes()
            Dim list As New List(Of Dictionary(Of String, Object))
            For Each n As NodeData In Net.Nodes
                Dim dv As Scheduler.Classes.DeviceClass = If(n.DeviceRef = 0, Nothing, TryCast(GetDeviceByRef(n.DeviceRef), Scheduler.Classes.DeviceClass))
                Dim name As String = If(n.Id = Net.ControllerNodeId, "Controller", If(dv Is Nothing, "", dv.Name(Nothing)))
                Dim extra As HomeSeerAPI.PlugExtraData.clsPlugExtraData = If(dv Is Nothing, Nothing, dv.PlugExtraData_Get(Nothing))
                Dim route As String = ""
                routes.TryGetValue(n.Id, route)
                list.Add(New Dictionary(Of String, Object) From {
                    {"NodeID", n.Id},
                    {"Name", name},
                    {"Manufacturer", n.Manufacturer},
                    {"ProductType", ExtraText(extra, "manufacturer_prod_type")},
                    {"ProductID", ExtraText(extra, "manufacturer_prod_id")},
                    {"Listener", n.Listening},
                    {"Library", n.Library},
                    {"Firmware", n.Firmware},
                    {"Hardware", ""},
                    {"NeighborCount", n.Neighbors.Count},
                    {"Speed", n.Speed},
                    {"Neighbors", String.Join(",", n.Neighbors)},
                    {"LastWorkingRoute", If(route, "")},
                    {"BasicType", n.Basic},
                    {"GenericType", n.Generic},
                    {"SpecificType", n.Specific},
                    {"CCSupported", n.CCSupported},
                    {"CCControlled", n.CCControlled},
                    {"CCSupportedSecure", n.CCSupportedSecure},
                    {"CCControlledSecure", n.CCControlledSecure},
                    {"DeviceRef", n.DeviceRef},
                    {"Beaming", n.Beaming}})
            Next
            Return ToJson(New Dictionary(Of String, Object) From {
                {"HomeID", Net.HomeId}, {"NetworkFriendlyName", Net.NetworkName}, {"Nodes", list}})
        End Function

        Private Shared Function ExtraText(extra As HomeSeerAPI.PlugExtraData.clsPlugExtraData, name As String) As String
            If extra Is Nothing Then Return ""
            Dim v As Object = extra.GetNamed(name)
            Return If(v Is Nothing, "", CStr(v))
        End Function

        ''' <summary>
        ''' Breadth-first search from the controller over the neighbour lists (ascending ids),
        ''' passing only through repeaters that are listening and alive. Gives each reached,
        ''' alive node "Direct speed" or "r1->r2 (speed)"; the controller, dead and unreached
        ''' nodes get no entry.
        ''' </summary>
        Private Function WorkingRoutes() As Dictionary(Of Integer, String)
            Dim routes As New Dictionary(Of Integer, String)
            Dim ctrl As NodeData = FindNode(Net.ControllerNodeId)
            If ctrl Is Nothing Then Return routes
            Dim parent As New Dictionary(Of Integer, Integer)
            parent(ctrl.Id) = 0
            Dim queue As New Queue(Of NodeData)
            queue.Enqueue(ctrl)
            Do While queue.Count > 0
                Dim u As NodeData = queue.Dequeue()
                For Each id As Integer In u.Neighbors.OrderBy(Function(x) x)
                    If parent.ContainsKey(id) Then Continue For
                    Dim v As NodeData = FindNode(id)
                    If v Is Nothing Then Continue For
                    parent(id) = u.Id
                    If v.Alive Then
                        Dim path As New List(Of Integer)
                        Dim p As Integer = u.Id
                        Do While p <> ctrl.Id
                            path.Insert(0, p)
                            p = parent(p)
                        Loop
                        routes(id) = If(path.Count = 0, "Direct " & v.Speed, String.Join("->", path) & " (" & v.Speed & ")")
                        If v.Listening Then queue.Enqueue(v)
                    End If
                Next
            Loop
            Return routes
        End Function

        ''' <summary>29 bytes, node n as bit ((n-1) Mod 8) of byte ((n-1) \ 8).</summary>
        Private Function RoutingInfo(nodeid As Integer, removeNonRepeating As Boolean) As Byte()
            Dim bits(28) As Byte
            Dim n As NodeData = FindNode(nodeid)
            If n Is Nothing Then Return bits
            For Each id As Integer In n.Neighbors
                If id < 1 OrElse id > 232 Then Continue For
                If removeNonRepeating Then
                    Dim nb As NodeData = FindNode(id)
                    If nb Is Nothing OrElse Not nb.Listening Then Continue For
                End If
                bits((id - 1) \ 8) = bits((id - 1) \ 8) Or CByte(1 << ((id - 1) Mod 8))
            Next
            Return bits
        End Function

        Private Function NullCommand(nodeid As Integer, options As Byte) As Boolean
            Dim n As NodeData = FindNode(nodeid)
            If n Is Nothing OrElse Not n.Alive Then Return False
            If (options And &H10) <> 0 Then
                Dim ctrl As NodeData = FindNode(Net.ControllerNodeId)
                Return ctrl IsNot Nothing AndAlso ctrl.Neighbors.Contains(nodeid)
            End If
            Return True
        End Function

        Private Function NodeLevel(nodeid As Integer) As HomeSeerAPI.IPlugInAPI.PollResultInfo
            Dim result As New HomeSeerAPI.IPlugInAPI.PollResultInfo
            Dim n As NodeData = FindNode(nodeid)
            If n Is Nothing Then
                result.Result = HomeSeerAPI.IPlugInAPI.enumPollResult.Device_Not_Found
            ElseIf n.Alive AndAlso n.Listening Then
                result.Result = HomeSeerAPI.IPlugInAPI.enumPollResult.OK
                result.Value = n.Level
            Else
                result.Result = HomeSeerAPI.IPlugInAPI.enumPollResult.Timeout
            End If
            Return result
        End Function

        Private Function SendRaw(nodeid As Integer, data() As Byte, length As Integer) As String
            Dim bytes As IEnumerable(Of Byte) = If(data, New Byte() {}).Take(Math.Max(0, length))
            Log(ZWAVE, "SendZwaveRaw node " & nodeid & ": " & String.Join(" ", bytes.Select(Function(b) b.ToString("X2"))))
            Dim n As NodeData = FindNode(nodeid)
            If n Is Nothing Then Return "Node " & nodeid & " not found"
            If Not n.Alive Then Return "Node " & nodeid & " did not respond"
            Return ""
        End Function
    End Class

End Namespace
