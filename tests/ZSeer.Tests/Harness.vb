<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' Runs every test body on one thread, so FrmMain's default instance (one for each thread) is the
''' program's main window in all of them, and answers the modal boxes that the program opens.
''' </summary>
Module Harness
    Private ReadOnly Work As New BlockingCollection(Of Action)
    Private Worker As Thread
    Private WithEvents Closer As Windows.Forms.Timer
    Private ReadOnly Handled As New HashSet(Of Form)

    ''' <summary>Each modal window that opens, as "title: message".</summary>
    Public ReadOnly Seen As New List(Of String)

    ''' <summary>What the next modal windows get; when empty, a window is answered OK.</summary>
    Public ReadOnly Answers As New Queue(Of Action(Of Form))

    Sub OnUi(ByVal body As Action)
        SyncLock Work
            If Worker Is Nothing Then
                Worker = New Thread(Sub()
                                        For Each a As Action In Work.GetConsumingEnumerable()
                                            a()
                                        Next
                                    End Sub) With {.IsBackground = True}
                Worker.SetApartmentState(ApartmentState.STA)
                Worker.Start()
            End If
        End SyncLock
        Dim failure As Runtime.ExceptionServices.ExceptionDispatchInfo = Nothing
        Using done As New ManualResetEventSlim
            Work.Add(Sub()
                         Try
                             If Closer Is Nothing Then
                                 Closer = New Windows.Forms.Timer With {.Interval = 150}
                                 Closer.Start()
                             End If
                             body()
                         Catch ex As Exception
                             failure = Runtime.ExceptionServices.ExceptionDispatchInfo.Capture(ex)
                         Finally
                             done.Set()
                         End Try
                     End Sub)
            done.Wait()
        End Using
        If failure IsNot Nothing Then failure.Throw()
    End Sub

    Private Sub Closer_Tick(sender As Object, e As EventArgs) Handles Closer.Tick
        For Each f As Form In Application.OpenForms.Cast(Of Form).ToList
            If Handled.Contains(f) OrElse Not (f.Modal OrElse f.GetType.Name = "MessageBoxForm") Then Continue For
            Handled.Add(f)
            Dim field = f.GetType.GetField("msgbox_text", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance)
            Seen.Add(f.Text & ": " & If(field Is Nothing, "", CStr(field.GetValue(f))))
            If Answers.Count > 0 Then
                ' Run after this tick, so that a box the answer opens gets a tick of its own.
                Dim answer = Answers.Dequeue()
                f.BeginInvoke(Sub() answer(f))
            Else
                f.DialogResult = DialogResult.OK
            End If
        Next
    End Sub

    ''' <summary>Lets the program work until cond holds; False when it did not within the time.</summary>
    Function PumpUntil(ByVal cond As Func(Of Boolean), Optional ByVal seconds As Integer = 30) As Boolean
        Dim sw = Diagnostics.Stopwatch.StartNew
        Do
            Application.DoEvents()
            If cond() Then Return True
            Thread.Sleep(20)
        Loop While sw.Elapsed.TotalSeconds < seconds
        Return False
    End Function

    Sub Pump(ByVal ms As Integer)
        PumpUntil(Function() False, ms / 1000.0)
    End Sub

    ''' <summary>The main window, started once as the program starts it.</summary>
    Function MainWindow() As FrmMain
        Dim f As FrmMain = Z_Seer.My.MyProject.Forms.FrmMain
        If Not f.Visible Then
            f.Show()
            Assert.True(PumpUntil(Function() f.ButOptimize.Enabled AndAlso Tiles(f).Count > 0))
        End If
        Return f
    End Function

    Function Tiles(ByVal f As FrmMain) As List(Of MyLabel)
        Return f.Controls.OfType(Of MyLabel).Where(Function(t) t.Tag = "NODE").ToList
    End Function

    Function Tile(ByVal f As FrmMain, ByVal nodeid As Integer) As MyLabel
        Return Tiles(f).FirstOrDefault(Function(t) t.NodeID = nodeid)
    End Function

    ''' <summary>Presses a mouse button on a tile, the way the program sees it.</summary>
    Sub Click(ByVal t As MyLabel, ByVal button As MouseButtons, Optional ByVal clicks As Integer = 1)
        Dim args As New MouseEventArgs(button, clicks, 5, 5, 0)
        Internal(t, "OnMouseDown", args)
        Internal(t, "OnMouseUp", args)
    End Sub

    ''' <summary>The text that the program has written into its log box.</summary>
    Function LogText() As String
        Return Z_Seer.My.MyProject.Forms.FrmMain.TxtLog.Text
    End Function
    ''' <summary>
    ''' Picks item k of a tile's right-click menu (Show/Hide Command Route, Test Node, Full Optimize
    ''' Node, Add Return Routes, Exclude) with the mouse, as a user does.
    ''' </summary>
    Sub PickFromTileMenu(ByVal t As MyLabel, ByVal k As Integer)
        Cursor.Position = t.PointToScreen(New Point(40, 30))
        ' Escape afterwards closes the menu if the click came before it was up, so the test fails
        ' instead of waiting for ever; once the menu has closed, the script is stopped, so that no
        ' late Escape reaches a window of a later step.
        Using script = Diagnostics.Process.Start("bash", "-c ""sleep 2; xdotool mousemove_relative 20 " & (12 + 19 * k) & " click 1; sleep 20; xdotool key Escape""")
            Click(t, MouseButtons.Right)
            Pump(300)
            If Not script.HasExited Then script.Kill()
        End Using
    End Sub

    ''' <summary>Drags a tile by dx, dy with the left button.</summary>
    Sub Drag(ByVal t As MyLabel, ByVal dx As Integer, ByVal dy As Integer)
        Dim args As New MouseEventArgs(MouseButtons.Left, 1, 5, 5, 0)
        Cursor.Position = t.PointToScreen(New Point(5, 5))
        Internal(t, "OnMouseDown", args)
        Cursor.Position = New Point(Cursor.Position.X + dx, Cursor.Position.Y + dy)
        Internal(t, "OnMouseMove", args)
        Internal(t, "OnMouseUp", args)
    End Sub

    ''' <summary>A private part of the program, read or called by name.</summary>
    Function Internal(ByVal target As Object, ByVal name As String, ParamArray args() As Object) As Object
        Dim flags = Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Public Or Reflection.BindingFlags.Instance Or Reflection.BindingFlags.Static
        Dim t As Type = If(TypeOf target Is Type, target, target.GetType)
        Dim inst As Object = If(TypeOf target Is Type, Nothing, target)
        Do
            Dim m = t.GetMethod(name, flags)
            If m IsNot Nothing Then Return m.Invoke(inst, args)
            Dim fld = t.GetField(name, flags)
            If fld IsNot Nothing Then Return fld.GetValue(inst)
            t = t.BaseType
        Loop
    End Function

    ''' <summary>What the HS stand-in logs while body runs.</summary>
    Function HsLog(ByVal body As Action) As String
        Dim keep = Console.Out
        Using w As New StringWriter
            Console.SetOut(w)
            Try
                body()
            Finally
                Console.SetOut(keep)
            End Try
            Return w.ToString
        End Using
    End Function

    ''' <summary>
    ''' Runs the program as a user starts it, on a display of its own and with its data under dataDir,
    ''' while a user script (xdotool) works its windows; returns what both wrote, and "exit N" at the
    ''' end (124 when the program was still running after a minute); a script still waiting after 100
    ''' seconds is stopped.
    ''' </summary>
    Function RunProgram(ByVal dataDir As String, ByVal script As String) As String
        Dim psi As New Diagnostics.ProcessStartInfo("xvfb-run", "-a timeout 100 bash -c 'timeout 60 mono ""$ZSEER"" & pid=$!; " & script & "; wait $pid; echo exit $?'") With {.UseShellExecute = False, .RedirectStandardOutput = True}
        psi.EnvironmentVariables("ZSEER") = Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "ZSeer.exe")
        psi.EnvironmentVariables("XDG_DATA_HOME") = dataDir
        psi.EnvironmentVariables("MONO_IOMAP") = "all"
        Using p = Diagnostics.Process.Start(psi)
            Return p.StandardOutput.ReadToEnd
        End Using
    End Function
End Module
