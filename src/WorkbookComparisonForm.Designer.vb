<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class WorkbookComparisonForm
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
        Me.EntireWorkbookRadioButton = New System.Windows.Forms.RadioButton()
        Me.SheetRadioButton = New System.Windows.Forms.RadioButton()
        Me.OkButton = New System.Windows.Forms.Button()
        Me.FirstWorkbookPathTextBox = New System.Windows.Forms.TextBox()
        Me.SecondWorkbookPathTextBox = New System.Windows.Forms.TextBox()
        Me.BrowseFirstWorkbookButton = New System.Windows.Forms.Button()
        Me.BrowseSecondWorkbookButton = New System.Windows.Forms.Button()
        Me.FirstWorkbookLabel = New System.Windows.Forms.Label()
        Me.SecondWorkbookLabel = New System.Windows.Forms.Label()
        Me.CompareGroupBox = New System.Windows.Forms.GroupBox()
        Me.SecondSheetComboBox = New System.Windows.Forms.ComboBox()
        Me.SecondSheetNameLabel = New System.Windows.Forms.Label()
        Me.FirstSheetComboBox = New System.Windows.Forms.ComboBox()
        Me.FirstSheetNameLabel = New System.Windows.Forms.Label()
        Me.ThisWorkbookAsFirstCheckBox = New System.Windows.Forms.CheckBox()
        Me.CompareGroupBox.SuspendLayout()
        Me.SuspendLayout()
        '
        'EntireWorkbookRadioButton
        '
        Me.EntireWorkbookRadioButton.AutoSize = True
        Me.EntireWorkbookRadioButton.Checked = True
        Me.EntireWorkbookRadioButton.Location = New System.Drawing.Point(15, 19)
        Me.EntireWorkbookRadioButton.Name = "EntireWorkbookRadioButton"
        Me.EntireWorkbookRadioButton.Size = New System.Drawing.Size(105, 17)
        Me.EntireWorkbookRadioButton.TabIndex = 0
        Me.EntireWorkbookRadioButton.TabStop = True
        Me.EntireWorkbookRadioButton.Text = "Entire Workbook"
        Me.EntireWorkbookRadioButton.UseVisualStyleBackColor = True
        '
        'SheetRadioButton
        '
        Me.SheetRadioButton.AutoSize = True
        Me.SheetRadioButton.Location = New System.Drawing.Point(15, 42)
        Me.SheetRadioButton.Name = "SheetRadioButton"
        Me.SheetRadioButton.Size = New System.Drawing.Size(53, 17)
        Me.SheetRadioButton.TabIndex = 1
        Me.SheetRadioButton.TabStop = True
        Me.SheetRadioButton.Text = "Sheet"
        Me.SheetRadioButton.UseVisualStyleBackColor = True
        '
        'OkButton
        '
        Me.OkButton.Location = New System.Drawing.Point(205, 208)
        Me.OkButton.Name = "OkButton"
        Me.OkButton.Size = New System.Drawing.Size(75, 23)
        Me.OkButton.TabIndex = 2
        Me.OkButton.Text = "OK"
        Me.OkButton.UseVisualStyleBackColor = True
        '
        'FirstWorkbookPathTextBox
        '
        Me.FirstWorkbookPathTextBox.Location = New System.Drawing.Point(84, 8)
        Me.FirstWorkbookPathTextBox.Name = "FirstWorkbookPathTextBox"
        Me.FirstWorkbookPathTextBox.ReadOnly = True
        Me.FirstWorkbookPathTextBox.Size = New System.Drawing.Size(196, 20)
        Me.FirstWorkbookPathTextBox.TabIndex = 3
        '
        'SecondWorkbookPathTextBox
        '
        Me.SecondWorkbookPathTextBox.Location = New System.Drawing.Point(84, 34)
        Me.SecondWorkbookPathTextBox.Name = "SecondWorkbookPathTextBox"
        Me.SecondWorkbookPathTextBox.ReadOnly = True
        Me.SecondWorkbookPathTextBox.Size = New System.Drawing.Size(196, 20)
        Me.SecondWorkbookPathTextBox.TabIndex = 4
        '
        'BrowseFirstWorkbookButton
        '
        Me.BrowseFirstWorkbookButton.Location = New System.Drawing.Point(290, 9)
        Me.BrowseFirstWorkbookButton.Name = "BrowseFirstWorkbookButton"
        Me.BrowseFirstWorkbookButton.Size = New System.Drawing.Size(59, 21)
        Me.BrowseFirstWorkbookButton.TabIndex = 5
        Me.BrowseFirstWorkbookButton.Text = "Browse"
        Me.BrowseFirstWorkbookButton.UseVisualStyleBackColor = True
        '
        'BrowseSecondWorkbookButton
        '
        Me.BrowseSecondWorkbookButton.Location = New System.Drawing.Point(290, 36)
        Me.BrowseSecondWorkbookButton.Name = "BrowseSecondWorkbookButton"
        Me.BrowseSecondWorkbookButton.Size = New System.Drawing.Size(59, 21)
        Me.BrowseSecondWorkbookButton.TabIndex = 6
        Me.BrowseSecondWorkbookButton.Text = "Browse"
        Me.BrowseSecondWorkbookButton.UseVisualStyleBackColor = True
        '
        'FirstWorkbookLabel
        '
        Me.FirstWorkbookLabel.AutoSize = True
        Me.FirstWorkbookLabel.Location = New System.Drawing.Point(12, 11)
        Me.FirstWorkbookLabel.Name = "FirstWorkbookLabel"
        Me.FirstWorkbookLabel.Size = New System.Drawing.Size(66, 13)
        Me.FirstWorkbookLabel.TabIndex = 7
        Me.FirstWorkbookLabel.Text = "Workbook 1"
        '
        'SecondWorkbookLabel
        '
        Me.SecondWorkbookLabel.AutoSize = True
        Me.SecondWorkbookLabel.Location = New System.Drawing.Point(12, 38)
        Me.SecondWorkbookLabel.Name = "SecondWorkbookLabel"
        Me.SecondWorkbookLabel.Size = New System.Drawing.Size(66, 13)
        Me.SecondWorkbookLabel.TabIndex = 8
        Me.SecondWorkbookLabel.Text = "Workbook 2"
        '
        'CompareGroupBox
        '
        Me.CompareGroupBox.Controls.Add(Me.SecondSheetComboBox)
        Me.CompareGroupBox.Controls.Add(Me.SecondSheetNameLabel)
        Me.CompareGroupBox.Controls.Add(Me.FirstSheetComboBox)
        Me.CompareGroupBox.Controls.Add(Me.FirstSheetNameLabel)
        Me.CompareGroupBox.Controls.Add(Me.EntireWorkbookRadioButton)
        Me.CompareGroupBox.Controls.Add(Me.SheetRadioButton)
        Me.CompareGroupBox.Location = New System.Drawing.Point(57, 74)
        Me.CompareGroupBox.Name = "CompareGroupBox"
        Me.CompareGroupBox.Size = New System.Drawing.Size(223, 128)
        Me.CompareGroupBox.TabIndex = 9
        Me.CompareGroupBox.TabStop = False
        Me.CompareGroupBox.Text = "Compare"
        '
        'SecondSheetComboBox
        '
        Me.SecondSheetComboBox.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.SecondSheetComboBox.FormattingEnabled = True
        Me.SecondSheetComboBox.Location = New System.Drawing.Point(115, 96)
        Me.SecondSheetComboBox.Name = "SecondSheetComboBox"
        Me.SecondSheetComboBox.Size = New System.Drawing.Size(102, 21)
        Me.SecondSheetComboBox.TabIndex = 12
        '
        'SecondSheetNameLabel
        '
        Me.SecondSheetNameLabel.AutoSize = True
        Me.SecondSheetNameLabel.Location = New System.Drawing.Point(24, 99)
        Me.SecondSheetNameLabel.Name = "SecondSheetNameLabel"
        Me.SecondSheetNameLabel.Size = New System.Drawing.Size(75, 13)
        Me.SecondSheetNameLabel.TabIndex = 16
        Me.SecondSheetNameLabel.Text = "Second Sheet"
        '
        'FirstSheetComboBox
        '
        Me.FirstSheetComboBox.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.FirstSheetComboBox.FormattingEnabled = True
        Me.FirstSheetComboBox.Location = New System.Drawing.Point(115, 69)
        Me.FirstSheetComboBox.Name = "FirstSheetComboBox"
        Me.FirstSheetComboBox.Size = New System.Drawing.Size(102, 21)
        Me.FirstSheetComboBox.TabIndex = 11
        '
        'FirstSheetNameLabel
        '
        Me.FirstSheetNameLabel.AutoSize = True
        Me.FirstSheetNameLabel.Location = New System.Drawing.Point(24, 73)
        Me.FirstSheetNameLabel.Name = "FirstSheetNameLabel"
        Me.FirstSheetNameLabel.Size = New System.Drawing.Size(57, 13)
        Me.FirstSheetNameLabel.TabIndex = 14
        Me.FirstSheetNameLabel.Text = "First Sheet"
        '
        'ThisWorkbookAsFirstCheckBox
        '
        Me.ThisWorkbookAsFirstCheckBox.AutoSize = True
        Me.ThisWorkbookAsFirstCheckBox.Location = New System.Drawing.Point(361, 13)
        Me.ThisWorkbookAsFirstCheckBox.Name = "ThisWorkbookAsFirstCheckBox"
        Me.ThisWorkbookAsFirstCheckBox.Size = New System.Drawing.Size(96, 17)
        Me.ThisWorkbookAsFirstCheckBox.TabIndex = 10
        Me.ThisWorkbookAsFirstCheckBox.Text = "This workbook"
        Me.ThisWorkbookAsFirstCheckBox.UseVisualStyleBackColor = True
        '
        'WorkbookComparisonForm
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(473, 256)
        Me.Controls.Add(Me.ThisWorkbookAsFirstCheckBox)
        Me.Controls.Add(Me.CompareGroupBox)
        Me.Controls.Add(Me.SecondWorkbookLabel)
        Me.Controls.Add(Me.FirstWorkbookLabel)
        Me.Controls.Add(Me.BrowseSecondWorkbookButton)
        Me.Controls.Add(Me.BrowseFirstWorkbookButton)
        Me.Controls.Add(Me.SecondWorkbookPathTextBox)
        Me.Controls.Add(Me.FirstWorkbookPathTextBox)
        Me.Controls.Add(Me.OkButton)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "WorkbookComparisonForm"
        Me.Text = "Workbook Comparison"
        Me.CompareGroupBox.ResumeLayout(False)
        Me.CompareGroupBox.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents EntireWorkbookRadioButton As RadioButton
    Friend WithEvents SheetRadioButton As RadioButton
    Friend WithEvents OkButton As Button
    Friend WithEvents FirstWorkbookPathTextBox As TextBox
    Friend WithEvents SecondWorkbookPathTextBox As TextBox
    Friend WithEvents BrowseFirstWorkbookButton As Button
    Friend WithEvents BrowseSecondWorkbookButton As Button
    Friend WithEvents FirstWorkbookLabel As Label
    Friend WithEvents SecondWorkbookLabel As Label
    Friend WithEvents CompareGroupBox As GroupBox
    Friend WithEvents ThisWorkbookAsFirstCheckBox As CheckBox
    Friend WithEvents FirstSheetNameLabel As Label
    Friend WithEvents SecondSheetNameLabel As Label
    Friend WithEvents SecondSheetComboBox As ComboBox
    Friend WithEvents FirstSheetComboBox As ComboBox
End Class
