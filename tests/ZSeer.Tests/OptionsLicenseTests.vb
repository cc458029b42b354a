''' <summary>
''' Checks the Options dialog, licence registration and the end of the trial, with an HTTP stub on
''' port 8089 serving the network file whenever a live host is needed. Dialog answers are queued on
''' Answers in the order the dialogs should appear, and the results are read from variables the
''' handlers set, from Seen messages and from saved settings. The stub is stopped in Finally so the
''' port is free for the next test. The expiry test instead runs the program in its own process with
''' a fresh data folder, whose licence store holds a trial that began 31 days earlier.
''' </summary>
Public Class OptionsLicenseTests
    ''' <summary>
    ''' Serves zwave_network.json from the test output folder; the caller owns the returned listener
    ''' and must stop it.
    ''' </summary>
    Private Shared Function StartWebStub() As Net.HttpListener
        Return WebStub.WebStub.Start(8089, Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "zwave_network.json"))
    End Function

    <Fact>
    Sub OptionsOffersTheSystemsAndLinksAgain()
        Dim web = StartWebStub()
        Try
            OnUi(Sub()
                     Dim f = MainWindow()
                     Dim offered As String() = Nothing
                     Dim chosen As String = ""
                     Dim credentialsShown As Boolean
                     ' First answer: records the offered systems and whether both credential boxes
                     ' lie inside the form, clears the host, picks the first system so the host
                     ' text is filled from that choice, and submits a wrong password.
                     Answers.Enqueue(Sub(d)
                                         Dim o = DirectCast(d, FrmOptions)
                                         offered = o.CmbHosts.Items.Cast(Of String).ToArray
                                         credentialsShown = o.ClientRectangle.Contains(o.TxtUsername.Bounds) AndAlso o.ClientRectangle.Contains(o.TxtPassword.Bounds)
                                         o.TxtHost.Text = ""
                                         o.CmbHosts.SelectedIndex = 0
                                         chosen = o.TxtHost.Text
                                         o.TxtPassword.Text = "wrong"
                                         o.OK_Button.PerformClick()
                                     End Sub)
                     ' The second answer closes the connection failure message with OK; the third
                     ' retries with the right password.
                     Answers.Enqueue(Sub(m) m.DialogResult = DialogResult.OK)
                     Answers.Enqueue(Sub(d)
                                         Dim o = DirectCast(d, FrmOptions)
                                         o.TxtPassword.Text = "zwave"
                                         o.OK_Button.PerformClick()
                                     End Sub)
                     ' Messages are counted before the click, so the failure text is the second
                     ' message shown afterwards, at before + 1.
                     Dim before = Seen.Count
                     f.OptionsToolStripMenuItem.PerformClick()
                     ' PumpUntil keeps the UI running until the reconnection finishes, with
                     ' Optimize enabled and all five tiles shown.
                     Assert.True(PumpUntil(Function() f.ButOptimize.Enabled AndAlso Tiles(f).Count = 5))
                     Assert.Equal({"localhost (HS-STANDIN)"}, offered)
                     Assert.True(credentialsShown)
                     Assert.Equal("localhost", chosen)
                     Assert.Contains("Unable to connect", Seen(before + 1))
                     ' Only the password that connected is kept in settings.
                     Assert.Equal("zwave", Z_Seer.My.MySettings.Default.Password)
                     Assert.NotNull(host)
                 End Sub)
        Finally
            web.Stop()
        End Try
        ' Without the systems list the dialog still opens, with no systems to offer.
        OnUi(Sub()
                 ' -1 tells "handler never ran" apart from an empty list of systems.
                 Dim offered = -1
                 Answers.Enqueue(Sub(d)
                                     offered = DirectCast(d, FrmOptions).CmbHosts.Items.Count
                                     DirectCast(d, FrmOptions).ButCancel.PerformClick()
                                 End Sub)
                 MainWindow().OptionsToolStripMenuItem.PerformClick()
                 Assert.Equal(0, offered)
             End Sub)
    End Sub

    <Fact>
    Sub RegistrationIsRefusedAndStaysATrial()
        Dim web = StartWebStub()
        Try
            OnUi(Sub()
                     Dim f = MainWindow()
                     ' Fills in ID and password, clicks Register, then sets Cancel itself so the
                     ' dialog closes after the refusal.
                     Answers.Enqueue(Sub(d)
                                         Dim l = DirectCast(d, FrmLicense)
                                         l.Txt1.Text = "12345"
                                         l.Txt2.Text = "secret"
                                         l.ButReg.PerformClick()
                                         l.DialogResult = DialogResult.Cancel
                                     End Sub)
                     f.RegisterLicenseToolStripMenuItem.PerformClick()
                     ' The stub refuses the pair, and the message repeats the ID that was tried.
                     Assert.Contains(Seen, Function(s) s.Contains("12345 : Invalid License ID/Password combination"))
                     ' A refused registration leaves the status at trial.
                     Assert.Equal(REGISTRATION_MODES.REG_TRIAL, clsRegister.GetRegistrationStatus("ZSeer3"))
                 End Sub)
        Finally
            web.Stop()
        End Try
    End Sub

    <Fact>
    Sub EndedTrialAsksForALicenceAndCancelEnds()
        ' A fresh data folder means the run sees only the licence store written here.
        Dim data = Path.Combine(Path.GetTempPath, Guid.NewGuid.ToString)
        Directory.CreateDirectory(Path.Combine(data, "ZSeer"))
        ' The licence is dated 31 days back; TrialKeepsItsStartDate shows that 31 days is enough
        ' to leave the trial.
        Dim ended As New Dictionary(Of String, clsRegister.license) From {{"zseer3", New clsRegister.license With {.licenseName = "ZSeer3", .dateCreated = Now.AddDays(-31)}}}
        Dim text As String = Nothing
        util.SerializeObject(ended, text)
        ' The key is joined from clsRegister's own parts, so the program can read the file written
        ' below.
        Dim key = clsRegister.s1 & clsRegister.s2 & clsRegister.s3 & clsRegister.s4 & clsRegister.s5 & clsRegister.s6 & clsRegister.s7 & clsRegister.s8 & clsRegister.s9
        File.WriteAllText(Path.Combine(data, "ZSeer", "licenses.bin"), CryptoAPI.EncryptData(text, key, "", ""))
        ' The script waits for the License window, prints a marker, then presses Tab and space on
        ' the focused button; the test expects this to cancel and end the program.
        Dim out = RunProgram(data, "xdotool search --sync --name ^License$ windowfocus --sync && echo licence dialog && sleep 1 && xdotool key Tab space")
        Assert.True(out.Contains("exit 0"), out)
        Assert.Contains("licence dialog", out)
        ' No polling message means the program ended before it reached polling.
        Assert.DoesNotContain("polling", out)
    End Sub
End Class
