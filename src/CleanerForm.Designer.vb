<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class CleanerForm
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
        Me.CurrentWorkbookRadioButton = New System.Windows.Forms.RadioButton()
        Me.CreateNewWorkbookRadioButton = New System.Windows.Forms.RadioButton()
        Me.RunButton = New System.Windows.Forms.Button()
        Me.WorkbookGroupBox = New System.Windows.Forms.GroupBox()
        Me.TargetSheetGroupBox = New System.Windows.Forms.GroupBox()
        Me.AllSheetsRadioButton = New System.Windows.Forms.RadioButton()
        Me.ActiveSheetRadioButton = New System.Windows.Forms.RadioButton()
        Me.WorkbookGroupBox.SuspendLayout()
        Me.TargetSheetGroupBox.SuspendLayout()
        Me.SuspendLayout()
        '
        'CurrentWorkbookRadioButton
        '
        Me.CurrentWorkbookRadioButton.AutoSize = True
        Me.CurrentWorkbookRadioButton.Location = New System.Drawing.Point(12, 30)
        Me.CurrentWorkbookRadioButton.Name = "CurrentWorkbookRadioButton"
        Me.CurrentWorkbookRadioButton.Size = New System.Drawing.Size(112, 17)
        Me.CurrentWorkbookRadioButton.TabIndex = 21
        Me.CurrentWorkbookRadioButton.TabStop = True
        Me.CurrentWorkbookRadioButton.Text = "Current Workbook"
        Me.CurrentWorkbookRadioButton.UseVisualStyleBackColor = True
        '
        'CreateNewWorkbookRadioButton
        '
        Me.CreateNewWorkbookRadioButton.AutoSize = True
        Me.CreateNewWorkbookRadioButton.Location = New System.Drawing.Point(12, 53)
        Me.CreateNewWorkbookRadioButton.Name = "CreateNewWorkbookRadioButton"
        Me.CreateNewWorkbookRadioButton.Size = New System.Drawing.Size(134, 17)
        Me.CreateNewWorkbookRadioButton.TabIndex = 22
        Me.CreateNewWorkbookRadioButton.TabStop = True
        Me.CreateNewWorkbookRadioButton.Text = "Create New Workbook"
        Me.CreateNewWorkbookRadioButton.UseVisualStyleBackColor = True
        '
        'RunButton
        '
        Me.RunButton.Location = New System.Drawing.Point(121, 349)
        Me.RunButton.Name = "RunButton"
        Me.RunButton.Size = New System.Drawing.Size(103, 32)
        Me.RunButton.TabIndex = 24
        Me.RunButton.Text = "Run"
        Me.RunButton.UseVisualStyleBackColor = True
        '
        'WorkbookGroupBox
        '
        Me.WorkbookGroupBox.Controls.Add(Me.CurrentWorkbookRadioButton)
        Me.WorkbookGroupBox.Controls.Add(Me.CreateNewWorkbookRadioButton)
        Me.WorkbookGroupBox.Location = New System.Drawing.Point(189, 246)
        Me.WorkbookGroupBox.Name = "WorkbookGroupBox"
        Me.WorkbookGroupBox.Size = New System.Drawing.Size(155, 85)
        Me.WorkbookGroupBox.TabIndex = 26
        Me.WorkbookGroupBox.TabStop = False
        Me.WorkbookGroupBox.Text = "Workbook"
        '
        'TargetSheetGroupBox
        '
        Me.TargetSheetGroupBox.Controls.Add(Me.AllSheetsRadioButton)
        Me.TargetSheetGroupBox.Controls.Add(Me.ActiveSheetRadioButton)
        Me.TargetSheetGroupBox.Location = New System.Drawing.Point(12, 246)
        Me.TargetSheetGroupBox.Name = "TargetSheetGroupBox"
        Me.TargetSheetGroupBox.Size = New System.Drawing.Size(155, 85)
        Me.TargetSheetGroupBox.TabIndex = 27
        Me.TargetSheetGroupBox.TabStop = False
        Me.TargetSheetGroupBox.Text = "Target Sheet"
        '
        'AllSheetsRadioButton
        '
        Me.AllSheetsRadioButton.AutoSize = True
        Me.AllSheetsRadioButton.Location = New System.Drawing.Point(18, 54)
        Me.AllSheetsRadioButton.Name = "AllSheetsRadioButton"
        Me.AllSheetsRadioButton.Size = New System.Drawing.Size(72, 17)
        Me.AllSheetsRadioButton.TabIndex = 2
        Me.AllSheetsRadioButton.TabStop = True
        Me.AllSheetsRadioButton.Text = "All Sheets"
        Me.AllSheetsRadioButton.UseVisualStyleBackColor = True
        '
        'ActiveSheetRadioButton
        '
        Me.ActiveSheetRadioButton.AutoSize = True
        Me.ActiveSheetRadioButton.Location = New System.Drawing.Point(18, 31)
        Me.ActiveSheetRadioButton.Name = "ActiveSheetRadioButton"
        Me.ActiveSheetRadioButton.Size = New System.Drawing.Size(86, 17)
        Me.ActiveSheetRadioButton.TabIndex = 1
        Me.ActiveSheetRadioButton.TabStop = True
        Me.ActiveSheetRadioButton.Text = "Active Sheet"
        Me.ActiveSheetRadioButton.UseVisualStyleBackColor = True
        '
        'CleanerForm
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(356, 395)
        Me.Controls.Add(Me.TargetSheetGroupBox)
        Me.Controls.Add(Me.WorkbookGroupBox)
        Me.Controls.Add(Me.RunButton)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "CleanerForm"
        Me.Text = "Workbook Cleaner"
        Me.WorkbookGroupBox.ResumeLayout(False)
        Me.WorkbookGroupBox.PerformLayout()
        Me.TargetSheetGroupBox.ResumeLayout(False)
        Me.TargetSheetGroupBox.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents CurrentWorkbookRadioButton As RadioButton
    Friend WithEvents CreateNewWorkbookRadioButton As RadioButton
    Friend WithEvents RunButton As Button
    Friend WithEvents WorkbookGroupBox As GroupBox
    Friend WithEvents TargetSheetGroupBox As GroupBox
    Friend WithEvents AllSheetsRadioButton As RadioButton
    Friend WithEvents ActiveSheetRadioButton As RadioButton
End Class
