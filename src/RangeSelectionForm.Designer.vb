<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class RangeSelectionForm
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
        Me.SelectedRangeTitleLabel = New System.Windows.Forms.Label()
        Me.OkButton = New System.Windows.Forms.Button()
        Me.SelectedRangeTextBox = New System.Windows.Forms.TextBox()
        Me.SelectRangeButton = New System.Windows.Forms.Button()
        Me.SelectRangePanel = New System.Windows.Forms.Panel()
        Me.SelectRangePanel.SuspendLayout()
        Me.SuspendLayout()
        '
        'SelectedRangeTitleLabel
        '
        Me.SelectedRangeTitleLabel.AutoSize = True
        Me.SelectedRangeTitleLabel.Location = New System.Drawing.Point(12, 9)
        Me.SelectedRangeTitleLabel.Name = "SelectedRangeTitleLabel"
        Me.SelectedRangeTitleLabel.Size = New System.Drawing.Size(87, 13)
        Me.SelectedRangeTitleLabel.TabIndex = 0
        Me.SelectedRangeTitleLabel.Text = "Selected Range:"
        '
        'OkButton
        '
        Me.OkButton.Location = New System.Drawing.Point(61, 62)
        Me.OkButton.Name = "OkButton"
        Me.OkButton.Size = New System.Drawing.Size(75, 23)
        Me.OkButton.TabIndex = 2
        Me.OkButton.Text = "OK"
        Me.OkButton.UseVisualStyleBackColor = True
        '
        'SelectedRangeTextBox
        '
        Me.SelectedRangeTextBox.BackColor = System.Drawing.SystemColors.ControlLightLight
        Me.SelectedRangeTextBox.Location = New System.Drawing.Point(2, 2)
        Me.SelectedRangeTextBox.Name = "SelectedRangeTextBox"
        Me.SelectedRangeTextBox.ReadOnly = True
        Me.SelectedRangeTextBox.Size = New System.Drawing.Size(152, 20)
        Me.SelectedRangeTextBox.TabIndex = 4
        '
        'SelectRangeButton
        '
        Me.SelectRangeButton.Image = My.Resources.Resources.Select_Range
        Me.SelectRangeButton.Location = New System.Drawing.Point(154, 0)
        Me.SelectRangeButton.Name = "SelectRangeButton"
        Me.SelectRangeButton.Size = New System.Drawing.Size(24, 24)
        Me.SelectRangeButton.TabIndex = 5
        Me.SelectRangeButton.UseVisualStyleBackColor = True
        '
        'SelectRangePanel
        '
        Me.SelectRangePanel.Controls.Add(Me.SelectedRangeTextBox)
        Me.SelectRangePanel.Controls.Add(Me.SelectRangeButton)
        Me.SelectRangePanel.Location = New System.Drawing.Point(13, 25)
        Me.SelectRangePanel.Name = "SelectRangePanel"
        Me.SelectRangePanel.Size = New System.Drawing.Size(181, 25)
        Me.SelectRangePanel.TabIndex = 6
        '
        'RangeSelectionForm
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(202, 97)
        Me.Controls.Add(Me.SelectRangePanel)
        Me.Controls.Add(Me.OkButton)
        Me.Controls.Add(Me.SelectedRangeTitleLabel)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "RangeSelectionForm"
        Me.Text = "Select Range"
        Me.SelectRangePanel.ResumeLayout(False)
        Me.SelectRangePanel.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents SelectedRangeTitleLabel As Label
    Friend WithEvents OkButton As Button
    Friend WithEvents SelectedRangeTextBox As TextBox
    Friend WithEvents SelectRangeButton As Button
    Friend WithEvents SelectRangePanel As Panel
End Class
