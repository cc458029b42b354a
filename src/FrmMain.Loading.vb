' Startup and node-map loading for the main form, written as one part of a partial form class. On
' load it shows a splash screen, restores saved settings and the active window layout, checks
' registration, connects to the home-automation host and its Z-Wave interface, and then queues
' ReloadView on the UI thread. LoadNodes resets the placement coordinates and calls
' GetRoutingInfo, which stores neighbor lists in RoutingInfo by node ID and adds one label per
' device before it fills the search selectors. The drawing helpers find node labels by their type
' name and a "NODE" tag, draw neighbor lines and a selected node's route straight onto the form,
' and fill the detail panel from NodeInfo. Drawing uses CreateGraphics, so nothing lasts past a
' repaint, which is why the Paint handler redraws the selected route each time.
Imports System.Web.Script.serialization
Imports System.ComponentModel
Imports System.IO
Imports HomeSeerAPI
Imports Scheduler
Imports Scheduler.Classes

Partial Public Class FrmMain
    Inherits System.Windows.Forms.Form

    ' an array of neighbor objets, the position of the object in the array corresponds to the nodeid of that object

    Private Const POS_LEFT_START As Integer = 10
    ''' <summary>
    ''' Starting placement point for node labels, in form pixels. LoadNodes resets PosLeft and
    ''' PosTop to these values before each rebuild, so labels are laid out again from the same
    ''' corner.
    ''' </summary>
    Private Const POS_TOP_START As Integer = 40

    ''' <summary>
    ''' Upper bound of the neighbor scan in DrawConnections, which tests node IDs 1 through this
    ''' value against every node label.
    ''' </summary>
    Private Const MAX_NODES As Integer = 232 'the maximum number of nodes allowed by Z-Wave

    ''' <summary>
    ''' Startup sequence. Errors anywhere in it end the application after a message box, so a failed
    ''' step never leaves a half-initialized form running.
    ''' </summary>
    Private Sub FrmMain_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Try
            Dim frm As New FrmSplash
            ' Take note of the current time
            Dim watch As System.Diagnostics.Stopwatch = New System.Diagnostics.Stopwatch
            watch.Start()
            frm.Show()

            ' Replaces the stored value with its decoded form, in place. It must run exactly once,
            ' because a second call would decode an already decoded value.
            CRYPTO_PW = DecodeHex2(CRYPTO_PW, en_US)

            HE2 = New HSCompWebTable()

            ' Keeps the splash screen responsive while it waits. DoEvents lets the splash process
            ' its click, and the loop ends on that click or after 3000 ms, whichever comes first.
            Do
                Application.DoEvents()
            Loop Until frm.Clicked = True Or (watch.ElapsedMilliseconds >= 3000)

            ' Carries user settings over from a previous install one time only. Clearing the flag
            ' and saving stops the upgrade from running again on later starts.
            If My.Settings.UpgradeRequired Then
                My.Settings.Upgrade()
                My.Settings.UpgradeRequired = False
                My.Settings.Save()
            End If
            ActiveLayout = My.Settings.ActiveLayout

            ' An empty saved name falls back to the "default" layout, so the match against
            ' layout_list below always has a name to compare with.
            If ActiveLayout = "" Then
                ActiveLayout = "default"
            End If


            SetFormTitle()
            LoadLayouts()

            If AllLayouts IsNot Nothing Then
                If AllLayouts.layout_list IsNot Nothing Then
                    ' Each named layout gets a menu entry that shares one click handler; items
                    ' with an empty name get no entry. Only the entry that matches ActiveLayout
                    ' resizes the window.
                    For Each clayout As clslayout_item In AllLayouts.layout_list
                        If clayout.layout_name <> "" Then
                            Dim new_menu As New ToolStripMenuItem
                            new_menu.Text = clayout.layout_name
                            new_menu.Name = clayout.layout_name
                            LoadLayoutToolStripMenuItem.DropDownItems.Add(new_menu)
                            AddHandler new_menu.Click, AddressOf new_menu_Clicked
                        End If
                        If clayout.layout_name = ActiveLayout Then
                            ' A stored size of zero in either dimension means no window geometry
                            ' was saved, so the form keeps its designer size.
                            If clayout.window_height <> 0 And clayout.window_width <> 0 Then
                                Me.Height = clayout.window_height
                                Me.Width = clayout.window_width
                                ' The position is restored only when it falls inside the primary
                                ' screen. For example, a saved top of 2000 on a screen 1080 pixels
                                ' high is ignored so the window can't open off-screen. Each axis
                                ' is checked on its own.
                                If clayout.window_top < Screen.PrimaryScreen.Bounds.Height Then
                                    Me.Top = clayout.window_top
                                End If
                                If clayout.window_left < Screen.PrimaryScreen.Bounds.Width Then
                                    Me.Left = clayout.window_left
                                End If
                            End If
                        End If
                    Next

                End If
            End If

            WriteLog("Initializing connection to HomeSeer...")

            gRegister = New clsRegister
            ' The status is read once here and not read again, so the trial and unlicensed checks
            ' below both test this value.
            Dim status As Globals.REGISTRATION_MODES = clsRegister.GetRegistrationStatus("ZSeer3", False, False, False)

            If status = Globals.REGISTRATION_MODES.REG_UNREG Then
                Dim f As DialogResult = (New FrmLicense).ShowDialog
                If f = Windows.Forms.DialogResult.Cancel Then
                    End
                End If
            End If
            If status = Globals.REGISTRATION_MODES.REG_TRIAL Then
                MsgBox("Z-Seer+ is running as a trial with " & clsRegister.DaysLeftOnTrial("ZSeer3").ToString & " days left.", MsgBoxStyle.Information)
                RunningAsATrial = True
            End If

            If status = Globals.REGISTRATION_MODES.REG_UNREG Then
                MsgBox("This application does not have a valid license.", MsgBoxStyle.Critical)
                End
            End If

            ' Connects only after the license checks, so an unlicensed run ends before any Z-Wave
            ' polling is suspended.
            InitConnection()
            frm.Close()

            ShowControllerConnectionsOnly = My.Settings.ShowControllerConnectionsOnly
            ShowControllerConnectionsOnly = False

            ' The optimize and test-all buttons stay disabled until LoadNodes has built the node
            ' map, because they need the labels and RoutingInfo that it fills.
            VScrollBar1.Value = 0
            ButOptimize.Enabled = False
            ButTestAll.Enabled = False
            Show()


            Me.Refresh()
            ' Any click on the form background repaints it. FrmMain_Paint then either redraws the
            ' selected command route or clears the node details.
            AddHandler Me.MouseDown, New MouseEventHandler(AddressOf MouseDownProcForm)

            ' Runs last, after the form is visible. CheckForUpdates waits for the updater's check
            ' to finish, so startup is done before that wait begins.
            CheckForUpdates()

        Catch ex As Exception
            MsgBox("Error initializing: " & ex.Message & " Line: " & Erl().ToString)
            End
        End Try
    End Sub

    ''' <summary>
    ''' Runs the updater from the application folder with "/justcheck" and waits for it to exit.
    ''' Exit code 0 starts the updater a second time with no arguments and does not wait for it. If
    ''' the updater file is absent nothing happens, and any exception is ignored.
    ''' </summary>
    Private Sub CheckForUpdates()
        Dim myProcess As New Process
        Try
            If IO.File.Exists(My.Application.Info.DirectoryPath & "\" & "ZSeerUpdater.exe") = True Then
                myProcess.StartInfo.Arguments = "/justcheck"
                myProcess.StartInfo.FileName = "ZSeerUpdater.exe"

                myProcess.StartInfo.UseShellExecute = False
                myProcess.Start()
                myProcess.WaitForExit()
                If myProcess.ExitCode = 0 Then
                    myProcess.StartInfo.Arguments = ""
                    myProcess.StartInfo.FileName = "ZSeerUpdater.exe"
                    myProcess.StartInfo.UseShellExecute = False
                    myProcess.Start()
                End If
            End If
        Catch ex As Exception

        End Try

    End Sub

    ''' <summary>
    ''' If the host link fails, the options dialog opens and the method returns, so no Z-Wave data
    ''' is loaded and no reload is queued. Each of the interface checks below also returns early,
    ''' before polling is suspended.
    ''' </summary>
    Private Sub InitConnection()
        If HSPI.Link_To_HS() = False Then
            MsgBox("Unable to connect to HomeSeer, click OK to open the connection settings.")
            ShowOptions()
            Exit Sub
        End If


        zw = GetZwaveAPI("")
        If zw IsNot Nothing Then
            GetZwaveInterfaces()
            If ZwaveInterfaceList Is Nothing Then
                MsgBox("Unable to access any Z-Wave interfaces!", MsgBoxStyle.Exclamation)
                Exit Sub
            End If
            If ZwaveInterfaceList.List Is Nothing OrElse ZwaveInterfaceList.List.Length = 0 Then
                MsgBox("No Z-Wave interfaces are configured!", MsgBoxStyle.Exclamation)
                Exit Sub
            End If
            ' Picks the interface flagged IsMain. If more than one is flagged, the last one in the
            ' list wins. If none is flagged, the first entry is used, which the length check above
            ' guarantees exists.
            For Each zw_interface As ZwaveInterface In ZwaveInterfaceList.List
                If zw_interface.IsMain = True Then
                    ActiveZwaveInterface = zw_interface.Unique
                End If
            Next
            If ActiveZwaveInterface Is Nothing Then
                ActiveZwaveInterface = ZwaveInterfaceList.List(0).Unique
            End If

            ControllerNodeID = zw.controller_nodeid
            ' A controller ID of 0 only triggers a warning. Loading continues, so the node map can
            ' be built without a controller label that matches a real node.
            If ControllerNodeID = 0 Then
                MsgBox("No Z-Wave interface is enabled in HomeSeer. Please select a Z-Wave interface in Setup->Interfaces before running this application")
            End If

            If zw.is_primary = False Then
                MsgBox("Note, your PC controller is running as a secondary controller so some functions in Z-Seer+ are limited.", MsgBoxStyle.Exclamation)
            End If

            ' Node details are fetched before polling is suspended and before the device scan.
            ' GetRoutingInfo calls GetNodeInfo again later to refresh them.
            GetNodeInfo()

            TotalNodes = zw.num_nodes

            ' disable zwave polling
            zw.PollingSuspended = True
            host.WriteLog("Info", "Z-Wave polling has been disabled by Z-Seer+")

            GetAllZWaveDevices()

            ' The thread only hands ReloadView to the UI thread through BeginInvoke. ReloadView
            ' therefore runs when the UI thread next processes messages, not inline here, and the
            ' thread blocks until it has finished.
            Dim reloader As New Threading.Thread(AddressOf ReloadThreadProc)
            reloader.Start()

        End If
    End Sub

    ''' <summary>
    ''' Any mouse press on the form background forces an immediate repaint, which runs
    ''' FrmMain_Paint.
    ''' </summary>
    Private Sub MouseDownProcForm(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs)
        Me.Refresh()
    End Sub

    Private Sub ReloadThreadProc()
        ' EndInvoke on the same async result blocks this worker thread until ReloadView has run on
        ' the UI thread.
        Me.EndInvoke(Me.BeginInvoke(New ReloadThreadDelegate(AddressOf ReloadView)))
    End Sub



    Private Sub FrmMain_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles Me.Paint
        ' The route is redrawn only while a node is selected and the mouse button is up. During a
        ' press, or with no selection, the detail panel is cleared instead. Nothing drawn with
        ' CreateGraphics survives a repaint, so this runs on every Paint.
        If DrawCommandRouteNodeID <> 0 And MouseIsDown = False Then
            ShowCommandRoute(DrawCommandRouteNodeID)
            Exit Sub
        Else

            ClearNodeDetails()
        End If

    End Sub

    ''' <summary>
    ''' Resets every node label and the separate controller label to its default background and
    ''' removes its neighbor image. ShowCommandRoute calls this first so that highlights from an
    ''' earlier selection don't remain.
    ''' </summary>
    Private Sub ClearNeighbors()
        Try
            For Each ctrl As Object In Me.Controls
                ' Labels are matched by their full type name, lowercased. A subclass of MyLabel
                ' would not match. The "NODE" tag separates node labels from other MyLabel
                ' instances on the form.
                If ctrl.GetType.ToString().ToLower = "z_seer.mylabel" Then
                    Dim label As MyLabel = ctrl
                    If label.Tag = "NODE" Then
                        label.ClearNeighborImage()
                        label.BackColor = label.DefaultBackgroundColor
                    End If
                End If
            Next
            If lb_controller IsNot Nothing Then
                lb_controller.ClearNeighborImage()

                lb_controller.BackColor = lb_controller.DefaultBackgroundColor
            End If


        Catch ex As Exception
            MsgBox("Error in ClearAll: " & ex.Message)
        End Try
    End Sub

    Private Sub FrmMain_ResizeBegin(sender As Object, e As EventArgs) Handles Me.ResizeBegin
        Resizing = True
    End Sub

    Private Sub FrmMain_ResizeEnd(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.ResizeEnd
        Resizing = False
        LayoutDirty = True
    End Sub

    ''' <summary>
    ''' Rebuilds the whole node map. UseOldInfo reuses the neighbor lists already in RoutingInfo
    ''' instead of asking the controller again. DoRestoreLayout is passed through to label placement
    ''' and display.
    ''' </summary>
    Private Sub LoadNodes(Optional UseOldInfo As Boolean = False, Optional DoRestoreLayout As Boolean = True)
        Try


            Dim message As New FrmMessage
            message.ShowMessage("Please Wait...")
            Me.Refresh()

            If AllControls IsNot Nothing Then
                AllControls.Clear()
            End If
            ' Placement restarts from the top-left start point. Each label added during
            ' GetRoutingInfo then advances PosLeft and PosTop from here.
            PosLeft = POS_LEFT_START
            PosTop = POS_TOP_START
            GetRoutingInfo(UseOldInfo, DoRestoreLayout)
            ButOptimize.Enabled = True
            ButTestAll.Enabled = True

            ' The scroll range comes from how far down PosTop got during placement, minus the
            ' current scroll offset. With no nodes placed it is 40 minus that offset.
            VScrollBar1.Maximum = PosTop - ScrollOffset
            VScrollBar1.SmallChange = 64
            VScrollBar1.LargeChange = 64

            message.Close()
            Me.Refresh()

        Catch ex As Exception
            MsgBox("Error in LoadNodes: " & ex.Message)
        End Try

    End Sub

    ''' <summary>
    ''' Colors a line by link direction. Blue means each node lists the other. A one-way link is
    ''' orange when it starts at the controller and red otherwise. For example, if node 5 lists node
    ''' 7 but node 7 does not list node 5, a red line is drawn from 5. Mutual links are drawn once
    ''' from each end, on the same pixels.
    ''' </summary>
    Private Sub DrawConnections()

        Try
            formGraphics = Me.CreateGraphics()


            For Each ctrl As Object In Me.Controls
                If ctrl.GetType.ToString().ToLower = "z_seer.mylabel" Then
                    If ctrl.tag = "NODE" Then
                        Dim label As MyLabel = ctrl
                        For id As Integer = 1 To MAX_NODES
                            If IsANeighbor(label.NodeID, id) Then

                                Dim otherlabel As MyLabel
                                otherlabel = GetLabelControl(id)
                                If otherlabel IsNot Nothing Then
                                    Dim show_line As Boolean = True
                                    ' With ShowControllerConnectionsOnly set, only lines that
                                    ' start from the controller's label are drawn.
                                    If label.NodeID <> ControllerNodeID And ShowControllerConnectionsOnly Then
                                        show_line = False
                                    End If
                                    If show_line = True Then
                                        If IsANeighbor(id, label.NodeID) Then
                                            ' Joins the label centres. For example, a label at
                                            ' Left 10 with Width 80 gives a centre x of 10 + 40 =
                                            ' 50.
                                            DrawLine(label.Left + label.Width / 2, label.Top + label.Height / 2, otherlabel.Left + otherlabel.Width / 2, otherlabel.Top + otherlabel.Height / 2, Color.Blue, 1, False)

                                        Else
                                            If otherlabel Is Nothing Then
                                                WriteLog("Error, unable to find control for nodeid " & id.ToString)
                                            Else
                                                If label.NodeID = ControllerNodeID Then
                                                    DrawLine(label.Left + label.Width / 2, label.Top + label.Height / 2, otherlabel.Left + otherlabel.Width / 2, otherlabel.Top + otherlabel.Height / 2, ColorTranslator.FromHtml("#FEC55A"), 1, False)
                                                Else


                                                    DrawLine(label.Left + label.Width / 2, label.Top + label.Height / 2, otherlabel.Left + otherlabel.Width / 2, otherlabel.Top + otherlabel.Height / 2, Color.Red, 1, False)
                                                End If
                                            End If
                                        End If
                                    End If
                                End If
                            End If
                        Next

                    End If
                End If
            Next
        Catch ex As Exception
            WriteLog("Error in DrawConnections: " & ex.Message)
        End Try
        Try
            formGraphics.Dispose()
        Catch ex As Exception

        End Try

    End Sub

    ''' <summary>
    ''' Removes every node label from the form. Removing from Me.Controls while a For Each walks it
    ''' would invalidate the enumerator, so each removal jumps back and restarts the scan. The loop
    ''' ends on a pass that finds no node label.
    ''' </summary>
    Private Sub ClearAll()
        Try

again:

            For Each ctrl As Object In Me.Controls
                If ctrl.GetType.ToString().ToLower = "z_seer.mylabel" Then
                    Dim label As MyLabel = ctrl
                    If label.Tag = "NODE" Then
                        Me.Controls.Remove(label)
                        GoTo again
                    End If
                End If
            Next

        Catch ex As Exception
            MsgBox("Error in ClearAll: " & ex.Message)
        End Try

    End Sub

    ''' <summary>
    ''' Asks for the controller's own neighbor list, then stores it under the controller's ID.
    ''' NeigborInfo is a reference type, so setting NeighborCount after storing the entry still
    ''' updates the stored object.
    ''' </summary>
    Private Sub GetNeighborsForController()
        Try

            Dim neighbor As NeigborInfo
            neighbor = RoutingInfo(Me.ControllerNodeID)
            If neighbor Is Nothing Then
                neighbor = New NeigborInfo
            End If
            WriteLog("Getting neighbor info for controller")
            neighbor.NodeID = Me.ControllerNodeID
            neighbor.Neigbors = GetNeighborsForNode(ControllerNodeID, True, True)
            RoutingInfo(Me.ControllerNodeID) = neighbor
            neighbor.NeighborCount = GetNeighborCount(ControllerNodeID)
        Catch ex As Exception
            MsgBox("Error in GetNeighborsForController :" & ex.Message)
        End Try

    End Sub

    ''' <summary>
    ''' Fills RoutingInfo and adds a label for the controller first, then one for each device with a
    ''' nonzero node ID. Nothing runs when host is Nothing.
    ''' </summary>
    Private Sub GetRoutingInfo(UseOldInfo As Boolean, DoRestoreLayout As Boolean)
        Dim node_count As Integer
        Dim empty_route() As Byte
        ' A 31-element byte array, used below for any node whose neighbor list comes back as
        ' Nothing. Every such node shares this one array instance.
        ReDim empty_route(0 To 30)

        If host Is Nothing = False Then
            Me.ButCancel.Enabled = True
            CancelAction = False
            If UseOldInfo = False Then
                GetNeighborsForController()

            End If
            AddNodeToDisplay(ControllerNodeID, "", "", "Controller", System.Drawing.Color.Wheat, 0, DoRestoreLayout, False)
            GetNodeInfo()
            Try

                For Each dv As DeviceClass In Devices
                    ' DoEvents on each device lets a click on the cancel button set CancelAction
                    ' while the loop runs. The loop then stops before the next device, and the
                    ' labels gathered so far are still shown.
                    Application.DoEvents()
                    If CancelAction = True Then
                        WriteLog("Action cancelled by user")
                        Exit For
                    End If
                    If dv IsNot Nothing Then
                        ' Each device has its own Try, so a failure on one device is logged and
                        ' the scan moves on to the next.
                        Try


                            Dim dzw As clsZWave
                            dzw = Get_ZWave_Device(dv)
                            If dzw.nodeid <> 0 Then
                                Dim neighbor As NeigborInfo = RoutingInfo(dzw.nodeid)
                                If neighbor Is Nothing Then
                                    neighbor = New NeigborInfo
                                End If

                                neighbor.NodeID = dzw.nodeid
                                ' With UseOldInfo set, the existing list in RoutingInfo is kept. A
                                ' node with no earlier entry then gets the shared empty array, and
                                ' its count is still recomputed.
                                If UseOldInfo = False Then
                                    WriteLog("Getting neighbor info for device " & dv.Location(Nothing) & " " & dv.Name(Nothing) & " Node #: " & dzw.nodeid)
                                    neighbor.Neigbors = GetNeighborsForNode(dzw.nodeid, My.Settings.HideNonRepeatable, False)
                                End If

                                If neighbor.Neigbors Is Nothing Then
                                    neighbor.Neigbors = empty_route
                                End If


                                RoutingInfo(dzw.nodeid) = neighbor
                                neighbor.NeighborCount = GetNeighborCount(dzw.nodeid)


                                Dim ref As Integer = dv.Ref(Nothing)
                                AddNodeToDisplay(dzw.nodeid, dv.Location(Nothing), dv.Location2(Nothing), dv.Name(Nothing), Color.LightGray, ref, DoRestoreLayout, True)
                                ' Counts only devices with a nonzero node ID that reached
                                ' AddNodeToDisplay. Skipped or failed devices don't count toward
                                ' the trial limit.
                                node_count += 1
                                If RunningAsATrial = True Then
                                    If node_count >= 4 Then 'This is a limitation imposed by the license trial, the registered version shows all nodes
                                        WriteLog("Trial version only analyzes up to " & 4.ToString & " nodes.")
                                        Exit For
                                    End If


                                End If

                            Else
                                WriteLog("Skipping device " & dv.Location(Nothing) & dv.Name(Nothing) & " since its Z-Wave node ID is 0")
                            End If

                        Catch ex As Exception
                            WriteLog("Error getting node information for device " & dv.Location(Nothing) & " " & dv.Name(Nothing) & ": " & ex.Message)
                        End Try



                    End If
                Next

            Catch ex As Exception
                MsgBox("Error getting neighbor information: " & ex.Message)
            End Try

            ' The labels are shown and the search selectors are filled after the loop, so a
            ' cancelled or trial-limited scan still shows the nodes it gathered.
            ShowControls(DoRestoreLayout)
            UpdateSeachSelectors()
            Me.ButCancel.Enabled = False
        End If

    End Sub

    ''' <summary>
    ''' Fills the two location filters with the distinct location names of the node labels, sorted,
    ''' with a placeholder at index 0.
    ''' </summary>
    Private Sub UpdateSeachSelectors()


        Try
            CmbSearchLocation1.Items.Clear()
            CmbSearchLocation2.Items.Clear()
            Dim label_list_loc As New SortedList
            Dim label_list_loc2 As New SortedList

            For Each ctrl As Object In Me.Controls
                If ctrl.GetType.ToString().ToLower = "z_seer.mylabel" Then
                    If ctrl.tag = "NODE" Then
                        Dim label As MyLabel = ctrl
                        Try
                            ' SortedList.Add throws on a duplicate or null key. Swallowing that
                            ' exception keeps one entry per name, and the list keeps the names in
                            ' sort order.
                            label_list_loc.Add(label.LocationTextLabel.Text, label.LocationTextLabel.Text)
                        Catch ex As Exception
                        End Try
                        Try
                            label_list_loc2.Add(label.location2, label.location2)
                        Catch ex As Exception
                        End Try

                    End If
                End If
            Next

            CmbSearchLocation2.Items.Add("LOCATION 2")
            CmbSearchLocation2.SelectedIndex = 0
            For Each entry As DictionaryEntry In label_list_loc2

                Dim value As String = entry.Value
                ' Empty location names are left out, so the placeholder at index 0 is the only
                ' entry that means "no filter".
                If value <> "" Then
                    CmbSearchLocation2.Items.Add(value)
                End If
            Next
            CmbSearchLocation1.Items.Add("LOCATION 1")

            CmbSearchLocation1.SelectedIndex = 0
            For Each entry As DictionaryEntry In label_list_loc

                Dim value As String = entry.Value
                If value <> "" Then
                    CmbSearchLocation1.Items.Add(value)
                End If
            Next
            CmbSearchSpeed.SelectedIndex = 0

        Catch ex As Exception

        End Try

    End Sub
    ''' <summary>
    ''' Steps run in a fixed order. Old highlights are cleared, the route lines are drawn, and a red
    ''' 3-pixel frame is drawn 2 pixels outside the label. Then the neighbors are marked and the
    ''' detail panel is filled. The label is matched on DrawCommandRouteNodeID, while the details
    ''' use the nodeid argument; FrmMain_Paint passes the same value for both.
    ''' </summary>
    Private Sub ShowCommandRoute(nodeid As Integer)
        Try
            ClearNeighbors()

            For Each ctrl As Object In Me.Controls
                If ctrl.GetType.ToString().ToLower = "z_seer.mylabel" Then
                    Dim label As MyLabel = ctrl
                    If label.NodeID = DrawCommandRouteNodeID Then
                        DrawCommandRouteConnections(label)
                        formGraphics = Me.CreateGraphics()
                        Dim p As New Pen(Color.Red, 3)
                        formGraphics.DrawRectangle(p, label.Left - 2, label.Top - 2, label.Width + 3, label.Height + 3)
                        p.Dispose()
                        Try
                            formGraphics.Dispose()
                        Catch ex As Exception

                        End Try

                        MarkNeighborsForNode(label)
                        DisplayNodeDetails(nodeid)

                        Exit For


                    End If
                End If

            Next
        Catch ex As Exception

        End Try

    End Sub


    ''' <summary>
    ''' The parameter has no declared type, so the comparison with node.NodeID is late-bound. The
    ''' loop doesn't stop at a match, so if a node ID appears twice, the last entry's details stay
    ''' on screen.
    ''' </summary>
    Private Sub DisplayNodeDetails(nodeid)
        If NodeInfo IsNot Nothing = True Then
            If NodeInfo.Nodes IsNot Nothing Then
                For Each node As Node In NodeInfo.Nodes
                    If node.NodeID = nodeid Then


                        Dim ml As MyLabel
                        ml = GetLabelControl(node.NodeID)
                        If ml IsNot Nothing Then
                            LblName.Text = ml.location2 & " " & ml.LocationTextLabel.Text & " " & ml.NameTextLabel.Text
                        End If

                        LblNodeid.Text = node.NodeID.ToString
                        LblManufacturer.Text = node.Manufacturer
                        LblVersion.Text = node.Firmware
                        LblSpeed.Text = node.Speed
                        LblLibrary.Text = node.Library
                        LblNeighbors.Text = node.Neighbors
                        ' One ToolTip instance is reused. RemoveAll clears the previous tip first,
                        ' so the neighbor label never holds more than one.
                        If tt Is Nothing Then
                            tt = New ToolTip
                        Else
                            tt.RemoveAll()
                        End If
                        tt.SetToolTip(Me.LblNeighbors, node.Neighbors)
                        TxtClasses.Text = "Supported: " & vbCrLf & node.CCSupported & vbCrLf
                        TxtClasses.Text &= "Controlled: " & vbCrLf & node.CCControlled & vbCrLf
                        TxtClasses.Text &= "Supported Secure: " & vbCrLf & node.CCSupportedSecure & vbCrLf
                        TxtClasses.Text &= "Controlled Secure: " & vbCrLf & node.CCControlledSecure & vbCrLf
                    End If

                Next
            End If
        End If
    End Sub

    ''' <summary>
    ''' Blanks every field that DisplayNodeDetails fills except the name-independent tooltip.
    ''' FrmMain_Paint calls this whenever no route is being shown.
    ''' </summary>
    Private Sub ClearNodeDetails()
        LblNodeid.Text = ""
        LblName.Text = ""
        LblManufacturer.Text = ""
        LblVersion.Text = ""
        LblSpeed.Text = ""

        LblLibrary.Text = ""

        LblNeighbors.Text = ""
        TxtClasses.Text = ""

    End Sub

    ''' <summary>
    ''' Returns True when node information is missing or the node ID isn't found. Only a matching
    ''' node can return False, through its Listener flag.
    ''' </summary>
    Private Function NodeIsListener(nodeid As Integer) As Boolean
        NodeIsListener = True
        If NodeInfo Is Nothing = True Then Return True
        If NodeInfo.Nodes Is Nothing = True Then Return True
        For Each node As Node In NodeInfo.Nodes
            If node.NodeID = nodeid Then
                Return node.Listener

            End If
        Next
        NodeIsListener = True
    End Function


End Class
