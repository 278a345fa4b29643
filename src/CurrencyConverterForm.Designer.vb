<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class CurrencyConverterForm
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
        Me.FromComboBox = New System.Windows.Forms.ComboBox()
        Me.ToComboBox = New System.Windows.Forms.ComboBox()
        Me.FromLabel = New System.Windows.Forms.Label()
        Me.ToLabel = New System.Windows.Forms.Label()
        Me.ConvertButton = New System.Windows.Forms.Button()
        Me.RateLabel = New System.Windows.Forms.Label()
        Me.RateValueLabel = New System.Windows.Forms.Label()
        Me.DateValueLabel = New System.Windows.Forms.Label()
        Me.DateLabel = New System.Windows.Forms.Label()
        Me.SuspendLayout()
        '
        'FromComboBox
        '
        Me.FromComboBox.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.Suggest
        Me.FromComboBox.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.ListItems
        Me.FromComboBox.FormattingEnabled = True
        Me.FromComboBox.Location = New System.Drawing.Point(10, 31)
        Me.FromComboBox.Name = "FromComboBox"
        Me.FromComboBox.Size = New System.Drawing.Size(140, 21)
        Me.FromComboBox.Sorted = True
        Me.FromComboBox.TabIndex = 0
        '
        'ToComboBox
        '
        Me.ToComboBox.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.Suggest
        Me.ToComboBox.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.ListItems
        Me.ToComboBox.FormattingEnabled = True
        Me.ToComboBox.Location = New System.Drawing.Point(223, 31)
        Me.ToComboBox.Name = "ToComboBox"
        Me.ToComboBox.Size = New System.Drawing.Size(140, 21)
        Me.ToComboBox.Sorted = True
        Me.ToComboBox.TabIndex = 1
        '
        'FromLabel
        '
        Me.FromLabel.AutoSize = True
        Me.FromLabel.Location = New System.Drawing.Point(53, 13)
        Me.FromLabel.Name = "FromLabel"
        Me.FromLabel.Size = New System.Drawing.Size(30, 13)
        Me.FromLabel.TabIndex = 2
        Me.FromLabel.Text = "From"
        '
        'ToLabel
        '
        Me.ToLabel.AutoSize = True
        Me.ToLabel.Location = New System.Drawing.Point(286, 13)
        Me.ToLabel.Name = "ToLabel"
        Me.ToLabel.Size = New System.Drawing.Size(20, 13)
        Me.ToLabel.TabIndex = 3
        Me.ToLabel.Text = "To"
        '
        'ConvertButton
        '
        Me.ConvertButton.Location = New System.Drawing.Point(150, 69)
        Me.ConvertButton.Name = "ConvertButton"
        Me.ConvertButton.Size = New System.Drawing.Size(75, 33)
        Me.ConvertButton.TabIndex = 4
        Me.ConvertButton.Text = "Convert"
        Me.ConvertButton.UseVisualStyleBackColor = True
        '
        'RateLabel
        '
        Me.RateLabel.AutoSize = True
        Me.RateLabel.Location = New System.Drawing.Point(172, 13)
        Me.RateLabel.Name = "RateLabel"
        Me.RateLabel.Size = New System.Drawing.Size(30, 13)
        Me.RateLabel.TabIndex = 5
        Me.RateLabel.Text = "Rate"
        '
        'RateValueLabel
        '
        Me.RateValueLabel.AutoSize = True
        Me.RateValueLabel.Location = New System.Drawing.Point(172, 34)
        Me.RateValueLabel.Name = "RateValueLabel"
        Me.RateValueLabel.Size = New System.Drawing.Size(0, 13)
        Me.RateValueLabel.TabIndex = 6
        '
        'DateValueLabel
        '
        Me.DateValueLabel.AutoSize = True
        Me.DateValueLabel.Location = New System.Drawing.Point(7, 121)
        Me.DateValueLabel.Name = "DateValueLabel"
        Me.DateValueLabel.Size = New System.Drawing.Size(39, 13)
        Me.DateValueLabel.TabIndex = 7
        Me.DateValueLabel.Text = "Label1"
        '
        'DateLabel
        '
        Me.DateLabel.AutoSize = True
        Me.DateLabel.Location = New System.Drawing.Point(7, 104)
        Me.DateLabel.Name = "DateLabel"
        Me.DateLabel.Size = New System.Drawing.Size(108, 13)
        Me.DateLabel.TabIndex = 8
        Me.DateLabel.Text = "Exchange rates date:"
        '
        'CurrencyConverterForm
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(375, 138)
        Me.Controls.Add(Me.DateLabel)
        Me.Controls.Add(Me.DateValueLabel)
        Me.Controls.Add(Me.RateValueLabel)
        Me.Controls.Add(Me.RateLabel)
        Me.Controls.Add(Me.ConvertButton)
        Me.Controls.Add(Me.ToLabel)
        Me.Controls.Add(Me.FromLabel)
        Me.Controls.Add(Me.ToComboBox)
        Me.Controls.Add(Me.FromComboBox)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "CurrencyConverterForm"
        Me.Text = "Currency converter"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents FromComboBox As ComboBox
    Friend WithEvents ToComboBox As ComboBox
    Friend WithEvents FromLabel As Label
    Friend WithEvents ToLabel As Label
    Friend WithEvents ConvertButton As Button
    Friend WithEvents RateLabel As Label
    Friend WithEvents RateValueLabel As Label
    Friend WithEvents DateValueLabel As Label
    Friend WithEvents DateLabel As Label
End Class
