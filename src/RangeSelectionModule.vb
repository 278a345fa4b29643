' Opens a range-picking form, hides an optional parent form and keeps it in the form's Tag, then
' runs the caller's action on the range the form reports through its ConfirmSelectedRange event.
' Any exception from that action is shown in a message box instead of escaping.
Imports Microsoft.Office.Interop.Excel
Imports System.Windows.Forms

Module RangeSelectionModule

    Sub PromptForRangeSelection(actionAfterRangeSelection As Action(Of Range), Optional promptText As String = Nothing, Optional parentForm As Form = Nothing)
        Dim rangeSelectionForm As New RangeSelectionForm With {
            .Action = actionAfterRangeSelection,
            .Tag = parentForm
        }
        parentForm?.Hide()
        'Add event handler
        AddHandler rangeSelectionForm.ConfirmSelectedRange, AddressOf RangeSelectionForm_ConfirmSelectedRange
        'Show the form
        rangeSelectionForm.Show()
        ' The prompt is shown after the form, so the form is already open behind it.
        If promptText IsNot Nothing Then
            System.Windows.Forms.MessageBox.Show(promptText, Constants.INFO_TITLE)
        End If
    End Sub

    Private Sub RangeSelectionForm_ConfirmSelectedRange(selectedRange As Range, action As Action(Of Range))
        Try
            action.Invoke(selectedRange)
        Catch ex As Exception
            System.Windows.Forms.MessageBox.Show(ex.Message, Constants.ERROR_TITLE)
        End Try
    End Sub

End Module
