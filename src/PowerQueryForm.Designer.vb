<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class PowerQueryForm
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
        Me.SavedPowerQueriesLabel = New System.Windows.Forms.Label()
        Me.SavedPowerQueriesListBox = New System.Windows.Forms.ListBox()
        Me.LoadPowerQueryButton = New System.Windows.Forms.Button()
        Me.DeletePowerQueryButton = New System.Windows.Forms.Button()
        Me.CreateQueryLabel = New System.Windows.Forms.Label()
        Me.PowerQueryNameTextBox = New System.Windows.Forms.TextBox()
        Me.CreatePowerQueryButton = New System.Windows.Forms.Button()
        Me.UpdatePowerQueryButton = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        '
        'SavedPowerQueriesLabel
        '
        Me.SavedPowerQueriesLabel.AutoSize = True
        Me.SavedPowerQueriesLabel.Location = New System.Drawing.Point(12, 9)
        Me.SavedPowerQueriesLabel.Name = "SavedPowerQueriesLabel"
        Me.SavedPowerQueriesLabel.Size = New System.Drawing.Size(110, 13)
        Me.SavedPowerQueriesLabel.TabIndex = 3
        Me.SavedPowerQueriesLabel.Text = "Saved Power Queries"
        '
        'SavedPowerQueriesListBox
        '
        Me.SavedPowerQueriesListBox.FormattingEnabled = True
        Me.SavedPowerQueriesListBox.Location = New System.Drawing.Point(12, 34)
        Me.SavedPowerQueriesListBox.Name = "SavedPowerQueriesListBox"
        Me.SavedPowerQueriesListBox.Size = New System.Drawing.Size(240, 147)
        Me.SavedPowerQueriesListBox.TabIndex = 2
        '
        'LoadPowerQueryButton
        '
        Me.LoadPowerQueryButton.Location = New System.Drawing.Point(12, 189)
        Me.LoadPowerQueryButton.Name = "LoadPowerQueryButton"
        Me.LoadPowerQueryButton.Size = New System.Drawing.Size(75, 23)
        Me.LoadPowerQueryButton.TabIndex = 7
        Me.LoadPowerQueryButton.Text = "Load"
        Me.LoadPowerQueryButton.UseVisualStyleBackColor = True
        '
        'DeletePowerQueryButton
        '
        Me.DeletePowerQueryButton.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.DeletePowerQueryButton.Location = New System.Drawing.Point(177, 189)
        Me.DeletePowerQueryButton.Name = "DeletePowerQueryButton"
        Me.DeletePowerQueryButton.Size = New System.Drawing.Size(75, 23)
        Me.DeletePowerQueryButton.TabIndex = 8
        Me.DeletePowerQueryButton.Text = "Delete"
        Me.DeletePowerQueryButton.UseVisualStyleBackColor = True
        '
        'CreateQueryLabel
        '
        Me.CreateQueryLabel.AutoSize = True
        Me.CreateQueryLabel.Location = New System.Drawing.Point(320, 34)
        Me.CreateQueryLabel.Name = "CreateQueryLabel"
        Me.CreateQueryLabel.Size = New System.Drawing.Size(69, 13)
        Me.CreateQueryLabel.TabIndex = 11
        Me.CreateQueryLabel.Text = "Create Query"
        '
        'PowerQueryNameTextBox
        '
        Me.PowerQueryNameTextBox.Location = New System.Drawing.Point(283, 50)
        Me.PowerQueryNameTextBox.Name = "PowerQueryNameTextBox"
        Me.PowerQueryNameTextBox.Size = New System.Drawing.Size(144, 20)
        Me.PowerQueryNameTextBox.TabIndex = 10
        '
        'CreatePowerQueryButton
        '
        Me.CreatePowerQueryButton.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CreatePowerQueryButton.Location = New System.Drawing.Point(311, 76)
        Me.CreatePowerQueryButton.Name = "CreatePowerQueryButton"
        Me.CreatePowerQueryButton.Size = New System.Drawing.Size(83, 23)
        Me.CreatePowerQueryButton.TabIndex = 9
        Me.CreatePowerQueryButton.Text = "Create Query"
        Me.CreatePowerQueryButton.UseVisualStyleBackColor = True
        '
        'UpdatePowerQueryButton
        '
        Me.UpdatePowerQueryButton.Location = New System.Drawing.Point(95, 189)
        Me.UpdatePowerQueryButton.Name = "UpdatePowerQueryButton"
        Me.UpdatePowerQueryButton.Size = New System.Drawing.Size(75, 23)
        Me.UpdatePowerQueryButton.TabIndex = 12
        Me.UpdatePowerQueryButton.Text = "Update"
        Me.UpdatePowerQueryButton.UseVisualStyleBackColor = True
        '
        'PowerQueryForm
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(440, 224)
        Me.Controls.Add(Me.UpdatePowerQueryButton)
        Me.Controls.Add(Me.CreateQueryLabel)
        Me.Controls.Add(Me.PowerQueryNameTextBox)
        Me.Controls.Add(Me.CreatePowerQueryButton)
        Me.Controls.Add(Me.DeletePowerQueryButton)
        Me.Controls.Add(Me.LoadPowerQueryButton)
        Me.Controls.Add(Me.SavedPowerQueriesLabel)
        Me.Controls.Add(Me.SavedPowerQueriesListBox)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "PowerQueryForm"
        Me.Text = "Power Query"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents SavedPowerQueriesLabel As Label
    Friend WithEvents SavedPowerQueriesListBox As ListBox
    Friend WithEvents LoadPowerQueryButton As Button
    Friend WithEvents DeletePowerQueryButton As Button
    Friend WithEvents CreateQueryLabel As Label
    Friend WithEvents PowerQueryNameTextBox As TextBox
    Friend WithEvents CreatePowerQueryButton As Button
    Friend WithEvents UpdatePowerQueryButton As Button
End Class
