' Builds the node tiles (MyLabel controls) on the main form, lays them out, and handles dragging
' them and drawing command routes between them. AddNodeToDisplay filters a node, creates its tile
' or reuses the existing one, and styles it from routing and node data. It then queues
' non-controller tiles in AllControls, keyed by location plus node id, while the controller tile
' is kept in lb_controller. ShowControls places the queued tiles and the controller on the form.
' The mouse handlers share MouseIsDown, SelectedControl, SelOffsetX/Y and DrawCommandRouteNodeID
' to move tiles and to redraw the selected node's route through DrawCommandRouteConnections.
Imports System.IO.Ports
Imports System.Collections.Generic
Imports System.Windows.Forms
Imports HomeSeerAPI
Imports System.Web.Script.Serialization
Imports System.Web
Imports Microsoft.Win32

Partial Public Class FrmMain
    Inherits Form

    '++ Global Variables ++

    '++ Subrutine ++
    Private Sub AddNodeToDisplay(ByVal nodeid As Integer, ByVal location As String, ByVal location2 As String, ByVal node_name As String, ByVal node_color As Color, ByVal ref As Integer, ByVal DoRestoreLayout As Boolean, ByVal IgnoreController As Boolean)

        ' Filled by the node search below and read later for speed, beaming and route icons; stays
        ' Nothing when NodeInfo or its Nodes list is missing.
        Dim n As Functions.Node

        Dim lb As New MyLabel
        Dim info As NeigborInfo = RoutingInfo(nodeid)
        Dim node_interface As Integer

        ' This filter runs before the Try, so a node it rejects never reaches the tile code.
        ' Exactly keeps only counts equal to FilterConnectionCount, Less_Than keeps lower counts
        ' and More_Than keeps higher ones. With a count of 3 and More_Than, a node with 3
        ' neighbors is skipped and one with 4 is shown.
        If FilterConnectionCountEnabled Then
            Select Case FilterConnectionCountOption
                Case FilterOptionsValues.Exactly
                    If info.NeighborCount <> FilterConnectionCount Then Exit Sub
                Case FilterOptionsValues.Less_Than
                    If info.NeighborCount >= FilterConnectionCount Then Exit Sub
                Case FilterOptionsValues.More_Than
                    If info.NeighborCount <= FilterConnectionCount Then Exit Sub
            End Select
        End If

        Try
            ' An existing tile for this node is reused, which skips the creation block below; only
            ' the colors, icons and queuing that follow it are applied again.
            lb = GetLabelControl(nodeid)

            Dim ShowNode As Boolean = True

            If NodeInfo IsNot Nothing Then
                If NodeInfo.Nodes IsNot Nothing Then
                    ' On a match the loop exits with n set to that node; without one n is cleared.
                    ' Speed, beaming and route details below read from n.
                    For Each n In NodeInfo.Nodes
                        If n.NodeID = nodeid Then
                            Exit For
                        End If
                    Next
                    If n IsNot Nothing AndAlso n.NodeID <> nodeid Then n = Nothing
                End If
            End If

            ' Nodes with no bad packets are hidden when this filter is on; a node without routing
            ' info is always kept.
            If FilterHideGoodNodes AndAlso info IsNot Nothing AndAlso info.BadPackets = 0 Then
                ShowNode = False
            End If

            If ShowNode = True Then

                'check if the label alredy exist
                If lb Is Nothing Then

                    ' The creation block sets the size, text and neighbor data, and attaches the
                    ' mouse handlers, only once per tile.
                    lb = New MyLabel
                    '------------------new custom code ------------------------
                    lb.Width = LABEL_WIDTH
                    lb.Height = LABEL_HEIGHT
                    lb.BorderStyle = BorderStyle.FixedSingle
                    ' The other methods in this class recognise node tiles by this "NODE" tag
                    ' together with the type name check, so tiles must keep it.
                    lb.Tag = "NODE"
                    lb.NodeID = nodeid

                    lb.ForeColor = Color.Black 'text color

                    lb.NumberOfNeighbors = info.NeighborCount
                    lb.DVRef = ref

                    '-------------------new custom code-------------------------


                    Dim ZWDevice As clsZWave = Get_ZWave_Device(host.GetDeviceByRef(ref))
                    ' If no Z-Wave device is found for the reference, the exception is swallowed
                    ' and node_interface stays 0, which selects the tooltip without the remote
                    ' number.
                    Try
                        node_interface = ZWDevice.remote_interface
                    Catch ex As Exception

                    End Try

                    ' The tooltip reads location2, then location, then the name; for example
                    ' "Upstairs Kitchen Lamp (Node # 5)", with "(Remote #: n)" appended when the
                    ' remote interface is above zero.
                    If node_interface > 0 Then
                        lb.ToolTipText = location2 & " " & location & " " & node_name & " (Node # " & nodeid & ")(Remote #: " & ZWDevice.remote_interface.ToString & ")"
                    Else
                        lb.ToolTipText = location2 & " " & location & " " & node_name & " (Node # " & nodeid & ")"
                    End If

                    lb.NeighborList = RoutingInfo(nodeid)
                    lb.UpdateLabel()

                    lb.SetNameText(node_name)
                    lb.SetLocationText(location)
                    lb.location2 = location2
                    lb.SetNodeNumberText(nodeid.ToString)

                    If n IsNot Nothing Then
                        ' The speed label is chosen by the first character of the node's speed
                        ' text only. "100000" becomes 100K in green, "40000" becomes 40K in blue
                        ' and "9600" becomes 9.6K in orange-red; anything else, including empty
                        ' text, leaves the speed blank.
                        Dim speed As String = n.Speed.Trim

                        If speed.StartsWith("1") Then
                            speed = "100K"
                            lb.SetSpeedColor(Color.Green)
                        ElseIf speed.StartsWith("4") Then
                            speed = "40K"
                            lb.SetSpeedColor(Color.Blue)
                        ElseIf speed.StartsWith("9") Then
                            speed = "9.6K"
                            lb.SetSpeedColor(Color.OrangeRed)
                        Else
                            speed = ""
                        End If

                        lb.SetSpeedText(speed)

                    End If

                    Dim percent As Integer

                    If info.NeighborCount > 0 Then
                        Try
                            ' Neighbor coverage is the share of all other nodes, so the node
                            ' itself is excluded. For example, 6 neighbors with 13 total nodes
                            ' gives 6/12*100 = 50. With TotalNodes of 1 the quotient is infinite,
                            ' the Integer conversion throws, and percent stays 0.
                            percent = (CDbl(info.NeighborCount) / CDbl(TotalNodes - 1)) * 100
                        Catch ex As Exception

                        End Try

                        lb.SetNodeLevel(percent)
                        lb.SetNodeLevelColor(Color.Green)
                    Else
                        lb.SetNodeLevel(0)
                    End If

                    ' Handlers are added only when the tile is created, so reusing a tile never
                    ' attaches them a second time.
                    AddHandler lb.MouseDown, AddressOf MouseDownProc
                    AddHandler lb.MouseMove, AddressOf MouseMoveProc
                    AddHandler lb.MouseUp, AddressOf MouseUpProc
                    AddHandler lb.MouseEnter, AddressOf MouseEnterProc
                    AddHandler lb.MouseLeave, AddressOf MouseLeaveProc


                End If

                ' The controller tile is colored and recorded in lb_controller only when
                ' IgnoreController is False. It never enters AllControls, because ShowControls
                ' positions it separately.
                If nodeid = ControllerNodeID Then
                    If Not IgnoreController Then
                        lb.BackColor = node_color
                        lb.DefaultBackgroundColor = node_color
                        lb_controller = lb
                        lb.IsController = True
                        lb.SetSpeedText("")
                    End If
                Else


                    ' Non-listening nodes get the battery icon. The beaming check below runs
                    ' afterwards, so a beaming node shows the beam icon instead.
                    If Not NodeIsListener(nodeid) Then
                        lb.BackColor = node_color
                        ' DefaultBackgroundColor is what ResetNodeBackgroundColor restores after
                        ' route or hover highlighting has changed BackColor.
                        lb.DefaultBackgroundColor = node_color 'needed for reset back color on refresh
                        lb.SetBatteryImage("Z_Seer.battery.png")
                    End If


                    If n IsNot Nothing AndAlso n.Beaming Then
                        lb.SetBatteryImage("Z_Seer.beam.png")
                    End If

                    ' A dead listening node turns light pink. A dead non-listening node keeps the
                    ' color set above, and a live node gets node_color.
                    If DeadNodes(nodeid) = 1 Then
                        If NodeIsListener(nodeid) Then
                            lb.BackColor = Color.LightPink
                            lb.DefaultBackgroundColor = Color.LightPink
                        End If
                    Else
                        lb.BackColor = node_color
                        lb.DefaultBackgroundColor = node_color
                    End If

                    Dim route_info As String = ""
                    If n IsNot Nothing Then
                        route_info = n.LastWorkingRoute
                    End If

                    ' The route icon comes from the last working route text. Any mention of
                    ' "direct", in any case, shows the direct icon. Otherwise, the text before "("
                    ' is split on '-' and '>' and the hop count picks icons 1 to 4. For example,
                    ' "12->7 (..." gives parts "12" and "7 ", which is 2 hops. Five or more hops,
                    ' or a route without "(", leaves the icon unchanged.
                    If route_info <> "" Then
                        If route_info.ToLower.Contains("direct") Then
                            lb.SetDirectImage(LoadImageFromResource("Z_Seer.direct.png"))
                        ElseIf route_info.Contains("(") Then
                            route_info = route_info.Substring(0, route_info.IndexOf("("))
                            Dim separators() As Char = "->".ToCharArray

                            Dim parts() As String = route_info.Split(separators, StringSplitOptions.RemoveEmptyEntries)
                            If parts.Length = 1 Then
                                lb.SetDirectImage(LoadImageFromResource("Z_Seer.1.png"))
                            ElseIf parts.Length = 2 Then
                                lb.SetDirectImage(LoadImageFromResource("Z_Seer.2.png"))
                            ElseIf parts.Length = 3 Then
                                lb.SetDirectImage(LoadImageFromResource("Z_Seer.3.png"))
                            ElseIf parts.Length = 4 Then
                                lb.SetDirectImage(LoadImageFromResource("Z_Seer.4.png"))
                            End If
                        End If

                    End If
                    ' The key joins location and node id, for example "Kitchen" and 5 give
                    ' "Kitchen5". ShowControls later walks these entries to place the tiles.
                    AllControls.Add(location & lb.NodeID.ToString, lb)

                End If

            End If

        Catch ex As Exception
            WriteLog("Error in AddNodeToDisplay: " & ex.Message)
        End Try

    End Sub

    ''' <summary>
    ''' Places every queued tile, then the controller, on the form. PosLeft and PosTop are
    ''' form-level fields that this method does not reset, so the caller sets the start point. H
    ''' counts the tiles placed so far, and LoadedLocations records whether the controller has been
    ''' placed.
    ''' </summary>
    Private Sub ShowControls(ByVal DoRestoreLayout As Boolean)
        Dim de As DictionaryEntry
        Dim H As Integer = 0
        Dim location_last As String = ""
        Dim LoadedLocations As Boolean


        For Each de In AllControls

            Dim lb As MyLabel = DirectCast(de.Value, MyLabel)

            ' When the location changes after the first tile, one empty slot is left as a gap
            ' between location groups.
            If lb.LocationTextLabel.Text <> location_last And H > 0 Then PosLeft += LABEL_WIDTH + LABEL_HORZ_SPACING

            ' Wrap when the next tile plus its gap would pass the form width.
            If PosLeft + LABEL_WIDTH + LABEL_HORZ_SPACING > Me.Width Then
                PosLeft = POS_LEFT_START
                PosTop += (LABEL_HEIGHT + LABEL_VERT_SPACING)
            End If


            If DoRestoreLayout Then
                Dim saved_left As Integer
                Dim saved_top As Integer

                ' In restore mode, a tile with a saved position goes there, with ScrollOffset
                ' added to its top. Tiles without one fall back to the running grid position.
                If GetPos(lb.NodeID, saved_left, saved_top, lb.ExcludedFromTesting) Then
                    lb.Left = saved_left
                    lb.Top = saved_top + ScrollOffset
                Else
                    lb.Left = PosLeft
                    lb.Top = PosTop + ScrollOffset
                End If

            Else
                lb.Left = PosLeft
                lb.Top = PosTop + ScrollOffset
            End If


            If Me.Controls.Contains(lb) = False Then
                Me.Controls.Add(lb)
            End If

            ' The grid slot advances even when a saved position was used, so restored and unsaved
            ' tiles do not share slots.
            PosLeft += LABEL_WIDTH + LABEL_HORZ_SPACING

            If DoRestoreLayout Then
                ' In restore mode the controller tile, when there is one, is placed once, during
                ' the first pass through the loop.
                If LoadedLocations = False AndAlso lb_controller IsNot Nothing Then
                    Dim saved_left As Integer
                    Dim saved_top As Integer
                    If GetPos(lb_controller.NodeID, saved_left, saved_top, lb_controller.ExcludedFromTesting) Then
                        lb_controller.Left = saved_left
                        lb_controller.Top = saved_top + ScrollOffset
                    Else
                        ' With no saved controller position, the controller takes the next grid
                        ' slot and the cursor moves past it.
                        lb_controller.Left = PosLeft
                        lb_controller.Top = PosTop + ScrollOffset
                        PosLeft += LABEL_WIDTH + LABEL_HORZ_SPACING
                    End If

                    If Me.Controls.Contains(lb_controller) = False Then
                        Me.Controls.Add(lb_controller)
                    End If
                    LoadedLocations = True
                End If
            Else
                ' In grid mode the controller gets its own centered row once more than half of the
                ' tiles are placed. The comparison uses floating division, so with 10 tiles it
                ' fires after the 7th tile (H = 6 > 5). Continue For then skips the H increment
                ' and the location_last update for that tile.
                If H > AllControls.Count / 2 And LoadedLocations = False Then

                    PosTop += (LABEL_HEIGHT + LABEL_VERT_SPACING)
                    If lb_controller IsNot Nothing Then
                        lb = GetLabelControl(lb_controller.NodeID)
                        If lb Is Nothing Then lb = lb_controller
                        If lb IsNot Nothing Then
                            ' Centering uses half the form width minus half the tile width. For
                            ' example, a form width of 800 and a tile width of 100 give a left of
                            ' 350.
                            lb.Left = (Me.Width / 2) - lb.Width / 2
                            lb.Top = PosTop + ScrollOffset
                            If Me.Controls.Contains(lb) = False Then
                                Me.Controls.Add(lb)
                            End If

                            LoadedLocations = True
                        End If

                        ' After the controller row, the grid restarts at the left margin on a
                        ' fresh row.
                        PosLeft = POS_LEFT_START
                        PosTop += (LABEL_HEIGHT + LABEL_VERT_SPACING)
                        Continue For
                    End If
                End If

            End If

            location_last = lb.LocationTextLabel.Text
            H += 1
        Next

        ' The controller is placed here when the loop never placed it: when there are no tiles, or
        ' when the half-way test never passed, as with a single tile where 0 > 0.5 is false. It
        ' then goes centered on a new row below the tiles.
        If LoadedLocations = False Then

            Dim lb As MyLabel
            If lb_controller IsNot Nothing Then
                lb = GetLabelControl(lb_controller.NodeID)
                If lb Is Nothing Then lb = lb_controller
                If lb IsNot Nothing Then
                    lb.Left = (Me.Width / 2) - lb.Width / 2
                    PosTop += (LABEL_HEIGHT + LABEL_VERT_SPACING)
                    lb.Top = PosTop + ScrollOffset
                    If Me.Controls.Contains(lb) = False Then
                        Me.Controls.Add(lb)
                    End If
                End If
            End If
        End If

    End Sub

    ''' <summary>
    ''' Scans the form's controls for node tiles and marks each neighbor of lbd with the neighbor
    ''' image, skipping lbd itself. Tiles are matched by their full lower-cased type name and the
    ''' "NODE" tag.
    ''' </summary>
    Private Sub MarkNeighborsForNode(ByVal lbd As MyLabel)


        Dim ctl As Object

        For Each ctl In Me.Controls
            If ctl.GetType().ToString.ToLower = "z_seer.mylabel" Then
                If ctl.tag = "NODE" Then
                    Dim lbtest As MyLabel = DirectCast(ctl, MyLabel)

                    If lbtest.NodeID <> lbd.NodeID AndAlso IsANeighbor(lbd.NodeID, lbtest.NodeID) Then
                        lbtest.SetNeighborImage()
                    End If
                End If
            End If
        Next

    End Sub
    ''' <summary>
    ''' Double-clicks select or deselect the tile whose command route is drawn. A left press starts
    ''' a drag, and a right press on a non-controller tile opens the node menu.
    ''' </summary>
    Private Sub MouseDownProc(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs)

        Dim x As Integer
        Dim y As Integer
        Dim lb As MyLabel

        Try


            ' A second click on the same selected tile clears the selection; a double-click on any
            ' other tile selects it. MouseUpProc then draws or clears the route.
            If e.Clicks = 2 Then

                Dim clickedNode As MyLabel = DirectCast(sender, MyLabel)
                If DrawCommandRouteNodeID <> 0 And SelectedCommandRouteLabel IsNot Nothing Then
                    If SelectedCommandRouteLabel.NodeID = clickedNode.NodeID Then
                        DrawCommandRouteNodeID = 0
                        SelectedCommandRouteLabel = Nothing
                        Exit Sub
                    End If
                End If

                SelectedCommandRouteLabel = DirectCast(sender, MyLabel)
                DrawCommandRouteNodeID = SelectedCommandRouteLabel.NodeID
                Exit Sub
            End If



            lb = DirectCast(sender, MyLabel)

            Try

                If e.Button = Windows.Forms.MouseButtons.Left Then
                    x = PointToClient(Cursor.Position).X
                    y = PointToClient(Cursor.Position).Y

                    MouseIsDown = True

                    ' The offset between the cursor and the tile's corner is kept so the tile does
                    ' not jump under the cursor while dragged. For example, a cursor at (250,130)
                    ' on a tile at (200,100) stores 50 and 30.
                    SelOffsetX = x - lb.Left
                    SelOffsetY = y - lb.Top

                    SelectedControl = DirectCast(sender, MyLabel)


                    Me.Refresh()
                ElseIf e.Button = Windows.Forms.MouseButtons.Right AndAlso lb.IsController = False Then
                    Dim cm As New ContextMenu

                    ' The popup handlers read RightClickedNode to know which tile the menu was
                    ' opened for.
                    RightClickedNode = DirectCast(sender, MyLabel)

                    ' Only one route can be shown at a time, so the first menu item toggles on
                    ' whether any route is currently selected.
                    If DrawCommandRouteNodeID > 0 Then
                        cm.MenuItems.Add("Hide Command Route", AddressOf PopupHideCommandRoute)
                    Else
                        cm.MenuItems.Add("Show Command Route", AddressOf PopupShowCommandRoute)
                    End If

                    cm.MenuItems.Add("Test Node", AddressOf PopupTestNode)
                    cm.MenuItems.Add("Full Optimize Node", AddressOf PopupOptimizeNode)
                    cm.MenuItems.Add("Add Return Routes", AddressOf PopupAddReturnRoutes)
                    Dim mi As MenuItem = cm.MenuItems.Add("Exclude from Test All and Full Optimize All", AddressOf PopupExcludeNode)
                    If lb.ExcludedFromTesting Then
                        mi.Checked = True
                    End If

                    ' The exclude item carries the node id in its Tag and shows the tile's current
                    ' exclusion state as a check mark.
                    mi.Tag = lb.NodeID

                    cm.Show(Me, PointToClient(Cursor.Position))

                End If
            Catch ex As Exception
                WriteLog("Error in MouseDownProc: " & ex.Message)
            End Try


        Catch ex As Exception
            WriteLog("Error in MouseDownProc: " & ex.Message)
        End Try
    End Sub
    ''' <summary>
    ''' Ends any drag, then repaints the form. Drawing made through CreateGraphics is lost on
    ''' repaint, so the selected route is drawn again afterwards; with no selection, neighbor marks
    ''' are cleared. LayoutDirty is set on every release, even without movement.
    ''' </summary>
    Private Sub MouseUpProc(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs)

        Try

            MouseIsDown = False
            SelectedControl = Nothing
            Me.Refresh()
            If DrawCommandRouteNodeID <> 0 Then
                ShowCommandRoute(DrawCommandRouteNodeID)
            Else
                ClearNeighbors()
            End If
            LayoutDirty = True
        Catch ex As Exception
            WriteLog("Error in MouseUpProc: " & ex.Message)
        End Try

    End Sub

    ''' <summary>
    ''' Draws from the source tile's center to the nearest side of the destination tile. A
    ''' destination wholly to the left ends at its right-edge middle, and one wholly to the right
    ''' ends at its left-edge middle. One that overlaps horizontally ends at its top center when it
    ''' lies fully below the source, and at its bottom center otherwise. For example, a source at
    ''' (100,100) of size 80x40 starts at (140,120).
    ''' </summary>
    Private Sub DrawLineWithArrow(ByVal src_left As Integer, ByVal src_top As Integer, ByVal src_height As Integer, ByVal src_width As Integer, _
                                ByVal des_left As Integer, ByVal des_top As Integer, ByVal des_height As Integer, ByVal des_width As Integer, _
                                ByVal draw_color As Color, ByVal pen_width As Integer)


        If des_top > src_top + src_height Then

            If des_left + des_width < src_left Then
                DrawLine(src_left + src_width / 2, src_top + src_height / 2, des_left + des_width, des_top + des_height / 2, draw_color, pen_width, True)
            ElseIf des_left > src_left + src_width Then
                DrawLine(src_left + src_width / 2, src_top + src_height / 2, des_left, des_top + des_height / 2, draw_color, pen_width, True)
            Else

                DrawLine(src_left + src_width / 2, src_top + src_height / 2, des_left + des_width / 2, des_top, draw_color, pen_width, True)
            End If

        Else
            If des_left + des_width < src_left Then

                DrawLine(src_left + src_width / 2, src_top + src_height / 2, des_left + des_width, des_top + des_height / 2, draw_color, pen_width, True)
            ElseIf des_left > src_left + src_width Then
                DrawLine(src_left + src_width / 2, src_top + src_height / 2, des_left, des_top + des_height / 2, draw_color, pen_width, True)
            Else
                DrawLine(src_left + src_width / 2, src_top + src_height / 2, des_left + des_width / 2, des_top + des_height, draw_color, pen_width, True)
            End If

        End If

    End Sub

    ''' <summary>
    ''' Draws the selected node's last working route as arrows on a Graphics object created for this
    ''' call and kept in the form-level formGraphics. Any exception silently ends the drawing; the
    ''' second Try still disposes the graphics.
    ''' </summary>
    Public Sub DrawCommandRouteConnections(ByVal lbd As MyLabel)
        Dim ctl As Object


        Try
            formGraphics = Me.CreateGraphics()

            Dim node_found As Boolean
            Dim node As Functions.Node
            ' The loop leaves node at the matching entry, and node_found records whether a match
            ' was found.
            For Each node In NodeInfo.Nodes

                If node.NodeID = lbd.NodeID Then
                    node_found = True
                    Exit For
                End If
            Next



            Dim lb As MyLabel = Nothing

            'first find controller's label
            For Each ctl In Me.Controls
                If ctl.GetType().ToString.ToLower = "z_seer.mylabel" Then
                    lb = DirectCast(ctl, MyLabel)

                    If lb.Tag = "NODE" And lb.IsController Then
                        Exit For
                    End If

                End If

            Next


            ' The speed named in the route text sets the colors: 100K is green, 40K is blue, and
            ' 9.6K uses one orange for both line and background. Other text keeps a blue line and
            ' the node's default background.
            Dim lineColor As Color = Color.Blue
            Dim backColor As Color = lbd.DefaultBackgroundColor

            If node_found Then

                ' A route starting with "Direct" needs one arrow, from the controller tile to the
                ' node.
                If node.LastWorkingRoute.StartsWith("Direct") Then
                    If node.LastWorkingRoute.Contains("100K") Then
                        lineColor = Color.Green
                        backColor = Color.LightGreen
                    ElseIf node.LastWorkingRoute.Contains("40K") Then
                        lineColor = Color.Blue
                        backColor = Color.LightBlue
                    ElseIf node.LastWorkingRoute.Contains("9.6K") Then
                        lineColor = System.Drawing.ColorTranslator.FromHtml("#FEC55A")
                        backColor = lineColor
                    End If

                    DrawLineWithArrow(lb.Left, lb.Top, lb.Height, lb.Width, lbd.Left, lbd.Top, lbd.Height, lbd.Width, lineColor, 1)

                    lbd.BackColor = backColor



                ElseIf node.LastWorkingRoute <> "" Then

                    Dim route As String = node.LastWorkingRoute


                    If node.LastWorkingRoute.Contains("100K") Then
                        lineColor = Color.Green
                        backColor = Color.LightGreen
                    ElseIf node.LastWorkingRoute.Contains("40K") Then
                        lineColor = Color.Blue
                        backColor = Color.LightBlue
                    ElseIf node.LastWorkingRoute.Contains("9.6K") Then
                        lineColor = System.Drawing.ColorTranslator.FromHtml("#FEC55A")
                        backColor = lineColor
                    End If

                    lbd.BackColor = backColor

                    ' A routed path is the text before "(", split on '-' and '>' with empty
                    ' entries kept and skipped in the loop. For example, "3->8 (..." gives "3", ""
                    ' and "8 "; trailing spaces are accepted by the integer conversion. Each hop
                    ' found as a tile gets an arrow from the previous tile and the route color,
                    ' and the chain starts at the controller. A hop with no tile is passed over.
                    ' Non-numeric text throws and ends the drawing.
                    If route.Contains("(") Then
                        route = route.Substring(0, route.IndexOf("("))
                        Dim separators() As Char = "->".ToCharArray
                        Dim parts() As String = route.Split(separators, StringSplitOptions.None)

                        Dim first_node As MyLabel = lb
                        Dim second_node As MyLabel = Nothing
                        For Each p In parts

                            If p <> "" Then
                                'find second node
                                For Each ctl In Me.Controls
                                    If ctl.GetType().ToString.ToLower = "z_seer.mylabel" Then
                                        second_node = DirectCast(ctl, MyLabel)
                                        If second_node.Tag = "NODE" And second_node.NodeID = Convert.ToInt32(p) Then

                                            DrawLineWithArrow(first_node.Left, first_node.Top, first_node.Height, first_node.Width, _
                                                              second_node.Left, second_node.Top, second_node.Height, second_node.Width, _
                                                              lineColor, 1)
                                            second_node.BackColor = backColor


                                            first_node = second_node
                                            Exit For
                                        End If
                                    End If
                                Next
                            End If
                        Next

                        ' The last arrow runs from the final hop tile, or from the controller if
                        ' no hop was found, to the selected node.
                        DrawLineWithArrow(first_node.Left, first_node.Top, first_node.Height, first_node.Width, lbd.Left, lbd.Top, lbd.Height, lbd.Width, lineColor, 1)

                    End If

                End If
            End If

        Catch ex As Exception

        End Try

        Try
            formGraphics.Dispose()
        Catch ex As Exception

        End Try

    End Sub

    ''' <summary>
    ''' While the button is held, keeps the grab offset from MouseDownProc. With offsets 50 and 30,
    ''' a cursor at (300,160) puts the tile at (250,130).
    ''' </summary>
    Private Sub MouseMoveProc(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs)
        Dim x As Integer
        Dim y As Integer


        Try

            If MouseIsDown Then


                x = PointToClient(Cursor.Position).X
                y = PointToClient(Cursor.Position).Y
                SelectedControl.Left = x - SelOffsetX
                SelectedControl.Top = y - SelOffsetY

                LayoutDirty = True
            End If

        Catch ex As Exception
            WriteLog("Error in MouseMoveProc: " & ex.Message)
        End Try

    End Sub

    Private Sub MouseEnterProc(ByVal sender As Object, ByVal e As System.EventArgs)
    End Sub

    ''' <summary>
    ''' Hit-tests the cursor against each tile's rectangle. The first tile hit turns linen and each
    ''' of its neighbors light green, then the search stops.
    ''' </summary>
    Private Sub MouseEnterProcOld(ByVal sender As Object, ByVal e As System.EventArgs)
        Dim pos As System.Drawing.Point
        Dim x As Integer
        Dim y As Integer
        Dim lb_x As MyLabel

        Try

            pos = PointToClient(Cursor.Position)
            x = pos.X
            pos = PointToClient(Cursor.Position)
            y = pos.Y


            For Each ctl In Me.Controls
                If ctl.GetType().ToString.ToLower = "z_seer.mylabel" Then
                    If ctl.tag = "NODE" Then
                        lb_x = DirectCast(ctl, MyLabel)
                        If x >= lb_x.Left And x <= lb_x.Left + lb_x.Width And y >= lb_x.Top And y <= lb_x.Top + lb_x.Height Then
                            lb_x.BackColor = Color.Linen

                            Dim q_node_id As Integer = lb_x.NodeID

                            For Each ctl_n In Me.Controls
                                If ctl_n.GetType().ToString.ToLower = "z_seer.mylabel" Then
                                    If ctl_n.tag = "NODE" Then
                                        lb_x = DirectCast(ctl_n, MyLabel)
                                        If lb_x.NodeID <> q_node_id AndAlso IsANeighbor(q_node_id, lb_x.NodeID) Then
                                            lb_x.BackColor = Color.LightGreen
                                        End If
                                    End If
                                End If
                            Next


                            Exit For
                        End If
                    End If


                End If
            Next
        Catch ex As Exception
            WriteLog("Error in MouseEnterProc: " & ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Restores every node tile to its DefaultBackgroundColor, undoing route and hover tinting.
    ''' </summary>
    Private Sub ResetNodeBackgroundColor()
        For Each ctl In Me.Controls
            If ctl.GetType().ToString.ToLower = "z_seer.mylabel" Then
                If ctl.tag = "NODE" Then
                    Dim lb As MyLabel = DirectCast(ctl, MyLabel)
                    lb.BackColor = lb.DefaultBackgroundColor
                End If
            End If
        Next

    End Sub
    Private Sub MouseLeaveProc(ByVal sender As Object, ByVal e As System.EventArgs)

    End Sub
    ''' <summary>
    ''' Resets every node tile to its default background. The cursor position it reads is not used
    ''' for the reset.
    ''' </summary>
    Private Sub MouseLeaveProcOld(ByVal sender As Object, ByVal e As System.EventArgs)

        Dim pos As System.Drawing.Point
        Dim l As Integer
        Dim t As Integer


        Try

            pos = PointToClient(Cursor.Position)
            l = pos.X
            pos = PointToClient(Cursor.Position)
            t = pos.Y


            For Each ctl In Me.Controls
                If ctl.GetType().ToString.ToLower = "z_seer.mylabel" Then
                    If ctl.tag = "NODE" Then
                        Dim lb As MyLabel = DirectCast(ctl, MyLabel)
                        lb.BackColor = lb.DefaultBackgroundColor
                    End If
                End If
            Next
        Catch ex As Exception
            WriteLog("Error in MouseEnterProc: " & ex.Message)
        End Try

    End Sub

    ''' <summary>
    ''' Clears the route selection so MouseUpProc stops redrawing it, then clears details and
    ''' neighbor marks. Refresh erases the lines already drawn.
    ''' </summary>
    Private Sub PopupHideCommandRoute(ByVal sender As Object, ByVal e As System.EventArgs)

        Try
            DrawCommandRouteNodeID = 0
            ClearNodeDetails()
            ClearNeighbors()
            Refresh()
        Catch ex As Exception
            WriteLog("Error in PopupShowCommandRoute: " & ex.Message)
        End Try



    End Sub

    ''' <summary>
    ''' The controller has no command route to show. Storing the id lets MouseUpProc redraw the
    ''' route after later drags.
    ''' </summary>
    Private Sub PopupShowCommandRoute(ByVal sender As Object, ByVal e As System.EventArgs)

        Try
            If RightClickedNode.NodeID = ControllerNodeID Then Exit Sub

            DrawCommandRouteNodeID = RightClickedNode.NodeID
            ShowCommandRoute(RightClickedNode.NodeID)
        Catch ex As Exception
            WriteLog("Error in PopupShowCommandRoute: " & ex.Message)
        End Try



    End Sub


End Class
