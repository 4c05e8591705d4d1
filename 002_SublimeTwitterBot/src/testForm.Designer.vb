<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class testForm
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
        Dim DataGridViewCellStyle1 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Me.ShowLogButton = New System.Windows.Forms.Button()
        Me.LogTextBox = New System.Windows.Forms.TextBox()
        Me.SecondTextBox = New System.Windows.Forms.TextBox()
        Me.ResultsGrid = New System.Windows.Forms.DataGridView()
        Me.FirstColumn = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.SecondColumn = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.AddButton = New System.Windows.Forms.Button()
        Me.ReadButton = New System.Windows.Forms.Button()
        Me.SynonymsButton = New System.Windows.Forms.Button()
        CType(Me.ResultsGrid, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'ShowLogButton
        '
        Me.ShowLogButton.Location = New System.Drawing.Point(23, 208)
        Me.ShowLogButton.Name = "Button1"
        Me.ShowLogButton.Size = New System.Drawing.Size(75, 23)
        Me.ShowLogButton.TabIndex = 0
        Me.ShowLogButton.Text = "Button1"
        Me.ShowLogButton.UseVisualStyleBackColor = True
        '
        'LogTextBox
        '
        Me.LogTextBox.Location = New System.Drawing.Point(12, 12)
        Me.LogTextBox.Multiline = True
        Me.LogTextBox.Name = "txtLog"
        Me.LogTextBox.ScrollBars = System.Windows.Forms.ScrollBars.Both
        Me.LogTextBox.Size = New System.Drawing.Size(260, 190)
        Me.LogTextBox.TabIndex = 1
        '
        'SecondTextBox
        '
        Me.SecondTextBox.Location = New System.Drawing.Point(278, 12)
        Me.SecondTextBox.Multiline = True
        Me.SecondTextBox.Name = "TextBox1"
        Me.SecondTextBox.ScrollBars = System.Windows.Forms.ScrollBars.Both
        Me.SecondTextBox.Size = New System.Drawing.Size(260, 190)
        Me.SecondTextBox.TabIndex = 2
        '
        'ResultsGrid
        '
        Me.ResultsGrid.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.ResultsGrid.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.FirstColumn, Me.SecondColumn})
        Me.ResultsGrid.Location = New System.Drawing.Point(104, 208)
        Me.ResultsGrid.Name = "DataGridView1"
        DataGridViewCellStyle1.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle1.BackColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle1.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle1.NullValue = "uiuiyuiy"
        DataGridViewCellStyle1.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle1.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle1.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.ResultsGrid.RowHeadersDefaultCellStyle = DataGridViewCellStyle1
        Me.ResultsGrid.Size = New System.Drawing.Size(434, 235)
        Me.ResultsGrid.TabIndex = 3
        '
        'FirstColumn
        '
        Me.FirstColumn.HeaderText = "Column1"
        Me.FirstColumn.Name = "Column1"
        '
        'SecondColumn
        '
        Me.SecondColumn.HeaderText = "Column2"
        Me.SecondColumn.Name = "Column2"
        '
        'AddButton
        '
        Me.AddButton.Location = New System.Drawing.Point(21, 319)
        Me.AddButton.Name = "Button2"
        Me.AddButton.Size = New System.Drawing.Size(75, 23)
        Me.AddButton.TabIndex = 4
        Me.AddButton.Text = "Add"
        Me.AddButton.UseVisualStyleBackColor = True
        '
        'ReadButton
        '
        Me.ReadButton.Location = New System.Drawing.Point(23, 348)
        Me.ReadButton.Name = "Button3"
        Me.ReadButton.Size = New System.Drawing.Size(75, 23)
        Me.ReadButton.TabIndex = 5
        Me.ReadButton.Text = "Read"
        Me.ReadButton.UseVisualStyleBackColor = True
        '
        'SynonymsButton
        '
        Me.SynonymsButton.Location = New System.Drawing.Point(21, 237)
        Me.SynonymsButton.Name = "Button4"
        Me.SynonymsButton.Size = New System.Drawing.Size(75, 66)
        Me.SynonymsButton.TabIndex = 6
        Me.SynonymsButton.Text = "Get Synonyms"
        Me.SynonymsButton.UseVisualStyleBackColor = True
        '
        'testForm
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(846, 455)
        Me.Controls.Add(Me.SynonymsButton)
        Me.Controls.Add(Me.ReadButton)
        Me.Controls.Add(Me.AddButton)
        Me.Controls.Add(Me.ResultsGrid)
        Me.Controls.Add(Me.SecondTextBox)
        Me.Controls.Add(Me.LogTextBox)
        Me.Controls.Add(Me.ShowLogButton)
        Me.Name = "testForm"
        Me.Text = "testForm"
        CType(Me.ResultsGrid, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents ShowLogButton As System.Windows.Forms.Button
    Friend WithEvents LogTextBox As System.Windows.Forms.TextBox
    Friend WithEvents SecondTextBox As System.Windows.Forms.TextBox
    Friend WithEvents ResultsGrid As System.Windows.Forms.DataGridView
    Friend WithEvents FirstColumn As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents SecondColumn As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents AddButton As System.Windows.Forms.Button
    Friend WithEvents ReadButton As System.Windows.Forms.Button
    Friend WithEvents SynonymsButton As System.Windows.Forms.Button
End Class
