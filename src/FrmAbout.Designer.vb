<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FrmAbout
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

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.LblTitle = New System.Windows.Forms.Label()
        Me.LblVersion = New System.Windows.Forms.Label()
        Me.LblCopyright = New System.Windows.Forms.Label()
        Me.OK_Button = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        '
        'LblTitle
        '
        Me.LblTitle.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold)
        Me.LblTitle.Location = New System.Drawing.Point(20, 20)
        Me.LblTitle.Name = "LblTitle"
        Me.LblTitle.Size = New System.Drawing.Size(340, 25)
        Me.LblTitle.TabIndex = 0
        '
        'LblVersion
        '
        Me.LblVersion.Location = New System.Drawing.Point(20, 55)
        Me.LblVersion.Name = "LblVersion"
        Me.LblVersion.Size = New System.Drawing.Size(340, 20)
        Me.LblVersion.TabIndex = 1
        '
        'LblCopyright
        '
        Me.LblCopyright.Location = New System.Drawing.Point(20, 80)
        Me.LblCopyright.Name = "LblCopyright"
        Me.LblCopyright.Size = New System.Drawing.Size(340, 20)
        Me.LblCopyright.TabIndex = 2
        '
        'OK_Button
        '
        Me.OK_Button.Location = New System.Drawing.Point(270, 115)
        Me.OK_Button.Name = "OK_Button"
        Me.OK_Button.Size = New System.Drawing.Size(90, 28)
        Me.OK_Button.TabIndex = 3
        Me.OK_Button.Text = "OK"
        '
        'FrmAbout
        '
        Me.AcceptButton = Me.OK_Button
        Me.ClientSize = New System.Drawing.Size(380, 160)
        Me.Controls.Add(Me.LblTitle)
        Me.Controls.Add(Me.LblVersion)
        Me.Controls.Add(Me.LblCopyright)
        Me.Controls.Add(Me.OK_Button)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FrmAbout"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "About"
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents LblTitle As System.Windows.Forms.Label
    Friend WithEvents LblVersion As System.Windows.Forms.Label
    Friend WithEvents LblCopyright As System.Windows.Forms.Label
    Friend WithEvents OK_Button As System.Windows.Forms.Button
End Class
