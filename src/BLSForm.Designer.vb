<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class BLSForm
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
        Me.MeasureLabel = New System.Windows.Forms.Label()
        Me.AreaTypeLabel = New System.Windows.Forms.Label()
        Me.EmploymentAreaLabel = New System.Windows.Forms.Label()
        Me.MeasureComboBox = New System.Windows.Forms.ComboBox()
        Me.AreaTypeComboBox = New System.Windows.Forms.ComboBox()
        Me.EmploymentAreaComboBox = New System.Windows.Forms.ComboBox()
        Me.TimeFrameGroupBox = New System.Windows.Forms.GroupBox()
        Me.TimeFrameErrorLabel = New System.Windows.Forms.Label()
        Me.EndDateTimePicker = New System.Windows.Forms.DateTimePicker()
        Me.StartDateTimePicker = New System.Windows.Forms.DateTimePicker()
        Me.EndDateLabel = New System.Windows.Forms.Label()
        Me.StartDateLabel = New System.Windows.Forms.Label()
        Me.OKButton = New System.Windows.Forms.Button()
        Me.EmploymentGroupBox = New System.Windows.Forms.GroupBox()
        Me.CPIRadioButton = New System.Windows.Forms.RadioButton()
        Me.EmploymentRadioButton = New System.Windows.Forms.RadioButton()
        Me.CPIGroupBox = New System.Windows.Forms.GroupBox()
        Me.ItemLabel = New System.Windows.Forms.Label()
        Me.PeriodicityLabel = New System.Windows.Forms.Label()
        Me.CPIAreaLabel = New System.Windows.Forms.Label()
        Me.CPIAreaComboBox = New System.Windows.Forms.ComboBox()
        Me.PeriodicityComboBox = New System.Windows.Forms.ComboBox()
        Me.ItemComboBox = New System.Windows.Forms.ComboBox()
        Me.SeasonalComboBox = New System.Windows.Forms.ComboBox()
        Me.SeasonalLabel = New System.Windows.Forms.Label()
        Me.BLSTypePanel = New System.Windows.Forms.Panel()
        Me.TimeFrameGroupBox.SuspendLayout()
        Me.EmploymentGroupBox.SuspendLayout()
        Me.CPIGroupBox.SuspendLayout()
        Me.BLSTypePanel.SuspendLayout()
        Me.SuspendLayout()
        '
        'MeasureLabel
        '
        Me.MeasureLabel.AutoSize = True
        Me.MeasureLabel.Location = New System.Drawing.Point(6, 29)
        Me.MeasureLabel.Name = "MeasureLabel"
        Me.MeasureLabel.Size = New System.Drawing.Size(48, 13)
        Me.MeasureLabel.TabIndex = 0
        Me.MeasureLabel.Text = "Measure"
        '
        'AreaTypeLabel
        '
        Me.AreaTypeLabel.AutoSize = True
        Me.AreaTypeLabel.Location = New System.Drawing.Point(6, 55)
        Me.AreaTypeLabel.Name = "AreaTypeLabel"
        Me.AreaTypeLabel.Size = New System.Drawing.Size(56, 13)
        Me.AreaTypeLabel.TabIndex = 1
        Me.AreaTypeLabel.Text = "Area Type"
        '
        'EmploymentAreaLabel
        '
        Me.EmploymentAreaLabel.AutoSize = True
        Me.EmploymentAreaLabel.Location = New System.Drawing.Point(6, 82)
        Me.EmploymentAreaLabel.Name = "EmploymentAreaLabel"
        Me.EmploymentAreaLabel.Size = New System.Drawing.Size(29, 13)
        Me.EmploymentAreaLabel.TabIndex = 2
        Me.EmploymentAreaLabel.Text = "Area"
        '
        'MeasureComboBox
        '
        Me.MeasureComboBox.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.Suggest
        Me.MeasureComboBox.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.ListItems
        Me.MeasureComboBox.FormattingEnabled = True
        Me.MeasureComboBox.Location = New System.Drawing.Point(68, 27)
        Me.MeasureComboBox.Name = "MeasureComboBox"
        Me.MeasureComboBox.Size = New System.Drawing.Size(178, 21)
        Me.MeasureComboBox.Sorted = True
        Me.MeasureComboBox.TabIndex = 5
        '
        'AreaTypeComboBox
        '
        Me.AreaTypeComboBox.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.Suggest
        Me.AreaTypeComboBox.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.ListItems
        Me.AreaTypeComboBox.FormattingEnabled = True
        Me.AreaTypeComboBox.Location = New System.Drawing.Point(68, 53)
        Me.AreaTypeComboBox.Name = "AreaTypeComboBox"
        Me.AreaTypeComboBox.Size = New System.Drawing.Size(64, 21)
        Me.AreaTypeComboBox.Sorted = True
        Me.AreaTypeComboBox.TabIndex = 6
        '
        'EmploymentAreaComboBox
        '
        Me.EmploymentAreaComboBox.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.Suggest
        Me.EmploymentAreaComboBox.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.ListItems
        Me.EmploymentAreaComboBox.FormattingEnabled = True
        Me.EmploymentAreaComboBox.Location = New System.Drawing.Point(68, 80)
        Me.EmploymentAreaComboBox.Name = "EmploymentAreaComboBox"
        Me.EmploymentAreaComboBox.Size = New System.Drawing.Size(178, 21)
        Me.EmploymentAreaComboBox.Sorted = True
        Me.EmploymentAreaComboBox.TabIndex = 7
        '
        'TimeFrameGroupBox
        '
        Me.TimeFrameGroupBox.Controls.Add(Me.TimeFrameErrorLabel)
        Me.TimeFrameGroupBox.Controls.Add(Me.EndDateTimePicker)
        Me.TimeFrameGroupBox.Controls.Add(Me.StartDateTimePicker)
        Me.TimeFrameGroupBox.Controls.Add(Me.EndDateLabel)
        Me.TimeFrameGroupBox.Controls.Add(Me.StartDateLabel)
        Me.TimeFrameGroupBox.Location = New System.Drawing.Point(287, 64)
        Me.TimeFrameGroupBox.Name = "TimeFrameGroupBox"
        Me.TimeFrameGroupBox.Size = New System.Drawing.Size(259, 121)
        Me.TimeFrameGroupBox.TabIndex = 10
        Me.TimeFrameGroupBox.TabStop = False
        Me.TimeFrameGroupBox.Text = "Time Frame"
        '
        'TimeFrameErrorLabel
        '
        Me.TimeFrameErrorLabel.AutoSize = True
        Me.TimeFrameErrorLabel.ForeColor = System.Drawing.Color.Red
        Me.TimeFrameErrorLabel.Location = New System.Drawing.Point(6, 91)
        Me.TimeFrameErrorLabel.Name = "TimeFrameErrorLabel"
        Me.TimeFrameErrorLabel.Size = New System.Drawing.Size(107, 13)
        Me.TimeFrameErrorLabel.TabIndex = 14
        Me.TimeFrameErrorLabel.Text = "TimeFrameErrorLabel"
        '
        'EndDateTimePicker
        '
        Me.EndDateTimePicker.Format = System.Windows.Forms.DateTimePickerFormat.Custom
        Me.EndDateTimePicker.Location = New System.Drawing.Point(117, 58)
        Me.EndDateTimePicker.Name = "EndDateTimePicker"
        Me.EndDateTimePicker.Size = New System.Drawing.Size(95, 20)
        Me.EndDateTimePicker.TabIndex = 13
        '
        'StartDateTimePicker
        '
        Me.StartDateTimePicker.Format = System.Windows.Forms.DateTimePickerFormat.Custom
        Me.StartDateTimePicker.Location = New System.Drawing.Point(117, 32)
        Me.StartDateTimePicker.Name = "StartDateTimePicker"
        Me.StartDateTimePicker.Size = New System.Drawing.Size(95, 20)
        Me.StartDateTimePicker.TabIndex = 12
        '
        'EndDateLabel
        '
        Me.EndDateLabel.AutoSize = True
        Me.EndDateLabel.Location = New System.Drawing.Point(6, 60)
        Me.EndDateLabel.Name = "EndDateLabel"
        Me.EndDateLabel.Size = New System.Drawing.Size(102, 13)
        Me.EndDateLabel.TabIndex = 7
        Me.EndDateLabel.Text = "End Date (mm/yyyy)"
        '
        'StartDateLabel
        '
        Me.StartDateLabel.AutoSize = True
        Me.StartDateLabel.Location = New System.Drawing.Point(6, 34)
        Me.StartDateLabel.Name = "StartDateLabel"
        Me.StartDateLabel.Size = New System.Drawing.Size(105, 13)
        Me.StartDateLabel.TabIndex = 6
        Me.StartDateLabel.Text = "Start Date (mm/yyyy)"
        '
        'OKButton
        '
        Me.OKButton.Location = New System.Drawing.Point(246, 320)
        Me.OKButton.Name = "OKButton"
        Me.OKButton.Size = New System.Drawing.Size(78, 26)
        Me.OKButton.TabIndex = 11
        Me.OKButton.Text = "OK"
        Me.OKButton.UseVisualStyleBackColor = True
        '
        'EmploymentGroupBox
        '
        Me.EmploymentGroupBox.Controls.Add(Me.MeasureLabel)
        Me.EmploymentGroupBox.Controls.Add(Me.AreaTypeLabel)
        Me.EmploymentGroupBox.Controls.Add(Me.EmploymentAreaLabel)
        Me.EmploymentGroupBox.Controls.Add(Me.EmploymentAreaComboBox)
        Me.EmploymentGroupBox.Controls.Add(Me.AreaTypeComboBox)
        Me.EmploymentGroupBox.Controls.Add(Me.MeasureComboBox)
        Me.EmploymentGroupBox.Location = New System.Drawing.Point(0, 0)
        Me.EmploymentGroupBox.Name = "EmploymentGroupBox"
        Me.EmploymentGroupBox.Size = New System.Drawing.Size(263, 115)
        Me.EmploymentGroupBox.TabIndex = 12
        Me.EmploymentGroupBox.TabStop = False
        Me.EmploymentGroupBox.Text = "Employment"
        '
        'CPIRadioButton
        '
        Me.CPIRadioButton.AutoSize = True
        Me.CPIRadioButton.Location = New System.Drawing.Point(22, 34)
        Me.CPIRadioButton.Name = "CPIRadioButton"
        Me.CPIRadioButton.Size = New System.Drawing.Size(42, 17)
        Me.CPIRadioButton.TabIndex = 13
        Me.CPIRadioButton.TabStop = True
        Me.CPIRadioButton.Text = "CPI"
        Me.CPIRadioButton.UseVisualStyleBackColor = True
        '
        'EmploymentRadioButton
        '
        Me.EmploymentRadioButton.AutoSize = True
        Me.EmploymentRadioButton.Location = New System.Drawing.Point(22, 11)
        Me.EmploymentRadioButton.Name = "EmploymentRadioButton"
        Me.EmploymentRadioButton.Size = New System.Drawing.Size(82, 17)
        Me.EmploymentRadioButton.TabIndex = 14
        Me.EmploymentRadioButton.TabStop = True
        Me.EmploymentRadioButton.Text = "Employment"
        Me.EmploymentRadioButton.UseVisualStyleBackColor = True
        '
        'CPIGroupBox
        '
        Me.CPIGroupBox.Controls.Add(Me.ItemLabel)
        Me.CPIGroupBox.Controls.Add(Me.PeriodicityLabel)
        Me.CPIGroupBox.Controls.Add(Me.CPIAreaLabel)
        Me.CPIGroupBox.Controls.Add(Me.CPIAreaComboBox)
        Me.CPIGroupBox.Controls.Add(Me.PeriodicityComboBox)
        Me.CPIGroupBox.Controls.Add(Me.ItemComboBox)
        Me.CPIGroupBox.Location = New System.Drawing.Point(388, 320)
        Me.CPIGroupBox.Name = "CPIGroupBox"
        Me.CPIGroupBox.Size = New System.Drawing.Size(263, 115)
        Me.CPIGroupBox.TabIndex = 15
        Me.CPIGroupBox.TabStop = False
        Me.CPIGroupBox.Text = "CPI"
        '
        'ItemLabel
        '
        Me.ItemLabel.AutoSize = True
        Me.ItemLabel.Location = New System.Drawing.Point(6, 82)
        Me.ItemLabel.Name = "ItemLabel"
        Me.ItemLabel.Size = New System.Drawing.Size(27, 13)
        Me.ItemLabel.TabIndex = 0
        Me.ItemLabel.Text = "Item"
        '
        'PeriodicityLabel
        '
        Me.PeriodicityLabel.AutoSize = True
        Me.PeriodicityLabel.Location = New System.Drawing.Point(6, 29)
        Me.PeriodicityLabel.Name = "PeriodicityLabel"
        Me.PeriodicityLabel.Size = New System.Drawing.Size(55, 13)
        Me.PeriodicityLabel.TabIndex = 1
        Me.PeriodicityLabel.Text = "Periodicity"
        '
        'CPIAreaLabel
        '
        Me.CPIAreaLabel.AutoSize = True
        Me.CPIAreaLabel.Location = New System.Drawing.Point(6, 55)
        Me.CPIAreaLabel.Name = "CPIAreaLabel"
        Me.CPIAreaLabel.Size = New System.Drawing.Size(29, 13)
        Me.CPIAreaLabel.TabIndex = 2
        Me.CPIAreaLabel.Text = "Area"
        '
        'CPIAreaComboBox
        '
        Me.CPIAreaComboBox.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.Suggest
        Me.CPIAreaComboBox.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.ListItems
        Me.CPIAreaComboBox.FormattingEnabled = True
        Me.CPIAreaComboBox.Location = New System.Drawing.Point(68, 53)
        Me.CPIAreaComboBox.Name = "CPIAreaComboBox"
        Me.CPIAreaComboBox.Size = New System.Drawing.Size(178, 21)
        Me.CPIAreaComboBox.Sorted = True
        Me.CPIAreaComboBox.TabIndex = 7
        '
        'PeriodicityComboBox
        '
        Me.PeriodicityComboBox.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.Suggest
        Me.PeriodicityComboBox.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.ListItems
        Me.PeriodicityComboBox.FormattingEnabled = True
        Me.PeriodicityComboBox.Location = New System.Drawing.Point(68, 27)
        Me.PeriodicityComboBox.Name = "PeriodicityComboBox"
        Me.PeriodicityComboBox.Size = New System.Drawing.Size(178, 21)
        Me.PeriodicityComboBox.Sorted = True
        Me.PeriodicityComboBox.TabIndex = 6
        '
        'ItemComboBox
        '
        Me.ItemComboBox.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.Suggest
        Me.ItemComboBox.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.ListItems
        Me.ItemComboBox.FormattingEnabled = True
        Me.ItemComboBox.Location = New System.Drawing.Point(68, 80)
        Me.ItemComboBox.Name = "ItemComboBox"
        Me.ItemComboBox.Size = New System.Drawing.Size(178, 21)
        Me.ItemComboBox.Sorted = True
        Me.ItemComboBox.TabIndex = 5
        '
        'SeasonalComboBox
        '
        Me.SeasonalComboBox.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.Suggest
        Me.SeasonalComboBox.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.ListItems
        Me.SeasonalComboBox.FormattingEnabled = True
        Me.SeasonalComboBox.Location = New System.Drawing.Point(80, 203)
        Me.SeasonalComboBox.Name = "SeasonalComboBox"
        Me.SeasonalComboBox.Size = New System.Drawing.Size(178, 21)
        Me.SeasonalComboBox.Sorted = True
        Me.SeasonalComboBox.TabIndex = 9
        '
        'SeasonalLabel
        '
        Me.SeasonalLabel.AutoSize = True
        Me.SeasonalLabel.Location = New System.Drawing.Point(15, 206)
        Me.SeasonalLabel.Name = "SeasonalLabel"
        Me.SeasonalLabel.Size = New System.Drawing.Size(51, 13)
        Me.SeasonalLabel.TabIndex = 4
        Me.SeasonalLabel.Text = "Seasonal"
        '
        'BLSTypePanel
        '
        Me.BLSTypePanel.Controls.Add(Me.EmploymentGroupBox)
        Me.BLSTypePanel.Location = New System.Drawing.Point(10, 64)
        Me.BLSTypePanel.Name = "BLSTypePanel"
        Me.BLSTypePanel.Size = New System.Drawing.Size(271, 121)
        Me.BLSTypePanel.TabIndex = 16
        '
        'BLSForm
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(560, 358)
        Me.Controls.Add(Me.BLSTypePanel)
        Me.Controls.Add(Me.CPIGroupBox)
        Me.Controls.Add(Me.TimeFrameGroupBox)
        Me.Controls.Add(Me.SeasonalComboBox)
        Me.Controls.Add(Me.EmploymentRadioButton)
        Me.Controls.Add(Me.CPIRadioButton)
        Me.Controls.Add(Me.SeasonalLabel)
        Me.Controls.Add(Me.OKButton)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "BLSForm"
        Me.Text = "Labor & CPI"
        Me.TimeFrameGroupBox.ResumeLayout(False)
        Me.TimeFrameGroupBox.PerformLayout()
        Me.EmploymentGroupBox.ResumeLayout(False)
        Me.EmploymentGroupBox.PerformLayout()
        Me.CPIGroupBox.ResumeLayout(False)
        Me.CPIGroupBox.PerformLayout()
        Me.BLSTypePanel.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents MeasureLabel As Windows.Forms.Label
    Friend WithEvents AreaTypeLabel As Windows.Forms.Label
    Friend WithEvents EmploymentAreaLabel As Windows.Forms.Label
    Friend WithEvents MeasureComboBox As Windows.Forms.ComboBox
    Friend WithEvents AreaTypeComboBox As Windows.Forms.ComboBox
    Friend WithEvents EmploymentAreaComboBox As Windows.Forms.ComboBox
    Friend WithEvents TimeFrameGroupBox As Windows.Forms.GroupBox
    Friend WithEvents EndDateLabel As Windows.Forms.Label
    Friend WithEvents StartDateLabel As Windows.Forms.Label
    Friend WithEvents OKButton As Windows.Forms.Button
    Friend WithEvents StartDateTimePicker As Windows.Forms.DateTimePicker
    Friend WithEvents EndDateTimePicker As Windows.Forms.DateTimePicker
    Friend WithEvents EmploymentGroupBox As Windows.Forms.GroupBox
    Friend WithEvents CPIRadioButton As Windows.Forms.RadioButton
    Friend WithEvents EmploymentRadioButton As Windows.Forms.RadioButton
    Friend WithEvents CPIGroupBox As Windows.Forms.GroupBox
    Friend WithEvents ItemLabel As Windows.Forms.Label
    Friend WithEvents PeriodicityLabel As Windows.Forms.Label
    Friend WithEvents SeasonalComboBox As Windows.Forms.ComboBox
    Friend WithEvents CPIAreaLabel As Windows.Forms.Label
    Friend WithEvents CPIAreaComboBox As Windows.Forms.ComboBox
    Friend WithEvents SeasonalLabel As Windows.Forms.Label
    Friend WithEvents PeriodicityComboBox As Windows.Forms.ComboBox
    Friend WithEvents ItemComboBox As Windows.Forms.ComboBox
    Friend WithEvents BLSTypePanel As Windows.Forms.Panel
    Friend WithEvents TimeFrameErrorLabel As Windows.Forms.Label
End Class
