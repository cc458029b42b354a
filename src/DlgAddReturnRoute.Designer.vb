<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class DlgAddReturnRoute
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.ButDone = New System.Windows.Forms.Button()
        Me.ButDeleteRoutes = New System.Windows.Forms.Button()
        Me.CmbRoute1 = New System.Windows.Forms.ComboBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.ButAddRoute1 = New System.Windows.Forms.Button()
        Me.ButAddRoute2 = New System.Windows.Forms.Button()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.CmbRoute2 = New System.Windows.Forms.ComboBox()
        Me.ButAddRoute3 = New System.Windows.Forms.Button()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.CmbRoute3 = New System.Windows.Forms.ComboBox()
        Me.LblMessage = New System.Windows.Forms.Label()
        Me.SuspendLayout()
        '
        'ButDone
        '
        Me.ButDone.Location = New System.Drawing.Point(693, 431)
        Me.ButDone.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.ButDone.Name = "ButDone"
        Me.ButDone.Size = New System.Drawing.Size(112, 35)
        Me.ButDone.TabIndex = 0
        Me.ButDone.Text = "Done"
        Me.ButDone.UseVisualStyleBackColor = True
        '
        'ButDeleteRoutes
        '
        Me.ButDeleteRoutes.Location = New System.Drawing.Point(150, 45)
        Me.ButDeleteRoutes.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.ButDeleteRoutes.Name = "ButDeleteRoutes"
        Me.ButDeleteRoutes.Size = New System.Drawing.Size(184, 35)
        Me.ButDeleteRoutes.TabIndex = 1
        Me.ButDeleteRoutes.Text = "Delete All Routes"
        Me.ButDeleteRoutes.UseVisualStyleBackColor = True
        '
        'CmbRoute1
        '
        Me.CmbRoute1.FormattingEnabled = True
        Me.CmbRoute1.Location = New System.Drawing.Point(153, 155)
        Me.CmbRoute1.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.CmbRoute1.Name = "CmbRoute1"
        Me.CmbRoute1.Size = New System.Drawing.Size(505, 28)
        Me.CmbRoute1.TabIndex = 2
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(148, 131)
        Me.Label1.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(156, 20)
        Me.Label1.TabIndex = 3
        Me.Label1.Text = "Route through node:"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2.Location = New System.Drawing.Point(18, 155)
        Me.Label2.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(86, 25)
        Me.Label2.TabIndex = 4
        Me.Label2.Text = "Route 1"
        '
        'ButAddRoute1
        '
        Me.ButAddRoute1.Location = New System.Drawing.Point(693, 155)
        Me.ButAddRoute1.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.ButAddRoute1.Name = "ButAddRoute1"
        Me.ButAddRoute1.Size = New System.Drawing.Size(112, 35)
        Me.ButAddRoute1.TabIndex = 5
        Me.ButAddRoute1.Text = "Add"
        Me.ButAddRoute1.UseVisualStyleBackColor = True
        '
        'ButAddRoute2
        '
        Me.ButAddRoute2.Location = New System.Drawing.Point(693, 237)
        Me.ButAddRoute2.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.ButAddRoute2.Name = "ButAddRoute2"
        Me.ButAddRoute2.Size = New System.Drawing.Size(112, 35)
        Me.ButAddRoute2.TabIndex = 9
        Me.ButAddRoute2.Text = "Add"
        Me.ButAddRoute2.UseVisualStyleBackColor = True
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label3.Location = New System.Drawing.Point(18, 237)
        Me.Label3.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(86, 25)
        Me.Label3.TabIndex = 8
        Me.Label3.Text = "Route 2"
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(148, 212)
        Me.Label4.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(156, 20)
        Me.Label4.TabIndex = 7
        Me.Label4.Text = "Route through node:"
        '
        'CmbRoute2
        '
        Me.CmbRoute2.FormattingEnabled = True
        Me.CmbRoute2.Location = New System.Drawing.Point(153, 237)
        Me.CmbRoute2.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.CmbRoute2.Name = "CmbRoute2"
        Me.CmbRoute2.Size = New System.Drawing.Size(505, 28)
        Me.CmbRoute2.TabIndex = 6
        '
        'ButAddRoute3
        '
        Me.ButAddRoute3.Location = New System.Drawing.Point(693, 317)
        Me.ButAddRoute3.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.ButAddRoute3.Name = "ButAddRoute3"
        Me.ButAddRoute3.Size = New System.Drawing.Size(112, 35)
        Me.ButAddRoute3.TabIndex = 13
        Me.ButAddRoute3.Text = "Add"
        Me.ButAddRoute3.UseVisualStyleBackColor = True
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label5.Location = New System.Drawing.Point(18, 317)
        Me.Label5.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(86, 25)
        Me.Label5.TabIndex = 12
        Me.Label5.Text = "Route 3"
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Location = New System.Drawing.Point(148, 292)
        Me.Label6.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(156, 20)
        Me.Label6.TabIndex = 11
        Me.Label6.Text = "Route through node:"
        '
        'CmbRoute3
        '
        Me.CmbRoute3.FormattingEnabled = True
        Me.CmbRoute3.Location = New System.Drawing.Point(153, 317)
        Me.CmbRoute3.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.CmbRoute3.Name = "CmbRoute3"
        Me.CmbRoute3.Size = New System.Drawing.Size(505, 28)
        Me.CmbRoute3.TabIndex = 10
        '
        'LblMessage
        '
        Me.LblMessage.AutoSize = True
        Me.LblMessage.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LblMessage.Location = New System.Drawing.Point(148, 446)
        Me.LblMessage.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.LblMessage.Name = "LblMessage"
        Me.LblMessage.Size = New System.Drawing.Size(0, 25)
        Me.LblMessage.TabIndex = 14
        '
        'DlgAddReturnRoute
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(9.0!, 20.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(824, 485)
        Me.Controls.Add(Me.LblMessage)
        Me.Controls.Add(Me.ButAddRoute3)
        Me.Controls.Add(Me.Label5)
        Me.Controls.Add(Me.Label6)
        Me.Controls.Add(Me.CmbRoute3)
        Me.Controls.Add(Me.ButAddRoute2)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.CmbRoute2)
        Me.Controls.Add(Me.ButAddRoute1)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.CmbRoute1)
        Me.Controls.Add(Me.ButDeleteRoutes)
        Me.Controls.Add(Me.ButDone)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "DlgAddReturnRoute"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Add Return Route"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents ButDone As System.Windows.Forms.Button
    Friend WithEvents ButDeleteRoutes As System.Windows.Forms.Button
    Friend WithEvents CmbRoute1 As System.Windows.Forms.ComboBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents ButAddRoute1 As System.Windows.Forms.Button
    Friend WithEvents ButAddRoute2 As System.Windows.Forms.Button
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents CmbRoute2 As System.Windows.Forms.ComboBox
    Friend WithEvents ButAddRoute3 As System.Windows.Forms.Button
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents CmbRoute3 As System.Windows.Forms.ComboBox
    Friend WithEvents LblMessage As System.Windows.Forms.Label
End Class
