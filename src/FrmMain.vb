' Declares the state of the main window: its menu, log, search and node-detail controls, and
' node-indexed tables for routing and dead-node data. It also holds drag, layout, filter and trial
' settings, and the byte function IDs and option bit flags used when talking to the controller.
' Two user32 imports let the form suspend and resume repainting. Construction runs the designer
' setup, and disposal releases the designer's component container before the base form cleans up.
Imports System.ComponentModel
Imports System.Runtime.InteropServices
Imports System.Math

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class FrmMain
  Inherits System.Windows.Forms.Form

  'Required by the Windows Form Designer
  Private components As System.ComponentModel.IContainer

#Region "Constants and Declarations"

  ''' <summary>
  ''' WithEvents lets Handles clauses in this class attach event handlers to whichever control is
  ''' currently held in each field; replacing the control moves the handlers to the new instance.
  ''' </summary>
  Friend WithEvents MenuStrip1 As System.Windows.Forms.MenuStrip
  Friend WithEvents FileToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
  Friend WithEvents ExitToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
  Friend WithEvents HelpToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
  Friend WithEvents AboutToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
  Friend WithEvents ViewToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
  Friend WithEvents UpdateNowToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
  Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
  Friend WithEvents TxtLog As TextBox
  Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
  Friend WithEvents ButCancel As Button
  Friend WithEvents ButOptimize As Button
  Friend WithEvents ResetDefaultsToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
  Friend WithEvents ToolStripSeparator1 As System.Windows.Forms.ToolStripSeparator
  Friend WithEvents Label1 As System.Windows.Forms.Label
  Friend WithEvents TxtPacketCount As System.Windows.Forms.TextBox
  Friend WithEvents ButTestAll As System.Windows.Forms.Button
  Friend WithEvents ContentsToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
  Friend WithEvents ToolStripSeparator3 As System.Windows.Forms.ToolStripSeparator
  Friend WithEvents EditToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
  Friend WithEvents OptionsToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
  Friend WithEvents GroupBox3 As System.Windows.Forms.GroupBox
  Friend WithEvents LblFilterMessage As System.Windows.Forms.Label
  Friend WithEvents ReportToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
  Friend WithEvents RegisterLicenseToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
  Friend WithEvents VScrollBar1 As System.Windows.Forms.VScrollBar
  Friend WithEvents ReformatNodesToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
  Friend WithEvents Panel As System.Windows.Forms.Panel
  Friend WithEvents GrpDetails As System.Windows.Forms.GroupBox
  Friend WithEvents LblSpeed As System.Windows.Forms.Label
  Friend WithEvents Label5 As System.Windows.Forms.Label
  Friend WithEvents LblVersion As System.Windows.Forms.Label
  Friend WithEvents Label3 As System.Windows.Forms.Label
  Friend WithEvents LblManufacturer As System.Windows.Forms.Label
  Friend WithEvents LabelManufacturer As System.Windows.Forms.Label
  Friend WithEvents LblLibrary As System.Windows.Forms.Label
  Friend WithEvents Label7 As System.Windows.Forms.Label
  Friend WithEvents Label8 As System.Windows.Forms.Label
  Friend WithEvents TxtClasses As System.Windows.Forms.TextBox
  Friend WithEvents LblName As System.Windows.Forms.Label
  Friend WithEvents Label2 As System.Windows.Forms.Label
  Friend WithEvents LblNodeid As System.Windows.Forms.Label
  Friend WithEvents LblNeighbors As System.Windows.Forms.Label
  Friend WithEvents Label4 As System.Windows.Forms.Label
  Friend WithEvents ButSearchReset As System.Windows.Forms.Button
  Friend WithEvents TxtSearch As System.Windows.Forms.TextBox
  Friend WithEvents Label6 As System.Windows.Forms.Label
  Friend WithEvents SaveLayoutAsToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
  Friend WithEvents ToolStripSeparator4 As System.Windows.Forms.ToolStripSeparator
  Friend WithEvents LoadLayoutToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
  Friend WithEvents DeleteLayoutToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
  Friend WithEvents CmbSearchLocation1 As System.Windows.Forms.ComboBox
  Friend WithEvents CmbSearchLocation2 As System.Windows.Forms.ComboBox
  Friend WithEvents CmbSearchSpeed As System.Windows.Forms.ComboBox
  Friend WithEvents SaveToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
#End Region

