''' <summary>
''' Keeps at most one form open: a repeat call only focuses it, ignoring the new ribbon control, and
''' the closed handler clears the reference so the next call builds a fresh form.
''' </summary>
Friend Module PowerQueryModule

    Private powerQueryForm As PowerQueryForm

    Public Sub OpenPowerQueryForm(functionality As Microsoft.Office.Tools.Ribbon.RibbonControl)
        If powerQueryForm Is Nothing Then
            powerQueryForm = New PowerQueryForm(functionality)
            AddHandler powerQueryForm.FormClosed, AddressOf PowerQueryForm_FormClosed
            powerQueryForm.Show()
        Else
            powerQueryForm.Focus()
        End If
    End Sub

    Private Sub PowerQueryForm_FormClosed(sender As Object, e As FormClosedEventArgs)
        RemoveHandler powerQueryForm.FormClosed, AddressOf PowerQueryForm_FormClosed
        powerQueryForm = Nothing
    End Sub

End Module
