' Options dialog that, on load, downloads a JSON list of systems from the URL in settings and
' fills the host drop-down with each entry as "localip (machine)". Choosing an entry copies just
' its address into the host text box. OK and Cancel only set DialogResult and close, so the caller
' reads the choice from the dialog afterwards.
Imports System.Net
Imports System.Windows.Forms.VisualStyles.VisualStyleElement.Tab
Imports Scheduler
Imports System.Web.Script.Serialization

Public Class FrmOptions

    ''' <summary>
    ''' Last parsed list; it stays Nothing when the download fails or returns an empty string.
    ''' </summary>
    Dim systems As system_list

    Private Sub OK_Button_Click(sender As Object, e As EventArgs) Handles OK_Button.Click
        Me.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub

    Private Sub Cancel_Button_Click(sender As Object, e As EventArgs) Handles ButCancel.Click
        Me.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub

    Private Sub Button1_Click(sender As Object, e As EventArgs)
        LaunchHelp()
    End Sub

    Private Sub FrmOptions_Load(sender As Object, e As EventArgs) Handles Me.Load
        'Load Cloud Systems List
        Dim jss As New JavaScriptSerializer()
        Dim json As String = ""

        Dim wc As New WebClient

        Try
            ' Only WebException is caught, so any other exception from the download escapes the
            ' Load handler.
            json = wc.DownloadString(My.Settings.SystemsListUrl)
        Catch ex As WebException
        End Try

        ' A failed download or an empty response skips parsing and leaves the host list empty.
        If json <> "" Then
            systems = jss.Deserialize(Of system_list)(json)
            ' Both checks are needed because the JSON may deserialize to Nothing or lack a Systems
            ' array.
            If Not (systems Is Nothing) Then
                If Not (systems.Systems Is Nothing) Then

                    If systems.Systems.Length > 0 Then
                        For Each sys As hs_system In systems.Systems
                            ' Systems whose device is "znet" are never offered; all others are
                            ' added in list order.
                            If sys.device <> "znet" Then
                                CmbHosts.Items.Add(sys.localip & " (" & sys.machine & ")")
                            End If
                        Next
                    End If

                End If

            End If
        End If
    End Sub

    Private Sub CmbHosts_SelectedIndexChanged(sender As Object, e As EventArgs) Handles CmbHosts.SelectedIndexChanged
        'Fill the Host field from the drop box with the localip
        Try
            Dim box As ComboBox
            box = sender
            Dim itemValue As String = box.SelectedItem
            ' For "abc (xyz)" the text before "(" is "abc ", which the Trim below turns into
            ' "abc"; text without "(" is only trimmed.
            If itemValue.Contains("(") = True Then
                itemValue = itemValue.Substring(0, itemValue.IndexOf("("))
            End If
            itemValue = itemValue.Trim()
            ' If there is no selected item, the Contains call throws, the Catch swallows it, and
            ' TxtHost keeps its old text.
            TxtHost.Text = itemValue
        Catch ex As Exception

        End Try
    End Sub


End Class


''' <summary>
''' Property names match the JSON keys, because JavaScriptSerializer maps values by name.
''' </summary>
Public Class hs_system
    Public Property wanip As String
    Public Property localip As String
    Public Property machine As String
    Public Property port_num As Integer
    Public Property port_num_tools As Integer
    Public Property last_seen As Date
    Public Property licenseID As String
    Public Property IsSystem As Boolean
    Public Property IsTools As Boolean
    Public Property device As String
End Class

Public Class system_list
    Public Property Name As String
    Public Property Version As String
    Public Property Systems As hs_system()
End Class
