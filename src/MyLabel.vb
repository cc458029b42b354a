''' <summary>
''' A node tile: name, location, node number, speed, neighbour level, test results and icons. A mouse
''' press, move or release on any part of it reaches the tile's own MouseDown, MouseMove and MouseUp
''' handlers.
''' </summary>
Public Class MyLabel
    Inherits Panel

    Public NodeID As Integer
    Public DVRef As Integer
    Public IsController As Boolean
    Public DefaultBackgroundColor As Color = Color.LightGray
    Public NumberOfNeighbors As Integer
    ''' <summary>
    ''' UpdateLabel reads NeighborCount from this; while it is Nothing, NumberOfNeighbors keeps
    ''' whatever value it was last given.
    ''' </summary>
    Public NeighborList As FrmMain.NeigborInfo
    Public location2 As String = ""

    Public NameTextLabel As New Label With {.Location = New Point(34, 2), .Size = New Size(122, 15)}
    Public LocationTextLabel As New Label With {.Location = New Point(34, 17), .Size = New Size(122, 15)}
    ''' <summary>
    ''' The second row is laid edge to edge in tile coordinates: speed 2–36, level 36–92, command
    ''' test 92–125, response test 125–158.
    ''' </summary>
    Public SpeedLabel As New Label With {.Location = New Point(2, 32), .Size = New Size(34, 15)}
    Private NodeNumberLabel As New Label With {.Location = New Point(2, 2), .Size = New Size(32, 15), .Font = New Font(SystemFonts.DefaultFont, FontStyle.Bold)}
    Private LevelLabel As New Label With {.Location = New Point(36, 32), .Size = New Size(56, 15)}
    Private CmdTestLabel As New Label With {.Location = New Point(92, 32), .Size = New Size(33, 15)}
    Private RespTestLabel As New Label With {.Location = New Point(125, 32), .Size = New Size(33, 15)}
    Private BatteryImage As New PictureBox With {.Location = New Point(2, 46), .Size = New Size(16, 14), .SizeMode = PictureBoxSizeMode.Zoom}
    Private DirectImage As New PictureBox With {.Location = New Point(20, 46), .Size = New Size(16, 14), .SizeMode = PictureBoxSizeMode.Zoom}
    ''' <summary>
    ''' Unlike the other labels, this keeps its own SeaGreen background, because the constructor
    ''' skips it when making labels transparent.
    ''' </summary>
    Private NeighborMark As New Label With {.Location = New Point(38, 46), .Size = New Size(60, 14), .Text = "Neighbor", .ForeColor = Color.White, .BackColor = Color.SeaGreen, .Visible = False}
    Private ExcludedMark As New Label With {.Location = New Point(100, 46), .Size = New Size(56, 14), .Text = "Excluded", .ForeColor = Color.DarkRed}
    ''' <summary>
    ''' One ToolTip serves the tile and all its children, so ToolTipText must be set through the
    ''' property to reach every part.
    ''' </summary>
    Private tip As New ToolTip
    Private m_ExcludedFromTesting As Boolean
    Private m_InSearch As Boolean
    Private m_ToolTipText As String = ""

    Public Sub New()
        ExcludedMark.Visible = False
        ' All eleven children are listed here; a child left out of this array gets no mouse
        ' forwarding and no transparent background, so a press on it would not start a tile drag.
        For Each c As Control In New Control() {NameTextLabel, LocationTextLabel, SpeedLabel, NodeNumberLabel, LevelLabel, CmdTestLabel, RespTestLabel, BatteryImage, DirectImage, NeighborMark, ExcludedMark}
            ' Transparent labels let the tile's own BackColor show behind the text.
            If TypeOf c Is Label AndAlso c IsNot NeighborMark Then c.BackColor = Color.Transparent
            AddHandler c.MouseDown, AddressOf ChildMouseDown
            AddHandler c.MouseMove, AddressOf ChildMouseMove
            AddHandler c.MouseUp, AddressOf ChildMouseUp
            Controls.Add(c)
        Next
    End Sub

    ''' <summary>
    ''' Hands a child's mouse event on as the tile's own, in the tile's coordinates.
    ''' </summary>
    Private Function ToTile(ByVal sender As Object, ByVal e As MouseEventArgs) As MouseEventArgs
        Dim c As Control = sender
        ' The child's Left and Top are added to turn child coordinates into tile coordinates. For
        ' example, a press at (5,3) on LevelLabel, which sits at (36,32), becomes (41,35) on the
        ' tile, so drag offsets measured from the tile stay correct.
        Return New MouseEventArgs(e.Button, e.Clicks, e.X + c.Left, e.Y + c.Top, e.Delta)
    End Function

    Private Sub ChildMouseDown(ByVal sender As Object, ByVal e As MouseEventArgs)
        ' OnMouseDown raises the tile's own MouseDown event, so handlers attached to the tile also
        ' see presses on its children.
        OnMouseDown(ToTile(sender, e))
    End Sub

    Private Sub ChildMouseMove(ByVal sender As Object, ByVal e As MouseEventArgs)
        OnMouseMove(ToTile(sender, e))
    End Sub

    Private Sub ChildMouseUp(ByVal sender As Object, ByVal e As MouseEventArgs)
        OnMouseUp(ToTile(sender, e))
    End Sub

    Public Property ExcludedFromTesting As Boolean
        Get
            Return m_ExcludedFromTesting
        End Get
        Set(value As Boolean)
            m_ExcludedFromTesting = value
            ExcludedMark.Visible = value
        End Set
    End Property

    ''' <summary>
    ''' A tile found by a search is framed in magenta.
    ''' </summary>
    Public Property InSearch As Boolean
        Get
            Return m_InSearch
        End Get
        Set(value As Boolean)
            m_InSearch = value
            ' The frame is only drawn in OnPaint, so the tile must be repainted for a change to
            ' show or clear it.
            Invalidate()
        End Set
    End Property

    Public Property ToolTipText As String
        Get
            Return m_ToolTipText
        End Get
        Set(value As String)
            m_ToolTipText = value
            ' The tip is set on every current child as well, because the child under the pointer
            ' gets the hover, not the tile. Children added later get no tip until this is set
            ' again.
            tip.SetToolTip(Me, value)
            For Each c As Control In Controls
                tip.SetToolTip(c, value)
            Next
        End Set
    End Property

    Protected Overrides Sub OnPaint(ByVal e As PaintEventArgs)
        MyBase.OnPaint(e)
        If m_InSearch Then
            Using p As New Pen(Color.Magenta, 4)
                ' The 4-pixel frame is inset from the edges. For a 160 by 64 tile it runs from
                ' (1,1) to (157,61).
                e.Graphics.DrawRectangle(p, 1, 1, Width - 4, Height - 4)
            End Using
        End If
    End Sub

    Public Sub SetNameText(ByVal txt As String)
        NameTextLabel.Text = txt
    End Sub

    Public Sub SetLocationText(ByVal txt As String)
        LocationTextLabel.Text = txt
    End Sub

    Public Sub SetNodeNumberText(ByVal txt As String)
        NodeNumberLabel.Text = txt
    End Sub

    Public Sub SetSpeedText(ByVal txt As String)
        SpeedLabel.Text = txt
    End Sub

    Public Sub SetSpeedColor(ByVal c As Color)
        SpeedLabel.ForeColor = c
    End Sub

    ''' <summary>
    ''' Shows the neighbour count and the share of the network that it is.
    ''' </summary>
    Public Sub SetNodeLevel(ByVal percent As Integer)
        ' The count comes from the NumberOfNeighbors field, not from a parameter, so that field
        ' must be set first. For example, 5 neighbours and a percent of 20 show "N=5 20%".
        LevelLabel.Text = "N=" & NumberOfNeighbors.ToString & " " & percent.ToString & "%"
    End Sub

    Public Sub SetNodeLevelColor(ByVal c As Color)
        LevelLabel.ForeColor = c
    End Sub

    Public Sub SetBatteryImage(ByVal resource_name As String)
        ' An unknown resource name makes LoadImageFromResource return Nothing, which leaves the
        ' icon blank.
        BatteryImage.Image = LoadImageFromResource(resource_name)
    End Sub

    Public Sub SetDirectImage(ByVal img As Image)
        DirectImage.Image = img
    End Sub

    Public Sub SetNeighborImage()
        NeighborMark.Visible = True
    End Sub

    Public Sub ClearNeighborImage()
        NeighborMark.Visible = False
    End Sub

    Public Sub SetCmdTestText(ByVal txt As String)
        CmdTestLabel.Text = txt
    End Sub

    Public Sub SetCmdTestColor(ByVal c As Color)
        CmdTestLabel.ForeColor = c
    End Sub

    Public Sub SetRespTestText(ByVal txt As String)
        RespTestLabel.Text = txt
    End Sub

    Public Sub SetRespTestColor(ByVal c As Color)
        RespTestLabel.ForeColor = c
    End Sub

    ''' <summary>
    ''' Takes the neighbour count from NeighborList.
    ''' </summary>
    Public Sub UpdateLabel()
        If NeighborList IsNot Nothing Then NumberOfNeighbors = NeighborList.NeighborCount
        ' The percentage passed here is always 0, so the text reads like "N=3 0%". A caller that
        ' wants a real share must call SetNodeLevel again afterwards.
        SetNodeLevel(0)
    End Sub
End Class
