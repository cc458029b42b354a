''' <summary>
''' Drives the per-tile context menu and the node test buttons of the main window against the
''' network the fixture loads, checking what each action shows on tiles and labels and what it
''' writes to the log. Each test runs on the UI thread through OnUi, picks menu entries by index on
''' a tile, and reads results from visible labels, from members reached by name through Internal,
''' and from log text captured by HsLog. Dialogs opened by an action are answered by handlers queued
''' on Answers before the action runs. The exclusion test undoes its exclusions and resets the
''' active layout in a Finally block, so later tests start from the default layout.
''' </summary>
Public Class NodeActionTests
    ''' <summary>
    ''' Fetches a tile's child control by name through Internal, so tests can read the neighbour and
    ''' excluded marks and the per-tile test labels.
    ''' </summary>
    Private Shared Function Part(ByVal t As MyLabel, ByVal name As String) As Control
        Return Internal(t, name)
    End Function

    <Fact>
    Sub CommandRouteShowsTheRouteAndDetails()
        OnUi(Sub()
                 Dim f = MainWindow()
                 ' Colours are compared as ARGB integers because System.Drawing.Color equality
                 ' also compares names, so a colour built from HTML would not equal the same
                 ' colour set another way.
                 Dim routeColour = ColorTranslator.FromHtml("#FEC55A").ToArgb
                 ' Menu entry 0 is the route command: on node 14 it fills the detail labels and
                 ' colours every tile on the route.
                 PickFromTileMenu(Tile(f, 14), 0)
                 Assert.Equal("14", f.LblNodeid.Text)
                 Assert.Equal("Main Floor Garage Door Opener", f.LblName.Text)
                 Assert.Equal("Gate Corp", f.LblManufacturer.Text)
                 ' Node 15 is listed as a neighbour even though it has no tile among the five
                 ' shown.
                 Assert.Equal("3,15", f.LblNeighbors.Text)
                 Assert.Contains("BARRIER_OPERATOR", f.TxtClasses.Text)
                 ' Node 3 is on the route and node 14 is its end, so both take the route colour;
                 ' node 2 is not a neighbour, so its mark stays hidden.
                 Assert.Equal(routeColour, Tile(f, 3).BackColor.ToArgb)
                 Assert.Equal(routeColour, Tile(f, 14).BackColor.ToArgb)
                 Assert.True(Part(Tile(f, 3), "NeighborMark").Visible)
                 Assert.False(Part(Tile(f, 2), "NeighborMark").Visible)
                 ' The same entry works as a toggle: a second pick empties the details, turns
                 ' tiles back to light grey and hides the marks.
                 PickFromTileMenu(Tile(f, 14), 0)
                 Assert.Equal("", f.LblNodeid.Text)
                 Assert.Equal(Color.LightGray.ToArgb, Tile(f, 3).BackColor.ToArgb)
                 Assert.False(Part(Tile(f, 3), "NeighborMark").Visible)
             End Sub)
    End Sub

    <Fact>
    Sub TestNodeCountsADeadNodesLosses()
        OnUi(Sub()
                 Dim f = MainWindow()
                 ' Entry 1 opens a test window for the node; Last takes the window that was just
                 ' opened.
                 PickFromTileMenu(Tile(f, 7), 1)
                 Dim t = Application.OpenForms.OfType(Of FrmTest).Last
                 Assert.Equal("Test Node # 7", t.Text)
                 ' Node 7 never answers, so all 3 packets count as bad and none as good.
                 t.TxtCount.Text = "3"
                 t.ButStart.PerformClick()
                 Assert.Equal({"0", "3"}, {t.LblGood.Text, t.LblBad.Text})
                 ' The response test leaves the dead node's counts at 0 good and 3 bad.
                 t.ResponseTest.PerformClick()
                 Assert.Equal({"0", "3"}, {t.LblGood.Text, t.LblBad.Text})
                 ' An empty count is refused with a message instead of starting a run.
                 t.TxtCount.Text = ""
                 t.ButStart.PerformClick()
                 Assert.Contains(Seen, Function(s) s.Contains("Please enter the number of packets"))
                 t.Close()
                 ' A new window for node 2 starts with the last count that ran (3), not the empty
                 ' text that was refused.
                 PickFromTileMenu(Tile(f, 2), 1)
                 t = Application.OpenForms.OfType(Of FrmTest).Last
                 Assert.Equal("3", t.TxtCount.Text)
                 t.ButStart.PerformClick()
                 ' Node 2 answers all three packets.
                 Assert.Equal({"3", "0"}, {t.LblGood.Text, t.LblBad.Text})
                 t.Close()
             End Sub)
    End Sub

    <Fact>
    Sub TestAllMarksEachListeningNode()
        OnUi(Sub()
                 Dim f = MainWindow()
                 ' With 2 packets per node, node 7 scores B=2 and its response label turns red,
                 ' while node 14 loses nothing and shows green.
                 f.TxtPacketCount.Text = "2"
                 f.ButTestAll.PerformClick()
                 Assert.Equal("B=2", Part(Tile(f, 7), "CmdTestLabel").Text)
                 Assert.Equal(Color.Red, Part(Tile(f, 7), "RespTestLabel").ForeColor)
                 Assert.Equal("B=0", Part(Tile(f, 14), "RespTestLabel").Text)
                 Assert.Equal(Color.Green, Part(Tile(f, 14), "CmdTestLabel").ForeColor)
                 ' RoutingInfo is indexed by node ID, so element 7 holds node 7's counters, and
                 ' these agree with the tile's B=2.
                 Dim info = CType(Internal(f, "RoutingInfo"), Array).GetValue(7)
                 Assert.Equal(2, Internal(info, "BadPackets"))
                 Assert.Equal(0, Internal(info, "GoodPackets"))
             End Sub)
    End Sub

    <Fact>
    Sub ExcludedNodeIsSkippedByTestAllAndOptimize()
        OnUi(Sub()
                 Dim f = MainWindow()
                 ' Entry 4 toggles exclusion from testing and shows the excluded mark.
                 PickFromTileMenu(Tile(f, 3), 4)
                 Assert.True(Tile(f, 3).ExcludedFromTesting)
                 Assert.True(Part(Tile(f, 3), "ExcludedMark").Visible)
                 Try
                     f.TxtPacketCount.Text = "1"
                     f.ButTestAll.PerformClick()
                     ' An excluded node's command label stays empty after Test All, while node 2
                     ' is still tested and shows B=0.
                     Assert.Equal("", Part(Tile(f, 3), "CmdTestLabel").Text)
                     Assert.Equal("B=0", Part(Tile(f, 2), "CmdTestLabel").Text)
                     ' A second pick clears the exclusion; the next two picks exclude node 3 again
                     ' and exclude node 7, so both exclusions are in place when the layout named
                     ' exclusions is saved.
                     PickFromTileMenu(Tile(f, 3), 4)
                     Assert.False(Tile(f, 3).ExcludedFromTesting)
                     PickFromTileMenu(Tile(f, 3), 4)
                     PickFromTileMenu(Tile(f, 7), 4)
                     ' After saving, Optimize must skip node 3 but still ask node 2, and both
                     ' tiles must stay excluded.
                     Z_Seer.Globals.ActiveLayout = "exclusions"
                     f.SaveToolStripMenuItem.PerformClick()
                     Dim log = HsLog(Sub() f.ButOptimize.PerformClick())
                     Assert.DoesNotContain("requested for node 3", log)
                     Assert.Contains("requested for node 2", log)
                     Assert.True(Tile(f, 3).ExcludedFromTesting)
                     Assert.True(Tile(f, 7).ExcludedFromTesting)
                 Finally
                     ' Each tile is checked before picking entry 4, because the entry is a toggle
                     ' and an unchecked pick would exclude a tile again.
                     Z_Seer.Globals.ActiveLayout = "default"
                     If Tile(f, 3).ExcludedFromTesting Then PickFromTileMenu(Tile(f, 3), 4)
                     If Tile(f, 7).ExcludedFromTesting Then PickFromTileMenu(Tile(f, 7), 4)
                 End Try
             End Sub)
    End Sub

    <Fact>
    Sub OptimizeAsksEachNodeForANeighborUpdate()
        OnUi(Sub()
                 Dim f = MainWindow()
                 ' HsLog returns the log lines written while the action runs; Optimize must ask
                 ' for a neighbour update from each of the four nodes besides controller 1.
                 Dim all = HsLog(Sub() f.ButOptimize.PerformClick())
                 For Each n In {2, 3, 7, 14}
                     Assert.Contains("Neighbor update requested for node " & n, all)
                 Next
                 ' Entry 2 asks one node only; because "node 14" does not contain "node 2", that
                 ' check passes only if no other node is asked.
                 Dim one = HsLog(Sub() PickFromTileMenu(Tile(f, 14), 2))
                 Assert.Contains("Neighbor update requested for node 14", one)
                 Assert.DoesNotContain("node 2", one)
                 Assert.Contains("Optimize complete", LogText())
             End Sub)
    End Sub

    <Fact>
    Sub ReturnRoutesReachTheNode()
        OnUi(Sub()
                 Dim f = MainWindow()
                 Dim msg As String = ""
                 ' Queued before entry 3 opens the return-route dialog: picks the first route that
                 ' starts with "3-", adds it, keeps the result message and closes the dialog.
                 Answers.Enqueue(Sub(d)
                                     Dim dlg = DirectCast(d, DlgAddReturnRoute)
                                     dlg.CmbRoute1.SelectedItem = dlg.CmbRoute1.Items.Cast(Of String).First(Function(s) s.StartsWith("3-"))
                                     dlg.ButAddRoute1.PerformClick()
                                     msg = dlg.LblMessage.Text
                                     dlg.ButDone.PerformClick()
                                 End Sub)
                 ' Adding the route sends two raw frames to node 14; only their leading bytes are
                 ' matched.
                 Dim log = HsLog(Sub() PickFromTileMenu(Tile(f, 14), 3))
                 Assert.Equal("Add Route was Successful", msg)
                 Assert.Contains("SendZwaveRaw node 14: 01 0C 01 00 08", log)
                 Assert.Contains("SendZwaveRaw node 14: 01 0C 01 11 03 08", log)
                 ' Node 7 does not answer, so deleting its routes fails and reports that.
                 Answers.Enqueue(Sub(d)
                                     Dim dlg = DirectCast(d, DlgAddReturnRoute)
                                     dlg.ButDeleteRoutes.PerformClick()
                                     msg = dlg.LblMessage.Text
                                     dlg.ButDone.PerformClick()
                                 End Sub)
                 PickFromTileMenu(Tile(f, 7), 3)
                 Assert.Equal("Unable to contact node to delete routes", msg)
             End Sub)
    End Sub
End Class
