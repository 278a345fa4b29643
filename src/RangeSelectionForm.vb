Imports Excel = Microsoft.Office.Interop.Excel

Public Class RangeSelectionForm
    Private _selectedRange As Excel.Range
    Private _focusSelection As Boolean
    Private formState As FormState
    Private selectRangeControlState As ControlState


    Public Event ConfirmSelectedRange As ConfirmSelectedRangeEventHandler

    Private Property FocusSelection As Boolean
        Get
            Return _focusSelection
        End Get
        Set(value As Boolean)
            _focusSelection = value
            ' Every assignment resizes the form. Each ExpandForm restores the state saved by the
            ' most recent ShrinkForm.
            ShrinkOrExpandForm(_focusSelection)
        End Set
    End Property

    Public Property SelectedRange As Object
        Get
            Return _selectedRange
        End Get
        Set(value As Object)
            _selectedRange = value
            ' The value must be a non-null Excel range; anything else fails here before the text
            ' box changes.
            SelectedRangeTextBox.Text = _selectedRange.Address
        End Set
    End Property

    Private _Action As Action(Of Excel.Range)

    Public Property Action As Action(Of Excel.Range)
        Get
            Return _Action
        End Get
        Set(value As Action(Of Excel.Range))
            _Action = value
        End Set
    End Property


    Public Delegate Sub ConfirmSelectedRangeEventHandler(selectedRange As Excel.Range, action As Action(Of Excel.Range))

    Private Sub RangeSelectionForm_Load(sender As Object, e As EventArgs) Handles Me.Load
        ' Follow the sheet's selection while the form is open, starting from the current one.
        SelectedRange = Globals.ThisAddIn.Application.Selection
        AddHandler Globals.ThisAddIn.Application.SheetSelectionChange, AddressOf Sheet_SelectionChanged
    End Sub

    Private Sub RangeSelectionForm_FormClosed(sender As Object, e As FormClosedEventArgs) Handles Me.FormClosed
        ' Stop list boxes monitoring selection changes
        CancelRangeSelection()
        ' The form hidden for the selection travels in Tag and comes back once it ends.
        CType(Tag, Form)?.Show()
    End Sub

    Private Sub CancelRangeSelection()
        RemoveHandler Globals.ThisAddIn.Application.SheetSelectionChange, AddressOf Sheet_SelectionChanged
    End Sub

    Private Sub OkButton_Click(sender As Object, e As EventArgs) Handles OkButton.Click
        ' Stop ListBox monitoring selection changes
        CancelRangeSelection()

        ' Close this form
        Me.Close()

        ' This runs after Close returns, so handlers see the form already closed and receive the
        ' last range together with the follow-up action.
        RaiseEvent ConfirmSelectedRange(SelectedRange, Action)
    End Sub

    Private Sub SelectRangeButton_Click(sender As Object, e As EventArgs) Handles SelectRangeButton.Click
        ' While shrunk, this button shows the confirm image, so the same click that shrinks the
        ' form also expands it.
        FocusSelection = Not FocusSelection
    End Sub

    Private Sub Sheet_SelectionChanged(sh As Object, target As Excel.Range)
        ' Each new selection replaces the range and its text.
        SelectedRange = target
    End Sub

    Private Sub ShrinkForm()
        ' Store the form's state so we can restore it after the range selection
        formState = New FormState With {
            .ClientSize = ClientSize,
            .FormBorderStyle = FormBorderStyle,
            .ControlBox = ControlBox
        }

        ' Store the SelectRangePanel's state
        selectRangeControlState = New ControlState With {
            .Top = SelectRangePanel.Top,
            .Left = SelectRangePanel.Left,
            .Anchor = SelectRangePanel.Anchor
        }

        ' Hide all controls except the select range panel
        For Each ctrl As Control In Controls
            If Not ctrl Is SelectRangePanel Then
                ctrl.Visible = False
            End If
        Next

        ' Make form shrink to just the select range panel so user can easily view and change the select range
        ClientSize = New Size(SelectRangePanel.Width, SelectRangePanel.Height)
        FormBorderStyle = FormBorderStyle.FixedDialog
        ' With no control box the shrunk bar has no title-bar close button, so the panel button is
        ' the way back.
        ControlBox = False

        ' Move select range panel to the top left of the form
        SelectRangePanel.Top = 0
        SelectRangePanel.Left = 0
        SelectRangePanel.Anchor = AnchorStyles.Left

        ' Make button into confirm button
        SelectRangeButton.Image = My.Resources.Confirm_Range
    End Sub


    Private Sub ShrinkOrExpandForm(focusSelection As Boolean)
        If focusSelection Then
            ShrinkForm()
        Else
            ExpandForm()
        End If
    End Sub

    Private Sub ExpandForm()
        ' Restore form state
        With formState
            ClientSize = .ClientSize
            FormBorderStyle = .FormBorderStyle
            ControlBox = .ControlBox
        End With

        ' Put select range panel back at its original location
        With selectRangeControlState
            SelectRangePanel.Top = .Top
            SelectRangePanel.Left = .Left
            SelectRangePanel.Anchor = .Anchor
        End With

        ' Show the rest of the controls on the form
        For Each ctrl As Control In Controls
            ' This shows every control, including any that were already hidden before shrinking.
            ctrl.Visible = True
        Next

        ' Make button back into select range button
        SelectRangeButton.Image = My.Resources.Select_Range
    End Sub
End Class

''' <summary>
''' What RangeSelectionForm restores when it expands again.
''' </summary>
Friend Class FormState
    Public Property ClientSize As Size
    Public Property FormBorderStyle As FormBorderStyle
    Public Property ControlBox As Boolean
End Class

Friend Class ControlState
    Public Property Top As Integer
    Public Property Left As Integer
    Public Property Anchor As AnchorStyles
End Class
