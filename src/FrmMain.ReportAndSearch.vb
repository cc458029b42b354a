' Builds node reports and runs the node search and layout menus for the main form. Routing data
' sits in RoutingInfo, indexed by node number. Each NeigborInfo holds a neighbor bitmask that the
' bit-walking helpers turn into a yes/no test, a count or a comma-separated list. GenerateReport
' pairs each routing entry with its node label and host device, writes tab-separated rows in id,
' location or test-time order, passes them to BuildReport and opens the HTML file it writes. Every
' search handler clears all highlights with ResetSearch, then sets InSearch on the node labels
' that match, after resetting the other search controls.
#Region "Imports"
Imports System
Imports System.IO
Imports System.IO.Ports
Imports System.Web
Imports System.Web.HttpUtility
Imports System.Security.Cryptography
Imports System.Text
Imports Scheduler
Imports HomeSeerAPI
Imports Microsoft.VisualBasic.DateAndTime
Imports System.Math

#End Region

Partial Public Class FrmMain
    Inherits System.Windows.Forms.Form

#Region "Fields"


    ''' <summary>
    ''' Routing test data for one node, held in RoutingInfo. In Neigbors, byte k bit b marks node
    ''' k*8+b+1 as a neighbor, and the helpers below read only bytes 0 to 28. The entry also holds
    ''' the good and bad packet counts and the measured test time.
    ''' </summary>
    Class NeigborInfo
        Public Neigbors(255) As Byte
        Public NodeID As Integer
        Public NeighborCount As Integer
        Public GoodPackets As Integer
        Public BadPackets As Integer
        Public TestTimeTS As TimeSpan

    End Class


    ''' <summary>
    ''' Comparison modes a filter can choose between: an exact value, fewer than it, or more than
    ''' it.
    ''' </summary>
    Private Enum FilterOptionsValues
        Exactly = 0
        Less_Than = 1
        More_Than = 2

    End Enum

    Private Delegate Sub ReloadThreadDelegate()


#End Region


    ''' <summary>
    ''' Scans the form's controls for the node label with the given node number and returns the
    ''' first match, or Nothing if no node label carries that number.
    ''' </summary>
    Private Function GetLabelControl(ByVal nodeid As Integer) As MyLabel
        For Each ctrl In Me.Controls
            ' Compares the lowercased full type name, so only controls whose runtime type is
            ' exactly Z_Seer.MyLabel pass this check.
            If ctrl.GetType.ToString.ToLower = "z_seer.mylabel" Then

                ' The "NODE" tag separates node labels from other MyLabel controls, and the cast
                ' below depends on both checks passing.
                If ctrl.tag = "NODE" Then
                    Dim mlabel As MyLabel = CType(ctrl, MyLabel)
                    If mlabel.NodeID = nodeid Then
                        Return mlabel
                    End If
                End If
            End If
        Next

        Return Nothing
    End Function

    ''' <summary>
    ''' Tests one bit of the source node's bitmask. Byte 0 covers nodes 1 to 8 and byte 1 covers
    ''' nodes 9 to 16, so dest_node 10 is byte 1, bit 1 (mask 2). Node numbers outside 1 to 232
    ''' always return False.
    ''' </summary>
    Private Function IsANeighbor(ByVal src_node As Integer, dest_node As Integer) As Boolean
        Dim nodenumber As Integer = 1
        Dim member As Integer
        Dim neighbor_bits As Integer
        Dim counter As Integer
        ' Bytes 0 to 28 give 29 * 8 = 232 node numbers, and nodenumber starts at 1 to match.
        For member = 0 To 28
            Dim mask As Integer = 1

            neighbor_bits = RoutingInfo(src_node).Neigbors(member)
            For counter = 0 To 7
                Dim masked As Integer = neighbor_bits And mask
                If masked <> 0 Then
                    If nodenumber = dest_node Then
                        Return True
                    End If
                End If
                ' The mask and nodenumber must advance together, so each bit position stays tied
                ' to exactly one node number.
                mask = mask * 2
                nodenumber += 1
            Next

        Next

        Return False
    End Function


    ''' <summary>
    ''' Counts the set bits in the first 29 bytes of the node's bitmask. The function result starts
    ''' at zero. If RoutingInfo(src_node) is Nothing, the first access throws, the error is logged
    ''' and 0 is returned.
    ''' </summary>
    Private Function GetNeighborCount(ByVal src_node As Integer) As Integer
        Try
            Dim nodenumber As Integer = 1
            Dim member As Integer
            Dim neighbor_bits As Integer
            Dim counter As Integer
            For member = 0 To 28
                Dim mask As Integer = 1

                neighbor_bits = RoutingInfo(src_node).Neigbors(member)
                For counter = 0 To 7
                    Dim masked As Integer = neighbor_bits And mask
                    If masked <> 0 Then
                        GetNeighborCount += 1
                    End If
                    mask = mask * 2
                    nodenumber += 1
                Next

            Next

        Catch ex As Exception
            WriteLog("Error in GetNeighborCount: " & ex.Message)
        End Try

    End Function

    ''' <summary>
    ''' Builds an ascending, comma-separated list of neighbor node numbers. For example, byte 0
    ''' holding 5 (bits 0 and 2) and byte 1 holding 1 gives "1,3,9". The result is an empty string
    ''' when no bit is set or when the routing entry is missing.
    ''' </summary>
    Private Function GetNeighborList(ByVal src_node As Integer) As String
        GetNeighborList = ""
        Try
            Dim nodenumber As Integer = 1
            Dim member As Integer
            Dim neighbor_bits As Integer
            Dim counter As Integer
            Dim neighbor_count As Integer

            For member = 0 To 28
                Dim mask As Integer = 1

                neighbor_bits = RoutingInfo(src_node).Neigbors(member)
                For counter = 0 To 7
                    Dim masked As Integer = neighbor_bits And mask
                    If masked <> 0 Then
                        neighbor_count += 1
                        If GetNeighborList = "" Then
                            GetNeighborList = CStr(nodenumber)
                        Else
                            GetNeighborList = GetNeighborList & "," & CStr(nodenumber)
                        End If

                    End If
                    mask = mask * 2
                    nodenumber += 1
                Next

            Next

        Catch ex As Exception
            WriteLog("Error in GetNeighborList: " & ex.Message)
        End Try

    End Function


    ''' <summary>
    ''' Sets the bit for nodeid in the caller's array in place and stops at once. A nodeid outside 1
    ''' to 232 never matches, so the array is left unchanged.
    ''' </summary>
    Private Sub SetNeigborBit(ByVal nodeid As Integer, ByRef neighbors() As Byte)
        Try
            Dim nodenumber As Integer = 1
            Dim member As Integer
            Dim neighbor_bits As Integer
            Dim counter As Integer

            For member = 0 To 28
                Dim mask As Integer = 1

                neighbor_bits = neighbors(member)
                For counter = 0 To 7
                    If nodenumber = nodeid Then
                        neighbors(member) = neighbors(member) Or mask
                        Exit Sub
                    End If
                    mask = mask * 2
                    nodenumber += 1
                Next

            Next


        Catch ex As Exception
            WriteLog("Error in SetNeigborBit: " & ex.Message)
        End Try

    End Sub

    ''' <summary>
    ''' The combo's SelectedIndex is passed straight in as a report type, so the item order in
    ''' CmbType must match the report_type_values numbering.
    ''' </summary>
    Private Sub ReportToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As EventArgs) Handles ReportToolStripMenuItem.Click
        Dim R As New FrmReport
        If R.ShowDialog = System.Windows.Forms.DialogResult.OK Then
            GenerateReport(R.CmbType.SelectedIndex)

        End If


    End Sub

    ''' <summary>
    ''' Linear search of NodeInfo.Nodes. When no node matches, the function returns its default
    ''' Nothing, which appends as empty text in the report.
    ''' </summary>
    Private Function GetMFGInfo(ByVal nodeid As Integer) As String

        For Each n In NodeInfo.Nodes
            If n.NodeID = nodeid Then
                Return n.Manufacturer
            End If
        Next
    End Function

    ''' <summary>
    ''' Builds the report text for the chosen type, wraps it with BuildReport, writes it to a fixed
    ''' file and opens that file. Each row has these tab-separated columns: manufacturer, location
    ''' 2, location, name, node id, test time, good packets, bad packets, neighbor count, neighbor
    ''' list. Any exception is shown in a message box.
    ''' </summary>
    Private Sub GenerateReport(ByVal report_type As report_type_values)
        Dim temp As New System.Text.StringBuilder
        Try

            ' The report branches are independent If blocks, and only the one whose report type
            ' matches adds any text.
            If report_type = Z_Seer.report_type_values.all_nodes_sorted_by_id Then

                ' The header names the active filter text whenever hiding good nodes or the
                ' connection-count filter is on.
                If Me.FilterHideGoodNodes = False And Me.FilterConnectionCountEnabled = False Then
                    temp.Append("All nodes sorted by ID" & Constants.vbCrLf)
                Else
                    temp.Append("Filtered nodes sorted by ID, " & Me.LblFilterMessage.Text & Constants.vbCrLf)
                End If


                Dim i As Integer
                ' Walks node numbers in ascending order, so rows come out sorted by id. A node is
                ' skipped when it has no routing data, no node label on the form, or no device in
                ' the host.
                For i = 1 To MAX_NODES

                    If Me.RoutingInfo(i) IsNot Nothing Then
                        Dim node_label As MyLabel = GetLabelControl(i)
                        If Not node_label Is Nothing Then
                            If node_label.IsController = False Then

                                Dim dev As Scheduler.Classes.DeviceClass = host.GetDeviceByRef(node_label.DVRef)

                                If dev IsNot Nothing Then
                                    Dim zdev = Get_ZWave_Device(dev)
                                    Dim neighbor As NeigborInfo = Me.RoutingInfo(i)
                                    If neighbor Is Nothing Then Continue For

                                    temp.Append(Me.GetMFGInfo(node_label.NodeID) & vbTab)
                                    temp.Append(dev.get_Location2(Nothing) & vbTab)
                                    temp.Append(dev.get_Location(Nothing) & vbTab)
                                    temp.Append(dev.get_Name(Nothing) & vbTab)
                                    temp.Append(zdev.nodeid.ToString & vbTab)
                                    ' Only the seconds component and the milliseconds divided by
                                    ' ten are shown. For example, 2.347 s gives Seconds 2 and
                                    ' 34.7, which formats as "02.35".
                                    temp.Append(String.Format("{0:00}.{1:00}", neighbor.TestTimeTS.Seconds, neighbor.TestTimeTS.Milliseconds / 10) & vbTab)
                                    temp.Append(neighbor.GoodPackets.ToString & vbTab)
                                    temp.Append(neighbor.BadPackets.ToString & vbTab)
                                    temp.Append(Me.GetNeighborCount(node_label.NodeID).ToString & vbTab)
                                    temp.Append(Me.GetNeighborList(node_label.NodeID))
                                    temp.Append(vbCrLf)

                                End If
                            Else
                                ' The controller has no host device, so its row uses placeholder
                                ' columns, ControllerNodeID, "N/A" for time and zero packet
                                ' counts.
                                Dim neighbor As NeigborInfo = Me.RoutingInfo(i)
                                If neighbor Is Nothing Then Continue For

                                temp.Append("" & vbTab) 'no mfg
                                temp.Append("" & vbTab)
                                temp.Append("" & vbTab)
                                temp.Append("Controller" & vbTab)
                                temp.Append(Me.ControllerNodeID.ToString & vbTab)
                                temp.Append("N/A" & vbTab)
                                temp.Append("0" & vbTab)
                                temp.Append("0" & vbTab)
                                temp.Append(Me.GetNeighborCount(node_label.NodeID).ToString & vbTab)
                                temp.Append(Me.GetNeighborList(node_label.NodeID))
                                temp.Append(vbCrLf)

                            End If
                        End If
                    End If
                Next

            End If

            ' Unlike the id report, the location and time reports take only non-controller nodes.
            If report_type = Z_Seer.report_type_values.all_nodes_by_location Then


                If Me.FilterHideGoodNodes = False And Me.FilterConnectionCountEnabled = False Then
                    temp.Append("All nodes sorted by location" & Constants.vbCrLf)
                Else
                    temp.Append("Filtered nodes sorted by location, " & Me.LblFilterMessage.Text & Constants.vbCrLf)
                End If

                Dim list As New SortedList
                Dim i As Integer
                For i = 1 To MAX_NODES

                    If Me.RoutingInfo(i) IsNot Nothing Then
                        Dim node_label As MyLabel = GetLabelControl(i)
                        If Not node_label Is Nothing Then
                            If node_label.IsController = False Then

                                Dim dev As Scheduler.Classes.DeviceClass = host.GetDeviceByRef(node_label.DVRef)

                                If dev IsNot Nothing Then
                                    Dim zdev = Get_ZWave_Device(dev)
                                    Dim neighbor As NeigborInfo = Me.RoutingInfo(i)
                                    If neighbor IsNot Nothing Then
                                        ' The key is the location text with the node number
                                        ' appended, which keeps keys unique when locations repeat.
                                        ' The SortedList orders keys as strings, so "Kitchen12"
                                        ' sorts before "Kitchen3".
                                        list.Add(dev.get_Location(Nothing) & i, Me.GetMFGInfo(node_label.NodeID) & vbTab & dev.get_Location2(Nothing) & vbTab & dev.get_Location(Nothing) & vbTab & dev.get_Name(Nothing) & vbTab &
                                               zdev.nodeid.ToString & vbTab & String.Format("{0:00}.{1:00}", neighbor.TestTimeTS.Seconds, neighbor.TestTimeTS.Milliseconds / 10) & vbTab &
                                                neighbor.GoodPackets.ToString & vbTab & neighbor.BadPackets.ToString & vbTab & Me.GetNeighborCount(node_label.NodeID).ToString() & vbTab & Me.GetNeighborList(node_label.NodeID))

                                    End If
                                End If

                            End If
                        End If
                    End If

                Next
                For Each si As DictionaryEntry In list
                    temp.Append(si.Value & vbCrLf)
                Next

            End If

            ' Sorts rows by test time in milliseconds, using a SortedList keyed by integer.
            If report_type = Z_Seer.report_type_values.all_nodes_by_time Then


                If Me.FilterHideGoodNodes = False And Me.FilterConnectionCountEnabled = False Then
                    temp.Append("All nodes sorted by test time" & Constants.vbCrLf)
                Else
                    temp.Append("Filtered nodes sorted by test time, " & Me.LblFilterMessage.Text & Constants.vbCrLf)
                End If

                Dim list As New SortedList
                Dim i As Integer
                For i = 1 To MAX_NODES

                    If Me.RoutingInfo(i) IsNot Nothing Then
                        Dim node_label As MyLabel = GetLabelControl(i)
                        If Not node_label Is Nothing Then
                            If node_label.IsController = False Then

                                Dim dev As Scheduler.Classes.DeviceClass = host.GetDeviceByRef(node_label.DVRef)

                                If dev IsNot Nothing Then
                                    Dim zdev = Get_ZWave_Device(dev)
                                    Dim neighbor As NeigborInfo = Me.RoutingInfo(i)
                                    ' A Dim with no initializer inside a loop body keeps its value
                                    ' from earlier passes, so j is not reset to zero for each
                                    ' node.
                                    Dim j As Integer
                                    If neighbor IsNot Nothing Then
