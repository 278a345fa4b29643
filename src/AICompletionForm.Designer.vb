<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class AICompletionForm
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
        Me.InputTextBox = New System.Windows.Forms.TextBox()
        Me.ResponseTextBox = New System.Windows.Forms.TextBox()
        Me.SubmitButton = New System.Windows.Forms.Button()
        Me.InputLabel = New System.Windows.Forms.Label()
        Me.ResponseLabel = New System.Windows.Forms.Label()
        Me.TestCodeButton = New System.Windows.Forms.Button()
        Me.CreateCodeRunButtonButton = New System.Windows.Forms.Button()
        Me.AddResponseToSheetButton = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        '
        'InputTextBox
        '
        Me.InputTextBox.Location = New System.Drawing.Point(12, 34)
        Me.InputTextBox.Multiline = True
        Me.InputTextBox.Name = "InputTextBox"
        Me.InputTextBox.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.InputTextBox.Size = New System.Drawing.Size(399, 100)
        Me.InputTextBox.TabIndex = 0
        '
        'ResponseTextBox
        '
        Me.ResponseTextBox.Location = New System.Drawing.Point(12, 206)
        Me.ResponseTextBox.Multiline = True
        Me.ResponseTextBox.Name = "ResponseTextBox"
        Me.ResponseTextBox.ReadOnly = True
        Me.ResponseTextBox.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.ResponseTextBox.Size = New System.Drawing.Size(399, 171)
        Me.ResponseTextBox.TabIndex = 1
        '
        'SubmitButton
        '
        Me.SubmitButton.Location = New System.Drawing.Point(171, 140)
        Me.SubmitButton.Name = "SubmitButton"
        Me.SubmitButton.Size = New System.Drawing.Size(75, 23)
        Me.SubmitButton.TabIndex = 2
        Me.SubmitButton.Text = "Submit"
        Me.SubmitButton.UseVisualStyleBackColor = True
        '
        'InputLabel
        '
        Me.InputLabel.AutoSize = True
        Me.InputLabel.Location = New System.Drawing.Point(12, 9)
        Me.InputLabel.Name = "InputLabel"
        Me.InputLabel.Size = New System.Drawing.Size(31, 13)
        Me.InputLabel.TabIndex = 3
        Me.InputLabel.Text = "Input"
        '
        'ResponseLabel
        '
        Me.ResponseLabel.AutoSize = True
        Me.ResponseLabel.Location = New System.Drawing.Point(12, 178)
        Me.ResponseLabel.Name = "ResponseLabel"
        Me.ResponseLabel.Size = New System.Drawing.Size(55, 13)
        Me.ResponseLabel.TabIndex = 4
        Me.ResponseLabel.Text = "Response"
        '
        'TestCodeButton
        '
        Me.TestCodeButton.Location = New System.Drawing.Point(15, 383)
        Me.TestCodeButton.Name = "TestCodeButton"
        Me.TestCodeButton.Size = New System.Drawing.Size(75, 23)
        Me.TestCodeButton.TabIndex = 5
        Me.TestCodeButton.Text = "Test Code"
        Me.TestCodeButton.UseVisualStyleBackColor = True
        '
        'CreateCodeRunButtonButton
        '
        Me.CreateCodeRunButtonButton.Location = New System.Drawing.Point(321, 383)
        Me.CreateCodeRunButtonButton.Name = "CreateCodeRunButtonButton"
        Me.CreateCodeRunButtonButton.Size = New System.Drawing.Size(90, 23)
        Me.CreateCodeRunButtonButton.TabIndex = 6
        Me.CreateCodeRunButtonButton.Text = "Create Button"
        Me.CreateCodeRunButtonButton.UseVisualStyleBackColor = True
        '
        'AddResponseToSheetButton
        '
        Me.AddResponseToSheetButton.Location = New System.Drawing.Point(171, 383)
        Me.AddResponseToSheetButton.Name = "AddResponseToSheetButton"
        Me.AddResponseToSheetButton.Size = New System.Drawing.Size(90, 23)
        Me.AddResponseToSheetButton.TabIndex = 7
        Me.AddResponseToSheetButton.Text = "Add To Sheet"
        Me.AddResponseToSheetButton.UseVisualStyleBackColor = True
        '
        'AICompletionForm
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(423, 413)
        Me.Controls.Add(Me.AddResponseToSheetButton)
        Me.Controls.Add(Me.CreateCodeRunButtonButton)
        Me.Controls.Add(Me.TestCodeButton)
        Me.Controls.Add(Me.ResponseLabel)
        Me.Controls.Add(Me.InputLabel)
        Me.Controls.Add(Me.SubmitButton)
        Me.Controls.Add(Me.ResponseTextBox)
        Me.Controls.Add(Me.InputTextBox)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "AICompletionForm"
        Me.Text = "AI Completion"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents InputTextBox As TextBox
    Friend WithEvents ResponseTextBox As TextBox
    Friend WithEvents SubmitButton As Button
    Friend WithEvents InputLabel As Label
    Friend WithEvents ResponseLabel As Label
    Friend WithEvents TestCodeButton As Button
    Friend WithEvents CreateCodeRunButtonButton As Button
    Friend WithEvents AddResponseToSheetButton As Button
End Class
