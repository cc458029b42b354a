' Wraps calls made through the HomeSeer host's PluginFunction to the "Z-Wave" plug-in and turns
' the JSON replies into the plain classes declared here. The interface list and the node list are
' stored in module-level variables that other code reads. Get_ZWave_Device walks NodeInfo.Nodes,
' so GetNodeInfo has to have filled NodeInfo first. WriteLog sends log lines to the main form's
' text box. BuildReport turns tab-separated test result lines into an HTML table with one row per
' line that parses.
Imports System.Web.Script.Serialization
Imports HomeSeerAPI

Module Functions
    Public Class ZwaveInterface
        Public Property Unique As String
        Public Property FriendlyName As String
        Public Property IsMain As Boolean
    End Class
    Public Class clsZwaveInterfaces
        Public Property Name As String
        Public Property Version As String
        Public Property List As ZwaveInterface()
    End Class
    Public Class Node
        Property NodeID As Integer
        Property Name As String
        Property Manufacturer As String
        Property ProductType As String
        Property ProductID As String
        Property Listener As Boolean
        Property Library As String
        Property Firmware As String
        Property Hardware As String
        Property NeighborCount As Integer
        Property Speed As String
        Property Neighbors As String
        Property LastWorkingRoute As String
        Property BasicType As String
        Property GenericType As String
        Property SpecificType As String
        Property CCSupported As String
        Property CCControlled As String
        Property CCSupportedSecure As String
        Property CCControlledSecure As String
        Property DeviceRef As Integer
        Property Beaming As Boolean
    End Class
    Public Class clsNodeInfo
        Public Property HomeID As String
        Public Property NetworkFriendlyName As String
        Public Property Nodes As Node()
    End Class
    Public Class DevData
        Public Property Mfg As String
        Public Property Name As String
        Public Property Loc2 As String
        Public Property Loc As String
        Public Property NodeID As Integer
        Public Property TestTime As String
        Public Property GoodP As Integer
        Public Property BadP As Integer
        Public Property Neighbors As Integer
        Public Property NeighborList As String
        Public Property LastError As String
        ''' <summary>
        ''' Fields are read by position: Mfg, Loc2, Loc, Name, NodeID, TestTime, GoodP, BadP,
        ''' Neighbors, NeighborList. The numeric fields are converted implicitly from text. A line
        ''' with fewer than ten fields, or with text such as "x" in a numeric field, throws inside
        ''' the Try. The message and the raw line then go into LastError, and the fields already
        ''' assigned keep their values.
        ''' </summary>
        Sub New(Data As String)
            Dim s() As String = Split(Data, vbTab)
            Try
                Mfg = s(0)
                Loc2 = s(1)
                Loc = s(2)
                Name = s(3)
                NodeID = s(4)
                TestTime = s(5)
                GoodP = s(6)
                BadP = s(7)
                Neighbors = s(8)
                NeighborList = s(9)
            Catch ex As Exception
                LastError = "ZSeer Error: " & ex.Message & "Data: " & Data
            End Try
        End Sub
    End Class

    ''' <summary>
    ''' Returns True only for the HS3PRO and HS4PRO editions. It returns False for any other edition
    ''' and when no host is connected.
    ''' </summary>
    Function Using_HSPro() As Boolean
        If host Is Nothing Then Return False
        Select Case host.GetHSEdition
            Case editions.HS3PRO, editions.HS4PRO
                Return True
            Case Else
                Return False
        End Select

    End Function
    'Send status report data to the report window and the log file
    Sub UpdateStatus(txt As String, Optional TargetForm As Form = Nothing)
        Try
            WriteLog(txt)
        Catch ex As Exception

        End Try
    End Sub
    ''' <summary>
    ''' Appends the text plus CRLF, then puts the caret at the end and scrolls so the newest line
    ''' stays visible. Any exception is swallowed, so logging never interrupts the caller.
    ''' </summary>
    Sub WriteLog(ByVal txt As String)
        Try
            FrmMain.TxtLog.Text = FrmMain.TxtLog.Text & txt & vbCrLf
            FrmMain.TxtLog.SelectionLength = 0
            If Len(FrmMain.TxtLog.Text) > 0 Then
                ' Length minus one puts the caret on the last character. The check below keeps
                ' SelectionStart from going negative.
                FrmMain.TxtLog.SelectionStart = Len(FrmMain.TxtLog.Text) - 1
            End If
            If FrmMain.TxtLog.SelectionStart < 0 Then FrmMain.TxtLog.SelectionStart = 0
            FrmMain.TxtLog.ScrollToCaret()
        Catch ex As Exception
        End Try
    End Sub

    Sub GetZwaveInterfaces()
        Dim TmpStr As String = ""
        ' The "interfaces" request takes no interface argument. The reply is expected to be JSON
        ' shaped like clsZwaveInterfaces.
        TmpStr = host.PluginFunction("Z-Wave", "", "ZwaveFunction", New Object() {"interfaces", ""})
        Try
            ZwaveInterfaceList = json.Deserialize(Of clsZwaveInterfaces)(TmpStr)
        Catch ex As Exception
            ' A reply that fails to parse leaves ZwaveInterfaceList as Nothing, so readers must
            ' check for it.
            ZwaveInterfaceList = Nothing
        End Try
    End Sub
    ''' <summary>
    ''' Requests node details for ActiveZwaveInterface and parses them with a local serializer. The
    ''' result goes into NodeInfo rather than being returned, so the function's own return value is
    ''' Nothing. A parse failure sets NodeInfo to Nothing.
    ''' </summary>
    Function GetNodeInfo()
        Dim serializer As New JavaScriptSerializer
        Dim TmpStr As String = ""
        TmpStr = host.PluginFunction("Z-Wave", "", "ZwaveFunction", New Object() {"nodeinfo", ActiveZwaveInterface})
        Try
            NodeInfo = serializer.Deserialize(Of clsNodeInfo)(TmpStr)
        Catch ex As Exception
            NodeInfo = Nothing
        End Try
    End Function
    ''' <summary>
    ''' Passes the raw bytes, the length to send, the wait flag and a trailing empty string. It
    ''' returns the plug-in's reply as a string.
    ''' </summary>
    Function SendZWaveRaw(nodeid As Integer, ByVal data() As Byte, ByVal Length As Integer, ByVal wait_response As Boolean) As String
        Return host.PluginFunction("Z-Wave", "", "SendZwaveRaw", New Object() {nodeid, data, Length, wait_response, ""})
    End Function
    Function NullCommand(ByVal nodeid As Integer, ByVal options_values As Byte, Optional ByVal interface_unique As String = "") As Boolean
        ' The plug-in's result is converted to Boolean on return.
        Return host.PluginFunction("Z-Wave", "", "SendNullCommand", New Object() {nodeid, options_values, interface_unique})
    End Function
    ''' <summary>
    ''' If the plug-in call throws, the exception is swallowed and control falls off the end, so the
    ''' caller gets the return type's default value.
    ''' </summary>
    Function Request_Node_Level(ByVal nodeid As Integer, Optional ByVal interface_unique As String = "") As IPlugInAPI.PollResultInfo
        Try
            Return host.PluginFunction("Z-Wave", "", "RequestNodeLevel", New Object() {nodeid, interface_unique})
        Catch ex As Exception
        End Try
    End Function
    Function RequestNodeNeighborUpdate(nodeid As Integer, Optional ByVal interface_unique As String = "") As Integer
        Return host.PluginFunction("Z-Wave", "", "RequestNodeNeighborUpdate", New Object() {nodeid, interface_unique})
    End Function
    ''' <summary>
    ''' Works in two steps. First it makes a "Version" call that serves as a presence test. A
    ''' Nothing reply there shows a message and returns Nothing. Then it fetches controller info for
    ''' the given interface.
    ''' </summary>
    Function GetZwaveAPI(Optional ByVal interface_unique As String = "") As controller_data

        If host Is Nothing Then Return Nothing
        Dim TmpStr As String
        TmpStr = host.PluginFunction("Z-Wave", "", "Version", Nothing)

        If TmpStr Is Nothing Then
            MsgBox("Z-Wave plugin is either not loaded or is not the correct version, version 3.0.1.124 or later is required.", MsgBoxStyle.Exclamation)
            Return Nothing
        End If

        'Get the Controller Info
        TmpStr = host.PluginFunction("Z-Wave", "", "GetControllerInfo", New Object() {interface_unique})
        If TmpStr Is Nothing Then
            MsgBox("Error connecting to HomeSeer, make sure the host IP is correct and that HomeSeer is running Z-Wave plug-in 3.0.1.124 or later.")
            Return Nothing
        Else
            ' This deserialization is outside any Try, so malformed JSON throws to the caller.
            Return json.Deserialize(Of controller_data)(TmpStr)

        End If
    End Function
    ''' <summary>
    ''' The flag is passed straight through, asking the plug-in to leave non-repeating nodes out of
    ''' the returned routing bytes.
    ''' </summary>
    Function Get_Routing_Info(ByVal nodeid As Integer, ByVal RemoveNonRepeatingNodes As Boolean, Optional ByVal interface_unique As String = "") As Byte()
        Return host.PluginFunction("Z-Wave", "", "GetRoutingInfo", New Object() {nodeid, RemoveNonRepeatingNodes, interface_unique})
    End Function
    Sub SuspendPolling(ByVal enable As Boolean)
        ' The enable flag is forwarded unchanged as the only argument to "SetPolling".
        host.PluginFunction("Z-Wave", "", "SetPolling", New Object() {enable})
    End Sub
    ''' <summary>
    ''' Returns Nothing only when dv is Nothing. Otherwise it returns a clsZWave whose node ID comes
    ''' from the first NodeInfo node with a matching DeviceRef. If no node matches, or NodeInfo is
    ''' Nothing (the loop then throws and the exception is caught), the node ID and extra data are
    ''' left unset.
    ''' </summary>
    Function Get_ZWave_Device(ByVal dv As Scheduler.Classes.DeviceClass) As clsZWave
        Dim ZW As clsZWave = Nothing
        Try
            If dv Is Nothing = False Then
                ZW = New clsZWave
                For Each node As Node In NodeInfo.Nodes
                    ' Only the first matching node is used, because of the Exit For.
                    If node.DeviceRef = dv.Ref(Nothing) Then
                        ZW.nodeid = node.NodeID
                        Exit For
                    End If
                Next
                'Get all extra data associated with this device
                Dim ED As HomeSeerAPI.PlugExtraData.clsPlugExtraData = dv.PlugExtraData_Get(host)
                If ED IsNot Nothing Then
                    ZW.remote_interface = ED.GetNamed("Set_Remote_Interface")
                    ZW.zwave_MFG_ID = ED.GetNamed("manufacturer_id")
                    ZW.zwave_MFG_Prod_ID = ED.GetNamed("manufacturer_prod_id")
                    ZW.zwave_MFG_Prod_Type = ED.GetNamed("manufacturer_prod_type")

                End If
            End If
        Catch ex As Exception

        End Try

        Return ZW

    End Function
    Function BuildReport(Data As String, report_type As report_type_values) As String
        Dim retHtm As String = ""
        Dim s() As String = Split(Data, vbCrLf)


        Dim TestList As New ArrayList
        Dim td As DevData

        ' Starting at index 1 skips the first line of Data, so it is never parsed as a device.
        ' Blank lines are skipped too.
        For i = 1 To s.Length - 1
            If s(i) = "" Then Continue For
            td = New DevData(s(i))
            If td Is Nothing Then
                WriteLog("Device Data is Nothing")
                Continue For
            Else
                ' Lines that failed to parse are logged with their error and left out of the
                ' report.
                If Not td.LastError = "" Then
                    WriteLog(td.LastError)
                    Continue For
                Else
                    TestList.Add(td)
                End If
            End If
        Next

        retHtm += "<html>"
        retHtm += "<title>Z-Seer+ Report</title>"
        retHtm += "<body> "
        retHtm += "<style type=" & Chr(34) & "text/css" & Chr(34) & ">"
        ' Even rows are shaded by this CSS rule. Every data row gets the same tablerowodd class,
        ' so the striping comes from the rule alone.
        retHtm += "tr:nth-of-type(even) {"
        retHtm += "background-Color: #e6e6e6;"
        retHtm += "}"
        retHtm += "</style>"
        retHtm += "<table border='0' cellpadding='3' cellspacing='1' width='100%'>"

        retHtm += "    <tr><td Class='tableheader' colspan=7><b>Z-Seer+ Report : " & Description(report_type) & "</b></td></tr>"
        retHtm += "    <tr><td colspan=9><hr></tr>"
        retHtm += "    <tr Class='tablecolumn'>"
        retHtm += "      <td>Manufacturer</td>"
        retHtm += "      <td>Location</td>"
        retHtm += "      <td>Name</td>"
        retHtm += "      <td>Z-Wave Node ID</td>"
        retHtm += "      <td>Test Time</td>"
        retHtm += "      <td>Good Packets</td>"
        retHtm += "      <td>Bad Packets</td>"
        retHtm += "      <td>Number Of Neighbors</td>"
        retHtm += "      <td>Neighbor List</td>"
        retHtm += "    </tr>"
        For Each td In TestList
            retHtm += "    <tr Class='tablerowodd'>"
            retHtm += "      <td>" & td.Mfg & "</td>"
            retHtm += "      <td>" & td.Loc & "</td>"
            retHtm += "      <td>" & td.Name & "</td>"
            retHtm += "      <td>" & td.NodeID & "</td>"
            retHtm += "      <td>" & td.TestTime & "</td>"
            retHtm += "      <td>" & td.GoodP & "</td>"
            ' Any bad packet count above zero is shown in red. A count of zero is shown plain.
            If td.BadP > 0 Then
                retHtm += "      <td><font color=" + Chr(34) + "red" + Chr(34) + ">" & td.BadP & "</font></td>"
            Else
                retHtm += "      <td>" & td.BadP & "</td>"
            End If

            retHtm += "      <td>" & td.Neighbors & "</td>"
            retHtm += "      <td>" & td.NeighborList & "</td>"
            retHtm += "    </tr>"
        Next

        retHtm += "  </table>"
        retHtm += "  <br/>"
        retHtm += "  <a href='javascript:window.print()'> Print() this Page</a>"
        retHtm += "</body>"
        retHtm += "</html>"

        Return retHtm
    End Function

End Module
