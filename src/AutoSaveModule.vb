Module AutoSaveModule

    Private WithEvents Timer As New Windows.Forms.Timer

    Public Sub AutoSave()
        ' Each click toggles; the interval is read from the settings when it is turned on.
        If Timer.Enabled Then
            Timer.Stop()
        Else
            Timer.Interval = TimeSpan.FromMinutes(SettingsModule.MainSettings.AutoSaveSettings.IntervalMinutes).TotalMilliseconds
            Timer.Start()
        End If
        Globals.Ribbons.DalmeVexRibbon.AutoSaveButton.Image = IIf(Timer.Enabled, My.Resources.Auto_Save_On, My.Resources.Auto_Save_Off)
    End Sub

    Private Sub SaveActiveWorkbook(ByVal sender As Object, ByVal e As EventArgs) Handles Timer.Tick
        ' A workbook that was never saved has no file to save to, so it is skipped.
        Dim workbook = Globals.ThisAddIn.Application.ActiveWorkbook
        If workbook IsNot Nothing AndAlso Utils.IsWorkbookSaved(workbook) Then
            workbook.Save()
        End If
    End Sub
End Module
