''' <summary>
''' Exercises the view features of the main window: saving, loading and deleting layouts, neighbour
''' and good-node filters, search, the HTML report, About and the help link. Dialogs are answered by
''' handlers queued on Answers before the menu click that opens them. ApplyFilter wraps this for the
''' filter dialog and is called again in Finally with no filter, so later tests see all five tiles.
''' Tests that change the active layout set it back to default, and results are read from tile
''' positions and flags, the filter message, saved settings and the report file in local app data.
''' </summary>
Public Class ViewTests
    <Fact>
    Sub SavedLayoutIsRestoredAfterAReload()
        OnUi(Sub()
                 Dim f = MainWindow()
                 ' Reload rereads the settings from storage, so the check sees the layout as it
                 ' was saved and not just as held in memory.
                 Drag(Tile(f, 2), 30, 200)
                 Dim saved = Tile(f, 2).Location
                 f.SaveToolStripMenuItem.PerformClick()
                 Z_Seer.My.MySettings.Default.Reload()
                 ' The layout text stores each tile as "id,x,y:".
                 Assert.Contains("2," & saved.X & "," & saved.Y & ":", Z_Seer.My.MySettings.Default.Layouts)
                 Assert.Equal("localhost", Z_Seer.My.MySettings.Default.Host)
                 ' Reformat moves the tiles; Update Now must put them back in their saved
                 ' positions.
                 f.ReformatNodesToolStripMenuItem.PerformClick()
                 Assert.NotEqual(saved, Tile(f, 2).Location)
                 f.UpdateNowToolStripMenuItem.PerformClick()
                 Assert.Equal(saved, Tile(f, 2).Location)
             End Sub)
    End Sub

    <Fact>
    Sub SaveAsLoadAndDeleteALayout()
        OnUi(Sub()
                 Dim f = MainWindow()
                 Answers.Enqueue(Sub(d)
                                     DirectCast(d, FrmSaveAs).TxtName.Text = "Upstairs"
                                     DirectCast(d, FrmSaveAs).OK_Button.PerformClick()
                                 End Sub)
                 f.SaveLayoutAsToolStripMenuItem.PerformClick()
                 Try
                     ' The title becomes "Z-Seer+ " followed by the layout name.
                     Assert.Equal("Z-Seer+ Upstairs", f.Text)
                     ' Saving again under the same name must not add a second menu entry.
                     Answers.Enqueue(Sub(d)
                                         DirectCast(d, FrmSaveAs).TxtName.Text = "Upstairs"
                                         DirectCast(d, FrmSaveAs).OK_Button.PerformClick()
                                     End Sub)
                     f.SaveLayoutAsToolStripMenuItem.PerformClick()
                     Assert.Single(f.LoadLayoutToolStripMenuItem.DropDownItems.Cast(Of ToolStripItem), Function(i) i.Text = "Upstairs")
                     Dim saved = Tile(f, 3).Location
                     Drag(Tile(f, 3), 0, 150)
                     Assert.NotEqual(saved, Tile(f, 3).Location)
                     ' Loading the layout moves tile 3 back to where it was when saved.
                     f.LoadLayoutToolStripMenuItem.DropDownItems("Upstairs").PerformClick()
                     Assert.Equal(saved, Tile(f, 3).Location)
                     Dim listed As String() = Nothing
                     ' The delete dialog lists the layouts; deleting one removes its menu item and
                     ' its text from settings.
                     Answers.Enqueue(Sub(d)
                                         Dim dl = DirectCast(d, DlgDeleteLayout)
                                         listed = dl.LstLayouts.Items.Cast(Of String).ToArray
                                         dl.LstLayouts.SelectedItem = "Upstairs"
                                         dl.OK_Button.PerformClick()
                                     End Sub)
                     f.DeleteLayoutToolStripMenuItem.PerformClick()
                     Assert.Contains("Upstairs", listed)
                     Assert.Contains(Seen, Function(s) s.Contains("Layout Upstairs deleted."))
                     Assert.Null(f.LoadLayoutToolStripMenuItem.DropDownItems("Upstairs"))
                     Assert.DoesNotContain("Upstairs", Z_Seer.My.MySettings.Default.Layouts)
                 Finally
                     Z_Seer.Globals.ActiveLayout = "default"
                 End Try
             End Sub)
    End Sub

    ''' <summary>
    ''' byCount turns the neighbour filter on, k picks the comparison (0 exactly, 1 less than, 2
    ''' more than, as the data rows show), count is the threshold, and hideGood hides nodes that
    ''' lost no packets.
    ''' </summary>
    Private Shared Sub ApplyFilter(ByVal f As FrmMain, ByVal byCount As Boolean, ByVal k As Integer, ByVal count As Integer, ByVal hideGood As Boolean)
        Answers.Enqueue(Sub(d)
                            Dim ff = DirectCast(d, FrmFilter)
                            ff.ChkNeigborFilter.Checked = byCount
                            ff.CmbNeigborCountOption.SelectedIndex = k
                            ff.TxtNodeCount.Text = count.ToString
                            ff.ChkHideGoodNodes.Checked = hideGood
                            ff.OK_Button.PerformClick()
                        End Sub)
        f.FilterToolStripMenuItem.PerformClick()
    End Sub

    <Theory>
    <InlineData(0, 3, "Exactly 3 neighbors", New Integer() {1, 2})>
    <InlineData(1, 3, "Less than 3 neighbors", New Integer() {1, 7, 14})>
    <InlineData(2, 2, "More than 2 neighbors", New Integer() {1, 2, 3})>
    Sub NeighborFilterShowsOnlyMatchingTiles(ByVal k As Integer, ByVal count As Integer, ByVal message As String, ByVal shown As Integer())
        OnUi(Sub()
                 Dim f = MainWindow()
                 Try
                     Z_Seer.Globals.ActiveLayout = "unsaved"
                     ApplyFilter(f, True, k, count, False)
                     Assert.Equal(shown, Tiles(f).Select(Function(t) t.NodeID).OrderBy(Function(i) i).ToArray)
                     Assert.EndsWith(message, f.LblFilterMessage.Text)
                     ' No two shown tiles may overlap after the filter rearranges them.
                     Assert.DoesNotContain(Tiles(f), Function(a) Tiles(f).Any(Function(b) b IsNot a AndAlso a.Bounds.IntersectsWith(b.Bounds)))
                 Finally
                     ApplyFilter(f, False, 0, 0, False)
                     Z_Seer.Globals.ActiveLayout = "default"
                 End Try
                 ' Clearing the filter restores the message and all five tiles.
                 Assert.Equal("No filter applied", f.LblFilterMessage.Text)
                 Assert.Equal(5, Tiles(f).Count)
             End Sub)
    End Sub

    <Fact>
    Sub FilterWithNoControllerTilePlacesEveryOtherTile()
        OnUi(Sub()
                 Dim f = MainWindow()
                 Dim before = Seen.Count
                 Try
                     ' Clearing lb_controller leaves no controller tile; with "less than 3" the
                     ' filter must still place 7 and 14 and report no error.
                     GetType(FrmMain).GetField("lb_controller", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).SetValue(f, Nothing)
                     ApplyFilter(f, True, 1, 3, False)
                     Assert.Equal({7, 14}, Tiles(f).Select(Function(t) t.NodeID).OrderBy(Function(i) i).ToArray)
                     Assert.DoesNotContain(Seen.Skip(before), Function(s) s.Contains("Error"))
                 Finally
                     ApplyFilter(f, False, 0, 0, False)
                 End Try
                 ' Clearing the filter brings tile 1 back as the controller.
                 Assert.True(Tile(f, 1).IsController)
             End Sub)
    End Sub

    <Fact>
    Sub GoodNodeFilterLeavesNodesThatLostPackets()
        OnUi(Sub()
                 Dim f = MainWindow()
                 ' With one packet each, only node 7 loses its packet, so hiding good nodes leaves
                 ' 7 and the controller.
                 f.TxtPacketCount.Text = "1"
                 f.ButTestAll.PerformClick()
                 Try
                     ApplyFilter(f, False, 0, 0, True)
                     Assert.Equal({1, 7}, Tiles(f).Select(Function(t) t.NodeID).OrderBy(Function(i) i).ToArray)
                     Assert.Contains("Good node filter applied", f.LblFilterMessage.Text)
                 Finally
                     ApplyFilter(f, False, 0, 0, False)
                 End Try
             End Sub)
    End Sub

    <Fact>
    Sub SearchHighlightsMatchingTiles()
        OnUi(Sub()
                 Dim f = MainWindow()
                 Dim found = Function() Tiles(f).Where(Function(t) t.InSearch).Select(Function(t) t.NodeID).OrderBy(Function(i) i).ToArray
                 f.TxtSearch.Text = "kitchen"
                 Assert.Equal({2, 3}, found())
                 ' A number matches the node ID.
                 f.TxtSearch.Text = "14"
                 Assert.Equal({14}, found())
                 ' Choosing a location clears the search text.
                 f.CmbSearchLocation1.SelectedItem = "Basement"
                 Assert.Equal({7}, found())
                 Assert.Equal("", f.TxtSearch.Text)
                 ' The second location on its own gives the Main Floor tiles 2, 3 and 14, which
                 ' are not added to Basement's 7.
                 f.CmbSearchLocation2.SelectedItem = "Main Floor"
                 Assert.Equal({2, 3, 14}, found())
                 f.CmbSearchSpeed.SelectedItem = "40K"
                 Assert.Equal({3, 7}, found())
                 ' Reset clears every highlight.
                 f.ButSearchReset.PerformClick()
                 Assert.Empty(found())
                 Try
                     ' Once the filter leaves only nodes 1 and 2, searching for node 14's speed of
                     ' 9.6K finds no shown tile and reports Not Found.
                     ApplyFilter(f, True, 0, 3, False)
                     f.CmbSearchSpeed.SelectedItem = "9.6K"
                     Assert.Contains(Seen, Function(s) s.Contains("Not Found"))
                 Finally
                     ApplyFilter(f, False, 0, 0, False)
                 End Try
             End Sub)
    End Sub

    <Theory>
    <InlineData(0, "All nodes sorted by ID", New Integer() {1, 2, 3, 7, 14})>
    <InlineData(1, "All nodes sorted by location", New Integer() {7, 14, 2, 3})>
    <InlineData(2, "All nodes sorted by test time", Nothing)>
    Sub ReportListsTheNodes(ByVal type As Integer, ByVal header As String, ByVal order As Integer())
        OnUi(Sub()
                 Dim f = MainWindow()
                 f.TxtPacketCount.Text = "1"
                 f.ButTestAll.PerformClick()
                 ' The old report is deleted, so the file read below comes from this run.
                 Dim report = Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.LocalApplicationData), "ZSeer", "zseer_report.htm")
                 File.Delete(report)
                 Answers.Enqueue(Sub(d)
                                     DirectCast(d, FrmReport).CmbType.SelectedIndex = type
                                     DirectCast(d, FrmReport).OK_Button.PerformClick()
                                 End Sub)
                 f.ReportToolStripMenuItem.PerformClick()
                 Assert.DoesNotContain(Seen, Function(s) s.Contains("Error generating report"))
                 Dim html = File.ReadAllText(report)
                 Assert.Contains("Z-Seer+ Report : " & header, html)
                 ' Each odd row is split into its cell texts; cell 3 holds the node ID.
                 Dim rows = Text.RegularExpressions.Regex.Matches(html, "<tr Class='tablerowodd'>(.*?)</tr>").Cast(Of Text.RegularExpressions.Match).Select(Function(m) Text.RegularExpressions.Regex.Matches(m.Groups(1).Value, "<td>(.*?)</td>").Cast(Of Text.RegularExpressions.Match).Select(Function(c) c.Groups(1).Value).ToArray).ToArray
                 Dim ids = rows.Select(Function(r) CInt(r(3))).ToArray
                 ' The order by test time is not fixed, so only the set of IDs is checked;
                 ' controller 1 appears only in the ID-sorted report.
                 If order Is Nothing Then
                     Assert.Equal({2, 3, 7, 14}, ids.OrderBy(Function(i) i).ToArray)
                 Else
                     Assert.Equal(order, ids)
                 End If
                 ' Node 7's row shows its one lost packet in red in cell 6, with 1 in cells 7 and
                 ' 8.
                 Dim pump = rows.Single(Function(r) r(3) = "7")
                 Assert.Equal({"Pump Co", "Basement", "Sump Pump", "<font color=""red"">1</font>", "1", "1"}, {pump(0), pump(1), pump(2), pump(6), pump(7), pump(8)})
             End Sub)
    End Sub

    <Fact>
    Sub AboutShowsTheVersion()
        OnUi(Sub()
                 Dim f = MainWindow()
                 Dim version As String = ""
                 Answers.Enqueue(Sub(d)
                                     version = DirectCast(d, FrmAbout).LblVersion.Text
                                     DirectCast(d, FrmAbout).OK_Button.PerformClick()
                                 End Sub)
                 f.AboutToolStripMenuItem.PerformClick()
                 Assert.Equal("Version 3.0.0.0", version)
             End Sub)
    End Sub

    <Fact>
    Sub ContentsOpensTheHelpPage()
        Dim dir = Path.Combine(Path.GetTempPath, Guid.NewGuid.ToString)
        Directory.CreateDirectory(dir)
        ' The script set as BROWSER writes its first argument to a file named opened, so the URL
        ' handed over can be read back.
        Dim browser = Path.Combine(dir, "browser")
        File.WriteAllText(browser, "#!/bin/sh" & vbLf & "echo ""$1"" > """ & dir & "/opened""" & vbLf)
        Diagnostics.Process.Start("chmod", "+x " & browser).WaitForExit()
        ' The previous BROWSER value is kept and put back in Finally.
        Dim keep = Environment.GetEnvironmentVariable("BROWSER")
        Environment.SetEnvironmentVariable("BROWSER", browser)
        Try
            OnUi(Sub()
                     MainWindow().ContentsToolStripMenuItem.PerformClick()
                     ' Waits, with 15 as the limit, until the script has written the file.
                     Assert.True(PumpUntil(Function() File.Exists(Path.Combine(dir, "opened")), 15))
                 End Sub)
            Assert.StartsWith("http://help.vendor.example/zseer", File.ReadAllText(Path.Combine(dir, "opened")))
        Finally
            Environment.SetEnvironmentVariable("BROWSER", keep)
        End Try
    End Sub
End Class
