Module Globals
    Public host As HomeSeerAPI.IHSApplication
    Public json As New JavaScriptSerializer
    Public NodeInfo As clsNodeInfo
    Public ZwaveInterfaceList As clsZwaveInterfaces
    Public ActiveZwaveInterface As String
    Public ActiveLayout As String
    Public AllLayouts As clsAllLayouts
    Public gRegister As clsRegister
    Public HE2 As HSCompWebTable
    ' Placeholder: the real value is not part of this source.
    Public CRYPTO_PW As String = "CRYPTO_PW_PLACEHOLDER"
    Public en_US As String = "en-US"

    Public Enum REGISTRATION_MODES
        REG_UNREG
        REG_TRIAL
        REG_REGISTERED
    End Enum

    ''' <summary>
    ''' The order matches the entries of FrmReport.CmbType.
    ''' </summary>
    Public Enum report_type_values
        <Description("All nodes sorted by ID")> all_nodes_sorted_by_id
        <Description("All nodes sorted by location")> all_nodes_by_location
        <Description("All nodes sorted by test time")> all_nodes_by_time
    End Enum

    Public Class clsAllLayouts
        Public layout_list As New List(Of clslayout_item)
    End Class

    Public Class clslayout_item
        Public layout_name As String
        Public layout_data As String
        Public window_width As Integer
        Public window_height As Integer
        Public window_left As Integer
        Public window_top As Integer
        Public excluded_from_testall As String
    End Class

    Public Class HSCompWebTable
    End Class

    ''' <summary>
    ''' Returns its argument as it is: nothing is decoded here.
    ''' </summary>
    Function DecodeHex2(ByVal value As String, ByVal culture As String) As String
        Return value
    End Function

    ''' <summary>
    ''' The enum value's Description attribute, or its name when it has none.
    ''' </summary>
    Function Description(ByVal value As [Enum]) As String
        Dim attr As DescriptionAttribute = Attribute.GetCustomAttribute(value.GetType.GetField(value.ToString), GetType(DescriptionAttribute))
        If attr Is Nothing Then Return value.ToString
        Return attr.Description
    End Function

    ''' <summary>
    ''' An image embedded in this program by its manifest name, such as "Z_Seer.battery.png".
    ''' </summary>
    Function LoadImageFromResource(ByVal name As String) As Image
        Using s As Stream = Reflection.Assembly.GetExecutingAssembly.GetManifestResourceStream(name)
            If s Is Nothing Then Return Nothing
            Return New Bitmap(Image.FromStream(s))
        End Using
    End Function

    Sub LaunchHelp()
        OpenWithDesktop("http://help.vendor.example/zseer")
    End Sub

    ''' <summary>
    ''' Opens a page or a file with the desktop's program for it. Mono cannot do this through the
    ''' shell on Linux, so there the desktop's opener is started by name.
    ''' </summary>
    Sub OpenWithDesktop(ByVal target As String)
        If Environment.OSVersion.Platform = PlatformID.Unix Then
            Process.Start("xdg-open", """" & target.Replace("\", "/") & """")
        Else
            Process.Start(target)
        End If
    End Sub
End Module
