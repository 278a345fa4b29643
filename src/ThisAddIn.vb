' Runs the add-in's setup steps in a fixed order when Office starts and shows any error in a
' message box; on shutdown it saves the collected usage statistics and ignores any failure.
Imports System.Windows.Forms

Public NotInheritable Class ThisAddIn

#Region "Startup and Shutdown"
    Private Sub ThisAddIn_Startup() Handles Me.Startup
        ' A failure in any step skips all later steps.
        Try
            PopulateCleanerMenuWithOptions()
            LoadSettings()
            RegisterUDF()
            EnableOrDisableChangeTracker(False)
            InitUserStatisticsSaveTimer()
            ShowWelcomeFormIfNotActivated()
        Catch ex As Exception
            System.Windows.Forms.MessageBox.Show(ex.Message, ERROR_TITLE)
        End Try
    End Sub

    Private Sub ThisAddIn_Shutdown() Handles Me.Shutdown
        Try
            ' Runs on this thread and not on a new one, so the save finishes before shutdown
            ' continues.
            SaveUserStatisticsToDatabase()
        Catch ex As Exception
        End Try
    End Sub
#End Region
End Class
