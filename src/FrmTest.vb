' Runs a repeated probe against one node and tallies which passes get an answer, showing good and
' bad counts and elapsed time as it goes. The two start buttons share the same counters, stopwatch
' and loop shape. One counts a pass as good when MainForm.TestNode returns True, the other when
' MainForm.GetNodeLevel returns zero or more. The caller must set NodeID and MainForm before the
' form loads. Each pass pumps messages, so the Cancel flag set by either cancel button can end a
' run early.
Imports HomeSeerAPI
Public Class FrmTest

    Public dvref As Integer
    Public NodeID As Integer
    Public MainForm As FrmMain

    Private TestCount As Integer
    Private TestCountLost As Integer
    Private TestCountDesired As Integer
    Private sw As System.Diagnostics.Stopwatch = New Stopwatch()
    ''' <summary>
    ''' Cleared at the start of each run, set by either cancel button, and read once after each
    ''' pass.
    ''' </summary>
    Private Cancel As Boolean

    Private Sub Cancel_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cancel_Button.Click
        Try
            ' Setting the flag before closing lets a loop still running under DoEvents stop at its
            ' next check.
            Cancel = True
            Me.Close()

        Catch ex As Exception

        End Try
    End Sub

    Private Sub ButStart_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButStart.Click
        Try
            Cancel = False
            If (TxtCount.Text = "") Then
                MsgBox("Please enter the number of packets you wish to send to the node.")
                Exit Sub
            End If

            ' Disabling both start buttons stops a second run from starting while DoEvents lets
            ' clicks through.
            ButStart.Enabled = False
            ResponseTest.Enabled = False

            TestCount = 0
            TestCountLost = 0
            LblGood.Text = "0"
            LblBad.Text = "0"
            LblTime.Text = "Running..."

            ' Val reads only a leading number, so "abc" gives 0 and the loop runs no passes.
            ' "12.6" is rounded to 13 when it is stored in the Integer.
            TestCountDesired = Val(TxtCount.Text)
            ' Passes the requested count to the main form before any pass runs.
            MainForm.LastTestCount = TestCountDesired
            Refresh()
            sw.Reset()
            sw.Start()

            For i = 1 To TestCountDesired
                WriteLog("Testing, pass " & i.ToString)
                If MainForm.TestNode(NodeID) Then
                    TestCount += 1
                    LblGood.Text = TestCount
                Else
                    TestCountLost += 1
                    LblBad.Text = TestCountLost
                End If

                Dim Time As System.TimeSpan = sw.Elapsed
                ' Whole minutes, hours included, and hundredths cut off, so 1 min 5 s 456 ms
                ' shows as 01:05.45.
                LblTime.Text = String.Format("{0:00}:{1:00}.{2:00}", Int(Time.TotalMinutes), Time.Seconds, Time.Milliseconds \ 10)
                ' Without this the labels would not repaint and a cancel click would not be seen
                ' until the loop had finished.
                Application.DoEvents()
                If Cancel Then
                    Exit For
                End If
            Next
            sw.Stop()
            WriteLog("Test Complete")

        Catch ex As Exception
            MsgBox("Error testing node: " & ex.Message)
        End Try
        ' These sit outside the Try so the buttons come back after an error too.
        ButStart.Enabled = True
        ResponseTest.Enabled = True
    End Sub

    Private Sub ButHelp_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        LaunchHelp()
    End Sub

    Private Sub ResponseTest_Click(sender As Object, e As EventArgs) Handles ResponseTest.Click
        Try
            Cancel = False
            If (TxtCount.Text = "") Then
                MsgBox("Please enter the number of packets you wish to send to the node.")
                Exit Sub
            End If

            ButStart.Enabled = False
            ResponseTest.Enabled = False

            TestCount = 0
            TestCountLost = 0
            LblGood.Text = "0"
            LblBad.Text = "0"
            LblTime.Text = "Running..."

            TestCountDesired = Val(TxtCount.Text)
            MainForm.LastTestCount = TestCountDesired
            Refresh()
            sw.Reset()
            sw.Start()

            For i = 1 To TestCountDesired
                WriteLog("Testing, pass " & i.ToString)
                ' A negative level counts as a lost reply. Zero or above counts as answered.
                If MainForm.GetNodeLevel(NodeID) >= 0 Then
                    TestCount += 1
                    LblGood.Text = TestCount
                Else
                    TestCountLost += 1
                    LblBad.Text = TestCountLost
                End If

                Dim Time As System.TimeSpan = sw.Elapsed
                LblTime.Text = String.Format("{0:00}:{1:00}.{2:00}", Int(Time.TotalMinutes), Time.Seconds, Time.Milliseconds \ 10)
                Application.DoEvents()
                If Cancel Then
                    Exit For
                End If
            Next
            sw.Stop()
            WriteLog("Test Complete")

        Catch ex As Exception
            MsgBox("Error testing node: " & ex.Message)
        End Try
        ButStart.Enabled = True
        ResponseTest.Enabled = True
    End Sub

    Private Sub FrmTest_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Me.Text = "Test Node # " & NodeID.ToString
    End Sub

    ''' <summary>
    ''' Unlike Cancel_Button, this only sets the flag, so the form stays open with its final counts.
    ''' </summary>
    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click
        Try
            Cancel = True

        Catch ex As Exception

        End Try
    End Sub

End Class
