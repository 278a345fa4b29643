' Collects the parameters for a BLS series request in a dialog. Two branches exist: employment
' (measure, area type, area) or CPI (periodicity, area, item). Both branches also take a seasonal
' option and a month/year date range. Load fills the combo boxes from GetData lists and JSON
' resources, then applies the default selections. Every selection or date change reruns
' EnableOrDisableOkButton, so OK stays enabled only while the active branch, the seasonal option
' and the time frame are all valid. Callers read the choices through the read-only properties
' after the dialog returns OK.
Imports System.Text
Imports Newtonsoft.Json

Public Class BLSForm
    ''' <summary>
    ''' Each selection property returns Nothing when its combo box has no selection; otherwise it
    ''' returns the selected item cast to the expected type.
    ''' </summary>
    Public ReadOnly Property Measure As Measure
        Get
            Return IIf(MeasureComboBox.IsSelected(), CType(MeasureComboBox.SelectedItem, Measure), Nothing)
        End Get
    End Property

    Public ReadOnly Property EmploymentArea As Item
        Get
            Return IIf(EmploymentAreaComboBox.IsSelected(), CType(EmploymentAreaComboBox.SelectedItem, Item), Nothing)
        End Get
    End Property

    Public ReadOnly Property CPIArea As Item
        Get
            Return IIf(CPIAreaComboBox.IsSelected(), CType(CPIAreaComboBox.SelectedItem, Item), Nothing)
        End Get
    End Property

    Public ReadOnly Property Seasonal As Seasonal
        Get
            Return IIf(SeasonalComboBox.IsSelected(), CType(SeasonalComboBox.SelectedItem, Seasonal), Nothing)
        End Get
    End Property

    Public ReadOnly Property Periodicity As Periodicity
        Get
            Return IIf(PeriodicityComboBox.IsSelected(), CType(PeriodicityComboBox.SelectedItem, Periodicity), Nothing)
        End Get
    End Property

    Public ReadOnly Property Item As Item
        Get
            Return IIf(ItemComboBox.IsSelected(), CType(ItemComboBox.SelectedItem, Item), Nothing)
        End Get
    End Property

    ''' <summary>
    ''' Returns the full picker value, but the time-frame check uses only its year.
    ''' </summary>
    Public ReadOnly Property StartDate As Date
        Get
            Return StartDateTimePicker.Value
        End Get
    End Property

    Public ReadOnly Property EndDate As Date
        Get
            Return EndDateTimePicker.Value
        End Get
    End Property

    ' Validation constants
    Private Const MAX_YEARS_RANGE As Integer = 10

    ' Dictionary of Area Names by Area Type
    Private ReadOnly areaTypeData As Dictionary(Of AreaType, Item()) = New Dictionary(Of AreaType, Item())

    Public Sub New()
        Me.InitializeComponent()
        Me.Icon = My.Resources.DalmeVex_Standalone
        Me.CenterToParent()
        ' Runs before Load, so the label matches the pickers' initial values.
        Me.ShowOrHideTimeFrameErrorLabel()
    End Sub

    Private Sub BLSForm_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        StartDateTimePicker.CustomFormat = BLSModule.MONTH_YEAR_FORMAT
        StartDateTimePicker.ShowUpDown = True

        EndDateTimePicker.CustomFormat = BLSModule.MONTH_YEAR_FORMAT
        EndDateTimePicker.ShowUpDown = True

        ' If this changes the checked state, CheckedChanged runs BLSType_Change, which places the
        ' employment group in the panel.
        EmploymentRadioButton.Checked = True

        ' Must precede the resets, because assigning SelectedItem only works once the lists hold
        ' those items. Selecting STATE also raises AreaTypeComboBox_Change, which loads the state
        ' area list.
        PopulateData()
        ResetEmploymentSelections()
        ResetCPISelections()

        EnableOrDisableOkButton()
    End Sub

    ''' <summary>
    ''' A switch raises CheckedChanged on both radio buttons, so this runs twice with the same end
    ''' state. The inactive branch is reset so its old choices cannot enable OK.
    ''' </summary>
    Private Sub BLSType_Change(sender As Object, e As EventArgs) Handles CPIRadioButton.CheckedChanged, EmploymentRadioButton.CheckedChanged
        If EmploymentRadioButton.Checked Then
            BLSTypePanel.Controls.Add(EmploymentGroupBox)
            BLSTypePanel.Controls.Remove(CPIGroupBox)
        Else
            BLSTypePanel.Controls.Add(CPIGroupBox)
            BLSTypePanel.Controls.Remove(EmploymentGroupBox)
        End If
        ' After the swap this is the active group box, provided the panel holds no other controls.
        BLSTypePanel.Controls(0).Location = New Point(0, 0)

        EmploymentGroupBox.Enabled = EmploymentRadioButton.Checked
        EmploymentGroupBox.Visible = EmploymentRadioButton.Checked

        CPIGroupBox.Enabled = CPIRadioButton.Checked
        CPIGroupBox.Visible = CPIRadioButton.Checked

        If Not EmploymentRadioButton.Checked Then
            ResetEmploymentSelections()
        End If
        If Not CPIRadioButton.Checked Then
            ResetCPISelections()
        End If

        EnableOrDisableOkButton()
    End Sub

    Private Sub AreaTypeComboBox_Change(sender As Object, e As EventArgs) Handles AreaTypeComboBox.SelectedIndexChanged
        If AreaTypeComboBox.IsSelected() Then
            Me.PopulateAreaData(CType(AreaTypeComboBox.SelectedItem, AreaType))
        End If
    End Sub

    Private Sub TimePicker_ValueChanged(sender As Object, e As EventArgs) Handles StartDateTimePicker.ValueChanged, EndDateTimePicker.ValueChanged
        ' Capping the start at the end keeps start <= end, so IsTimeFrameValid only needs to check
        ' the span's upper bound.
        StartDateTimePicker.MaxDate = EndDate
        ShowOrHideTimeFrameErrorLabel()
        EnableOrDisableOkButton()
    End Sub

    Private Sub ComboBox_Change(ByVal sender As Object, ByVal e As EventArgs) Handles MeasureComboBox.SelectedIndexChanged, AreaTypeComboBox.SelectedIndexChanged, EmploymentAreaComboBox.SelectedIndexChanged, ItemComboBox.SelectedIndexChanged, CPIAreaComboBox.SelectedIndexChanged, PeriodicityComboBox.SelectedIndexChanged, SeasonalComboBox.SelectedIndexChanged
        EnableOrDisableOkButton()
    End Sub

    Private Sub OKButton_Click(sender As Object, e As EventArgs) Handles OKButton.Click
        Me.DialogResult = DialogResult.OK
    End Sub

    Private Sub PopulateData()
        SeasonalComboBox.Items.AddRange(Seasonal.GetData())
        SeasonalComboBox.SelectedItem = Seasonal.SEASONALLY_ADJUSTED

        MeasureComboBox.Items.AddRange(Measure.GetData())

        AreaTypeComboBox.Items.AddRange(AreaType.GetData())

        PeriodicityComboBox.Items.AddRange(Periodicity.GetData())

        ' The resource bytes are decoded with the system default encoding before JSON parsing.
        CPIAreaComboBox.Items.AddRange(JsonConvert.DeserializeObject(Of Item())(Encoding.Default.GetString(My.Resources.CPIAreas)))

        ItemComboBox.Items.AddRange(JsonConvert.DeserializeObject(Of Item())(Encoding.Default.GetString(My.Resources.Items)))
    End Sub

    Private Sub ResetEmploymentSelections()
        ' Restores the employment defaults. Selecting STATE repopulates the area list, which
        ' leaves no area chosen.
        MeasureComboBox.SelectedItem = Measure.UNEMPLOYMENT
        AreaTypeComboBox.SelectedItem = AreaType.STATE
        EmploymentAreaComboBox.ResetText()
    End Sub

    Private Sub ResetCPISelections()
        PeriodicityComboBox.ResetText()
        CPIAreaComboBox.ResetText()
        ItemComboBox.ResetText()
    End Sub

    Private Sub PopulateAreaData(ByVal selectedAreaType As AreaType)
        If Not areaTypeData.ContainsKey(selectedAreaType) Then
            Dim data As Item() = JsonConvert.DeserializeObject(Of Item())(Encoding.Default.GetString(selectedAreaType.Data))
            areaTypeData.Add(selectedAreaType, data)
        End If

        ' Clears both the shown text and the items, so no stale area stays selected; OK stays
        ' disabled until the user picks an area.
        EmploymentAreaComboBox.ResetText()
        EmploymentAreaComboBox.Items.Clear()
        EmploymentAreaComboBox.Items.AddRange(areaTypeData(selectedAreaType))
    End Sub

    Private Sub EnableOrDisableOkButton()
        Dim isEmploymentSelected As Boolean =
            EmploymentRadioButton.Checked AndAlso
            MeasureComboBox.IsSelected() AndAlso
            AreaTypeComboBox.IsSelected() AndAlso
            EmploymentAreaComboBox.IsSelected()

        Dim isCPISelected As Boolean =
            CPIRadioButton.Checked AndAlso
            PeriodicityComboBox.IsSelected() AndAlso
            CPIAreaComboBox.IsSelected() AndAlso
            ItemComboBox.IsSelected()

        ' The seasonal option is required by both branches, and only the checked branch can
        ' contribute true.
        OKButton.Enabled = SeasonalComboBox.IsSelected() AndAlso (isEmploymentSelected OrElse isCPISelected) AndAlso
            IsTimeFrameValid()
    End Sub

    ''' <summary>
    ''' Compares calendar years only. For example, Jan 2010 to Dec 2020 gives 10 and passes, though
    ''' it spans almost 11 years. Dec 2009 to Jan 2020 gives 11 and fails, though it spans just over
    ''' 10 years.
    ''' </summary>
    Private Function IsTimeFrameValid() As Boolean
        Return EndDate.Year - StartDate.Year <= MAX_YEARS_RANGE
    End Function

    Private Sub ShowOrHideTimeFrameErrorLabel()
        If Not IsTimeFrameValid() Then
            ' The message reuses MAX_YEARS_RANGE, so it stays in step with the check.
            TimeFrameErrorLabel.Text = String.Format("Please select date range of maximum {0} years", MAX_YEARS_RANGE)
        Else
            TimeFrameErrorLabel.Text = String.Empty
        End If
    End Sub
End Class
