' Routes each ribbon button click to one feature routine of the add-in, with a shared sequence of
' guard steps in front of it. Most handlers run the same steps in a fixed order. HasAccess(sender)
' gates the whole action, Utils.ValidateIsWorkbookOpened checks the workbook, KeepStatistic
' records the click, the UserService singleton gets the sender through
' UpdateFunctionalityLastUsageTime, and only then does the feature routine run. Handlers differ
' only in which of these steps they leave out, and each gap is noted where it occurs. Every
' handler catches any exception and hands it to ExceptionHandler.HandleException, so errors never
' escape the ribbon event.
Imports Microsoft.Office.Tools.Ribbon
Imports DalmeVex.APIMarketplaceModule
Imports DalmeVex.AutoSaveModule
Imports DalmeVex.BLSModule
Imports DalmeVex.CellLockingModule
Imports DalmeVex.ChangeTrackerModule
Imports DalmeVex.CleanerModule
Imports DalmeVex.CurrencyConverterModule
Imports DalmeVex.DistanceModule
Imports DalmeVex.MapModule
Imports DalmeVex.PowerQueryModule
Imports DalmeVex.SettingsModule
Imports DalmeVex.TableOfContentsModule
Imports DalmeVex.UserModule
Imports DalmeVex.UserStatisticsModule
Imports DalmeVex.AICompletionModule
Imports DalmeVex.OCRModule
Imports DalmeVex.FormulaModificationModule
Imports DalmeVex.HelpModule

