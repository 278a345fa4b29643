<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class SettingsForm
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
        Me.OKButton = New System.Windows.Forms.Button()
        Me.SettingsTabControl = New System.Windows.Forms.TabControl()
        Me.MapTabPage = New System.Windows.Forms.TabPage()
        Me.SizeGroupBox = New System.Windows.Forms.GroupBox()
        Me.HeightNumericUpDown = New System.Windows.Forms.NumericUpDown()
        Me.WidthNumericUpDown = New System.Windows.Forms.NumericUpDown()
        Me.HeightLabel = New System.Windows.Forms.Label()
        Me.WidthLabel = New System.Windows.Forms.Label()
        Me.ColorsGroupBox = New System.Windows.Forms.GroupBox()
        Me.CompLabel = New System.Windows.Forms.Label()
        Me.SubjectLabel = New System.Windows.Forms.Label()
        Me.CompColorButton = New System.Windows.Forms.Button()
        Me.SubjectColorButton = New System.Windows.Forms.Button()
        Me.DistanceUnitGroupBox = New System.Windows.Forms.GroupBox()
        Me.KilometerRadioButton = New System.Windows.Forms.RadioButton()
        Me.MileRadioButton = New System.Windows.Forms.RadioButton()
        Me.CleanerTabPage = New System.Windows.Forms.TabPage()
        Me.CellTypeColorsGroupBox = New System.Windows.Forms.GroupBox()
        Me.ExternalFormulaCellColorLabel = New System.Windows.Forms.Label()
        Me.ExternalFormulaCellColorButton = New System.Windows.Forms.Button()
        Me.FormulaCellColorLabel = New System.Windows.Forms.Label()
        Me.RegularCellColorLabel = New System.Windows.Forms.Label()
        Me.FormulaCellColorButton = New System.Windows.Forms.Button()
        Me.RegularCellColorButton = New System.Windows.Forms.Button()
        Me.FontGroupBox = New System.Windows.Forms.GroupBox()
        Me.CleanerFontBrowseButton = New System.Windows.Forms.Button()
        Me.CleanerFontLabel = New System.Windows.Forms.Label()
        Me.TargetSheetGroupBox = New System.Windows.Forms.GroupBox()
        Me.AllSheetsRadioButton = New System.Windows.Forms.RadioButton()
        Me.ActiveSheetRadioButton = New System.Windows.Forms.RadioButton()
        Me.RibbonTabPage = New System.Windows.Forms.TabPage()
        Me.FunctionalitiesDataGridView = New System.Windows.Forms.DataGridView()
        Me.FunctionalityColumn = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.HiddenColumn = New System.Windows.Forms.DataGridViewCheckBoxColumn()
        Me.GeneralTabPage = New System.Windows.Forms.TabPage()
        Me.NotAvailableSettingsLabel = New System.Windows.Forms.Label()
        Me.TableBodyGroupBox = New System.Windows.Forms.GroupBox()
        Me.TableBodyFontButton = New System.Windows.Forms.Button()
        Me.TableBodyFontLabel = New System.Windows.Forms.Label()
        Me.TableHeaderGroupBox = New System.Windows.Forms.GroupBox()
        Me.TableHeaderFontButton = New System.Windows.Forms.Button()
        Me.TableHeaderFontLabel = New System.Windows.Forms.Label()
        Me.TableHeaderFontColorLabel = New System.Windows.Forms.Label()
        Me.TableHeaderFontColorButton = New System.Windows.Forms.Button()
        Me.TableHeaderInteriorColorLabel = New System.Windows.Forms.Label()
        Me.TableHeaderInteriorColorButton = New System.Windows.Forms.Button()
        Me.AboutTabPage = New System.Windows.Forms.TabPage()
        Me.UserInformationGroupBox = New System.Windows.Forms.GroupBox()
        Me.SubscriptionValidityPanel = New System.Windows.Forms.Panel()
        Me.ExpirationLabel = New System.Windows.Forms.Label()
        Me.SubscriptionValidityPictureBox = New System.Windows.Forms.PictureBox()
        Me.ExpirationDateValueLabel = New System.Windows.Forms.Label()
        Me.FullVersionLinkLabel = New System.Windows.Forms.LinkLabel()
        Me.SubscriptionValueLabel = New System.Windows.Forms.Label()
        Me.SubscriptionLabel = New System.Windows.Forms.Label()
        Me.NameValueLabel = New System.Windows.Forms.Label()
        Me.NameLabel = New System.Windows.Forms.Label()
        Me.UpdatesButton = New System.Windows.Forms.Button()
        Me.VersionLabel = New System.Windows.Forms.Label()
        Me.SettingsTabControl.SuspendLayout()
        Me.MapTabPage.SuspendLayout()
        Me.SizeGroupBox.SuspendLayout()
        CType(Me.HeightNumericUpDown, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.WidthNumericUpDown, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.ColorsGroupBox.SuspendLayout()
        Me.DistanceUnitGroupBox.SuspendLayout()
        Me.CleanerTabPage.SuspendLayout()
        Me.CellTypeColorsGroupBox.SuspendLayout()
        Me.FontGroupBox.SuspendLayout()
        Me.TargetSheetGroupBox.SuspendLayout()
        Me.RibbonTabPage.SuspendLayout()
        CType(Me.FunctionalitiesDataGridView, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GeneralTabPage.SuspendLayout()
        Me.TableBodyGroupBox.SuspendLayout()
        Me.TableHeaderGroupBox.SuspendLayout()
        Me.AboutTabPage.SuspendLayout()
        Me.UserInformationGroupBox.SuspendLayout()
        Me.SubscriptionValidityPanel.SuspendLayout()
        CType(Me.SubscriptionValidityPictureBox, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'OKButton
        '
        Me.OKButton.Location = New System.Drawing.Point(213, 312)
        Me.OKButton.Name = "OKButton"
        Me.OKButton.Size = New System.Drawing.Size(75, 23)
        Me.OKButton.TabIndex = 1
        Me.OKButton.Text = "OK"
        Me.OKButton.UseVisualStyleBackColor = True
        '
        'SettingsTabControl
        '
        Me.SettingsTabControl.Controls.Add(Me.MapTabPage)
        Me.SettingsTabControl.Controls.Add(Me.CleanerTabPage)
        Me.SettingsTabControl.Controls.Add(Me.RibbonTabPage)
        Me.SettingsTabControl.Controls.Add(Me.GeneralTabPage)
        Me.SettingsTabControl.Controls.Add(Me.AboutTabPage)
        Me.SettingsTabControl.Location = New System.Drawing.Point(0, 0)
        Me.SettingsTabControl.Name = "SettingsTabControl"
        Me.SettingsTabControl.SelectedIndex = 0
        Me.SettingsTabControl.Size = New System.Drawing.Size(490, 310)
        Me.SettingsTabControl.TabIndex = 8
        '
        'MapTabPage
        '
        Me.MapTabPage.Controls.Add(Me.SizeGroupBox)
        Me.MapTabPage.Controls.Add(Me.ColorsGroupBox)
        Me.MapTabPage.Controls.Add(Me.DistanceUnitGroupBox)
        Me.MapTabPage.Location = New System.Drawing.Point(4, 22)
        Me.MapTabPage.Name = "MapTabPage"
        Me.MapTabPage.Padding = New System.Windows.Forms.Padding(3)
        Me.MapTabPage.Size = New System.Drawing.Size(482, 284)
        Me.MapTabPage.TabIndex = 2
        Me.MapTabPage.Text = "Map"
        Me.MapTabPage.UseVisualStyleBackColor = True
        '
        'SizeGroupBox
        '
        Me.SizeGroupBox.Controls.Add(Me.HeightNumericUpDown)
        Me.SizeGroupBox.Controls.Add(Me.WidthNumericUpDown)
        Me.SizeGroupBox.Controls.Add(Me.HeightLabel)
        Me.SizeGroupBox.Controls.Add(Me.WidthLabel)
        Me.SizeGroupBox.Location = New System.Drawing.Point(18, 20)
        Me.SizeGroupBox.Name = "SizeGroupBox"
        Me.SizeGroupBox.Size = New System.Drawing.Size(138, 80)
        Me.SizeGroupBox.TabIndex = 2
        Me.SizeGroupBox.TabStop = False
        Me.SizeGroupBox.Text = "Size (px)"
        '
        'HeightNumericUpDown
        '
        Me.HeightNumericUpDown.Location = New System.Drawing.Point(51, 46)
        Me.HeightNumericUpDown.Maximum = New Decimal(New Integer() {640, 0, 0, 0})
        Me.HeightNumericUpDown.Name = "HeightNumericUpDown"
        Me.HeightNumericUpDown.Size = New System.Drawing.Size(67, 20)
        Me.HeightNumericUpDown.TabIndex = 4
        '
        'WidthNumericUpDown
        '
        Me.WidthNumericUpDown.Location = New System.Drawing.Point(51, 23)
        Me.WidthNumericUpDown.Maximum = New Decimal(New Integer() {640, 0, 0, 0})
        Me.WidthNumericUpDown.Name = "WidthNumericUpDown"
        Me.WidthNumericUpDown.Size = New System.Drawing.Size(67, 20)
        Me.WidthNumericUpDown.TabIndex = 3
        '
        'HeightLabel
        '
        Me.HeightLabel.AutoSize = True
        Me.HeightLabel.Location = New System.Drawing.Point(6, 48)
        Me.HeightLabel.Name = "HeightLabel"
        Me.HeightLabel.Size = New System.Drawing.Size(38, 13)
        Me.HeightLabel.TabIndex = 1
        Me.HeightLabel.Text = "Height"
        '
        'WidthLabel
        '
        Me.WidthLabel.AutoSize = True
        Me.WidthLabel.Location = New System.Drawing.Point(6, 25)
        Me.WidthLabel.Name = "WidthLabel"
        Me.WidthLabel.Size = New System.Drawing.Size(35, 13)
        Me.WidthLabel.TabIndex = 0
        Me.WidthLabel.Text = "Width"
        '
        'ColorsGroupBox
        '
        Me.ColorsGroupBox.Controls.Add(Me.CompLabel)
        Me.ColorsGroupBox.Controls.Add(Me.SubjectLabel)
        Me.ColorsGroupBox.Controls.Add(Me.CompColorButton)
        Me.ColorsGroupBox.Controls.Add(Me.SubjectColorButton)
        Me.ColorsGroupBox.Location = New System.Drawing.Point(180, 20)
        Me.ColorsGroupBox.Name = "ColorsGroupBox"
        Me.ColorsGroupBox.Size = New System.Drawing.Size(118, 80)
        Me.ColorsGroupBox.TabIndex = 1
        Me.ColorsGroupBox.TabStop = False
        Me.ColorsGroupBox.Text = "Colors"
        '
        'CompLabel
        '
        Me.CompLabel.AutoSize = True
        Me.CompLabel.Location = New System.Drawing.Point(6, 52)
        Me.CompLabel.Name = "CompLabel"
        Me.CompLabel.Size = New System.Drawing.Size(34, 13)
        Me.CompLabel.TabIndex = 3
        Me.CompLabel.Text = "Comp"
        '
        'SubjectLabel
        '
        Me.SubjectLabel.AutoSize = True
        Me.SubjectLabel.Location = New System.Drawing.Point(6, 23)
        Me.SubjectLabel.Name = "SubjectLabel"
        Me.SubjectLabel.Size = New System.Drawing.Size(43, 13)
        Me.SubjectLabel.TabIndex = 2
        Me.SubjectLabel.Text = "Subject"
        '
        'CompColorButton
        '
        Me.CompColorButton.FlatAppearance.BorderColor = System.Drawing.Color.White
        Me.CompColorButton.FlatAppearance.BorderSize = 0
        Me.CompColorButton.Location = New System.Drawing.Point(51, 47)
        Me.CompColorButton.Name = "CompColorButton"
        Me.CompColorButton.Size = New System.Drawing.Size(39, 23)
        Me.CompColorButton.TabIndex = 1
        Me.CompColorButton.UseVisualStyleBackColor = True
        '
        'SubjectColorButton
        '
        Me.SubjectColorButton.FlatAppearance.BorderSize = 0
        Me.SubjectColorButton.Location = New System.Drawing.Point(51, 19)
        Me.SubjectColorButton.Name = "SubjectColorButton"
        Me.SubjectColorButton.Size = New System.Drawing.Size(39, 23)
        Me.SubjectColorButton.TabIndex = 0
        Me.SubjectColorButton.UseVisualStyleBackColor = True
        '
        'DistanceUnitGroupBox
        '
        Me.DistanceUnitGroupBox.Controls.Add(Me.KilometerRadioButton)
        Me.DistanceUnitGroupBox.Controls.Add(Me.MileRadioButton)
        Me.DistanceUnitGroupBox.Location = New System.Drawing.Point(328, 20)
        Me.DistanceUnitGroupBox.Name = "DistanceUnitGroupBox"
        Me.DistanceUnitGroupBox.Size = New System.Drawing.Size(133, 80)
        Me.DistanceUnitGroupBox.TabIndex = 0
        Me.DistanceUnitGroupBox.TabStop = False
        Me.DistanceUnitGroupBox.Text = "Distance Unit"
        '
        'KilometerRadioButton
        '
        Me.KilometerRadioButton.AutoSize = True
        Me.KilometerRadioButton.Location = New System.Drawing.Point(13, 46)
        Me.KilometerRadioButton.Name = "KilometerRadioButton"
        Me.KilometerRadioButton.Size = New System.Drawing.Size(68, 17)
        Me.KilometerRadioButton.TabIndex = 1
        Me.KilometerRadioButton.TabStop = True
        Me.KilometerRadioButton.Text = "Kilometer"
        Me.KilometerRadioButton.UseVisualStyleBackColor = True
        '
        'MileRadioButton
        '
        Me.MileRadioButton.AutoSize = True
        Me.MileRadioButton.Location = New System.Drawing.Point(13, 23)
        Me.MileRadioButton.Name = "MileRadioButton"
        Me.MileRadioButton.Size = New System.Drawing.Size(44, 17)
        Me.MileRadioButton.TabIndex = 2
        Me.MileRadioButton.TabStop = True
        Me.MileRadioButton.Text = "Mile"
        Me.MileRadioButton.UseVisualStyleBackColor = True
        '
        'CleanerTabPage
        '
        Me.CleanerTabPage.Controls.Add(Me.CellTypeColorsGroupBox)
        Me.CleanerTabPage.Controls.Add(Me.FontGroupBox)
        Me.CleanerTabPage.Controls.Add(Me.TargetSheetGroupBox)
        Me.CleanerTabPage.Location = New System.Drawing.Point(4, 22)
        Me.CleanerTabPage.Name = "CleanerTabPage"
        Me.CleanerTabPage.Size = New System.Drawing.Size(482, 284)
        Me.CleanerTabPage.TabIndex = 3
        Me.CleanerTabPage.Text = "Cleaner"
        Me.CleanerTabPage.UseVisualStyleBackColor = True
        '
        'CellTypeColorsGroupBox
        '
        Me.CellTypeColorsGroupBox.Controls.Add(Me.ExternalFormulaCellColorLabel)
        Me.CellTypeColorsGroupBox.Controls.Add(Me.ExternalFormulaCellColorButton)
        Me.CellTypeColorsGroupBox.Controls.Add(Me.FormulaCellColorLabel)
        Me.CellTypeColorsGroupBox.Controls.Add(Me.RegularCellColorLabel)
        Me.CellTypeColorsGroupBox.Controls.Add(Me.FormulaCellColorButton)
        Me.CellTypeColorsGroupBox.Controls.Add(Me.RegularCellColorButton)
        Me.CellTypeColorsGroupBox.Location = New System.Drawing.Point(21, 121)
        Me.CellTypeColorsGroupBox.Name = "CellTypeColorsGroupBox"
        Me.CellTypeColorsGroupBox.Size = New System.Drawing.Size(173, 108)
        Me.CellTypeColorsGroupBox.TabIndex = 2
        Me.CellTypeColorsGroupBox.TabStop = False
        Me.CellTypeColorsGroupBox.Text = "Cell Type Colors"
        '
        'ExternalFormulaCellColorLabel
        '
        Me.ExternalFormulaCellColorLabel.AutoSize = True
        Me.ExternalFormulaCellColorLabel.Location = New System.Drawing.Point(7, 80)
        Me.ExternalFormulaCellColorLabel.Name = "ExternalFormulaCellColorLabel"
        Me.ExternalFormulaCellColorLabel.Size = New System.Drawing.Size(105, 13)
        Me.ExternalFormulaCellColorLabel.TabIndex = 5
        Me.ExternalFormulaCellColorLabel.Text = "External Formula Cell"
        '
        'ExternalFormulaCellColorButton
        '
        Me.ExternalFormulaCellColorButton.FlatAppearance.BorderColor = System.Drawing.Color.White
        Me.ExternalFormulaCellColorButton.FlatAppearance.BorderSize = 0
        Me.ExternalFormulaCellColorButton.Location = New System.Drawing.Point(125, 76)
        Me.ExternalFormulaCellColorButton.Name = "ExternalFormulaCellColorButton"
        Me.ExternalFormulaCellColorButton.Size = New System.Drawing.Size(39, 23)
        Me.ExternalFormulaCellColorButton.TabIndex = 4
        Me.ExternalFormulaCellColorButton.UseVisualStyleBackColor = True
        '
        'FormulaCellColorLabel
        '
        Me.FormulaCellColorLabel.AutoSize = True
        Me.FormulaCellColorLabel.Location = New System.Drawing.Point(6, 52)
        Me.FormulaCellColorLabel.Name = "FormulaCellColorLabel"
        Me.FormulaCellColorLabel.Size = New System.Drawing.Size(64, 13)
        Me.FormulaCellColorLabel.TabIndex = 3
        Me.FormulaCellColorLabel.Text = "Formula Cell"
        '
        'RegularCellColorLabel
        '
        Me.RegularCellColorLabel.AutoSize = True
        Me.RegularCellColorLabel.Location = New System.Drawing.Point(6, 23)
        Me.RegularCellColorLabel.Name = "RegularCellColorLabel"
        Me.RegularCellColorLabel.Size = New System.Drawing.Size(64, 13)
        Me.RegularCellColorLabel.TabIndex = 2
        Me.RegularCellColorLabel.Text = "Regular Cell"
        '
        'FormulaCellColorButton
        '
        Me.FormulaCellColorButton.FlatAppearance.BorderColor = System.Drawing.Color.White
        Me.FormulaCellColorButton.FlatAppearance.BorderSize = 0
        Me.FormulaCellColorButton.Location = New System.Drawing.Point(125, 48)
        Me.FormulaCellColorButton.Name = "FormulaCellColorButton"
        Me.FormulaCellColorButton.Size = New System.Drawing.Size(39, 23)
        Me.FormulaCellColorButton.TabIndex = 1
        Me.FormulaCellColorButton.UseVisualStyleBackColor = True
        '
        'RegularCellColorButton
        '
        Me.RegularCellColorButton.FlatAppearance.BorderSize = 0
        Me.RegularCellColorButton.Location = New System.Drawing.Point(125, 19)
        Me.RegularCellColorButton.Name = "RegularCellColorButton"
        Me.RegularCellColorButton.Size = New System.Drawing.Size(39, 23)
        Me.RegularCellColorButton.TabIndex = 0
        Me.RegularCellColorButton.UseVisualStyleBackColor = True
        '
        'FontGroupBox
        '
        Me.FontGroupBox.Controls.Add(Me.CleanerFontBrowseButton)
        Me.FontGroupBox.Controls.Add(Me.CleanerFontLabel)
        Me.FontGroupBox.Location = New System.Drawing.Point(209, 20)
        Me.FontGroupBox.Name = "FontGroupBox"
        Me.FontGroupBox.Size = New System.Drawing.Size(222, 95)
        Me.FontGroupBox.TabIndex = 1
        Me.FontGroupBox.TabStop = False
        Me.FontGroupBox.Text = "Font"
        '
        'CleanerFontBrowseButton
        '
        Me.CleanerFontBrowseButton.Location = New System.Drawing.Point(46, 28)
        Me.CleanerFontBrowseButton.Name = "CleanerFontBrowseButton"
        Me.CleanerFontBrowseButton.Size = New System.Drawing.Size(170, 20)
        Me.CleanerFontBrowseButton.TabIndex = 2
        Me.CleanerFontBrowseButton.Text = "Choose"
        Me.CleanerFontBrowseButton.UseVisualStyleBackColor = True
        '
        'CleanerFontLabel
        '
        Me.CleanerFontLabel.AutoSize = True
        Me.CleanerFontLabel.Location = New System.Drawing.Point(6, 32)
        Me.CleanerFontLabel.Name = "CleanerFontLabel"
        Me.CleanerFontLabel.Size = New System.Drawing.Size(34, 13)
        Me.CleanerFontLabel.TabIndex = 0
        Me.CleanerFontLabel.Text = "Font: "
        '
        'TargetSheetGroupBox
        '
        Me.TargetSheetGroupBox.Controls.Add(Me.AllSheetsRadioButton)
        Me.TargetSheetGroupBox.Controls.Add(Me.ActiveSheetRadioButton)
        Me.TargetSheetGroupBox.Location = New System.Drawing.Point(21, 20)
        Me.TargetSheetGroupBox.Name = "TargetSheetGroupBox"
        Me.TargetSheetGroupBox.Size = New System.Drawing.Size(153, 95)
        Me.TargetSheetGroupBox.TabIndex = 0
        Me.TargetSheetGroupBox.TabStop = False
        Me.TargetSheetGroupBox.Text = "Target Sheet"
        '
        'AllSheetsRadioButton
        '
        Me.AllSheetsRadioButton.AutoSize = True
        Me.AllSheetsRadioButton.Location = New System.Drawing.Point(18, 55)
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
        Me.ActiveSheetRadioButton.Location = New System.Drawing.Point(18, 32)
        Me.ActiveSheetRadioButton.Name = "ActiveSheetRadioButton"
        Me.ActiveSheetRadioButton.Size = New System.Drawing.Size(86, 17)
        Me.ActiveSheetRadioButton.TabIndex = 1
        Me.ActiveSheetRadioButton.TabStop = True
        Me.ActiveSheetRadioButton.Text = "Active Sheet"
        Me.ActiveSheetRadioButton.UseVisualStyleBackColor = True
        '
        'RibbonTabPage
        '
        Me.RibbonTabPage.BackColor = System.Drawing.Color.Transparent
        Me.RibbonTabPage.Controls.Add(Me.FunctionalitiesDataGridView)
        Me.RibbonTabPage.Location = New System.Drawing.Point(4, 22)
        Me.RibbonTabPage.Name = "RibbonTabPage"
        Me.RibbonTabPage.Size = New System.Drawing.Size(482, 284)
        Me.RibbonTabPage.TabIndex = 5
        Me.RibbonTabPage.Text = "Ribbon"
        '
        'FunctionalitiesDataGridView
        '
        Me.FunctionalitiesDataGridView.AllowUserToAddRows = False
        Me.FunctionalitiesDataGridView.BackgroundColor = System.Drawing.SystemColors.ButtonHighlight
        Me.FunctionalitiesDataGridView.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.FunctionalitiesDataGridView.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.FunctionalitiesDataGridView.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.FunctionalityColumn, Me.HiddenColumn})
        Me.FunctionalitiesDataGridView.Location = New System.Drawing.Point(3, 3)
        Me.FunctionalitiesDataGridView.Name = "FunctionalitiesDataGridView"
        Me.FunctionalitiesDataGridView.Size = New System.Drawing.Size(264, 278)
        Me.FunctionalitiesDataGridView.TabIndex = 0
        '
        'FunctionalityColumn
        '
        Me.FunctionalityColumn.HeaderText = "Functionality"
        Me.FunctionalityColumn.Name = "FunctionalityColumn"
        Me.FunctionalityColumn.ReadOnly = True
        '
        'HiddenColumn
        '
        Me.HiddenColumn.HeaderText = "Hidden"
        Me.HiddenColumn.Name = "HiddenColumn"
        '
        'GeneralTabPage
        '
        Me.GeneralTabPage.Controls.Add(Me.NotAvailableSettingsLabel)
        Me.GeneralTabPage.Controls.Add(Me.TableBodyGroupBox)
        Me.GeneralTabPage.Controls.Add(Me.TableHeaderGroupBox)
        Me.GeneralTabPage.Location = New System.Drawing.Point(4, 22)
        Me.GeneralTabPage.Name = "GeneralTabPage"
        Me.GeneralTabPage.Size = New System.Drawing.Size(482, 284)
        Me.GeneralTabPage.TabIndex = 4
        Me.GeneralTabPage.Text = "General"
        Me.GeneralTabPage.UseVisualStyleBackColor = True
        '
        'NotAvailableSettingsLabel
        '
        Me.NotAvailableSettingsLabel.AutoSize = True
        Me.NotAvailableSettingsLabel.ForeColor = System.Drawing.Color.Red
        Me.NotAvailableSettingsLabel.Location = New System.Drawing.Point(10, 225)
        Me.NotAvailableSettingsLabel.Name = "NotAvailableSettingsLabel"
        Me.NotAvailableSettingsLabel.Size = New System.Drawing.Size(254, 13)
        Me.NotAvailableSettingsLabel.TabIndex = 5
        Me.NotAvailableSettingsLabel.Text = "These settings are not available for subscription type"
        '
        'TableBodyGroupBox
        '
        Me.TableBodyGroupBox.Controls.Add(Me.TableBodyFontButton)
        Me.TableBodyGroupBox.Controls.Add(Me.TableBodyFontLabel)
        Me.TableBodyGroupBox.Location = New System.Drawing.Point(8, 131)
        Me.TableBodyGroupBox.Name = "TableBodyGroupBox"
        Me.TableBodyGroupBox.Size = New System.Drawing.Size(231, 80)
        Me.TableBodyGroupBox.TabIndex = 4
        Me.TableBodyGroupBox.TabStop = False
        Me.TableBodyGroupBox.Text = "Table Body"
        '
        'TableBodyFontButton
        '
        Me.TableBodyFontButton.Location = New System.Drawing.Point(46, 28)
        Me.TableBodyFontButton.Name = "TableBodyFontButton"
        Me.TableBodyFontButton.Size = New System.Drawing.Size(170, 20)
        Me.TableBodyFontButton.TabIndex = 2
        Me.TableBodyFontButton.Text = "Choose"
        Me.TableBodyFontButton.UseVisualStyleBackColor = True
        '
        'TableBodyFontLabel
        '
        Me.TableBodyFontLabel.AutoSize = True
        Me.TableBodyFontLabel.Location = New System.Drawing.Point(6, 32)
        Me.TableBodyFontLabel.Name = "TableBodyFontLabel"
        Me.TableBodyFontLabel.Size = New System.Drawing.Size(34, 13)
        Me.TableBodyFontLabel.TabIndex = 0
        Me.TableBodyFontLabel.Text = "Font: "
        '
        'TableHeaderGroupBox
        '
        Me.TableHeaderGroupBox.Controls.Add(Me.TableHeaderFontButton)
        Me.TableHeaderGroupBox.Controls.Add(Me.TableHeaderFontLabel)
        Me.TableHeaderGroupBox.Controls.Add(Me.TableHeaderFontColorLabel)
        Me.TableHeaderGroupBox.Controls.Add(Me.TableHeaderFontColorButton)
        Me.TableHeaderGroupBox.Controls.Add(Me.TableHeaderInteriorColorLabel)
        Me.TableHeaderGroupBox.Controls.Add(Me.TableHeaderInteriorColorButton)
        Me.TableHeaderGroupBox.Location = New System.Drawing.Point(8, 15)
        Me.TableHeaderGroupBox.Name = "TableHeaderGroupBox"
        Me.TableHeaderGroupBox.Size = New System.Drawing.Size(231, 110)
        Me.TableHeaderGroupBox.TabIndex = 2
        Me.TableHeaderGroupBox.TabStop = False
        Me.TableHeaderGroupBox.Text = "Table Header"
        '
        'TableHeaderFontButton
        '
        Me.TableHeaderFontButton.Location = New System.Drawing.Point(45, 74)
        Me.TableHeaderFontButton.Name = "TableHeaderFontButton"
        Me.TableHeaderFontButton.Size = New System.Drawing.Size(170, 20)
        Me.TableHeaderFontButton.TabIndex = 6
        Me.TableHeaderFontButton.Text = "Choose"
        Me.TableHeaderFontButton.UseVisualStyleBackColor = True
        '
        'TableHeaderFontLabel
        '
        Me.TableHeaderFontLabel.AutoSize = True
        Me.TableHeaderFontLabel.Location = New System.Drawing.Point(5, 78)
        Me.TableHeaderFontLabel.Name = "TableHeaderFontLabel"
        Me.TableHeaderFontLabel.Size = New System.Drawing.Size(34, 13)
        Me.TableHeaderFontLabel.TabIndex = 5
        Me.TableHeaderFontLabel.Text = "Font: "
        '
        'TableHeaderFontColorLabel
        '
        Me.TableHeaderFontColorLabel.AutoSize = True
        Me.TableHeaderFontColorLabel.Location = New System.Drawing.Point(6, 49)
        Me.TableHeaderFontColorLabel.Name = "TableHeaderFontColorLabel"
        Me.TableHeaderFontColorLabel.Size = New System.Drawing.Size(55, 13)
        Me.TableHeaderFontColorLabel.TabIndex = 4
        Me.TableHeaderFontColorLabel.Text = "Font Color"
        '
        'TableHeaderFontColorButton
        '
        Me.TableHeaderFontColorButton.FlatAppearance.BorderSize = 0
        Me.TableHeaderFontColorButton.Location = New System.Drawing.Point(80, 45)
        Me.TableHeaderFontColorButton.Name = "TableHeaderFontColorButton"
        Me.TableHeaderFontColorButton.Size = New System.Drawing.Size(39, 23)
        Me.TableHeaderFontColorButton.TabIndex = 3
        Me.TableHeaderFontColorButton.UseVisualStyleBackColor = True
        '
        'TableHeaderInteriorColorLabel
        '
        Me.TableHeaderInteriorColorLabel.AutoSize = True
        Me.TableHeaderInteriorColorLabel.Location = New System.Drawing.Point(6, 23)
        Me.TableHeaderInteriorColorLabel.Name = "TableHeaderInteriorColorLabel"
        Me.TableHeaderInteriorColorLabel.Size = New System.Drawing.Size(66, 13)
        Me.TableHeaderInteriorColorLabel.TabIndex = 2
        Me.TableHeaderInteriorColorLabel.Text = "Interior Color"
        '
        'TableHeaderInteriorColorButton
        '
        Me.TableHeaderInteriorColorButton.FlatAppearance.BorderSize = 0
        Me.TableHeaderInteriorColorButton.Location = New System.Drawing.Point(80, 19)
        Me.TableHeaderInteriorColorButton.Name = "TableHeaderInteriorColorButton"
        Me.TableHeaderInteriorColorButton.Size = New System.Drawing.Size(39, 23)
        Me.TableHeaderInteriorColorButton.TabIndex = 0
        Me.TableHeaderInteriorColorButton.UseVisualStyleBackColor = True
        '
        'AboutTabPage
        '
        Me.AboutTabPage.Controls.Add(Me.UserInformationGroupBox)
        Me.AboutTabPage.Controls.Add(Me.UpdatesButton)
        Me.AboutTabPage.Controls.Add(Me.VersionLabel)
        Me.AboutTabPage.Location = New System.Drawing.Point(4, 22)
        Me.AboutTabPage.Name = "AboutTabPage"
        Me.AboutTabPage.Padding = New System.Windows.Forms.Padding(3)
        Me.AboutTabPage.Size = New System.Drawing.Size(482, 284)
        Me.AboutTabPage.TabIndex = 1
        Me.AboutTabPage.Text = "About"
        Me.AboutTabPage.UseVisualStyleBackColor = True
        '
        'UserInformationGroupBox
        '
        Me.UserInformationGroupBox.Controls.Add(Me.SubscriptionValidityPanel)
        Me.UserInformationGroupBox.Controls.Add(Me.FullVersionLinkLabel)
        Me.UserInformationGroupBox.Controls.Add(Me.SubscriptionValueLabel)
        Me.UserInformationGroupBox.Controls.Add(Me.SubscriptionLabel)
        Me.UserInformationGroupBox.Controls.Add(Me.NameValueLabel)
        Me.UserInformationGroupBox.Controls.Add(Me.NameLabel)
        Me.UserInformationGroupBox.Location = New System.Drawing.Point(11, 55)
        Me.UserInformationGroupBox.Name = "UserInformationGroupBox"
        Me.UserInformationGroupBox.Size = New System.Drawing.Size(232, 129)
        Me.UserInformationGroupBox.TabIndex = 6
        Me.UserInformationGroupBox.TabStop = False
        Me.UserInformationGroupBox.Text = "User Information"
        '
        'SubscriptionValidityPanel
        '
        Me.SubscriptionValidityPanel.Controls.Add(Me.ExpirationLabel)
        Me.SubscriptionValidityPanel.Controls.Add(Me.SubscriptionValidityPictureBox)
        Me.SubscriptionValidityPanel.Controls.Add(Me.ExpirationDateValueLabel)
        Me.SubscriptionValidityPanel.Location = New System.Drawing.Point(4, 70)
        Me.SubscriptionValidityPanel.Name = "SubscriptionValidityPanel"
        Me.SubscriptionValidityPanel.Size = New System.Drawing.Size(143, 52)
        Me.SubscriptionValidityPanel.TabIndex = 7
        '
        'ExpirationLabel
        '
        Me.ExpirationLabel.AutoSize = True
        Me.ExpirationLabel.Location = New System.Drawing.Point(3, 6)
        Me.ExpirationLabel.Name = "ExpirationLabel"
        Me.ExpirationLabel.Size = New System.Drawing.Size(56, 13)
        Me.ExpirationLabel.TabIndex = 5
        Me.ExpirationLabel.Text = "Expiration:"
        '
        'SubscriptionValidityPictureBox
        '
        Me.SubscriptionValidityPictureBox.BackgroundImage = My.Resources.Resources.Active_User
        Me.SubscriptionValidityPictureBox.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.SubscriptionValidityPictureBox.Location = New System.Drawing.Point(84, 1)
        Me.SubscriptionValidityPictureBox.Name = "SubscriptionValidityPictureBox"
        Me.SubscriptionValidityPictureBox.Size = New System.Drawing.Size(48, 48)
        Me.SubscriptionValidityPictureBox.TabIndex = 9
        Me.SubscriptionValidityPictureBox.TabStop = False
        '
        'ExpirationDateValueLabel
        '
        Me.ExpirationDateValueLabel.AutoSize = True
        Me.ExpirationDateValueLabel.Location = New System.Drawing.Point(3, 25)
        Me.ExpirationDateValueLabel.Name = "ExpirationDateValueLabel"
        Me.ExpirationDateValueLabel.Size = New System.Drawing.Size(79, 13)
        Me.ExpirationDateValueLabel.TabIndex = 6
        Me.ExpirationDateValueLabel.Text = "DD/MM/YYYY"
        '
        'FullVersionLinkLabel
        '
        Me.FullVersionLinkLabel.AutoSize = True
        Me.FullVersionLinkLabel.Location = New System.Drawing.Point(148, 52)
        Me.FullVersionLinkLabel.Name = "FullVersionLinkLabel"
        Me.FullVersionLinkLabel.Size = New System.Drawing.Size(77, 13)
        Me.FullVersionLinkLabel.TabIndex = 21
        Me.FullVersionLinkLabel.TabStop = True
        Me.FullVersionLinkLabel.Text = "Get full version"
        '
        'SubscriptionValueLabel
        '
        Me.SubscriptionValueLabel.AutoSize = True
        Me.SubscriptionValueLabel.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.SubscriptionValueLabel.Location = New System.Drawing.Point(79, 52)
        Me.SubscriptionValueLabel.Name = "SubscriptionValueLabel"
        Me.SubscriptionValueLabel.Size = New System.Drawing.Size(77, 13)
        Me.SubscriptionValueLabel.TabIndex = 20
        Me.SubscriptionValueLabel.Text = "Subscription"
        '
        'SubscriptionLabel
        '
        Me.SubscriptionLabel.AutoSize = True
        Me.SubscriptionLabel.Location = New System.Drawing.Point(7, 52)
        Me.SubscriptionLabel.Name = "SubscriptionLabel"
        Me.SubscriptionLabel.Size = New System.Drawing.Size(68, 13)
        Me.SubscriptionLabel.TabIndex = 19
        Me.SubscriptionLabel.Text = "Subscription:"
        '
        'NameValueLabel
        '
        Me.NameValueLabel.AutoSize = True
        Me.NameValueLabel.Location = New System.Drawing.Point(38, 30)
        Me.NameValueLabel.Name = "NameValueLabel"
        Me.NameValueLabel.Size = New System.Drawing.Size(108, 13)
        Me.NameValueLabel.TabIndex = 16
        Me.NameValueLabel.Text = "UsernameValueLabel"
        '
        'NameLabel
        '
        Me.NameLabel.AutoSize = True
        Me.NameLabel.Location = New System.Drawing.Point(7, 30)
        Me.NameLabel.Name = "NameLabel"
        Me.NameLabel.Size = New System.Drawing.Size(32, 13)
        Me.NameLabel.TabIndex = 15
        Me.NameLabel.Text = "User:"
        '
        'UpdatesButton
        '
        Me.UpdatesButton.Location = New System.Drawing.Point(162, 9)
        Me.UpdatesButton.Name = "UpdatesButton"
        Me.UpdatesButton.Size = New System.Drawing.Size(109, 24)
        Me.UpdatesButton.TabIndex = 5
        Me.UpdatesButton.Text = "Check For Updates"
        Me.UpdatesButton.UseVisualStyleBackColor = True
        '
        'VersionLabel
        '
        Me.VersionLabel.AutoSize = True
        Me.VersionLabel.Location = New System.Drawing.Point(8, 15)
        Me.VersionLabel.Name = "VersionLabel"
        Me.VersionLabel.Size = New System.Drawing.Size(42, 13)
        Me.VersionLabel.TabIndex = 3
        Me.VersionLabel.Text = "Version"
        '
        'SettingsForm
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(490, 339)
        Me.Controls.Add(Me.OKButton)
        Me.Controls.Add(Me.SettingsTabControl)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "SettingsForm"
        Me.Text = "Settings"
        Me.SettingsTabControl.ResumeLayout(False)
        Me.MapTabPage.ResumeLayout(False)
        Me.SizeGroupBox.ResumeLayout(False)
        Me.SizeGroupBox.PerformLayout()
        CType(Me.HeightNumericUpDown, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.WidthNumericUpDown, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ColorsGroupBox.ResumeLayout(False)
        Me.ColorsGroupBox.PerformLayout()
        Me.DistanceUnitGroupBox.ResumeLayout(False)
        Me.DistanceUnitGroupBox.PerformLayout()
        Me.CleanerTabPage.ResumeLayout(False)
        Me.CellTypeColorsGroupBox.ResumeLayout(False)
        Me.CellTypeColorsGroupBox.PerformLayout()
        Me.FontGroupBox.ResumeLayout(False)
        Me.FontGroupBox.PerformLayout()
        Me.TargetSheetGroupBox.ResumeLayout(False)
        Me.TargetSheetGroupBox.PerformLayout()
        Me.RibbonTabPage.ResumeLayout(False)
        CType(Me.FunctionalitiesDataGridView, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GeneralTabPage.ResumeLayout(False)
        Me.GeneralTabPage.PerformLayout()
        Me.TableBodyGroupBox.ResumeLayout(False)
        Me.TableBodyGroupBox.PerformLayout()
        Me.TableHeaderGroupBox.ResumeLayout(False)
        Me.TableHeaderGroupBox.PerformLayout()
        Me.AboutTabPage.ResumeLayout(False)
        Me.AboutTabPage.PerformLayout()
        Me.UserInformationGroupBox.ResumeLayout(False)
        Me.UserInformationGroupBox.PerformLayout()
        Me.SubscriptionValidityPanel.ResumeLayout(False)
        Me.SubscriptionValidityPanel.PerformLayout()
        CType(Me.SubscriptionValidityPictureBox, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents OKButton As System.Windows.Forms.Button
    Friend WithEvents SettingsTabControl As TabControl
    Friend WithEvents AboutTabPage As TabPage
    Friend WithEvents MapTabPage As TabPage
    Friend WithEvents VersionLabel As Label
    Friend WithEvents DistanceUnitGroupBox As GroupBox
    Friend WithEvents KilometerRadioButton As RadioButton
    Friend WithEvents MileRadioButton As RadioButton
    Friend WithEvents ColorsGroupBox As GroupBox
    Friend WithEvents SubjectColorButton As Button
    Friend WithEvents CompLabel As Label
    Friend WithEvents SubjectLabel As Label
    Friend WithEvents CompColorButton As Button
    Friend WithEvents SizeGroupBox As GroupBox
    Friend WithEvents HeightNumericUpDown As NumericUpDown
    Friend WithEvents WidthNumericUpDown As NumericUpDown
    Friend WithEvents HeightLabel As Label
    Friend WithEvents WidthLabel As Label
    Friend WithEvents CleanerTabPage As TabPage
    Friend WithEvents TargetSheetGroupBox As GroupBox
    Friend WithEvents AllSheetsRadioButton As RadioButton
    Friend WithEvents ActiveSheetRadioButton As RadioButton
    Friend WithEvents FontGroupBox As GroupBox
    Friend WithEvents CleanerFontBrowseButton As Button
    Friend WithEvents CleanerFontLabel As Label
    Friend WithEvents BoldCheckBox As CheckBox
    Friend WithEvents ItalicCheckBox As CheckBox
    Friend WithEvents SizeNumericUpDown As NumericUpDown
    Friend WithEvents SizeLabel As Label
    Friend WithEvents GeneralTabPage As TabPage
    Friend WithEvents TableHeaderGroupBox As GroupBox
    Friend WithEvents TableHeaderInteriorColorLabel As Label
    Friend WithEvents TableHeaderInteriorColorButton As Button
    Friend WithEvents TableHeaderFontColorLabel As Label
    Friend WithEvents TableHeaderFontColorButton As Button
    Friend WithEvents TableBodyGroupBox As GroupBox
    Friend WithEvents TableBodyFontButton As Button
    Friend WithEvents TableBodyFontLabel As Label
    Friend WithEvents TableHeaderFontButton As Button
    Friend WithEvents TableHeaderFontLabel As Label
    Friend WithEvents RibbonTabPage As TabPage
    Friend WithEvents FunctionalitiesDataGridView As DataGridView
    Friend WithEvents FunctionalityColumn As DataGridViewTextBoxColumn
    Friend WithEvents HiddenColumn As DataGridViewCheckBoxColumn
    Friend WithEvents UpdatesButton As Button
    Friend WithEvents CellTypeColorsGroupBox As GroupBox
    Friend WithEvents ExternalFormulaCellColorLabel As Label
    Friend WithEvents ExternalFormulaCellColorButton As Button
    Friend WithEvents FormulaCellColorLabel As Label
    Friend WithEvents RegularCellColorLabel As Label
    Friend WithEvents FormulaCellColorButton As Button
    Friend WithEvents RegularCellColorButton As Button
    Friend WithEvents UserInformationGroupBox As GroupBox
    Friend WithEvents FullVersionLinkLabel As LinkLabel
    Friend WithEvents SubscriptionValueLabel As Label
    Friend WithEvents SubscriptionLabel As Label
    Friend WithEvents ExpirationDateValueLabel As Label
    Friend WithEvents ExpirationLabel As Label
    Friend WithEvents SubscriptionValidityPictureBox As PictureBox
    Friend WithEvents NameValueLabel As Label
    Friend WithEvents NameLabel As Label
    Friend WithEvents SubscriptionValidityPanel As Panel
    Friend WithEvents NotAvailableSettingsLabel As Label
End Class
