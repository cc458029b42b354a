''' <summary>
''' Registers the software online and reports the result. The register button clears the shared
''' error string, submits the two text boxes and the HS2 license fields, then checks the
''' registration status. The dialog closes with OK on a registered or trial status and stays open
''' otherwise. The mode field decides whether the ID and password are saved after success.
''' </summary>
Public Class FrmLicense
    Private mode As Integer

    Private Sub OK_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButReg.Click

        ' Cleared first so that text left over from an earlier call is not read as a failure of
        ' this attempt.
        clsRegister.LastErrorString = ""

        clsRegister.DoRegisterInternet("ZSeer3", Txt1.Text, Txt2.Text, "", Me.TxtHS2License.Text, Me.TxtHS2Password.Text)

        If clsRegister.LastErrorString <> "" Then
            MsgBox(clsRegister.LastErrorString, MsgBoxStyle.Exclamation)
            Exit Sub
        End If
        If clsRegister.GetRegistrationStatus("ZSeer3", False, False, False) = REGISTRATION_MODES.REG_REGISTERED Then
            ' The Integer field starts at 0, so the ID and password are saved unless mode has been
            ' changed.
            If mode = 0 Then clsRegister.SaveLicenseID("ZSeer3", Txt1.Text, Txt2.Text)
            MsgBox("Registration Successful, thank you.")
            Me.DialogResult = Windows.Forms.DialogResult.OK
            Me.Close()
        ElseIf clsRegister.GetRegistrationStatus("ZSeer3", False, False, False) = REGISTRATION_MODES.REG_TRIAL Then
            MsgBox("Registered as a trial with " & clsRegister.DaysLeftOnTrial("ZSeer3").ToString & " days left.")
            Me.DialogResult = Windows.Forms.DialogResult.OK
            Me.Close()
        Else
            ' The status is neither registered nor trial, so the dialog stays open for another
            ' try.
            MsgBox("Registration failed: " & clsRegister.LastErrorString)
        End If

    End Sub

    Private Sub Cancel_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cancel_Button.Click
        Me.DialogResult = Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub

    Private Sub FrmLicense_Load(sender As Object, e As EventArgs) Handles MyBase.Load
    End Sub

    Private Sub ROnline_CheckedChanged(sender As Object, e As EventArgs)
        Lbl1.Text = "Enter License ID:"
        Lbl2.Text = "Enter License Password:"

        LblRegType.Text = "Register the software through the Internet"

        Txt1.Visible = True

        mode = 0
    End Sub

    Private Sub ButHelp_Click(sender As Object, e As EventArgs) Handles ButHelp.Click
        OpenWithDesktop("http://shop.vendor.example/collections/home-control-software")
    End Sub
End Class
