<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FrmFilter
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
        Me.ChkNeigborFilter = New System.Windows.Forms.CheckBox()
        Me.CmbNeigborCountOption = New System.Windows.Forms.ComboBox()
        Me.TxtNodeCount = New System.Windows.Forms.TextBox()
        Me.ChkHideGoodNodes = New System.Windows.Forms.CheckBox()
        Me.OK_Button = New System.Windows.Forms.Button()
        Me.Cancel_Button = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        '
        'ChkNeigborFilter
        '
        Me.ChkNeigborFilter.Location = New System.Drawing.Point(20, 20)
        Me.ChkNeigborFilter.Name = "ChkNeigborFilter"
        Me.ChkNeigborFilter.Size = New System.Drawing.Size(150, 24)
        Me.ChkNeigborFilter.TabIndex = 0
        Me.ChkNeigborFilter.Text = "Show nodes with"
        '
        'CmbNeigborCountOption
        '
        Me.CmbNeigborCountOption.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CmbNeigborCountOption.Items.AddRange(New Object() {"Exactly", "Less Than", "More Than"})
        Me.CmbNeigborCountOption.Location = New System.Drawing.Point(175, 20)
        Me.CmbNeigborCountOption.Name = "CmbNeigborCountOption"
        Me.CmbNeigborCountOption.Size = New System.Drawing.Size(100, 24)
        Me.CmbNeigborCountOption.TabIndex = 1
        '
        'TxtNodeCount
        '
        Me.TxtNodeCount.Location = New System.Drawing.Point(285, 20)
        Me.TxtNodeCount.Name = "TxtNodeCount"
        Me.TxtNodeCount.Size = New System.Drawing.Size(50, 22)
        Me.TxtNodeCount.TabIndex = 2
        '
        'ChkHideGoodNodes
        '
        Me.ChkHideGoodNodes.Location = New System.Drawing.Point(20, 55)
        Me.ChkHideGoodNodes.Name = "ChkHideGoodNodes"
        Me.ChkHideGoodNodes.Size = New System.Drawing.Size(315, 24)
        Me.ChkHideGoodNodes.TabIndex = 3
        Me.ChkHideGoodNodes.Text = "Hide good nodes (no lost packets)"
        '
        'OK_Button
        '
        Me.OK_Button.Location = New System.Drawing.Point(160, 95)
        Me.OK_Button.Name = "OK_Button"
        Me.OK_Button.Size = New System.Drawing.Size(85, 28)
        Me.OK_Button.TabIndex = 4
        Me.OK_Button.Text = "OK"
        '
        'Cancel_Button
        '
        Me.Cancel_Button.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Cancel_Button.Location = New System.Drawing.Point(250, 95)
        Me.Cancel_Button.Name = "Cancel_Button"
        Me.Cancel_Button.Size = New System.Drawing.Size(85, 28)
        Me.Cancel_Button.TabIndex = 5
        Me.Cancel_Button.Text = "Cancel"
        '
        'FrmFilter
        '
        Me.AcceptButton = Me.OK_Button
        Me.CancelButton = Me.Cancel_Button
        Me.ClientSize = New System.Drawing.Size(355, 140)
        Me.Controls.Add(Me.ChkNeigborFilter)
        Me.Controls.Add(Me.CmbNeigborCountOption)
        Me.Controls.Add(Me.TxtNodeCount)
        Me.Controls.Add(Me.ChkHideGoodNodes)
        Me.Controls.Add(Me.OK_Button)
        Me.Controls.Add(Me.Cancel_Button)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FrmFilter"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Filter"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents ChkNeigborFilter As System.Windows.Forms.CheckBox
    Friend WithEvents CmbNeigborCountOption As System.Windows.Forms.ComboBox
    Friend WithEvents TxtNodeCount As System.Windows.Forms.TextBox
    Friend WithEvents ChkHideGoodNodes As System.Windows.Forms.CheckBox
    Friend WithEvents OK_Button As System.Windows.Forms.Button
    Friend WithEvents Cancel_Button As System.Windows.Forms.Button
End Class
