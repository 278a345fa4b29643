''' <summary>
''' Shows exception messages, skipping cancellations.
''' </summary>
Public Module ExceptionHandler

    Public Sub HandleException(ex As Exception)
        If Not TypeOf ex Is OperationCanceledException Then
            MessageBox.Show(ex.Message, ERROR_TITLE)
        End If
    End Sub

End Module