#Region "FrmMain private Declarations"

  Dim zw As mdlClasses.controller_data
  ''' <summary>
  ''' The upper bound is 255, so there are 256 slots, one for every value a Byte index can hold.
  ''' </summary>
  Dim RoutingInfo(255) As NeigborInfo
  ''' <summary>
  ''' Sized like RoutingInfo, 256 bytes with bounds 0 to 255, so any Byte node ID indexes either
  ''' array without going out of range.
  ''' </summary>
  Dim DeadNodes(255) As Byte
  Dim ExcludeFromTestList As String = ""

  'Constants
  Const TRIAL_MAX_NODES As Integer = 4 'Max nodes supported in trial version

  ' Landscape settings
  Dim PosLeft As Integer
  Dim PosTop As Integer
  ''' <summary>
  ''' A label plus its gap is 160 + 8 = 168 pixels across and 64 + 8 = 72 pixels down, so labels
  ''' placed one pitch apart never overlap.
  ''' </summary>
  Const LABEL_WIDTH As Integer = 160
  Const LABEL_HEIGHT As Integer = 64
  Const LABEL_VERT_SPACING As Integer = 8
  Const LABEL_HORZ_SPACING As Integer = 8

  ''' <summary>
  ''' These are fields rather than locals because a drag spans separate mouse-down, mouse-move and
  ''' mouse-up calls, and the press state, the grab offset and the dragged MyLabel must survive
  ''' between them.
  ''' </summary>
  Dim MouseIsDown As Boolean
  Dim SelOffsetX As Integer
  Dim SelOffsetY As Integer
  Dim SelectedControl As MyLabel

  Dim ViewUpdated As Boolean
  Dim RestoreLayoutDone As Boolean
  Dim RightClickedNode As MyLabel
  Dim ControllerNodeID As Integer
  ''' <summary>
  ''' Public, so code outside this form can read the last count or set the cancel flag while an
  ''' operation is running.
  ''' </summary>
  Public LastTestCount As Integer
  Public CancelAction As Boolean
  Private FilterConnectionCount As Integer
  Private LayoutDirty As Boolean

  Dim FilterConnectionCountOption As FilterOptionsValues
  Dim FilterConnectionCountEnabled As Boolean
  Dim FilterNonRepeatingNodesEnabled As Boolean
  Dim FilterHideGoodNodes As Boolean
  Dim ShowControllerConnectionsOnly As Boolean
  Dim TotalNodes As Integer
  Dim RunningAsATrial As Boolean
  Dim Resizing As Boolean
  ''' <summary>
  ''' A Visual Basic Collection indexes from 1, not 0, and it is Nothing until something assigns it.
  ''' </summary>
  Public Devices As Collection
  Dim ScrollOffset As Integer
#End Region

#Region "FrmMain API Declarations"

  ''' <summary>
  ''' Declared As Byte, so every function ID must fit in 0 to 255; the largest here, &amp;H80, is
  ''' 128.
  ''' </summary>
  Const REQUEST As Byte = &H0
  Const FUNC_ID_SERIAL_API_GET_INIT_DATA As Byte = &H2
  Const FUNC_ID_SERIAL_API_APPL_NODE_INFORMATION As Byte = &H3
  Const FUNC_ID_APPLICATION_COMMAND_HANDLER As Byte = &H4
  Const FUNC_ID_SERIAL_API_SOFT_RESET As Byte = &H8
  Const FUNC_ID_ZW_SEND_DATA As Byte = &H13
  Const FUNC_ID_ZW_SEND_DATA_MULTI As Byte = &H14
  Const FUNC_ID_ZW_GET_VERSION As Byte = &H15
  Const FUNC_ID_MEMORY_GET_ID As Byte = &H20
  Const FUNC_ID_ZW_SET_LEARN_NODE_STATE As Byte = &H40
  Const FUNC_ID_ZW_GET_NODE_PROTOCOL_INFO As Byte = &H41
  Const FUNC_ID_ZW_SET_DEFAULT As Byte = &H42
  Const FUNC_ID_ZW_NEW_CONTROLLER As Byte = &H43
  Const FUNC_ID_ZW_REPLICATION_COMMAND_COMPLETE As Byte = &H44
  Const FUNC_ID_ZW_REPLICATION_SEND_DATA As Byte = &H45
  Const FUNC_ID_ZW_ASSIGN_RETURN_ROUTE As Byte = &H46
  Const FUNC_ID_ZW_DELETE_RETURN_ROUTE As Byte = &H47
  Const FUNC_ID_ZW_REQUEST_NODE_NEIGHBOR_UPDATE As Byte = &H48
  Const FUNC_ID_APPLICATION_CONTROLLER_UPDATE As Byte = &H49
  Const FUNC_ID_ZW_ADD_NODE_TO_NETWORK As Byte = &H4A
  Const FUNC_ID_ZW_REMOVE_NODE_FROM_NETWORK As Byte = &H4B
  Const FUNC_ID_ZW_SET_LEARN_MODE As Byte = &H50
  Const FUNC_ID_ZW_REQUEST_NODE_INFO As Byte = &H60
  Const FUNC_ID_ZW_REMOVE_FAILED_NODE_ID As Byte = &H61
  Const FUNC_ID_GET_ROUTING_TABLE_LINE As Byte = &H80

  ''' <summary>
  ''' Each flag is a distinct power of two from 1 to 8192, so flags combine with Or and test with
  ''' And without overlap, e.g. MISC_ZWAVE Or MISC_DIRECT_DIM = 4096 + 8192 = 12288, and 12288 And
  ''' MISC_ZWAVE is nonzero.
  ''' </summary>
  Const MISC_PRESET_DIM As Integer = 1
  Const MISC_EXT_DIM As Integer = 2
  Const MISC_SMART_LINC As Integer = 4
  Const MISC_NO_LOG As Integer = 8
  Const MISC_STATUS_ONLY As Integer = 16
  Const MISC_HIDDEN As Integer = 32
  Const MISC_THERM As Integer = 64
  Const MISC_INCLUDE_PF As Integer = 128
  Const MISC_SHOW_VALUES As Integer = 256
  Const MISC_AUTO_VC As Integer = 512
  Const MISC_VC_CONFIRM As Integer = 1024
  Const MISC_COMPOSE As Integer = 2048
  Const MISC_ZWAVE As Integer = 4096
  Const MISC_DIRECT_DIM As Integer = 8192

  ' Allows clients to suspend screen updates.
  <DllImport("user32", EntryPoint:="LockWindowUpdate", ExactSpelling:=True, _
         CharSet:=CharSet.Ansi, SetLastError:=True)> _
  Public Shared Function LockWindowUpdate(ByVal hWnd As Integer) As Integer

  End Function

  ' Used to turn off control redraw until all is done.
  Const WM_SETREDRAW As Integer = &HB

  ''' <summary>
  ''' ExactSpelling stops the runtime from adding an A or W suffix, so EntryPoint must name
  ''' SendMessageA in full; with WM_SETREDRAW, a wParam of 0 stops the window repainting and a
  ''' nonzero wParam lets it repaint again.
  ''' </summary>
  <DllImport("user32", EntryPoint:="SendMessageA", ExactSpelling:=True, _
         CharSet:=CharSet.Ansi, SetLastError:=True)> _
  Public Shared Function SendMessage(ByVal hwnd As Integer, ByVal msg As Integer, _
                              ByVal wParam As Integer, ByRef lParam As Integer) As Integer

  End Function
#End Region


#Region "FrmMain Drawing Declarations"

  Private tt As ToolTip
  Dim lb_controller As MyLabel
  ''' <summary>
  ''' Created along with the form, so it is never Nothing; a SortedList keeps its keys in order and
  ''' Add throws if the key is already present.
  ''' </summary>
  Dim AllControls As New SortedList

  Dim DrawCommandRouteNodeID As Integer = 0
  Dim SelectedCommandRouteLabel As MyLabel = Nothing
  ''' <summary>
  ''' One red Pen with the default width of 1 is built per form instance and reused rather than
  ''' created for each draw; a Pen holds a GDI+ resource and is disposable.
  ''' </summary>
  Dim myPen As System.Drawing.Pen = New System.Drawing.Pen(Drawing.Color.Red)
  Dim formGraphics As System.Drawing.Graphics

#End Region

  ''' <summary>
  ''' InitializeComponent runs first so the designer's controls exist before any other setup code or
  ''' event handler touches them.
  ''' </summary>
  Public Sub New()
    InitializeComponent()
  End Sub

  'Form overrides dispose to clean up the component list.
  <System.Diagnostics.DebuggerNonUserCode()> _
  Protected Overrides Sub Dispose(ByVal disposing As Boolean)
    ' disposing is True only on an explicit Dispose call, and components stays Nothing when the
    ' designer added nothing that needs a container; AndAlso skips the call in either case.
    If disposing AndAlso components IsNot Nothing Then
      components.Dispose()
    End If
    ' Runs in both the disposing and finalizing paths, so the base form always releases its window
    ' handle and child controls.
    MyBase.Dispose(disposing)
  End Sub

End Class