Partial Public Class DalmeVexRibbon
    ''' <summary>
    ''' Reference shape for the guarded handlers. When HasAccess returns False, nothing else in the
    ''' block runs, so a refused click records neither a statistic nor a usage time.
    ''' </summary>
    Private Sub AITranslateButton_Click(ByVal sender As Object, ByVal e As RibbonControlEventArgs) Handles AITranslateButton.Click
        Try
            If HasAccess(sender) Then
                ' This runs before KeepStatistic. If the check throws, control jumps to the Catch
                ' block and the click is neither counted nor timestamped.
                Utils.ValidateIsWorkbookOpened()
                KeepStatistic(sender)
                ' The clicked control itself is passed, not a feature name, so whatever
                ' UserService records comes from the sender object.
                UserService.GetInstance().UpdateFunctionalityLastUsageTime(sender)
                ' The feature runs last, so statistics and usage time are already recorded even if
                ' the translation itself throws.
                PerformAITranslation()
            End If
        Catch ex As Exception
            ' The exception is handed on here and not rethrown, so the click event always returns
            ' normally to the ribbon.
            ExceptionHandler.HandleException(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Same guarded sequence as AITranslateButton_Click; only the final routine differs.
    ''' </summary>
    Private Sub AIMultiplePromptsButton_Click(ByVal sender As Object, ByVal e As RibbonControlEventArgs) Handles AIMultiplePromptsButton.Click
        Try
            If HasAccess(sender) Then
                Utils.ValidateIsWorkbookOpened()
                KeepStatistic(sender)
                UserService.GetInstance().UpdateFunctionalityLastUsageTime(sender)
                PerformAICompletionWithMultiplePrompts()
            End If
        Catch ex As Exception
            ExceptionHandler.HandleException(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Same full sequence, ending in the grammar correction routine.
    ''' </summary>
    Private Sub AIGrammarCorrectionButton_Click(ByVal sender As Object, ByVal e As RibbonControlEventArgs) Handles AIGrammarCorrectionButton.Click
        Try
            If HasAccess(sender) Then
                Utils.ValidateIsWorkbookOpened()
                KeepStatistic(sender)
                UserService.GetInstance().UpdateFunctionalityLastUsageTime(sender)
                PerformAIGrammarCorrection()
            End If
        Catch ex As Exception
            ExceptionHandler.HandleException(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Same full sequence, ending in the entity extraction routine.
    ''' </summary>
    Private Sub AIDataExtractorButton_Click(ByVal sender As Object, ByVal e As RibbonControlEventArgs) Handles AIDataExtractorButton.Click
        Try
            If HasAccess(sender) Then
                Utils.ValidateIsWorkbookOpened()
                KeepStatistic(sender)
                UserService.GetInstance().UpdateFunctionalityLastUsageTime(sender)
                PerformAIEntitiesExtraction()
            End If
        Catch ex As Exception
            ExceptionHandler.HandleException(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Same full sequence, ending in the table creation routine.
    ''' </summary>
    Private Sub AITableCreatorButton_Click(ByVal sender As Object, ByVal e As RibbonControlEventArgs) Handles AITableCreatorButton.Click
        Try
            If HasAccess(sender) Then
                Utils.ValidateIsWorkbookOpened()
                KeepStatistic(sender)
                UserService.GetInstance().UpdateFunctionalityLastUsageTime(sender)
                PerformAITableCreation()
            End If
        Catch ex As Exception
            ExceptionHandler.HandleException(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Same full sequence, ending in the general AI operation routine.
    ''' </summary>
    Private Sub MagicWandButton_Click(ByVal sender As Object, ByVal e As RibbonControlEventArgs) Handles MagicWandButton.Click
        Try
            If HasAccess(sender) Then
                Utils.ValidateIsWorkbookOpened()
                KeepStatistic(sender)
                UserService.GetInstance().UpdateFunctionalityLastUsageTime(sender)
                PerformAIOperation()
            End If
        Catch ex As Exception
            ExceptionHandler.HandleException(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Unlike the AI handlers above, this one never calls UpdateFunctionalityLastUsageTime. The
    ''' sender is passed to ShowAIMacroBuilder instead, so that routine receives the clicked
    ''' control.
    ''' </summary>
    Private Sub AIMacroBuilderButton_Click(ByVal sender As Object, ByVal e As RibbonControlEventArgs) Handles AIMacroBuilderButton.Click
        Try
            If HasAccess(sender) Then
                Utils.ValidateIsWorkbookOpened()
                KeepStatistic(sender)
                ShowAIMacroBuilder(sender)
            End If
        Catch ex As Exception
            ExceptionHandler.HandleException(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Follows the macro builder pattern: no usage-time update, and the sender is forwarded to
    ''' ShowAIFormulaBuilder.
    ''' </summary>
    Private Sub AIFormulaBuilderButton_Click(ByVal sender As Object, ByVal e As RibbonControlEventArgs) Handles AIFormulaBuilderButton.Click
        Try
            If HasAccess(sender) Then
                Utils.ValidateIsWorkbookOpened()
                KeepStatistic(sender)
                ShowAIFormulaBuilder(sender)
            End If
        Catch ex As Exception
            ExceptionHandler.HandleException(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Also skips the usage-time update and forwards the sender, this time to ShowAITextBuilder.
    ''' </summary>
    Private Sub AICustomInputButton_Click(ByVal sender As Object, ByVal e As RibbonControlEventArgs) Handles AICustomInputButton.Click
        Try
            If HasAccess(sender) Then
                Utils.ValidateIsWorkbookOpened()
                KeepStatistic(sender)
                ShowAITextBuilder(sender)
            End If
        Catch ex As Exception
            ExceptionHandler.HandleException(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Back to the full five-step sequence, ending in PerformOCR.
    ''' </summary>
    Private Sub OCRButton_Click(ByVal sender As Object, ByVal e As RibbonControlEventArgs) Handles OCRButton.Click
        Try
            If HasAccess(sender) Then
                Utils.ValidateIsWorkbookOpened()
                KeepStatistic(sender)
                UserService.GetInstance().UpdateFunctionalityLastUsageTime(sender)
                PerformOCR()
            End If
        Catch ex As Exception
            ExceptionHandler.HandleException(ex)
        End Try
    End Sub

    ''' <summary>
    ''' From here through LaborAndCPIButton_Click, each handler uses the full guarded sequence
    ''' unchanged and differs only in the routine it calls last.
    ''' </summary>
    Private Sub TableOfContentsButton_Click(ByVal sender As Object, ByVal e As RibbonControlEventArgs) Handles TableOfContentsButton.Click
        Try
            If HasAccess(sender) Then
                Utils.ValidateIsWorkbookOpened()
                KeepStatistic(sender)
                UserService.GetInstance().UpdateFunctionalityLastUsageTime(sender)
                CreateTableOfContents()
            End If
        Catch ex As Exception
            ExceptionHandler.HandleException(ex)
        End Try
    End Sub

    Private Sub CurrencyButton_Click(sender As Object, e As RibbonControlEventArgs) Handles CurrencyButton.Click
        Try
            If HasAccess(sender) Then
                Utils.ValidateIsWorkbookOpened()
                KeepStatistic(sender)
                UserService.GetInstance().UpdateFunctionalityLastUsageTime(sender)
                ConvertCurrency()
            End If
        Catch ex As Exception
            ExceptionHandler.HandleException(ex)
        End Try
    End Sub

    Private Sub CreateMapButton_Click(sender As Object, e As RibbonControlEventArgs) Handles CreateMapButton.Click
        Try
            If HasAccess(sender) Then
                Utils.ValidateIsWorkbookOpened()
                KeepStatistic(sender)
                UserService.GetInstance().UpdateFunctionalityLastUsageTime(sender)
                CreateMap()
            End If
        Catch ex As Exception
            ExceptionHandler.HandleException(ex)
        End Try
    End Sub

    Private Sub MeasureDistanceButton_Click(sender As Object, e As RibbonControlEventArgs) Handles MeasureDistanceButton.Click
        Try
            If HasAccess(sender) Then
                Utils.ValidateIsWorkbookOpened()
                KeepStatistic(sender)
                UserService.GetInstance().UpdateFunctionalityLastUsageTime(sender)
                CalculateDistance()
            End If
        Catch ex As Exception
            ExceptionHandler.HandleException(ex)
        End Try
    End Sub

    Private Sub LaborAndCPIButton_Click(sender As Object, e As RibbonControlEventArgs) Handles LaborAndCPIButton.Click
        Try
            If HasAccess(sender) Then
                Utils.ValidateIsWorkbookOpened()
                KeepStatistic(sender)
                UserService.GetInstance().UpdateFunctionalityLastUsageTime(sender)
                BLS()
            End If
        Catch ex As Exception
            ExceptionHandler.HandleException(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Settings skips HasAccess and the workbook check. It therefore opens with or without an open
    ''' workbook and whatever HasAccess would return; only the statistic is recorded.
    ''' </summary>
    Private Sub SettingsButton_Click(ByVal sender As Object, ByVal e As RibbonControlEventArgs) Handles SettingsButton.Click
        Try
            KeepStatistic(sender)
            ' Passing Nothing gives ShowSettings no parent control. CleanerSettingsButton_Click
            ' passes its button's parent instead.
            ShowSettings(Nothing)
        Catch ex As Exception
            ExceptionHandler.HandleException(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Full guarded sequence before AutoSave.
    ''' </summary>
    Private Sub AutoSaveButton_Click(sender As Object, e As RibbonControlEventArgs) Handles AutoSaveButton.Click
        Try
            If HasAccess(sender) Then
                Utils.ValidateIsWorkbookOpened()
                KeepStatistic(sender)
                UserService.GetInstance().UpdateFunctionalityLastUsageTime(sender)
                AutoSave()
            End If
        Catch ex As Exception
            ExceptionHandler.HandleException(ex)
        End Try
    End Sub

    ''' <summary>
    ''' The workbook check is omitted here, so ChangeTracker runs after the access check even when
    ''' no check of the workbook has been made.
    ''' </summary>
    Private Sub ChangeTrackerButton_Click(sender As Object, e As RibbonControlEventArgs) Handles ChangeTrackerButton.Click
        Try
            If HasAccess(sender) Then
                KeepStatistic(sender)
                UserService.GetInstance().UpdateFunctionalityLastUsageTime(sender)
                ChangeTracker()
            End If
        Catch ex As Exception
            ExceptionHandler.HandleException(ex)
        End Try
    End Sub

    ''' <summary>
    ''' This method is Public and has no Handles clause, so it runs only for controls attached to it
    ''' with AddHandler.
    ''' </summary>
    Public Sub CleanerOptionButton_Click(sender As Object, e As RibbonControlEventArgs)
        Try
            If HasAccess(sender) Then
                Utils.ValidateIsWorkbookOpened()
                KeepStatistic(sender)
                UserService.GetInstance().UpdateFunctionalityLastUsageTime(sender)
                ' The sender is forwarded, so PerformSingleCleanOption receives whichever control
                ' fired. This is what lets one handler serve more than one option control.
                PerformSingleCleanOption(sender)
            End If
        Catch ex As Exception
            ExceptionHandler.HandleException(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Full guarded sequence before the multi-option cleaner.
    ''' </summary>
    Private Sub CleanerMultipleOptionsButton_Click(sender As Object, e As RibbonControlEventArgs) Handles CleanerMultipleOptionsButton.Click
        Try
            If HasAccess(sender) Then
                Utils.ValidateIsWorkbookOpened()
                KeepStatistic(sender)
                UserService.GetInstance().UpdateFunctionalityLastUsageTime(sender)
                PerformMultipleCleanOptions()
            End If
        Catch ex As Exception
            ExceptionHandler.HandleException(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Like SettingsButton_Click, this skips HasAccess and the workbook check.
    ''' </summary>
    Private Sub CleanerSettingsButton_Click(sender As Object, e As RibbonControlEventArgs) Handles CleanerSettingsButton.Click
        Try
            KeepStatistic(sender)
            ' CType throws InvalidCastException if the sender is not a RibbonButton. The Catch
            ' below handles it, and settings do not open. Otherwise ShowSettings gets the button's
            ' parent component instead of Nothing.
            ShowSettings(CType(sender, RibbonButton).Parent)
        Catch ex As Exception
            ExceptionHandler.HandleException(ex)
        End Try
    End Sub

    ''' <summary>
    ''' There is no workbook check here, so the Word link update can run after the access check
    ''' alone. The call is qualified with its module name, not imported.
    ''' </summary>
    Private Sub UpdateWordLinksButton_Click(sender As Object, e As RibbonControlEventArgs) Handles UpdateWordLinksButton.Click
        Try
            If HasAccess(sender) Then
                KeepStatistic(sender)
                UserService.GetInstance().UpdateFunctionalityLastUsageTime(sender)
                WordUpdateModule.UpdateWordLinks()
            End If
        Catch ex As Exception
            ExceptionHandler.HandleException(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Same shape as the Word handler: access check, statistic and usage time, with no workbook
    ''' check, then a module-qualified call.
    ''' </summary>
    Private Sub UpdatePowerPointLinksButton_Click(sender As Object, e As RibbonControlEventArgs) Handles UpdatePowerPointLinksButton.Click
        Try
            If HasAccess(sender) Then
                KeepStatistic(sender)
                UserService.GetInstance().UpdateFunctionalityLastUsageTime(sender)
                PowerPointUpdateModule.UpdatePowerPointLinks()
            End If
        Catch ex As Exception
            ExceptionHandler.HandleException(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Lock and unlock use the same full guarded sequence and differ only in the final call.
    ''' </summary>
    Private Sub LockCellsButton_Click(sender As Object, e As RibbonControlEventArgs) Handles LockCellsButton.Click
        Try
            If HasAccess(sender) Then
                Utils.ValidateIsWorkbookOpened()
                KeepStatistic(sender)
                UserService.GetInstance().UpdateFunctionalityLastUsageTime(sender)
                LockCells()
            End If
        Catch ex As Exception
            ExceptionHandler.HandleException(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Mirrors LockCellsButton_Click with UnlockCells as the final step.
    ''' </summary>
    Private Sub UnlockCellsButton_Click(sender As Object, e As RibbonControlEventArgs) Handles UnlockCellsButton.Click
        Try
            If HasAccess(sender) Then
                Utils.ValidateIsWorkbookOpened()
                KeepStatistic(sender)
                UserService.GetInstance().UpdateFunctionalityLastUsageTime(sender)
                UnlockCells()
            End If
        Catch ex As Exception
            ExceptionHandler.HandleException(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Full guarded sequence. The comparison routine is reached through its module name, since that
    ''' module is not imported.
    ''' </summary>
    Private Sub CompareWorkbooksButton_Click(sender As Object, e As RibbonControlEventArgs) Handles CompareWorkbooksButton.Click
        Try
            If HasAccess(sender) Then
                Utils.ValidateIsWorkbookOpened()
                KeepStatistic(sender)
                UserService.GetInstance().UpdateFunctionalityLastUsageTime(sender)
                WorkbookComparisonModule.CompareWorkbooks()
            End If
        Catch ex As Exception
            ExceptionHandler.HandleException(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Like the AI builders, this skips the usage-time update and hands the sender to
    ''' OpenPowerQueryForm.
    ''' </summary>
    Private Sub PowerQueryButton_Click(sender As Object, e As RibbonControlEventArgs) Handles PowerQueryButton.Click
        Try
            If HasAccess(sender) Then
                Utils.ValidateIsWorkbookOpened()
                KeepStatistic(sender)
                OpenPowerQueryForm(sender)
            End If
        Catch ex As Exception
            ExceptionHandler.HandleException(ex)
        End Try
    End Sub
    ''' <summary>
    ''' Full guarded sequence before ModifyFormulas.
    ''' </summary>
    Private Sub ModifyFormulasButton_Click(sender As Object, e As RibbonControlEventArgs) Handles ModifyFormulasButton.Click
        Try
            If HasAccess(sender) Then
                Utils.ValidateIsWorkbookOpened()
                KeepStatistic(sender)
                UserService.GetInstance().UpdateFunctionalityLastUsageTime(sender)
                ModifyFormulas()
            End If
        Catch ex As Exception
            ExceptionHandler.HandleException(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Only the access check and statistic run here. There is no workbook check and no usage-time
    ''' update, and APIMarketplace is called without the sender.
    ''' </summary>
    Private Sub APIMarketplaceButton_Click(sender As Object, e As RibbonControlEventArgs) Handles APIMarketplaceButton.Click
        Try
            If HasAccess(sender) Then
                KeepStatistic(sender)
                APIMarketplace()
            End If
        Catch ex As Exception
            ExceptionHandler.HandleException(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Like Settings, Help has no access or workbook check, so any click reaches Help after the
    ''' statistic is kept.
    ''' </summary>
    Private Sub HelpButton_Click(sender As Object, e As RibbonControlEventArgs) Handles HelpButton.Click
        Try
            KeepStatistic(sender)
            Help()
        Catch ex As Exception
            ExceptionHandler.HandleException(ex)
        End Try
    End Sub
End Class
