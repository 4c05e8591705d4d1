<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class LogWindow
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
        Me.components = New System.ComponentModel.Container()
        Me.ClearLogsButton = New System.Windows.Forms.Button()
        Me.ZoomInButton = New System.Windows.Forms.Button()
        Me.ZoomOutButton = New System.Windows.Forms.Button()
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.Logs = New System.Windows.Forms.RichTextBox()
        Me.SuspendLayout()
        '
        'ClearLogsButton
        '
        Me.ClearLogsButton.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ClearLogsButton.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.ClearLogsButton.Location = New System.Drawing.Point(356, 244)
        Me.ClearLogsButton.Name = "Button1"
        Me.ClearLogsButton.Size = New System.Drawing.Size(110, 23)
        Me.ClearLogsButton.TabIndex = 1
        Me.ClearLogsButton.Text = "Clear Logs"
        Me.ClearLogsButton.UseVisualStyleBackColor = True
        '
        'ZoomInButton
        '
        Me.ZoomInButton.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.ZoomInButton.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ZoomInButton.Location = New System.Drawing.Point(16, 244)
        Me.ZoomInButton.Name = "Button2"
        Me.ZoomInButton.Size = New System.Drawing.Size(23, 23)
        Me.ZoomInButton.TabIndex = 3
        Me.ZoomInButton.Text = "+"
        Me.ToolTip1.SetToolTip(Me.ZoomInButton, "Zoom In")
        Me.ZoomInButton.UseVisualStyleBackColor = True
        '
        'ZoomOutButton
        '
        Me.ZoomOutButton.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.ZoomOutButton.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ZoomOutButton.Location = New System.Drawing.Point(45, 244)
        Me.ZoomOutButton.Name = "Button3"
        Me.ZoomOutButton.Size = New System.Drawing.Size(23, 23)
        Me.ZoomOutButton.TabIndex = 4
        Me.ZoomOutButton.Text = "-"
        Me.ToolTip1.SetToolTip(Me.ZoomOutButton, "Zoom Out")
        Me.ZoomOutButton.UseVisualStyleBackColor = True
        '
        'Logs
        '
        Me.Logs.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Logs.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Logs.Location = New System.Drawing.Point(12, 12)
        Me.Logs.Name = "logs"
        Me.Logs.ReadOnly = True
        Me.Logs.ScrollBars = System.Windows.Forms.RichTextBoxScrollBars.ForcedBoth
        Me.Logs.Size = New System.Drawing.Size(454, 226)
        Me.Logs.TabIndex = 7
        Me.Logs.Text = ""
        Me.Logs.WordWrap = False
        '
        'LogWindow
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(478, 271)
        Me.Controls.Add(Me.Logs)
        Me.Controls.Add(Me.ZoomOutButton)
        Me.Controls.Add(Me.ZoomInButton)
        Me.Controls.Add(Me.ClearLogsButton)
        Me.Name = "LogWindow"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Logs"
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents ClearLogsButton As System.Windows.Forms.Button
    Friend WithEvents ZoomInButton As System.Windows.Forms.Button
    Friend WithEvents ZoomOutButton As System.Windows.Forms.Button
    Friend WithEvents ToolTip1 As System.Windows.Forms.ToolTip
    Friend WithEvents Logs As System.Windows.Forms.RichTextBox
End Class