tryagain:
                                        Try
                                            ' The key is total milliseconds plus j. For example,
                                            ' 1.250 s gives key 1250, and a second node that also
                                            ' takes 1.250 s collides with it.
                                            list.Add(neighbor.TestTimeTS.Milliseconds + neighbor.TestTimeTS.Seconds * 1000 + j, Me.GetMFGInfo(node_label.NodeID) & vbTab & dev.get_Location2(Nothing) & vbTab & dev.get_Location(Nothing) & vbTab & dev.get_Name(Nothing) & vbTab &
                                                   zdev.nodeid.ToString & vbTab & String.Format("{0:00}.{1:00}", neighbor.TestTimeTS.Seconds, neighbor.TestTimeTS.Milliseconds / 10) & vbTab &
                                                    neighbor.GoodPackets.ToString & vbTab & neighbor.BadPackets.ToString & vbTab & Me.GetNeighborCount(node_label.NodeID).ToString() & vbTab & Me.GetNeighborList(node_label.NodeID))

                                        Catch ex As Exception
                                            ' SortedList.Add throws on a duplicate key, so the key
                                            ' is bumped by one and the add is retried until it is
                                            ' unique. The second 1250 therefore becomes 1251.
                                            j += 1
                                            GoTo tryagain
                                        End Try
                                    End If
                                End If

                            End If
                        End If
                    End If

                Next
                For Each si As DictionaryEntry In list
                    temp.Append(si.Value & vbCrLf)
                Next

            End If


            ' BuildReport turns the tab-separated text into the page written below. The report
            ' type is passed along, presumably so the layout can depend on it.
            Dim rtemp As String = BuildReport(temp.ToString, report_type)


            ' The ZSeer folder under the user's local application data is created if it is
            ' missing, because WriteAllText does not create directories.
            Dim fname As String = System.Environment.GetFolderPath(Environment.SpecialFolder.LocalApplicationData) & "\ZSeer"

            If System.IO.Directory.Exists(fname) = False Then

                System.IO.Directory.CreateDirectory(fname)
            End If
            fname = System.Environment.GetFolderPath(Environment.SpecialFolder.LocalApplicationData) & "\ZSeer\zseer_report.htm"

            ' Append is False, so each report overwrites the previous one before it is opened with
            ' the desktop's default handler.
            My.Computer.FileSystem.WriteAllText(fname, rtemp, False)
            OpenWithDesktop(fname)

        Catch ex As Exception
            MsgBox("Error generating report: " & ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Skips the license dialog only when the registration status is registered and a non-zero
    ''' license id is stored.
    ''' </summary>
    Private Sub RegisterLicenseToolStripMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles RegisterLicenseToolStripMenuItem.Click
        If clsRegister.GetRegistrationStatus("ZSeer3", False, False, False) = Globals.REGISTRATION_MODES.REG_REGISTERED And clsRegister.GetLicenseID("ZSeer3") <> 0 Then
            MsgBox("Z-Seer+ is already registered.")
            Return
        End If

        Dim frmlicense As New FrmLicense
        frmlicense.ShowDialog()

        ' After the dialog, registration status alone decides whether trial mode is turned off.
        If clsRegister.GetRegistrationStatus("ZSeer3", False, False, False) = REGISTRATION_MODES.REG_REGISTERED Then
            RunningAsATrial = False
        End If
    End Sub


    ''' <summary>
    ''' Reloads the node labels and marks the layout as changed, so the new arrangement counts as
    ''' unsaved until SaveLayout runs.
    ''' </summary>
    Private Sub ReformatNodesToolStripMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ReformatNodesToolStripMenuItem.Click

        LoadNodes(True, False)
        Me.Refresh()

        LayoutDirty = True

    End Sub


    Private Sub ContentsToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ContentsToolStripMenuItem.Click
        LaunchHelp()
    End Sub

    ''' <summary>
    ''' Highlights the nodes whose speed label matches the selected speed, ignoring case. It resets
    ''' the other search controls first, so only one search is active at a time, and any error is
    ''' dropped silently.
    ''' </summary>
    Private Sub CmbSearchSpeed_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmbSearchSpeed.SelectedIndexChanged
        Try
            ' The other search handlers set this combo back to index 0. This check stops that
            ' change from starting a search when the placeholder entry is selected.
            If CmbSearchSpeed.SelectedItem = "SPEED" Then Exit Sub
            CmbSearchLocation1.SelectedIndex = 0
            CmbSearchLocation2.SelectedIndex = 0
            ' Clearing the text fires TxtSearch_TextChanged, which does nothing for empty text, so
            ' no second search starts.
            TxtSearch.Text = ""
            ResetSearch()
            Dim found As Boolean = False
            For Each ctrl In Me.Controls
                If ctrl.GetType.ToString.ToLower = "z_seer.mylabel" Then

                    If ctrl.tag = "NODE" Then
                        Dim ok As Boolean = False
                        Dim mlabel As MyLabel = CType(ctrl, MyLabel)


                        If mlabel.SpeedLabel.Text.ToLower = CType(CmbSearchSpeed.SelectedItem, String).ToLower Then
                            ok = True
                        End If


                        If ok = True Then
                            mlabel.InSearch = True
                            mlabel.Refresh()
                            found = True
                        End If
                    End If
                End If
            Next

            ' The message appears only when no node label matched.
            If found = False Then
                MsgBox("Not Found", MsgBoxStyle.Exclamation, "Search")
            End If
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Highlights the nodes whose location label text equals the selected location. The comparison
    ''' is case-sensitive, unlike the speed and free-text searches.
    ''' </summary>
    Private Sub CmbSearchLocation1_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmbSearchLocation1.SelectedIndexChanged
        Try
            If CmbSearchLocation1.SelectedItem = "LOCATION 1" Then Exit Sub

            CmbSearchLocation2.SelectedIndex = 0
            CmbSearchSpeed.SelectedIndex = 0
            TxtSearch.Text = ""
            ResetSearch()
            Dim found As Boolean = False

            For Each ctrl In Me.Controls
                If ctrl.GetType.ToString.ToLower = "z_seer.mylabel" Then

                    If ctrl.tag = "NODE" Then
                        Dim ok As Boolean = False
                        Dim mlabel As MyLabel = CType(ctrl, MyLabel)
                        ' SelectedItem is an Object, so this comparison relies on late-bound
                        ' string comparison of the item text.
                        If mlabel.LocationTextLabel.Text = CmbSearchLocation1.SelectedItem Then
                            ok = True
                        End If


                        If ok = True Then
                            mlabel.InSearch = True
                            mlabel.Refresh()
                            found = True
                        End If
                    End If
                End If
            Next
            If found = False Then
                MsgBox("Not Found", MsgBoxStyle.Exclamation, "Search")
            End If
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Highlights the nodes whose location2 value equals the selected entry, and otherwise follows
    ''' the same pattern as the other two combo searches.
    ''' </summary>
    Private Sub CmbSearchLocation2_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmbSearchLocation2.SelectedIndexChanged
        Try
            If CmbSearchLocation2.SelectedItem = "LOCATION 2" Then Exit Sub

            CmbSearchLocation1.SelectedIndex = 0
            CmbSearchSpeed.SelectedIndex = 0
            TxtSearch.Text = ""
            ResetSearch()
            Dim found As Boolean = False

            For Each ctrl In Me.Controls
                If ctrl.GetType.ToString.ToLower = "z_seer.mylabel" Then

                    If ctrl.tag = "NODE" Then
                        Dim ok As Boolean = False
                        Dim mlabel As MyLabel = CType(ctrl, MyLabel)
                        If mlabel.location2 = CmbSearchLocation2.SelectedItem Then
                            ok = True
                        End If


                        If ok = True Then
                            mlabel.InSearch = True
                            mlabel.Refresh()
                            found = True
                        End If
                    End If
                End If
            Next
            If found = False Then
                MsgBox("Not Found", MsgBoxStyle.Exclamation, "Search")
            End If
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Clears the search highlight on every node label and repaints each one, so results from an
    ''' earlier search never carry over.
    ''' </summary>
    Private Sub ResetSearch()
        Try
            For Each ctrl In Me.Controls
                If ctrl.GetType.ToString.ToLower = "z_seer.mylabel" Then

                    If ctrl.tag = "NODE" Then
                        Dim mlabel As MyLabel = CType(ctrl, MyLabel)
                        mlabel.InSearch = False
                        mlabel.Refresh()
                    End If
                End If
            Next

        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' The combos at index 0 and the empty text all take their early-exit paths, so only
    ''' ResetSearch changes what is shown.
    ''' </summary>
    Private Sub ButSearchReset_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButSearchReset.Click
        TxtSearch.Text = ""
        CmbSearchLocation1.SelectedIndex = 0
        CmbSearchLocation2.SelectedIndex = 0
        CmbSearchSpeed.SelectedIndex = 0

        ResetSearch()
    End Sub

    ''' <summary>
    ''' Saves the current layout under a new name, makes it the active layout, and adds a Load
    ''' Layout menu entry for it unless one with that name already exists.
    ''' </summary>
    Private Sub SaveLayoutAsToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SaveLayoutAsToolStripMenuItem.Click
        Dim frm As New FrmSaveAs
        If frm.ShowDialog() = System.Windows.Forms.DialogResult.OK Then
            Dim newname As String = frm.TxtName.Text
            ' An empty name aborts before ActiveLayout or the stored setting change.
            If newname = "" Then Exit Sub
            ActiveLayout = newname
            My.Settings.ActiveLayout = newname
            SaveLayout()
            SetFormTitle()

            ' The duplicate check ignores case, so "Upstairs" and "upstairs" share one menu entry.
            If Me.LoadLayoutToolStripMenuItem.DropDownItems IsNot Nothing AndAlso Me.LoadLayoutToolStripMenuItem.DropDownItems.Count > 0 Then
                For Each item As ToolStripItem In Me.LoadLayoutToolStripMenuItem.DropDownItems
                    If item.Text.ToLower = ActiveLayout.ToLower Then
                        Exit Sub
                    End If
                Next
            End If

            Dim newmenu As New ToolStripMenuItem
            newmenu.Text = ActiveLayout
            ' new_menu_Clicked reads the layout name back from the item's Name, so Name must hold
            ' the exact layout name.
            newmenu.Name = ActiveLayout

            Me.LoadLayoutToolStripMenuItem.DropDownItems.Add(newmenu)
            AddHandler newmenu.Click, AddressOf new_menu_Clicked

        End If
    End Sub

    ''' <summary>
    ''' Switches to the layout named by the clicked menu item, restores its saved window geometry
    ''' and reloads the nodes. Errors are dropped silently.
    ''' </summary>
    Private Sub new_menu_Clicked(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Try
            Dim newname As String = TryCast(sender, ToolStripMenuItem).Name
            ActiveLayout = newname
            My.Settings.ActiveLayout = newname
            Dim l As clslayout_item = GetLayout(ActiveLayout)
            If l IsNot Nothing Then
                ' A zero width or height means no size was saved, and in that case the window
                ' keeps its current size and position.
                If l.window_height <> 0 And l.window_width <> 0 Then
                    Me.Height = l.window_height
                    Me.Width = l.window_width
                    ' The top and left values are applied only when they fall below the primary
                    ' screen's height and width, so the window is not placed past the screen's far
                    ' edges.
                    If l.window_top < Screen.PrimaryScreen.Bounds.Height Then Me.Top = l.window_top
                    If l.window_left < Screen.PrimaryScreen.Bounds.Width Then Me.Left = l.window_left
                End If
            End If
            SetFormTitle()
            ' The title is updated before the nodes are reloaded from the newly active layout.
            LoadNodes(False, True)
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Removes the chosen layout's entry from the Load Layout menu. The match is by item Name,
    ''' which must equal the dialog's ItemToDelete exactly.
    ''' </summary>
    Private Sub DeleteLayoutToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DeleteLayoutToolStripMenuItem.Click
        Try
            Dim frm As New DlgDeleteLayout
            If frm.ShowDialog() = System.Windows.Forms.DialogResult.OK Then
                For Each item As ToolStripMenuItem In Me.LoadLayoutToolStripMenuItem.DropDownItems
                    If item.Name = frm.ItemToDelete Then
                        MsgBox("Layout " & item.Name & " deleted.", MsgBoxStyle.Information)
                        Me.LoadLayoutToolStripMenuItem.DropDownItems.Remove(item)
                        ' Leaving the loop right after Remove is required, because changing the
                        ' collection invalidates the For Each enumerator.
                        Exit For
                    End If
                Next
            End If
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' The "default" layout gets the plain title, and any other name is shown after it. The
    ''' comparison is case-sensitive.
    ''' </summary>
    Private Sub SetFormTitle()
        If ActiveLayout <> "default" Then
            Me.Text = "Z-Seer+ " & ActiveLayout
        Else
            Me.Text = "Z-Seer+"
        End If
    End Sub

    ''' <summary>
    ''' Stores the negated bar value, so scrolling down moves node positions upward. The nodes are
    ''' not reloaded here.
    ''' </summary>
    Private Sub VScrollBar1_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles VScrollBar1.ValueChanged
        ScrollOffset = -VScrollBar1.Value

    End Sub

    ''' <summary>
    ''' Nodes are reloaded and repainted only when a scroll finishes, not on every step of a drag.
    ''' </summary>
    Private Sub VScrollBar1_Scroll(ByVal sender As System.Object, ByVal e As System.Windows.Forms.ScrollEventArgs) Handles VScrollBar1.Scroll
        If e.Type = ScrollEventType.EndScroll Then
            LoadNodes(True, False)
            Me.Refresh()
        End If
    End Sub

    ''' <summary>
    ''' Saving clears LayoutDirty, which reformatting sets.
    ''' </summary>
    Private Sub SaveToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SaveToolStripMenuItem.Click
        SaveLayout()
        LayoutDirty = False


    End Sub

    Private Sub ButTestAllResponses_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)

    End Sub

    ''' <summary>
    ''' Typing resets the combos and runs a free-text search. Emptying the box leaves the current
    ''' highlights in place.
    ''' </summary>
    Private Sub TxtSearch_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TxtSearch.TextChanged
        If TxtSearch.Text <> "" Then
            CmbSearchLocation1.SelectedIndex = 0
            CmbSearchLocation2.SelectedIndex = 0
            CmbSearchSpeed.SelectedIndex = 0

            Search(TxtSearch.Text)
        End If
    End Sub

    ''' <summary>
    ''' Highlights every node label that matches the text in any of four ways, checked in turn.
    ''' Unlike the combo searches, it shows no "Not Found" message.
    ''' </summary>
    Private Sub Search(ByVal txt As String)
        Try
            ResetSearch()
            If txt = "" Then Exit Sub

            For Each ctrl In Me.Controls
                If ctrl.GetType.ToString.ToLower = "z_seer.mylabel" Then

                    If ctrl.tag = "NODE" Then
                        Dim ok As Boolean = False
                        Dim mlabel As MyLabel = CType(ctrl, MyLabel)

                        'search order name, location, speed, nodenumer

                        If mlabel.NameTextLabel.Text.ToLower.Contains(txt.ToLower) Then
                            ok = True
                        End If

                        If mlabel.LocationTextLabel.Text.ToLower.Contains(txt.ToLower) Then
                            ok = True
                        End If


                        ' The speed must match in full, ignoring case, while name and location
                        ' need only contain the text.
                        If mlabel.SpeedLabel.Text.ToLower = txt.ToLower Then
                            ok = True
                        End If

                        ' The node number must match exactly as text, so "1" matches node 1 but
                        ' not node 12. A name containing "1" still matches through the name test.
                        If mlabel.NodeID.ToString = txt Then
                            ok = True
                        End If


                        If ok = True Then
                            mlabel.InSearch = True
                            mlabel.Refresh()

                        End If
                    End If
                End If
            Next
        Catch ex As Exception

        End Try
    End Sub
End Class
