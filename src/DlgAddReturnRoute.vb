' Lets the user add up to three relay nodes for one Z-Wave device's node, or clear them, by
' sending raw Z-Wave frames. On load, three combo boxes are filled from MainForm.Devices. Each add
' button parses the node id from its selection and passes it to AddRoute with slot 1 to 3. Delete
' and add each send a first 5-byte frame and stop unless SendZWaveRaw returns an empty string. The
' caller must set dvref, NodeID and MainForm before the dialog loads.
Imports Scheduler

Public Class DlgAddReturnRoute
    ''' <summary>
    ''' dvref is the device reference that host.GetDeviceByRef resolves each time a button is
    ''' pressed. NodeID is the node left out of the combo lists.
    ''' </summary>
    Public dvref As Integer
    Public NodeID As Integer
    Public MainForm As FrmMain

    Private Sub ButDeleteRoutes_Click(sender As Object, e As EventArgs) Handles ButDeleteRoutes.Click
        Dim dv As Classes.DeviceClass = host.GetDeviceByRef(dvref)
        Dim ZWD As clsZWave
        ZWD = Get_ZWave_Device(dv)

        Dim buffer(4) As Byte
        buffer(0) = 1
        buffer(1) = 12
        buffer(2) = 0
        buffer(3) = 0
        buffer(4) = 8

        Dim RetVal As String
        ' A non-empty return from this first send counts as failure, and no further frames go out.
        RetVal = SendZWaveRaw(ZWD.nodeid, buffer, buffer.Length, False)
        If RetVal <> "" Then
            LblMessage.ForeColor = Color.Red
            LblMessage.Text = "Unable to contact node to delete routes"
            Exit Sub
        End If

        ' The remaining sends reuse the buffer and change only its fourth byte. Their results are
        ' not checked, so the green message depends only on the first send.
        buffer(3) = &H10
        SendZWaveRaw(ZWD.nodeid, buffer, buffer.Length, False)
        buffer(3) = &H20
        SendZWaveRaw(ZWD.nodeid, buffer, buffer.Length, False)
        buffer(3) = &H30
        SendZWaveRaw(ZWD.nodeid, buffer, buffer.Length, False)
        LblMessage.ForeColor = Color.Green
        LblMessage.Text = "Delete Routes was Successful"
    End Sub


    Private Sub ButDone_Click(sender As Object, e As EventArgs) Handles ButDone.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' Each entry reads "nodeid-location:name". Devices with node id 0 or equal to NodeID are
    ''' skipped. Any exception, such as ZWD being Nothing, is swallowed, so one device cannot stop
    ''' the loop.
    ''' </summary>
    Private Sub DlgAddReturnRoute_Load(sender As Object, e As EventArgs) Handles Me.Load
        For Each dv As Classes.DeviceClass In MainForm.Devices
            If dv IsNot Nothing Then
                Dim ZWD As clsZWave
                ZWD = Get_ZWave_Device(dv)
                Try
                    If ZWD.nodeid <> 0 And ZWD.nodeid <> NodeID Then CmbRoute1.Items.Add(ZWD.nodeid.ToString & "-" & dv.Location(Nothing) & ":" & dv.Name(Nothing))
                    If ZWD.nodeid <> 0 And ZWD.nodeid <> NodeID Then CmbRoute2.Items.Add(ZWD.nodeid.ToString & "-" & dv.Location(Nothing) & ":" & dv.Name(Nothing))
                    If ZWD.nodeid <> 0 And ZWD.nodeid <> NodeID Then CmbRoute3.Items.Add(ZWD.nodeid.ToString & "-" & dv.Location(Nothing) & ":" & dv.Name(Nothing))
                Catch
                End Try
            End If
        Next
    End Sub

    Private Sub ButAddRoute1_Click(sender As Object, e As EventArgs) Handles ButAddRoute1.Click
        Dim NodeToRouteThrough As String = CmbRoute1.SelectedItem
        ' With no selection, SelectedItem is Nothing, and VB treats Nothing = "" as True, so the
        ' click does nothing.
        If NodeToRouteThrough = "" Then Exit Sub
        Dim DivPnt As Integer = NodeToRouteThrough.IndexOf("-")
        ' The node id is taken from before the first "-". For example, "5-Hall:Lamp" has IndexOf
        ' 1, which gives "5", and ToByte gives 5.
        NodeToRouteThrough = NodeToRouteThrough.Substring(0, DivPnt)
        If NodeToRouteThrough = "" Then Exit Sub
        AddRoute(Convert.ToByte(NodeToRouteThrough), 1)
    End Sub
    Private Sub ButAddRoute2_Click(sender As Object, e As EventArgs) Handles ButAddRoute2.Click
        Dim NodeToRouteThrough As String = CmbRoute2.SelectedItem
        If NodeToRouteThrough = "" Then Exit Sub
        Dim DivPnt As Integer = NodeToRouteThrough.IndexOf("-")
        NodeToRouteThrough = NodeToRouteThrough.Substring(0, DivPnt)
        If NodeToRouteThrough = "" Then Exit Sub
        AddRoute(Convert.ToByte(NodeToRouteThrough), 2)
    End Sub
    Private Sub ButAddRoute3_Click(sender As Object, e As EventArgs) Handles ButAddRoute3.Click
        Dim NodeToRouteThrough As String = CmbRoute3.SelectedItem
        If NodeToRouteThrough = "" Then Exit Sub
        Dim DivPnt As Integer = NodeToRouteThrough.IndexOf("-")
        NodeToRouteThrough = NodeToRouteThrough.Substring(0, DivPnt)
        If NodeToRouteThrough = "" Then Exit Sub
        AddRoute(Convert.ToByte(NodeToRouteThrough), 3)
    End Sub

    ''' <summary>
    ''' The first frame must succeed before the second one is sent.
    ''' </summary>
    Private Sub AddRoute(NodeToRouteThrough As Byte, slot As Integer)
        Dim dv As Classes.DeviceClass = host.GetDeviceByRef(dvref)
        Dim ZWD As clsZWave
        ZWD = Get_ZWave_Device(dv)

        Dim buffer(4) As Byte
        buffer(0) = 1
        buffer(1) = &HC
        buffer(2) = 1
        buffer(3) = 0
        buffer(4) = 8

        Dim RetVal As String
        RetVal = SendZWaveRaw(ZWD.nodeid, buffer, buffer.Length, False)
        If RetVal <> "" Then
            LblMessage.ForeColor = Color.Red
            LblMessage.Text = "Unable to contact node to add routes"
            Exit Sub
        End If

        buffer = New Byte(5) {}
        buffer(0) = 1
        buffer(1) = &HC
        buffer(2) = 1
        ' The slot selects 11, 21 or 31 hex. A slot outside 1 to 3 leaves this byte at 0.
        Select Case slot
            Case 1
                buffer(3) = &H11
            Case 2
                buffer(3) = &H21
            Case 3
                buffer(3) = &H31
        End Select
        buffer(4) = NodeToRouteThrough
        buffer(5) = 8
        ' The return value of this send is ignored.
        SendZWaveRaw(ZWD.nodeid, buffer, buffer.Length, False)
        LblMessage.ForeColor = Color.Green
        LblMessage.Text = "Add Route was Successful"
    End Sub
End Class
