<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FrmLicense
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.ButReg = New System.Windows.Forms.Button()
        Me.Cancel_Button = New System.Windows.Forms.Button()
        Me.Lbl1 = New System.Windows.Forms.Label()
        Me.Txt1 = New System.Windows.Forms.TextBox()
        Me.Txt2 = New System.Windows.Forms.TextBox()
        Me.Lbl2 = New System.Windows.Forms.Label()
        Me.LblRegType = New System.Windows.Forms.Label()
        Me.ButHelp = New System.Windows.Forms.Button()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.TxtHS2License = New System.Windows.Forms.TextBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.TxtHS2Password = New System.Windows.Forms.TextBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.GroupBox = New System.Windows.Forms.GroupBox()
        Me.GroupBox.SuspendLayout()
        Me.SuspendLayout()
        '
        'ButReg
        '
        Me.ButReg.Anchor = System.Windows.Forms.AnchorStyles.Bottom
        Me.ButReg.Location = New System.Drawing.Point(30, 442)
        Me.ButReg.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.ButReg.Name = "ButReg"
        Me.ButReg.Size = New System.Drawing.Size(100, 35)
        Me.ButReg.TabIndex = 0
        Me.ButReg.Text = "Register"
        '
        'Cancel_Button
        '
        Me.Cancel_Button.Anchor = System.Windows.Forms.AnchorStyles.Bottom
        Me.Cancel_Button.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Cancel_Button.Location = New System.Drawing.Point(141, 442)
        Me.Cancel_Button.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.Cancel_Button.Name = "Cancel_Button"
        Me.Cancel_Button.Size = New System.Drawing.Size(100, 35)
        Me.Cancel_Button.TabIndex = 1
        Me.Cancel_Button.Text = "Cancel"
        '
        'Lbl1
        '
        Me.Lbl1.AutoSize = True
        Me.Lbl1.Location = New System.Drawing.Point(68, 55)
        Me.Lbl1.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Lbl1.Name = "Lbl1"
        Me.Lbl1.Size = New System.Drawing.Size(132, 20)
        Me.Lbl1.TabIndex = 1
        Me.Lbl1.Text = "Enter License ID:"
        '
        'Txt1
        '
        Me.Txt1.Location = New System.Drawing.Point(72, 80)
        Me.Txt1.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.Txt1.Name = "Txt1"
        Me.Txt1.Size = New System.Drawing.Size(222, 26)
        Me.Txt1.TabIndex = 2
        '
        'Txt2
        '
        Me.Txt2.Location = New System.Drawing.Point(72, 154)
        Me.Txt2.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.Txt2.Name = "Txt2"
        Me.Txt2.Size = New System.Drawing.Size(222, 26)
        Me.Txt2.TabIndex = 3
        '
        'Lbl2
        '
        Me.Lbl2.AutoSize = True
        Me.Lbl2.Location = New System.Drawing.Point(68, 129)
        Me.Lbl2.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Lbl2.Name = "Lbl2"
        Me.Lbl2.Size = New System.Drawing.Size(184, 20)
        Me.Lbl2.TabIndex = 3
        Me.Lbl2.Text = "Enter License Password:"
        '
        'LblRegType
        '
        Me.LblRegType.AutoSize = True
        Me.LblRegType.Location = New System.Drawing.Point(18, 14)
        Me.LblRegType.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.LblRegType.Name = "LblRegType"
        Me.LblRegType.Size = New System.Drawing.Size(307, 20)
        Me.LblRegType.TabIndex = 6
        Me.LblRegType.Text = "Register the software through the Internet"
        '
        'ButHelp
        '
        Me.ButHelp.Anchor = System.Windows.Forms.AnchorStyles.Bottom
        Me.ButHelp.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.ButHelp.Location = New System.Drawing.Point(251, 442)
        Me.ButHelp.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.ButHelp.Name = "ButHelp"
        Me.ButHelp.Size = New System.Drawing.Size(100, 35)
        Me.ButHelp.TabIndex = 10
        Me.ButHelp.Text = "Purchase..."
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.ForeColor = System.Drawing.Color.DarkRed
        Me.Label1.Location = New System.Drawing.Point(48, 383)
        Me.Label1.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(277, 20)
        Me.Label1.TabIndex = 11
        Me.Label1.Text = "To purchase, visit www.vendor.example" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10)
        '
        'TxtHS2License
        '
        Me.TxtHS2License.Location = New System.Drawing.Point(37, 62)
        Me.TxtHS2License.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.TxtHS2License.Name = "TxtHS2License"
        Me.TxtHS2License.Size = New System.Drawing.Size(222, 26)
        Me.TxtHS2License.TabIndex = 4
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(39, 37)
        Me.Label2.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(178, 20)
        Me.Label2.TabIndex = 12
        Me.Label2.Text = "HS2 Z-Seer License ID:"
        '
        'TxtHS2Password
        '
        Me.TxtHS2Password.Location = New System.Drawing.Point(37, 138)
        Me.TxtHS2Password.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.TxtHS2Password.Name = "TxtHS2Password"
        Me.TxtHS2Password.Size = New System.Drawing.Size(222, 26)
        Me.TxtHS2Password.TabIndex = 5
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(35, 113)
        Me.Label3.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(230, 20)
        Me.Label3.TabIndex = 14
        Me.Label3.Text = "HS2 Z-Seer License Password:"
        '
        'GroupBox
        '
        Me.GroupBox.Controls.Add(Me.TxtHS2Password)
        Me.GroupBox.Controls.Add(Me.Label2)
        Me.GroupBox.Controls.Add(Me.Label3)
        Me.GroupBox.Controls.Add(Me.TxtHS2License)
        Me.GroupBox.Location = New System.Drawing.Point(33, 230)
        Me.GroupBox.Name = "GroupBox"
        Me.GroupBox.Size = New System.Drawing.Size(318, 183)
        Me.GroupBox.TabIndex = 16
        Me.GroupBox.TabStop = False
        Me.GroupBox.Text = "Upgrading from HS2 Z-Seer"
        '
        'FrmLicense
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(9.0!, 20.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(390, 491)
        Me.Controls.Add(Me.GroupBox)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.ButHelp)
        Me.Controls.Add(Me.LblRegType)
        Me.Controls.Add(Me.Cancel_Button)
        Me.Controls.Add(Me.ButReg)
        Me.Controls.Add(Me.Txt2)
        Me.Controls.Add(Me.Lbl2)
        Me.Controls.Add(Me.Txt1)
        Me.Controls.Add(Me.Lbl1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FrmLicense"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "License"
        Me.GroupBox.ResumeLayout(False)
        Me.GroupBox.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents ButReg As System.Windows.Forms.Button
    Friend WithEvents Cancel_Button As System.Windows.Forms.Button
    Friend WithEvents Lbl1 As System.Windows.Forms.Label
    Friend WithEvents Txt1 As System.Windows.Forms.TextBox
    Friend WithEvents Txt2 As System.Windows.Forms.TextBox
    Friend WithEvents Lbl2 As System.Windows.Forms.Label
    Friend WithEvents LblRegType As System.Windows.Forms.Label
    Friend WithEvents ButHelp As System.Windows.Forms.Button
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents TxtHS2License As System.Windows.Forms.TextBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents TxtHS2Password As System.Windows.Forms.TextBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents GroupBox As System.Windows.Forms.GroupBox
End Class
