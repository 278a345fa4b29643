<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FormulaModificationForm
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
        Me.InputLabel = New System.Windows.Forms.Label()
        Me.OkButton = New System.Windows.Forms.Button()
        Me.ApplyErrorHandlerCheckBox = New System.Windows.Forms.CheckBox()
        Me.AIFormulaPromptTextBox = New System.Windows.Forms.TextBox()
        Me.SubmitButton = New System.Windows.Forms.Button()
        Me.AIFormulaGenerationLabel = New System.Windows.Forms.Label()
        Me.AIFormulaCheckBox = New System.Windows.Forms.CheckBox()
        Me.AIFormulaPanel = New System.Windows.Forms.Panel()
        Me.ErrorFormulaHandlerFirstPartLabel = New System.Windows.Forms.Label()
        Me.ErrorFormulaHandlerSecondPartLabel = New System.Windows.Forms.Label()
        Me.ErrorFormulaHandlerDefaultValueTextBox = New System.Windows.Forms.TextBox()
        Me.AIFormulaPanel.SuspendLayout()
        Me.SuspendLayout()
        '
        'InputTextBox
        '
        Me.InputTextBox.Location = New System.Drawing.Point(12, 63)
        Me.InputTextBox.Name = "InputTextBox"
        Me.InputTextBox.Size = New System.Drawing.Size(252, 20)
        Me.InputTextBox.TabIndex = 5
        '
        'InputLabel
        '
        Me.InputLabel.AutoSize = True
        Me.InputLabel.Location = New System.Drawing.Point(12, 9)
        Me.InputLabel.Name = "InputLabel"
        Me.InputLabel.Size = New System.Drawing.Size(60, 13)
        Me.InputLabel.TabIndex = 4
        Me.InputLabel.Text = "Input Label"
        '
        'OkButton
        '
        Me.OkButton.Location = New System.Drawing.Point(189, 89)
        Me.OkButton.Name = "OkButton"
        Me.OkButton.Size = New System.Drawing.Size(75, 23)
        Me.OkButton.TabIndex = 3
        Me.OkButton.Text = "OK"
        Me.OkButton.UseVisualStyleBackColor = True
        '
        'ApplyErrorHandlerCheckBox
        '
        Me.ApplyErrorHandlerCheckBox.AutoSize = True
        Me.ApplyErrorHandlerCheckBox.Location = New System.Drawing.Point(15, 93)
        Me.ApplyErrorHandlerCheckBox.Name = "ApplyErrorHandlerCheckBox"
        Me.ApplyErrorHandlerCheckBox.Size = New System.Drawing.Size(15, 14)
        Me.ApplyErrorHandlerCheckBox.TabIndex = 6
        Me.ApplyErrorHandlerCheckBox.UseVisualStyleBackColor = True
        '
        'AIFormulaPromptTextBox
        '
        Me.AIFormulaPromptTextBox.Location = New System.Drawing.Point(0, 18)
        Me.AIFormulaPromptTextBox.Name = "AIFormulaPromptTextBox"
        Me.AIFormulaPromptTextBox.Size = New System.Drawing.Size(252, 20)
        Me.AIFormulaPromptTextBox.TabIndex = 7
        '
        'SubmitButton
        '
        Me.SubmitButton.Location = New System.Drawing.Point(177, 44)
        Me.SubmitButton.Name = "SubmitButton"
        Me.SubmitButton.Size = New System.Drawing.Size(75, 23)
        Me.SubmitButton.TabIndex = 8
        Me.SubmitButton.Text = "Submit"
        Me.SubmitButton.UseVisualStyleBackColor = True
        '
        'AIFormulaGenerationLabel
        '
        Me.AIFormulaGenerationLabel.AutoSize = True
        Me.AIFormulaGenerationLabel.Location = New System.Drawing.Point(0, 2)
        Me.AIFormulaGenerationLabel.Name = "AIFormulaGenerationLabel"
        Me.AIFormulaGenerationLabel.Size = New System.Drawing.Size(107, 13)
        Me.AIFormulaGenerationLabel.TabIndex = 11
        Me.AIFormulaGenerationLabel.Text = "AI Formula Generator"
        '
        'AIFormulaCheckBox
        '
        Me.AIFormulaCheckBox.AutoSize = True
        Me.AIFormulaCheckBox.Location = New System.Drawing.Point(194, 12)
        Me.AIFormulaCheckBox.Name = "AIFormulaCheckBox"
        Me.AIFormulaCheckBox.Size = New System.Drawing.Size(76, 17)
        Me.AIFormulaCheckBox.TabIndex = 12
        Me.AIFormulaCheckBox.Text = "AI Formula"
        Me.AIFormulaCheckBox.UseVisualStyleBackColor = True
        '
        'AIFormulaPanel
        '
        Me.AIFormulaPanel.Controls.Add(Me.AIFormulaGenerationLabel)
        Me.AIFormulaPanel.Controls.Add(Me.AIFormulaPromptTextBox)
        Me.AIFormulaPanel.Controls.Add(Me.SubmitButton)
        Me.AIFormulaPanel.Location = New System.Drawing.Point(12, 122)
        Me.AIFormulaPanel.Name = "AIFormulaPanel"
        Me.AIFormulaPanel.Size = New System.Drawing.Size(258, 75)
        Me.AIFormulaPanel.TabIndex = 13
        '
        'ErrorFormulaHandlerFirstPartLabel
        '
        Me.ErrorFormulaHandlerFirstPartLabel.AutoSize = True
        Me.ErrorFormulaHandlerFirstPartLabel.Location = New System.Drawing.Point(30, 93)
        Me.ErrorFormulaHandlerFirstPartLabel.Name = "ErrorFormulaHandlerFirstPartLabel"
        Me.ErrorFormulaHandlerFirstPartLabel.Size = New System.Drawing.Size(81, 13)
        Me.ErrorFormulaHandlerFirstPartLabel.TabIndex = 14
        Me.ErrorFormulaHandlerFirstPartLabel.Text = "=IFERROR([], """
        '
        'ErrorFormulaHandlerSecondPartLabel
        '
        Me.ErrorFormulaHandlerSecondPartLabel.AutoSize = True
        Me.ErrorFormulaHandlerSecondPartLabel.Location = New System.Drawing.Point(144, 93)
        Me.ErrorFormulaHandlerSecondPartLabel.Name = "ErrorFormulaHandlerSecondPartLabel"
        Me.ErrorFormulaHandlerSecondPartLabel.Size = New System.Drawing.Size(15, 13)
        Me.ErrorFormulaHandlerSecondPartLabel.TabIndex = 15
        Me.ErrorFormulaHandlerSecondPartLabel.Text = """)"
        '
        'ErrorFormulaHandlerDefaultValueTextBox
        '
        Me.ErrorFormulaHandlerDefaultValueTextBox.Location = New System.Drawing.Point(110, 90)
        Me.ErrorFormulaHandlerDefaultValueTextBox.Name = "ErrorFormulaHandlerDefaultValueTextBox"
        Me.ErrorFormulaHandlerDefaultValueTextBox.Size = New System.Drawing.Size(34, 20)
        Me.ErrorFormulaHandlerDefaultValueTextBox.TabIndex = 16
        '
        'FormulaModificationForm
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(282, 201)
        Me.Controls.Add(Me.ErrorFormulaHandlerDefaultValueTextBox)
        Me.Controls.Add(Me.ErrorFormulaHandlerSecondPartLabel)
        Me.Controls.Add(Me.ErrorFormulaHandlerFirstPartLabel)
        Me.Controls.Add(Me.AIFormulaPanel)
        Me.Controls.Add(Me.AIFormulaCheckBox)
        Me.Controls.Add(Me.ApplyErrorHandlerCheckBox)
        Me.Controls.Add(Me.InputTextBox)
        Me.Controls.Add(Me.InputLabel)
        Me.Controls.Add(Me.OkButton)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FormulaModificationForm"
        Me.Text = "Modify Formula"
        Me.AIFormulaPanel.ResumeLayout(False)
        Me.AIFormulaPanel.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents InputTextBox As System.Windows.Forms.TextBox
    Friend WithEvents InputLabel As System.Windows.Forms.Label
    Friend WithEvents OkButton As Button
    Friend WithEvents ApplyErrorHandlerCheckBox As CheckBox
    Friend WithEvents AIFormulaPromptTextBox As TextBox
    Friend WithEvents SubmitButton As Button
    Friend WithEvents AIFormulaGenerationLabel As Label
    Friend WithEvents AIFormulaCheckBox As CheckBox
    Friend WithEvents AIFormulaPanel As Panel
    Friend WithEvents ErrorFormulaHandlerFirstPartLabel As Label
    Friend WithEvents ErrorFormulaHandlerSecondPartLabel As Label
    Friend WithEvents ErrorFormulaHandlerDefaultValueTextBox As TextBox
End Class
