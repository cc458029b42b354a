''' <summary>
''' Checks the state of the main window after start-up (the trial message, tiles, speeds and
''' neighbour counts), the FrmMain helpers for neighbour bitmaps, and whether the trial keeps its
''' start date. In-process tests read the window through Tile, Tiles and Internal, and any that
''' change the node list, controls or licence store put them back in Finally. Two tests run the
''' whole program in its own process: StartScript answers the trial box, FileMenuScript clicks File
''' menu items with xdotool, and the output must contain exit 0 and the expected messages.
''' </summary>
Public Class StartTests
    <Fact>
    Sub StartShowsTheTrialNetwork()
        OnUi(Sub()
                 Dim f = MainWindow()
                 Assert.Contains(Seen, Function(s) s.Contains("running as a trial with 30 days left"))
                 ' Five tiles are shown, with 1 as the controller.
                 Assert.Equal({1, 2, 3, 7, 14}, Tiles(f).Select(Function(t) t.NodeID).OrderBy(Function(i) i).ToArray)
                 Assert.True(Tile(f, 1).IsController)
                 Assert.Equal("9.6K", Tile(f, 14).SpeedLabel.Text)
                 Assert.Equal("100K", Tile(f, 2).SpeedLabel.Text)
                 Assert.Equal(4, Tile(f, 3).NumberOfNeighbors)
                 Assert.Equal(Color.LightPink, Tile(f, 7).BackColor)
                 ' The trial limit of 4 matches the four nodes here besides the controller.
                 Assert.Contains("Trial version only analyzes up to 4 nodes.", LogText())
             End Sub)
    End Sub

    <Fact>
    Sub ATileWithoutNodeInfoTakesNoOtherNodesSpeed()
        OnUi(Sub()
                 Dim f = MainWindow()
                 ' The original node array and tile are kept so Finally can restore them.
                 Dim nodes = Z_Seer.Globals.NodeInfo.Nodes
                 Dim placed As SortedList = Internal(f, "AllControls")
                 Dim shown = Tile(f, 14)
                 Try
                     ' The tile is removed both from the form and from AllControls, where it is
                     ' keyed by location and ID, e.g. "Garage14".
                     f.Controls.Remove(shown)
                     placed.Remove("Garage14")
                     ' Node 14 is dropped from the node info, so the rebuilt tile has no info of
                     ' its own.
                     Z_Seer.Globals.NodeInfo.Nodes = nodes.Where(Function(n) n.NodeID <> 14).ToArray
                     ' The rebuilt tile's speed must stay empty instead of taking another node's
                     ' speed.
                     Internal(f, "AddNodeToDisplay", 14, "Garage", "Main Floor", "Door Opener", Color.LightGray, 106, False, True)
                     Assert.Equal("", DirectCast(placed("Garage14"), MyLabel).SpeedLabel.Text)
                 Finally
                     Z_Seer.Globals.NodeInfo.Nodes = nodes
                     placed("Garage14") = shown
                     f.Controls.Add(shown)
                 End Try
             End Sub)
    End Sub

    <Fact>
    Sub UpdateNowReadsTheNetworkAgain()
        OnUi(Sub()
                 Dim f = MainWindow()
                 Dim log = HsLog(Sub() f.UpdateNowToolStripMenuItem.PerformClick())
                 ' The search starts from the last controller heading, so only the fresh read is
                 ' checked and not the one from start-up.
                 Assert.Contains("Getting neighbor info for device Garage Door Opener Node #: 14", LogText().Substring(LogText().LastIndexOf("Getting neighbor info for controller")))
                 Assert.Equal(5, Tiles(f).Count)
             End Sub)
    End Sub

    ''' <summary>Answers the trial box and waits until the network is shown.</summary>
    Private Const StartScript = "xdotool search --sync --name ^ZSeer$ >/dev/null; while xdotool search --name ^ZSeer$ windowfocus --sync sleep 0.5 key Return; do sleep 1; done; sleep 8; "

    ''' <summary>Clicks the File menu item at height y in the main window.</summary>
    Private Shared Function FileMenuScript(ByVal y As Integer) As String
        ' %1 is the window found by the search; the click at (25, 12) opens File and the click at
        ' height y picks the item.
        Return "xdotool search --name ^Z-Seer windowfocus --sync mousemove --window %1 25 12 click 1 sleep 1 mousemove --window %1 60 " & y & " click 1"
    End Function

    <Fact>
    Sub ExitResumesPolling()
        ' Height 132 is the File item both out-of-process tests use to end the run.
        Dim out = RunProgram(Path.Combine(Path.GetTempPath, Guid.NewGuid.ToString), StartScript & FileMenuScript(132))
        Assert.True(out.Contains("exit 0"), out)
        ' Polling is suspended while the program runs and resumed when it exits.
        Assert.Contains("Z-Wave polling suspended", out)
        Assert.Contains("Z-Wave polling resumed", out)
    End Sub

    <Fact>
    Sub ALayoutSavedInOneRunIsActiveInTheNext()
        Dim data = Path.Combine(Path.GetTempPath, Guid.NewGuid.ToString)
        ' The item at height 60 opens FrmSaveAs; the script types Upstairs, clicks at (306, 145)
        ' in that dialog, then ends the run through the item at 132.
        Dim first = RunProgram(data, StartScript & FileMenuScript(60) & "; " &
            "xdotool search --sync --name ^FrmSaveAs$ windowfocus --sync type Upstairs; xdotool search --name ^FrmSaveAs$ mousemove --window %1 306 145 click 1; sleep 2; " & FileMenuScript(132))
        Assert.True(first.Contains("exit 0"), first)
        ' The second run uses the same data folder; ".." matches the two characters of "+ " in a
        ' title such as "Z-Seer+ Upstairs".
        Dim second = RunProgram(data, StartScript & "xdotool search --name ^Z-Seer..Upstairs$ >/dev/null && echo title kept; " & FileMenuScript(132))
        Assert.True(second.Contains("title kept"), second)
        ' Single fails unless exactly one user.config exists under the data folder.
        Dim config = File.ReadAllText(Directory.GetFiles(Path.Combine(data, "ZSeer"), "user.config", SearchOption.AllDirectories).Single)
        Assert.Contains("<value>localhost</value>", config)
    End Sub

    <Fact>
    Sub NeighborBitmapHelpersReadNodesPastEight()
        OnUi(Sub()
                 Dim f = MainWindow()
                 ' Node 3's neighbours include 12 and 14, which lie past the first byte of the
                 ' bitmap.
                 Assert.Equal("1,2,12,14", Internal(f, "GetNeighborList", 3))
                 Assert.Equal(4, Internal(f, "GetNeighborCount", 3))
                 Assert.True(Internal(f, "IsANeighbor", 3, 14))
                 ' Node 13 lies between two set neighbours but is not one of them.
                 Assert.False(Internal(f, "IsANeighbor", 3, 13))
                 ' Node 10 lands in byte 1 with value 2, which matches node n sitting at bit (n-1)
                 ' Mod 8 of byte (n-1)\8: 9\8 = 1 and 9 Mod 8 = 1.
                 Dim bits(30) As Byte
                 Dim args As Object() = {10, bits}
                 GetType(FrmMain).GetMethod("SetNeigborBit", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(f, args)
                 Assert.Equal(2, CType(args(1), Byte())(1))
             End Sub)
    End Sub

    <Fact>
    Sub TrialKeepsItsStartDateAcrossStartsAndEnds()
        OnUi(Sub()
                 Dim store = Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.LocalApplicationData), "ZSeer", "licenses.bin")
                 Dim kept As Byte() = If(File.Exists(store), File.ReadAllBytes(store), Nothing)
                 ' Clearing the cached allLicenses makes the next call read the store again, as a
                 ' fresh start would.
                 Dim restart = Sub() GetType(clsRegister).GetField("allLicenses", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Static).SetValue(Nothing, Nothing)
                 ' Moves the creation date back by the given number of days, saves it, and clears
                 ' the cache.
                 Dim age = Sub(days As Integer)
                               Dim lic As clsRegister.license = Internal(GetType(clsRegister), "GetLicense", "ZSeer3")
                               lic.dateCreated = Now.AddDays(-days)
                               Internal(GetType(clsRegister), "SaveLicenses")
                               restart()
                           End Sub
                 Try
                     ' With no store present, a new trial begins and a store is written.
                     File.Delete(store)
                     restart()
                     Assert.Equal(REGISTRATION_MODES.REG_TRIAL, clsRegister.GetRegistrationStatus("ZSeer3"))
                     Assert.True(File.Exists(store))
                     age(10)
                     ' A 30-day trial aged 10 days has 30 - 10 = 20 days left.
                     Assert.Equal(20, clsRegister.DaysLeftOnTrial("ZSeer3"))
                     Assert.Equal(REGISTRATION_MODES.REG_TRIAL, clsRegister.GetRegistrationStatus("ZSeer3"))
                     ' At 31 days the trial is past its end, so the status becomes unregistered.
                     age(31)
                     Assert.Equal(REGISTRATION_MODES.REG_UNREG, clsRegister.GetRegistrationStatus("ZSeer3"))
                 Finally
                     ' The earlier store is put back only if one existed before the test.
                     If kept IsNot Nothing Then File.WriteAllBytes(store, kept)
                     restart()
                 End Try
             End Sub)
    End Sub
End Class
