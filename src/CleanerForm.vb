''' <summary>
''' A dialog that lists every CleanOption with a checkbox, records each tick into
''' SelectedCleanOptions, and closes with OK when Run is clicked. The constructor presets the
''' sheet-scope radio buttons from the given settings, while the checkboxes are built at load time.
''' </summary>
Public Class CleanerForm
    Public ReadOnly Property SelectedCleanOptions As New SelectedCleanOptions

    Public Sub New(cleanerSettings As CleanerSettings)

        ' This call is required by the designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        Me.Icon = My.Resources.DalmeVex_Standalone
        CenterToParent()

        If cleanerSettings.TargetSheet = TargetSheet.ACTIVE_SHEET Then
            ActiveSheetRadioButton.Checked = True
        Else
            AllSheetsRadioButton.Checked = True
        End If

    End Sub

    Private Sub CleanerForm_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        PopulateCleanOptions()

        CurrentWorkbookRadioButton.Checked = True
    End Sub

    ''' <summary> Close this form if the "Run" button was clicked. </summary>
    Private Sub RunButton_Click(sender As Object, e As EventArgs) Handles RunButton.Click
        DialogResult = System.Windows.Forms.DialogResult.OK
    End Sub

    Private Sub CancelCleanerButton_Click(sender As Object, e As EventArgs)
        DialogResult = System.Windows.Forms.DialogResult.Cancel
    End Sub

    ''' <summary> Add CleanOption labels and checkboxes to this form. </summary>
    Private Sub PopulateCleanOptions()
        ' Works in two passes, placing the labels first so the widest one is known before any
        ' checkbox is placed. The second pass pairs checkboxes with labels by index, which relies
        ' on GetItems returning the same order both times.
        Dim nextTop As Integer = 11
        Dim maxRight As Integer = 0
        Dim labels As New List(Of Label)

        For Each optionItem In CleanOption.GetItems
            Dim optionLabel As New Label With {
                .Text = optionItem.Label,
                .Location = New Point(22, nextTop),
                .AutoSize = True
            }
            Me.Controls.Add(optionLabel)
            labels.Add(optionLabel)
            If optionLabel.Right > maxRight Then maxRight = optionLabel.Right
            ' Each label sits 10 pixels below the one before it, starting at 11.
            nextTop = optionLabel.Bottom + 10
        Next

        Dim idx As Integer = 0
        For Each optionItem In CleanOption.GetItems
            Dim optionLabel = labels.Item(idx)

            ' Every checkbox shares one column 25 pixels past the widest label. With label right
            ' edges of 120 and 150, all checkboxes sit at x 175, raised 5 pixels to line up with
            ' the label text.
            Dim optionCheckBox As New CheckBox With {
                .Tag = optionItem,
                .Location = New Point(maxRight + 25, optionLabel.Top - 5)
            }
            AddHandler optionCheckBox.CheckedChanged, AddressOf CleanOption_CheckedChanged
            Me.Controls.Add(optionCheckBox)

            idx += 1
        Next
    End Sub

    Private Sub CleanOption_CheckedChanged(sender As Object, e As EventArgs)
        Dim optionCheckBox As CheckBox = CType(sender, CheckBox)
        ' The Tag holds the option, which keys the entry in the selection.
        SelectedCleanOptions.Item(CType(optionCheckBox.Tag, CleanOption)) = optionCheckBox.Checked
    End Sub

End Class
