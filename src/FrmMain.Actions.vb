' Handles the main form's menu, popup and button actions for a Z-Wave network view, and stores
' node layouts in the application settings. Popup handlers act on RightClickedNode, while the bulk
' Optimize and Test All loops walk node IDs 1 to MAX_NODES against RoutingInfo and each node's
' label. Long loops call Application.DoEvents so the Cancel button can set CancelAction, which
' every loop checks. Layouts pass as JSON between My.Settings.Layouts and AllLayouts. SaveLayout
' writes them, GetPos reads one node's position from the entry named by ActiveLayout, and
' LayoutDirty controls the save prompt on exit.
Imports System.Threading
Imports System.Web.Script.Serialization
Imports HomeSeerAPI
Imports Scheduler.Classes

Partial Public Class FrmMain
    Inherits Form

    Private Sub PopupTestNode(sender As Object, e As EventArgs)
        Try
            ' Opens a modeless test window for the node that was right-clicked, prefilled with the
            ' packet count remembered in LastTestCount.
            Dim FrmT As New FrmTest With {
                .MainForm = Me,
                .NodeID = RightClickedNode.NodeID,
                .dvref = RightClickedNode.DVRef
            }
            ' The first test defaults to 10 packets.
            If LastTestCount = 0 Then
                LastTestCount = 10
            End If
            FrmT.TxtCount.Text = LastTestCount
            FrmT.Show()
        Catch ex As Exception
            WriteLog("Error in PopupTestNode: " & ex.Message)
        End Try
    End Sub

    Private Sub PopupAddReturnRoutes(sender As Object, e As EventArgs)
        Try
            ' Shown modally, so the main form waits until the return-route dialog closes.
            Dim FrmA As New DlgAddReturnRoute With {
                .MainForm = Me,
                .dvref = RightClickedNode.DVRef,
                .NodeID = RightClickedNode.NodeID
            }
            FrmA.ShowDialog()
        Catch ex As Exception
            WriteLog("Error in PopupAddReturnRoutes: " & ex.Message)
        End Try
    End Sub

    Private Sub PopupOptimizeNode(sender As Object, e As EventArgs)
        Try
            ' The wait message stays up for the whole optimize request plus the reload that
            ' follows.
            Dim fm As New FrmMessage
            fm.ShowMessage("Please Wait...")
            WriteLog("Optimize started...")

            OptimizeNode(RightClickedNode.NodeID)
            WriteLog("Optimize completed, reloading all nodes...")

            'reread all neigbor info
            Thread.Sleep(3000)
            ' The pause above runs on the UI thread, so the form does not respond for those three
            ' seconds before every node's neighbor data is reloaded.
            LoadNodes(False, True)
            WriteLog("Optimize complete")
            fm.Close()
        Catch ex As Exception
            WriteLog("Error in PopupOptimizeNode: " & ex.Message)
        End Try
    End Sub

    Private Sub PopupExcludeNode(sender As Object, e As EventArgs)
        Try
            ' The menu item's Tag carries the node ID, which is used to find that node's label.
            Dim MNI As MenuItem = DirectCast(sender, MenuItem)
            Dim lbl As MyLabel = GetLabelControl(MNI.Tag)
            ' Toggles the label's exclusion flag. The flag only reaches the settings when
            ' SaveLayout collects excluded nodes into excluded_from_testall.
            If lbl.ExcludedFromTesting = True Then
                If lbl IsNot Nothing Then
                    lbl.ExcludedFromTesting = False
                    lbl.Refresh()
                End If
                Dim all_excluded() As String = Split(My.Settings.ExcludeFromTest, ",")
                Dim n_excluded As String = ""
                For a As Integer = 0 To UBound(all_excluded)
                    If all_excluded(a) <> "" Then
                        If all_excluded(a) <> MNI.Tag Then
                            n_excluded &= all_excluded(a) & ","
                        End If
                    End If
                Next
            Else
                lbl.ExcludedFromTesting = True
                lbl.Refresh()
            End If
            ' Marks the layout as changed so that ExitApp asks to save it, which is how the new
            ' exclusion state is kept.
            LayoutDirty = True

        Catch ex As Exception
            WriteLog("Error in PopupExcludeNode: " & ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Rebuilds AllLayouts from the JSON in the settings. Either an empty setting or JSON that
    ''' fails to parse leaves an empty clsAllLayouts, so callers never get Nothing from here.
    ''' </summary>
    Private Sub LoadLayouts()
        Try
            Dim layouts As String = My.Settings.Layouts
            If layouts = "" Then
                AllLayouts = New clsAllLayouts
            Else
                AllLayouts = New JavaScriptSerializer().Deserialize(Of clsAllLayouts)(layouts)
            End If
        Catch ex As Exception
            AllLayouts = New clsAllLayouts
        End Try
    End Sub

    ''' <summary>
    ''' Reloads from the settings first, so any in-memory layout changes that were not saved are
    ''' replaced. Returns the first entry with a matching name, or Nothing.
    ''' </summary>
    Private Function GetLayout(ByVal layout_name As String) As clslayout_item
        LoadLayouts()
        If AllLayouts IsNot Nothing AndAlso (AllLayouts.layout_list IsNot Nothing And AllLayouts.layout_list.Count > 0) Then
            For Each l As clslayout_item In AllLayouts.layout_list
                If l.layout_name = layout_name Then
                    Return l
                End If
            Next
        End If
        Return Nothing
    End Function

    ''' <summary>
    ''' Records each node label as "nodeid,left,top:". Top has ScrollOffset taken off, so the stored
    ''' position does not depend on the current scroll. For example, node 5 at Left 120 and Top 300
    ''' with ScrollOffset 100 becomes "5,120,200:".
    ''' </summary>
    Private Sub SaveLayout()
        Dim save_string As String = ""
        Dim m_ctrl As MyLabel
        Dim excluded_from_test As String = ""
        If ActiveLayout = "" Then ActiveLayout = "default"
        For Each ctrl In Me.Controls
            ' Only controls whose full type name, lowercased, matches the label type and whose Tag
            ' is "NODE" are saved. Other controls on the form are ignored.
            If ctrl.GetType().ToString.ToLower = "z_seer.mylabel" Then
                If ctrl.tag = "NODE" Then
                    m_ctrl = ctrl
                    save_string &= m_ctrl.NodeID.ToString & "," & m_ctrl.Left.ToString & "," & (m_ctrl.Top - ScrollOffset).ToString & ":"

                    If m_ctrl.ExcludedFromTesting Then
                        excluded_from_test &= m_ctrl.NodeID.ToString & ","
                    End If

                End If
            End If
        Next

        ' The controller label is appended after the node labels in the same format.
        If lb_controller IsNot Nothing Then
            save_string &= lb_controller.NodeID.ToString & "," & lb_controller.Left.ToString & "," & (lb_controller.Top - ScrollOffset).ToString & ":"
        End If

        If AllLayouts Is Nothing Then
            AllLayouts = New clsAllLayouts
            Dim l As New clslayout_item
            l.layout_name = ActiveLayout
            l.layout_data = save_string
            l.window_width = Me.Width
            l.window_height = Me.Height
            l.window_left = Me.Left
            l.window_top = Me.Top
            l.excluded_from_testall = excluded_from_test
            AllLayouts.layout_list.Add(l)
        Else
            ' An entry named after ActiveLayout is updated in place with the current window size
            ' and position. If no such entry exists, a new one is appended, so each name ends up
            ' with one entry.
            Dim found As Boolean = False
            For Each l As clslayout_item In AllLayouts.layout_list
                If l.layout_name = ActiveLayout Then
                    l.layout_data = save_string
                    l.window_width = Me.Width
                    l.window_height = Me.Height
                    l.window_left = Me.Left
                    l.window_top = Me.Top
                    l.excluded_from_testall = excluded_from_test
                    found = True
                    Exit For
                End If
            Next
            If Not found Then
                Dim l As New clslayout_item
                l.layout_name = ActiveLayout
                l.layout_data = save_string
                l.window_width = Me.Width
                l.window_height = Me.Height
                l.window_left = Me.Left
                l.window_top = Me.Top
                l.excluded_from_testall = excluded_from_test

                AllLayouts.layout_list.Add(l)
            End If
        End If

        ' The whole layout collection, every named layout included, is written back as one JSON
        ' string and saved at once.
        Dim s As String = New JavaScriptSerializer().Serialize(AllLayouts)
        My.Settings.Layouts = s
        My.Settings.Save()
    End Sub

    ''' <summary>
    ''' Looks up nodeid in the active layout and returns True with left and top filled in if found.
    ''' For data "5,120,200:9,40,60:", node 9 gives left 40 and top 60, and node 7 gives False. The
    ''' stored top is scroll-adjusted, as SaveLayout wrote it.
    ''' </summary>
    Private Function GetPos(ByVal nodeid As Integer, ByRef left As Integer, ByRef top As Integer, ByRef exclude_from_test As Boolean) As Boolean
        Dim layout_string As String = ""
        Dim excluded_from_test As String = ""
        Dim exs() As String = Nothing

        If AllLayouts Is Nothing Then Return False
        If AllLayouts.layout_list Is Nothing Then Return False
        ' Reset only after the null checks, so on those early returns the caller's flag keeps
        ' whatever value it had.
        exclude_from_test = False

        ' If no entry matches ActiveLayout, layout_string stays empty, splits into one empty
        ' token, and the search returns False.
        For Each l As clslayout_item In AllLayouts.layout_list
            If l.layout_name = ActiveLayout Then
                layout_string = l.layout_data
                excluded_from_test = l.excluded_from_testall
                Exit For
            End If
        Next

        Dim toks() As String
        Try
            toks = Split(layout_string, ":")
        Catch ex As Exception
            Return False
        End Try
        Try
            exs = excluded_from_test.Split(",")
        Catch ex As Exception
        End Try

        For i As Integer = 0 To UBound(toks)
            Dim tok As String = toks(i)
            If tok <> "" Then
                Dim toks2() As String = Split(tok, ",")
                ' Val reads the leading number of the token, and the next two fields are converted
                ' implicitly to integers.
                If Val(toks2(0)) = nodeid Then
                    left = toks2(1)
                    top = toks2(2)
                    If exs IsNot Nothing Then
                        ' Exclusion needs an exact text match of the node ID within the comma
                        ' list. Empty items from the trailing comma never match.
                        For Each ex As String In exs
                            If ex = nodeid.ToString Then
                                exclude_from_test = True
                            End If
                        Next
                    End If
                    Return True
                End If
            End If
        Next
        Return False
    End Function

    Private Sub ShowOptions()
        Dim retval As Boolean
        retval = DisplayOptions()
        ' The connection is re-initialised only when the options dialog was accepted, with a wait
        ' message shown meanwhile.
        If retval Then
            Dim f As New FrmMessage
            f.ShowMessage("Please Wait...")
            InitConnection()
            f.Close()
        End If
    End Sub

    Private Sub OptionsToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles OptionsToolStripMenuItem.Click
        ShowOptions()
    End Sub
    ''' <summary>
    ''' Prefills the dialog from the settings and saves the edited values only on OK. The current
    ''' ShowControllerConnectionsOnly value is saved at the same point. Returns whether the settings
    ''' changed.
    ''' </summary>
    Private Function DisplayOptions() As Boolean
        Dim FrmOpt As New FrmOptions
        FrmOpt.TxtHost.Text = My.Settings.Host
        FrmOpt.TxtUsername.Text = My.Settings.UserName
        FrmOpt.TxtPassword.Text = My.Settings.Password
        Dim dr As DialogResult
        dr = FrmOpt.ShowDialog()
        If dr = Windows.Forms.DialogResult.OK Then
            My.Settings.Host = FrmOpt.TxtHost.Text
            My.Settings.UserName = FrmOpt.TxtUsername.Text
            My.Settings.Password = FrmOpt.TxtPassword.Text
            My.Settings.ShowControllerConnectionsOnly = ShowControllerConnectionsOnly
            My.Settings.Save()
            Return True
        Else
            Return False

        End If

    End Function

    Private Sub ResetDefaultsToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles ResetDefaultsToolStripMenuItem.Click
        Dim resp As MsgBoxResult = MsgBox("Are you sure you want to reset to the program defaults?", MsgBoxStyle.OkCancel + vbQuestion, "Reset Defaults")
        ' Clearing RestoreLayoutDone makes the layout restore run again, and LayoutDirty makes exit
        ' prompt to save.
        If resp = MsgBoxResult.Ok Then
            My.Settings.Reset()
            My.Settings.Save()
            RestoreLayoutDone = False
            LayoutDirty = True
        End If


    End Sub

    Private Sub FrmMain_FormClosed(sender As Object, e As FormClosedEventArgs) Handles Me.FormClosed
        ExitApp()
    End Sub

    Private Sub ExitToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles ExitToolStripMenuItem.Click
        ExitApp()
    End Sub

    ''' <summary>
    ''' Turns Z-Wave polling back on before quitting. Any failure there, such as having no
    ''' connection, is ignored so the exit still goes ahead.
    ''' </summary>
    Private Sub ExitApp()
        Try

            zw.PollingSuspended = False
            host.WriteLog("Info", "Z-Wave polling has been re-enabled by Z-Seer+")
        Catch
        End Try
        FilterConnectionCountEnabled = False
        FilterHideGoodNodes = False
        ' Gives a last chance to save an unsaved layout. The End statement then stops the whole
        ' process straight away.
        If LayoutDirty Then
            Dim resp As MsgBoxResult = MsgBox("Layout has not been saved, save now?", vbExclamation + vbYesNo, "Save Layout")
            If resp = MsgBoxResult.Yes Then SaveLayout()
        End If
        End
    End Sub

    Private Sub AboutToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles AboutToolStripMenuItem.Click
        Dim F As New FrmAbout()
        F.ShowDialog()
    End Sub

    Private Sub UpdateNowToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles UpdateNowToolStripMenuItem.Click
        ReloadView()
    End Sub

    ''' <summary>
    ''' Loads the current filter values into the dialog. On OK it stores them, rebuilds the status
    ''' text, and redraws every node with the filters applied.
    ''' </summary>
    Private Sub FilterToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles FilterToolStripMenuItem.Click
        Dim F As New FrmFilter
        F.TxtNodeCount.Text = FilterConnectionCount.ToString
        F.ChkNeigborFilter.Checked = FilterConnectionCountEnabled
        F.CmbNeigborCountOption.SelectedIndex = FilterConnectionCountOption
        F.ChkHideGoodNodes.Checked = FilterHideGoodNodes

        Dim DR As DialogResult
        DR = F.ShowDialog
        If DR = Windows.Forms.DialogResult.OK Then
            FilterConnectionCount = Val(F.TxtNodeCount.Text)
            FilterConnectionCountEnabled = F.ChkNeigborFilter.Checked
            ' The combo box's item order must match the FilterOptionsValues enum, because the
            ' index is cast to it directly.
            FilterConnectionCountOption = CType(F.CmbNeigborCountOption.SelectedIndex, FilterOptionsValues)
            FilterHideGoodNodes = F.ChkHideGoodNodes.Checked
            LblFilterMessage.Text = ""
            If FilterConnectionCountEnabled Then
                LblFilterMessage.ForeColor = Color.Red
                LblFilterMessage.Text = "Connection Filter Applied: "
                Select Case FilterConnectionCountOption
                    Case FilterOptionsValues.Exactly
                        LblFilterMessage.Text &= " Exactly " & FilterConnectionCount & " neighbors"
                    Case FilterOptionsValues.Less_Than
                        LblFilterMessage.Text &= " Less than " & FilterConnectionCount & " neighbors"
                    Case FilterOptionsValues.More_Than
                        LblFilterMessage.Text &= " More than " & FilterConnectionCount & " neighbors"
                End Select

            End If
            ' Both filters can apply together, in which case their texts are joined in the one
            ' label.
            If FilterHideGoodNodes Then
                LblFilterMessage.ForeColor = Color.Red
                LblFilterMessage.Text &= " Good node filter applied"
            End If
            ' An empty text here means neither filter is active, so the label shows the neutral
            ' black message.
            If LblFilterMessage.Text = "" Then
                LblFilterMessage.ForeColor = Color.Black
                LblFilterMessage.Text = "No filter applied"
            End If
            LblFilterMessage.Refresh()
            ClearAll()
            LoadNodes(True, True)

        End If
    End Sub

    Private Sub ButCancel_Click(sender As Object, e As EventArgs) Handles ButCancel.Click
        CancelAction = True
    End Sub

    ''' <summary>
    ''' Requests a neighbor update for each known node that has a label, is not the controller and
    ''' is not excluded. Each node is lit yellow while its request runs, with 500 ms between nodes.
    ''' </summary>
    Private Sub ButOptimize_Click(sender As Object, e As EventArgs) Handles ButOptimize.Click
        CancelAction = False
        ButCancel.Enabled = True
        For x As Integer = 1 To MAX_NODES
            Application.DoEvents()
            If CancelAction Then Exit For
            If RoutingInfo(x) IsNot Nothing Then
                Dim dev As MyLabel = GetLabelControl(x)
                If dev IsNot Nothing AndAlso Not dev.IsController AndAlso Not dev.ExcludedFromTesting Then

                    Dim bk As Color
                    If dev IsNot Nothing Then
                        bk = dev.BackColor
                        dev.BackColor = Color.Yellow
                        dev.Refresh()
                    End If
                    OptimizeNode(x)
                    Wait(500)
                    If dev IsNot Nothing Then
                        dev.BackColor = bk
                        dev.Refresh()
                    End If
                End If
            End If
        Next
        Me.Refresh()
        ' Reloads everything once at the end so the drawing shows the new neighbor data.
        LoadNodes(False, True)
        ButCancel.Enabled = False
    End Sub

    ''' <summary>
    ''' Clears the old results first. Then, for each eligible node, it sends a set number of test
    ''' packets and counts failed commands and failed level reads separately. It shows both counts
    ''' on the label as "B=n".
    ''' </summary>
    Private Sub ButTestAll_Click(sender As Object, e As EventArgs) Handles ButTestAll.Click
        Dim x As Integer

        Dim bk As Color

        Dim dev As MyLabel
        Dim sw As New Stopwatch
        ' The clearing pass swallows any error so that the test run still starts.
        Try
            For x = 1 To MAX_NODES
                If RoutingInfo(x) IsNot Nothing Then
                    dev = GetLabelControl(x)
                    If dev IsNot Nothing AndAlso Not dev.IsController Then
                        dev.SetCmdTestText("")
                        dev.SetRespTestText("")
                        dev.Refresh()
                    End If
                End If
            Next
        Catch ex As Exception

        End Try
        Dim n As Node
        Try
            CancelAction = False
            ButCancel.Enabled = True
            Dim j, maxcnt, good_cnt, bad_cnt As Integer
            Dim ts As TimeSpan

            Dim NI As NeigborInfo

            ' Val turns blank or non-numeric text into 0. In that case the packet loop never runs
            ' and every node shows B=0 in green.
            maxcnt = Val(TxtPacketCount.Text)
            For x = 1 To MAX_NODES
                Application.DoEvents()
                If CancelAction Then Exit For
                If RoutingInfo(x) IsNot Nothing Then
                    NI = RoutingInfo(x)
                    dev = GetLabelControl(x)
                    If dev IsNot Nothing AndAlso Not dev.ExcludedFromTesting AndAlso Not dev.IsController Then
                        If Globals.NodeInfo IsNot Nothing AndAlso Globals.NodeInfo.Nodes IsNot Nothing Then
                            ' When no ID matches, For Each leaves n on the last node in the list,
                            ' so the next line sets n to Nothing in that case.
                            For Each n In Globals.NodeInfo.Nodes
                                If n.NodeID = dev.NodeID Then Exit For
                            Next
                            If n IsNot Nothing AndAlso n.NodeID <> dev.NodeID Then n = Nothing
                        End If
                        ' Nodes that report as listeners are tested, and so are nodes with no
                        ' entry in the node list. Others are passed over.
                        If (n IsNot Nothing AndAlso n.Listener = True) OrElse (n Is Nothing) Then
                            If dev IsNot Nothing Then
                                bk = dev.BackColor
                                dev.BackColor = Color.White
                                dev.Refresh()
                            End If


                            WriteLog("Testing node " & dev.NodeID.ToString & "...")
                            sw.Reset()
                            sw.Start()
                            good_cnt = 0
                            bad_cnt = 0
                            Dim good_resp As Integer = 0
                            Dim bad_resp As Integer = 0
                            For j = 1 To maxcnt
                                ' Each packet counts twice: first whether the null command reached
                                ' the node, then whether a level read gave a non-negative value.
                                If TestNode(x) Then
                                    good_cnt += 1
                                Else
                                    bad_cnt += 1
                                End If
                                Application.DoEvents()
                                If CancelAction Then Exit For

                                If GetNodeLevel(dev.NodeID) >= 0 Then
                                    good_resp += 1
                                Else
                                    bad_resp += 1
                                End If
                                ts = sw.Elapsed
                                ' RoutingInfo is updated after every packet, so its counts and
                                ' elapsed time stay current even if the run is cancelled.
                                NI.GoodPackets = good_cnt
                                NI.BadPackets = bad_cnt
                                NI.TestTimeTS = ts
                                If CancelAction Then Exit For
                            Next
                            sw.Stop()
                            dev.SetCmdTestText("B=" & bad_cnt.ToString)
                            If bad_cnt > 0 Then
                                dev.SetCmdTestColor(Color.Red)
                            Else
                                dev.SetCmdTestColor(Color.Green)
                            End If
                            dev.SetRespTestText("B=" & bad_resp.ToString)
                            If bad_resp > 0 Then
                                dev.SetRespTestColor(Color.Red)
                            Else
                                dev.SetRespTestColor(Color.Green)
                            End If
                            If bad_cnt = 0 And bad_resp = 0 Then
                                ' A node with no failures but a slow run is marked yellow. The
                                ' limit allows 3 s for each of the two calls per packet, so 10
                                ' packets allow 60000 ms.
                                If sw.ElapsedMilliseconds > maxcnt * 2 * 3000 Then
                                    dev.SetCmdTestColor(Color.Yellow)
                                End If
                            End If
                            If dev IsNot Nothing Then
                                dev.BackColor = bk
                                dev.Refresh()
                            End If
                        End If
                    End If
                End If
            Next
            WriteLog("Test Complete")
            ButCancel.Enabled = False
        Catch ex As Exception
            MsgBox("Error testing nodes: " & ex.Message)
        End Try

    End Sub

    Private Sub OptimizeNode(ByVal nodeid As Integer)
        Try
            RequestNodeNeighborUpdate(nodeid, "")
        Catch ex As Exception
            WriteLog("Error in OptimizeNode: " & ex.Message)
        End Try
    End Sub

    Public Function TestNode(ByVal nodeid As Integer) As Boolean

        'return TRUE if we successfully communicated with the node
        Return NullCommand(nodeid, 5, "")

    End Function

    ''' <summary>
    ''' Returns -2 when the level poll fails, which ButTestAll counts as a bad response because it
    ''' treats any negative value that way. A failure also updates the status with the poll result's
    ''' description.
    ''' </summary>
    Public Function GetNodeLevel(ByVal nodeid As Integer) As Integer
        Dim retval As Integer = -2
        Dim result As IPlugInAPI.PollResultInfo = Request_Node_Level(nodeid, "")
        If result.Result = IPlugInAPI.enumPollResult.OK Then
            retval = result.Value
        Else
            UpdateStatus("Issue getting node level : " & Description(result.Result), Nothing)
        End If
        Return retval
    End Function

    ''' <summary>
    ''' Has two modes. By default it returns the routing table from Get_Routing_Info. With
    ''' UseNullCommand it probes each other Z-Wave device from Devices instead and builds a 31-byte
    ''' neighbor array from the answers.
    ''' </summary>
    Private Function GetNeighborsForNode(ByVal nodeid As Integer, ByVal RemoveNonRepeatingNodes As Boolean, Optional ByVal UseNullCommand As Boolean = False) As Byte()
        Dim neighbor_list(30) As Byte
        If UseNullCommand Then
            Try
                ButCancel.Enabled = True
                For Each d As DeviceClass In Devices
                    Application.DoEvents()
                    Application.DoEvents()
                    If CancelAction Then
                        WriteLog("Action cancelled by user")
                        Exit For
                    End If
                    If d Is Nothing Then Continue For
                    Dim dev_zwave As mdlClasses.clsZWave = Get_ZWave_Device(d)
                    If dev_zwave.nodeid = 0 Then Continue For 'this device is not a true zwave device
                    If dev_zwave.nodeid = nodeid Then Continue For
                    Dim n As Node
                    If Globals.NodeInfo IsNot Nothing AndAlso Globals.NodeInfo.Nodes IsNot Nothing Then
                        For Each n In Globals.NodeInfo.Nodes
                            If n.NodeID = dev_zwave.nodeid Then Exit For
                        Next
                        If n IsNot Nothing AndAlso n.NodeID <> dev_zwave.nodeid Then n = Nothing
                    End If
                    If n IsNot Nothing AndAlso n.Listener = True Then
                        If NullCommand(dev_zwave.nodeid, 17, "") = True Then
                            WriteLog("Contacted node " & dev_zwave.nodeid.ToString)
                            ' Only nodes that answer to the first command form set a neighbor bit.
                            ' A node reached through routing is logged but left out of the array.
                            SetNeigborBit(dev_zwave.nodeid, neighbor_list)
                        Else
                            WriteLog("Could not contact node " & dev_zwave.nodeid.ToString & "  without routing")
                            'now try with routing
                            If NullCommand(dev_zwave.nodeid, &H25, "") = True Then
                                WriteLog("Contacted node " & dev_zwave.nodeid.ToString & " using routing")
                            Else
                                WriteLog("Could not contact node " & dev_zwave.nodeid.ToString & " at all")
                                ' A node that answers neither command form is marked in DeadNodes.
                                DeadNodes(dev_zwave.nodeid) = 1
                            End If
                        End If
                    End If
                Next
            Catch ex As Exception
                MsgBox("Error getting neighbor information: " & ex.Message)
            End Try
        Else
            Try
                ' The returned array replaces the local one. If the call throws, the all-zero
                ' 31-byte array is returned.
                neighbor_list = Get_Routing_Info(nodeid, RemoveNonRepeatingNodes, "")
            Catch ex As Exception
                WriteLog("Error in GetNeighborsForNode: " & ex.Message)
            End Try
        End If
        Return neighbor_list
    End Function

    ''' <summary>
    ''' Rebuilds Devices from the host's device enumerator, keeping only root or standalone devices
    ''' whose interface is "Z-Wave". Child devices are left out. If the enumerator cannot be
    ''' fetched, Devices stays empty.
    ''' </summary>
    Private Sub GetAllZWaveDevices()
        Dim EN As Scheduler.Classes.clsDeviceEnumeration
        Dim dv As DeviceClass
        Devices = New Collection
        Try
            EN = host.GetDeviceEnumerator
        Catch ex As Exception
            WriteLog("Cannot access HomeSeer: " & ex.Message)
            Return
        End Try
        ' An error on one device is logged and the loop goes on until the enumerator reports it
        ' has finished.
        Do
            Try
                dv = EN.GetNext

                If (dv.Relationship(Nothing) = Enums.eRelationship.Parent_Root) Or (dv.Relationship(Nothing) = Enums.eRelationship.Standalone) Then
                    If dv.Interface(Nothing) = "Z-Wave" Then
                        Devices.Add(dv)
                    End If
                End If
            Catch ex As Exception
                WriteLog("Error getting device information: " & ex.Message)
            End Try
        Loop Until EN.Finished
    End Sub

    ''' <summary>
    ''' Clears the drawing and fetches the Z-Wave API again. Devices is rebuilt before LoadNodes
    ''' runs. If the API cannot be fetched, nothing is reloaded and ViewUpdated is not set.
    ''' </summary>
    Private Sub ReloadView()

        ClearAll()
        AllControls.Clear()
        Me.Refresh()
        zw = GetZwaveAPI("")
        If zw IsNot Nothing Then
            TotalNodes = zw.num_nodes
            GetAllZWaveDevices()
            LoadNodes(False, True)
            ViewUpdated = True
        End If
    End Sub

    ''' <summary>
    ''' Waits at least ms milliseconds while still pumping messages, so clicks such as Cancel keep
    ''' being handled.
    ''' </summary>
    Private Sub Wait(ByVal ms As Integer)
        Dim sw As New Stopwatch
        sw.Start()
        Do
            Application.DoEvents()
            ' Each spin sleeps 10 ms, so the wait can run over by about that much plus the DoEvents
            ' time.
            Thread.Sleep(10)
        Loop Until sw.ElapsedMilliseconds >= ms
        sw.Stop()
    End Sub

    ''' <summary>
    ''' Draws on formGraphics with the shared myPen, first setting its width, color and end cap for
    ''' this line. Any drawing error is swallowed.
    ''' </summary>
    Private Sub DrawLine(ByVal x As Integer, ByVal y As Integer, ByVal dx As Integer, ByVal dy As Integer, ByVal draw_color As Color, ByVal pen_width As Integer, ByVal add_end_arrow As Boolean)
        Try
            myPen.Width = pen_width
            myPen.Color = draw_color
            If add_end_arrow Then
                ' The cap is a filled 5-by-5 arrowhead at the end point (dx, dy).
                Dim EndCap As New System.Drawing.Drawing2D.AdjustableArrowCap(5, 5, True)
                myPen.CustomEndCap = EndCap
            Else
                ' The pen is shared, so a line without an arrow clears the cap an earlier call set.
                myPen.EndCap = System.Drawing.Drawing2D.LineCap.Flat
            End If
            formGraphics.DrawLine(myPen, x, y, dx, dy)
        Catch ex As Exception
        End Try
    End Sub
End Class
