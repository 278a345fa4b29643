Imports Microsoft.Office.Tools.Ribbon

Partial Class DalmeVexRibbon
    Inherits Microsoft.Office.Tools.Ribbon.RibbonBase

    <System.Diagnostics.DebuggerNonUserCode()> _
    Public Sub New(ByVal container As System.ComponentModel.IContainer)
        MyClass.New()

        'Required for Windows.Forms Class Composition Designer support
        If (container IsNot Nothing) Then
            container.Add(Me)
        End If

    End Sub

    <System.Diagnostics.DebuggerNonUserCode()> _
    Public Sub New()
        MyBase.New(Globals.Factory.GetRibbonFactory())

        'This call is required by the Component Designer.
        InitializeComponent()

    End Sub

    'Component overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso (components IsNot Nothing) Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Component Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Component Designer
    'It can be modified using the Component Designer.  Do not modify it
    'using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.DalmeVexTab = Me.Factory.CreateRibbonTab
        Me.OpenAIGroup = Me.Factory.CreateRibbonGroup()
        Me.AICompletionMenu = Me.Factory.CreateRibbonMenu()
        Me.AITranslateButton = Me.Factory.CreateRibbonButton()
        Me.AIMultiplePromptsButton = Me.Factory.CreateRibbonButton()
        Me.AIGrammarCorrectionButton = Me.Factory.CreateRibbonButton()
        Me.AIDataExtractorButton = Me.Factory.CreateRibbonButton()
        Me.AITableCreatorButton = Me.Factory.CreateRibbonButton()
        Me.AIMacroBuilderButton = Me.Factory.CreateRibbonButton()
        Me.AIFormulaBuilderButton = Me.Factory.CreateRibbonButton()
        Me.AICustomInputButton = Me.Factory.CreateRibbonButton()
        Me.MagicWandButton = Me.Factory.CreateRibbonButton()
        Me.MapGroup = Me.Factory.CreateRibbonGroup()
        Me.CreateMapButton = Me.Factory.CreateRibbonButton()
        Me.MeasureDistanceButton = Me.Factory.CreateRibbonButton()
        Me.BLSDataGroup = Me.Factory.CreateRibbonGroup()
        Me.LaborAndCPIButton = Me.Factory.CreateRibbonButton()
        Me.CurrencyGroup = Me.Factory.CreateRibbonGroup()
        Me.CurrencyButton = Me.Factory.CreateRibbonButton()
        Me.OCRGroup = Me.Factory.CreateRibbonGroup()
        Me.OCRButton = Me.Factory.CreateRibbonButton()
        Me.AutoSaveGroup = Me.Factory.CreateRibbonGroup()
        Me.AutoSaveButton = Me.Factory.CreateRibbonButton()
        Me.ChangeTrackerGroup = Me.Factory.CreateRibbonGroup()
        Me.ChangeTrackerButton = Me.Factory.CreateRibbonButton()
        Me.CleanerGroup = Me.Factory.CreateRibbonGroup()
        Me.CleanerMenu = Me.Factory.CreateRibbonMenu()
        Me.CleanerMultipleOptionsButton = Me.Factory.CreateRibbonButton()
        Me.CleanerSettingsButton = Me.Factory.CreateRibbonButton()
        Me.TOCGroup = Me.Factory.CreateRibbonGroup()
        Me.TableOfContentsButton = Me.Factory.CreateRibbonButton()
        Me.LinksUpdateGroup = Me.Factory.CreateRibbonGroup()
        Me.LinkWorkbookMenu = Me.Factory.CreateRibbonMenu()
        Me.UpdateWordLinksButton = Me.Factory.CreateRibbonButton()
        Me.UpdatePowerPointLinksButton = Me.Factory.CreateRibbonButton()
        Me.LockCellsGroup = Me.Factory.CreateRibbonGroup()
        Me.LockCellsButton = Me.Factory.CreateRibbonButton()
        Me.UnlockCellsButton = Me.Factory.CreateRibbonButton()
        Me.ComparisonGroup = Me.Factory.CreateRibbonGroup()
        Me.CompareWorkbooksButton = Me.Factory.CreateRibbonButton()
        Me.PowerQueryGroup = Me.Factory.CreateRibbonGroup()
        Me.PowerQueryButton = Me.Factory.CreateRibbonButton()
        Me.FormulaModificationGroup = Me.Factory.CreateRibbonGroup()
        Me.ModifyFormulasButton = Me.Factory.CreateRibbonButton()
        Me.MoreGroup = Me.Factory.CreateRibbonGroup()
        Me.MoreMenu = Me.Factory.CreateRibbonMenu()
        Me.SettingsButton = Me.Factory.CreateRibbonButton()
        Me.APIMarketplaceButton = Me.Factory.CreateRibbonButton()
        Me.HelpButton = Me.Factory.CreateRibbonButton()
        Me.DalmeVexTab.SuspendLayout()
        Me.OpenAIGroup.SuspendLayout()
        Me.MapGroup.SuspendLayout()
        Me.BLSDataGroup.SuspendLayout()
        Me.CurrencyGroup.SuspendLayout()
        Me.OCRGroup.SuspendLayout()
        Me.AutoSaveGroup.SuspendLayout()
        Me.ChangeTrackerGroup.SuspendLayout()
        Me.CleanerGroup.SuspendLayout()
        Me.TOCGroup.SuspendLayout()
        Me.LinksUpdateGroup.SuspendLayout()
        Me.LockCellsGroup.SuspendLayout()
        Me.ComparisonGroup.SuspendLayout()
        Me.PowerQueryGroup.SuspendLayout()
        Me.FormulaModificationGroup.SuspendLayout()
        Me.MoreGroup.SuspendLayout()
        Me.SuspendLayout()
        '
        'DalmeVexTab
        '
        Me.DalmeVexTab.ControlId.ControlIdType = Microsoft.Office.Tools.Ribbon.RibbonControlIdType.Office
        Me.DalmeVexTab.Groups.Add(Me.OpenAIGroup)
        Me.DalmeVexTab.Groups.Add(Me.MapGroup)
        Me.DalmeVexTab.Groups.Add(Me.BLSDataGroup)
        Me.DalmeVexTab.Groups.Add(Me.CurrencyGroup)
        Me.DalmeVexTab.Groups.Add(Me.OCRGroup)
        Me.DalmeVexTab.Groups.Add(Me.AutoSaveGroup)
        Me.DalmeVexTab.Groups.Add(Me.ChangeTrackerGroup)
        Me.DalmeVexTab.Groups.Add(Me.CleanerGroup)
        Me.DalmeVexTab.Groups.Add(Me.TOCGroup)
        Me.DalmeVexTab.Groups.Add(Me.LinksUpdateGroup)
        Me.DalmeVexTab.Groups.Add(Me.LockCellsGroup)
        Me.DalmeVexTab.Groups.Add(Me.ComparisonGroup)
        Me.DalmeVexTab.Groups.Add(Me.PowerQueryGroup)
        Me.DalmeVexTab.Groups.Add(Me.FormulaModificationGroup)
        Me.DalmeVexTab.Groups.Add(Me.MoreGroup)
        Me.DalmeVexTab.Label = "DalmeVex™"
        Me.DalmeVexTab.Name = "DalmeVexTab"
        '
        'OpenAIGroup
        '
        Me.OpenAIGroup.Items.Add(Me.AICompletionMenu)
        Me.OpenAIGroup.Items.Add(Me.MagicWandButton)
        Me.OpenAIGroup.Name = "OpenAIGroup"
        '
        'AICompletionMenu
        '
        Me.AICompletionMenu.ControlSize = Microsoft.Office.Core.RibbonControlSize.RibbonControlSizeLarge
        Me.AICompletionMenu.Dynamic = True
        Me.AICompletionMenu.Image = My.Resources.Resources.Code
        Me.AICompletionMenu.Items.Add(Me.AITranslateButton)
        Me.AICompletionMenu.Items.Add(Me.AIMultiplePromptsButton)
        Me.AICompletionMenu.Items.Add(Me.AIGrammarCorrectionButton)
        Me.AICompletionMenu.Items.Add(Me.AIDataExtractorButton)
        Me.AICompletionMenu.Items.Add(Me.AITableCreatorButton)
        Me.AICompletionMenu.Items.Add(Me.AIMacroBuilderButton)
        Me.AICompletionMenu.Items.Add(Me.AIFormulaBuilderButton)
        Me.AICompletionMenu.Items.Add(Me.AICustomInputButton)
        Me.AICompletionMenu.Label = "AI Tools"
        Me.AICompletionMenu.Name = "AICompletionMenu"
        Me.AICompletionMenu.ShowImage = True
        Me.AICompletionMenu.Tag = "AI_COMPLETION"
        '
        'AITranslateButton
        '
        Me.AITranslateButton.Image = My.Resources.Resources.Translate
        Me.AITranslateButton.Label = "Translate"
        Me.AITranslateButton.Name = "AITranslateButton"
        Me.AITranslateButton.ShowImage = True
        Me.AITranslateButton.Tag = "TRANSLATE"
        '
        'AIMultiplePromptsButton
        '
        Me.AIMultiplePromptsButton.Image = My.Resources.Resources.Multiple_Prompts
        Me.AIMultiplePromptsButton.Label = "Multiple Prompts"
        Me.AIMultiplePromptsButton.Name = "AIMultiplePromptsButton"
        Me.AIMultiplePromptsButton.ShowImage = True
        Me.AIMultiplePromptsButton.Tag = "MULTIPLE_PROMPTS"
        '
        'AIGrammarCorrectionButton
        '
        Me.AIGrammarCorrectionButton.Image = My.Resources.Resources.Grammar
        Me.AIGrammarCorrectionButton.Label = "Grammar Correction"
        Me.AIGrammarCorrectionButton.Name = "AIGrammarCorrectionButton"
        Me.AIGrammarCorrectionButton.ShowImage = True
        Me.AIGrammarCorrectionButton.Tag = "GRAMMAR_CORRECTION"
        '
        'AIDataExtractorButton
        '
        Me.AIDataExtractorButton.Image = My.Resources.Resources.Entities
        Me.AIDataExtractorButton.Label = "Data Extractor"
        Me.AIDataExtractorButton.Name = "AIDataExtractorButton"
        Me.AIDataExtractorButton.ShowImage = True
        Me.AIDataExtractorButton.Tag = "DATA_EXTRACTOR"
        '
        'AITableCreatorButton
        '
        Me.AITableCreatorButton.Image = My.Resources.Resources.Table
        Me.AITableCreatorButton.Label = "Table Creator"
        Me.AITableCreatorButton.Name = "AITableCreatorButton"
        Me.AITableCreatorButton.ShowImage = True
        Me.AITableCreatorButton.Tag = "TABLE_CREATOR"
        '
        'AIMacroBuilderButton
        '
        Me.AIMacroBuilderButton.Image = My.Resources.Resources.Code
        Me.AIMacroBuilderButton.Label = "Macro Builder"
        Me.AIMacroBuilderButton.Name = "AIMacroBuilderButton"
        Me.AIMacroBuilderButton.ShowImage = True
        Me.AIMacroBuilderButton.Tag = "MACRO_BUILDER"
        '
        'AIFormulaBuilderButton
        '
        Me.AIFormulaBuilderButton.Image = My.Resources.Resources.Formula
        Me.AIFormulaBuilderButton.Label = "Formula Builder"
        Me.AIFormulaBuilderButton.Name = "AIFormulaBuilderButton"
        Me.AIFormulaBuilderButton.ShowImage = True
        Me.AIFormulaBuilderButton.Tag = "FORMULA_BUILDER"
        '
        'AICustomInputButton
        '
        Me.AICustomInputButton.Image = My.Resources.Resources.Custom_Input
        Me.AICustomInputButton.Label = "Custom Input"
        Me.AICustomInputButton.Name = "AICustomInputButton"
        Me.AICustomInputButton.ShowImage = True
        Me.AICustomInputButton.Tag = "CUSTOM_INPUT"
        '
        'MagicWandButton
        '
        Me.MagicWandButton.ControlSize = Microsoft.Office.Core.RibbonControlSize.RibbonControlSizeLarge
        Me.MagicWandButton.Image = My.Resources.Resources.Magic_Wand
        Me.MagicWandButton.Label = "Magic Wand"
        Me.MagicWandButton.Name = "MagicWandButton"
        Me.MagicWandButton.ShowImage = True
        Me.MagicWandButton.Tag = "MAGIC_WAND"
        '
        'MapGroup
        '
        Me.MapGroup.Items.Add(Me.CreateMapButton)
        Me.MapGroup.Items.Add(Me.MeasureDistanceButton)
        Me.MapGroup.Name = "MapGroup"
        '
        'CreateMapButton
        '
        Me.CreateMapButton.ControlSize = Microsoft.Office.Core.RibbonControlSize.RibbonControlSizeLarge
        Me.CreateMapButton.Image = My.Resources.Resources.Map
        Me.CreateMapButton.Label = "Create Map"
        Me.CreateMapButton.Name = "CreateMapButton"
        Me.CreateMapButton.ShowImage = True
        Me.CreateMapButton.Tag = "MAP"
        '
        'MeasureDistanceButton
        '
        Me.MeasureDistanceButton.ControlSize = Microsoft.Office.Core.RibbonControlSize.RibbonControlSizeLarge
        Me.MeasureDistanceButton.Image = My.Resources.Resources.Distance
        Me.MeasureDistanceButton.Label = "Measure Distance"
        Me.MeasureDistanceButton.Name = "MeasureDistanceButton"
        Me.MeasureDistanceButton.ShowImage = True
        Me.MeasureDistanceButton.Tag = "DISTANCE"
        '
        'BLSDataGroup
        '
        Me.BLSDataGroup.Items.Add(Me.LaborAndCPIButton)
        Me.BLSDataGroup.Name = "BLSDataGroup"
        '
        'LaborAndCPIButton
        '
        Me.LaborAndCPIButton.ControlSize = Microsoft.Office.Core.RibbonControlSize.RibbonControlSizeLarge
        Me.LaborAndCPIButton.Image = My.Resources.Resources.Portfolio
        Me.LaborAndCPIButton.Label = "Labor && CPI"
        Me.LaborAndCPIButton.Name = "LaborAndCPIButton"
        Me.LaborAndCPIButton.ShowImage = True
        Me.LaborAndCPIButton.Tag = "BLS"
        '
        'CurrencyGroup
        '
        Me.CurrencyGroup.Items.Add(Me.CurrencyButton)
        Me.CurrencyGroup.Name = "CurrencyGroup"
        '
        'CurrencyButton
        '
        Me.CurrencyButton.ControlSize = Microsoft.Office.Core.RibbonControlSize.RibbonControlSizeLarge
        Me.CurrencyButton.Image = My.Resources.Resources.Exchange
        Me.CurrencyButton.Label = "Currency"
        Me.CurrencyButton.Name = "CurrencyButton"
        Me.CurrencyButton.ShowImage = True
        Me.CurrencyButton.Tag = "CURRENCY_CONVERTER"
        '
        'OCRGroup
        '
        Me.OCRGroup.Items.Add(Me.OCRButton)
        Me.OCRGroup.Name = "OCRGroup"
        '
        'OCRButton
        '
        Me.OCRButton.ControlSize = Microsoft.Office.Core.RibbonControlSize.RibbonControlSizeLarge
        Me.OCRButton.Image = My.Resources.Resources.OCR
        Me.OCRButton.Label = "OCR"
        Me.OCRButton.Name = "OCRButton"
        Me.OCRButton.ShowImage = True
        Me.OCRButton.Tag = "OCR"
        '
        'AutoSaveGroup
        '
        Me.AutoSaveGroup.Items.Add(Me.AutoSaveButton)
        Me.AutoSaveGroup.Name = "AutoSaveGroup"
        '
        'AutoSaveButton
        '
        Me.AutoSaveButton.ControlSize = Microsoft.Office.Core.RibbonControlSize.RibbonControlSizeLarge
        Me.AutoSaveButton.Image = My.Resources.Resources.Auto_Save_Off
        Me.AutoSaveButton.Label = "Auto Save"
        Me.AutoSaveButton.Name = "AutoSaveButton"
        Me.AutoSaveButton.ShowImage = True
        Me.AutoSaveButton.Tag = "AUTO_SAVE"
        '
        'ChangeTrackerGroup
        '
        Me.ChangeTrackerGroup.Items.Add(Me.ChangeTrackerButton)
        Me.ChangeTrackerGroup.Name = "ChangeTrackerGroup"
        '
        'ChangeTrackerButton
        '
        Me.ChangeTrackerButton.ControlSize = Microsoft.Office.Core.RibbonControlSize.RibbonControlSizeLarge
        Me.ChangeTrackerButton.Image = My.Resources.Resources.Change_Tracker_On
        Me.ChangeTrackerButton.Label = "Change Tracker"
        Me.ChangeTrackerButton.Name = "ChangeTrackerButton"
        Me.ChangeTrackerButton.ShowImage = True
        Me.ChangeTrackerButton.Tag = "CHANGE_TRACKER"
        '
        'CleanerGroup
        '
        Me.CleanerGroup.Items.Add(Me.CleanerMenu)
        Me.CleanerGroup.Name = "CleanerGroup"
        '
        'CleanerMenu
        '
        Me.CleanerMenu.ControlSize = Microsoft.Office.Core.RibbonControlSize.RibbonControlSizeLarge
        Me.CleanerMenu.Dynamic = True
        Me.CleanerMenu.Image = My.Resources.Resources.Eraser
        Me.CleanerMenu.Items.Add(Me.CleanerMultipleOptionsButton)
        Me.CleanerMenu.Items.Add(Me.CleanerSettingsButton)
        Me.CleanerMenu.Label = "Cleaner"
        Me.CleanerMenu.Name = "CleanerMenu"
        Me.CleanerMenu.ShowImage = True
        Me.CleanerMenu.Tag = "CLEANER"
        '
        'CleanerMultipleOptionsButton
        '
        Me.CleanerMultipleOptionsButton.Image = My.Resources.Resources.Eraser
        Me.CleanerMultipleOptionsButton.Label = "Multiple Options"
        Me.CleanerMultipleOptionsButton.Name = "CleanerMultipleOptionsButton"
        Me.CleanerMultipleOptionsButton.ShowImage = True
        Me.CleanerMultipleOptionsButton.Tag = "MULTIPLE_OPTIONS"
        '
        'CleanerSettingsButton
        '
        Me.CleanerSettingsButton.Image = My.Resources.Resources.Settings
        Me.CleanerSettingsButton.Label = "Cleaner Settings"
        Me.CleanerSettingsButton.Name = "CleanerSettingsButton"
        Me.CleanerSettingsButton.ShowImage = True
        Me.CleanerSettingsButton.Tag = "SETTINGS"
        '
        'TOCGroup
        '
        Me.TOCGroup.Items.Add(Me.TableOfContentsButton)
        Me.TOCGroup.Name = "TOCGroup"
        '
        'TableOfContentsButton
        '
        Me.TableOfContentsButton.ControlSize = Microsoft.Office.Core.RibbonControlSize.RibbonControlSizeLarge
        Me.TableOfContentsButton.Image = My.Resources.Resources.Number
        Me.TableOfContentsButton.Label = "Table Of Contents"
        Me.TableOfContentsButton.Name = "TableOfContentsButton"
        Me.TableOfContentsButton.ShowImage = True
        Me.TableOfContentsButton.Tag = "TABLE_OF_CONTENTS"
        '
        'LinksUpdateGroup
        '
        Me.LinksUpdateGroup.Items.Add(Me.LinkWorkbookMenu)
        Me.LinksUpdateGroup.Name = "LinksUpdateGroup"
        '
        'LinkWorkbookMenu
        '
        Me.LinkWorkbookMenu.ControlSize = Microsoft.Office.Core.RibbonControlSize.RibbonControlSizeLarge
        Me.LinkWorkbookMenu.Image = My.Resources.Resources.Backlink
        Me.LinkWorkbookMenu.Items.Add(Me.UpdateWordLinksButton)
        Me.LinkWorkbookMenu.Items.Add(Me.UpdatePowerPointLinksButton)
        Me.LinkWorkbookMenu.Label = "Link Workbook"
        Me.LinkWorkbookMenu.Name = "LinkWorkbookMenu"
        Me.LinkWorkbookMenu.Tag = "LINK_WORKBOOK"
        Me.LinkWorkbookMenu.ShowImage = True
        '
        'UpdateWordLinksButton
        '
        Me.UpdateWordLinksButton.Label = "Update Links in Word"
        Me.UpdateWordLinksButton.Name = "UpdateWordLinksButton"
        Me.UpdateWordLinksButton.ShowImage = True
        Me.UpdateWordLinksButton.Tag = "WORD_UPDATE"
        '
        'UpdatePowerPointLinksButton
        '
        Me.UpdatePowerPointLinksButton.Label = "Update Links in Power Point"
        Me.UpdatePowerPointLinksButton.Name = "UpdatePowerPointLinksButton"
        Me.UpdatePowerPointLinksButton.ShowImage = True
        Me.UpdatePowerPointLinksButton.Tag = "POWER_POINT_UPDATE"
        '
        'LockCellsGroup
        '
        Me.LockCellsGroup.Items.Add(Me.LockCellsButton)
        Me.LockCellsGroup.Items.Add(Me.UnlockCellsButton)
        Me.LockCellsGroup.Name = "LockCellsGroup"
        '
        'LockCellsButton
        '
        Me.LockCellsButton.ControlSize = Microsoft.Office.Core.RibbonControlSize.RibbonControlSizeLarge
        Me.LockCellsButton.Image = My.Resources.Resources.Lock
        Me.LockCellsButton.Label = "Lock Cells"
        Me.LockCellsButton.Name = "LockCellsButton"
        Me.LockCellsButton.ShowImage = True
        Me.LockCellsButton.Tag = "CELL_LOCK"
        '
        'UnlockCellsButton
        '
        Me.UnlockCellsButton.ControlSize = Microsoft.Office.Core.RibbonControlSize.RibbonControlSizeLarge
        Me.UnlockCellsButton.Image = My.Resources.Resources.Unlock
        Me.UnlockCellsButton.Label = "Unlock Cells"
        Me.UnlockCellsButton.Name = "UnlockCellsButton"
        Me.UnlockCellsButton.ShowImage = True
        Me.UnlockCellsButton.Tag = "CELL_UNLOCK"
        '
        'ComparisonGroup
        '
        Me.ComparisonGroup.Items.Add(Me.CompareWorkbooksButton)
        Me.ComparisonGroup.Name = "ComparisonGroup"
        '
        'CompareWorkbooksButton
        '
        Me.CompareWorkbooksButton.ControlSize = Microsoft.Office.Core.RibbonControlSize.RibbonControlSizeLarge
        Me.CompareWorkbooksButton.Image = My.Resources.Resources.Compare
        Me.CompareWorkbooksButton.Label = "Compare Workbooks"
        Me.CompareWorkbooksButton.Name = "CompareWorkbooksButton"
        Me.CompareWorkbooksButton.ShowImage = True
        Me.CompareWorkbooksButton.Tag = "WORKBOOK_COMPARISON"
        '
        'PowerQueryGroup
        '
        Me.PowerQueryGroup.Items.Add(Me.PowerQueryButton)
        Me.PowerQueryGroup.Name = "PowerQueryGroup"
        Me.PowerQueryGroup.Tag = "POWER_QUERY"
        '
        'PowerQueryButton
        '
        Me.PowerQueryButton.ControlSize = Microsoft.Office.Core.RibbonControlSize.RibbonControlSizeLarge
        Me.PowerQueryButton.Image = My.Resources.Resources.Query
        Me.PowerQueryButton.Label = "Power Query"
        Me.PowerQueryButton.Name = "PowerQueryButton"
        Me.PowerQueryButton.ShowImage = True
        Me.PowerQueryButton.Tag = "POWER_QUERY"
        '
        'FormulaModificationGroup
        '
        Me.FormulaModificationGroup.Items.Add(Me.ModifyFormulasButton)
        Me.FormulaModificationGroup.Name = "FormulaModificationGroup"
        '
        'ModifyFormulasButton
        '
        Me.ModifyFormulasButton.ControlSize = Microsoft.Office.Core.RibbonControlSize.RibbonControlSizeLarge
        Me.ModifyFormulasButton.Image = My.Resources.Resources.Math
        Me.ModifyFormulasButton.Label = "Modify Formulas"
        Me.ModifyFormulasButton.Name = "ModifyFormulasButton"
        Me.ModifyFormulasButton.ShowImage = True
        Me.ModifyFormulasButton.Tag = "FORMULA_MODIFICATION"
        '
        'MoreGroup
        '
        Me.MoreGroup.Items.Add(Me.MoreMenu)
        Me.MoreGroup.Name = "MoreGroup"
        '
        'MoreMenu
        '
        Me.MoreMenu.ControlSize = Microsoft.Office.Core.RibbonControlSize.RibbonControlSizeLarge
        Me.MoreMenu.Image = My.Resources.Resources.Settings
        Me.MoreMenu.Items.Add(Me.SettingsButton)
        Me.MoreMenu.Items.Add(Me.APIMarketplaceButton)
        Me.MoreMenu.Items.Add(Me.HelpButton)
        Me.MoreMenu.Label = " "
        Me.MoreMenu.Name = "MoreMenu"
        Me.MoreMenu.Tag = "MORE"
        Me.MoreMenu.ShowImage = True
        '
        'SettingsButton
        '
        Me.SettingsButton.Image = My.Resources.Resources.Settings
        Me.SettingsButton.Label = "Settings"
        Me.SettingsButton.Name = "SettingsButton"
        Me.SettingsButton.ShowImage = True
        Me.SettingsButton.Tag = "SETTINGS"
        '
        'APIMarketplaceButton
        '
        Me.APIMarketplaceButton.Image = My.Resources.Resources.Online_Shopping
        Me.APIMarketplaceButton.Label = "API Marketplace"
        Me.APIMarketplaceButton.Name = "APIMarketplaceButton"
        Me.APIMarketplaceButton.ShowImage = True
        Me.APIMarketplaceButton.Tag = "API_MARKETPLACE"
        '
        'HelpButton
        '
        Me.HelpButton.Image = My.Resources.Resources.Question
        Me.HelpButton.Label = "Help"
        Me.HelpButton.Name = "HelpButton"
        Me.HelpButton.ShowImage = True
        Me.HelpButton.Tag = "HELP"
        '
        'DalmeVexRibbon
        '
        Me.Name = "DalmeVexRibbon"
        Me.RibbonType = "Microsoft.Excel.Workbook"
        Me.Tabs.Add(Me.DalmeVexTab)
        Me.DalmeVexTab.ResumeLayout(False)
        Me.DalmeVexTab.PerformLayout()
        Me.OpenAIGroup.ResumeLayout(False)
        Me.OpenAIGroup.PerformLayout()
        Me.MapGroup.ResumeLayout(False)
        Me.MapGroup.PerformLayout()
        Me.BLSDataGroup.ResumeLayout(False)
        Me.BLSDataGroup.PerformLayout()
        Me.CurrencyGroup.ResumeLayout(False)
        Me.CurrencyGroup.PerformLayout()
        Me.OCRGroup.ResumeLayout(False)
        Me.OCRGroup.PerformLayout()
        Me.AutoSaveGroup.ResumeLayout(False)
        Me.AutoSaveGroup.PerformLayout()
        Me.ChangeTrackerGroup.ResumeLayout(False)
        Me.ChangeTrackerGroup.PerformLayout()
        Me.CleanerGroup.ResumeLayout(False)
        Me.CleanerGroup.PerformLayout()
        Me.TOCGroup.ResumeLayout(False)
        Me.TOCGroup.PerformLayout()
        Me.LinksUpdateGroup.ResumeLayout(False)
        Me.LinksUpdateGroup.PerformLayout()
        Me.LockCellsGroup.ResumeLayout(False)
        Me.LockCellsGroup.PerformLayout()
        Me.ComparisonGroup.ResumeLayout(False)
        Me.ComparisonGroup.PerformLayout()
        Me.PowerQueryGroup.ResumeLayout(False)
        Me.PowerQueryGroup.PerformLayout()
        Me.FormulaModificationGroup.ResumeLayout(False)
        Me.FormulaModificationGroup.PerformLayout()
        Me.MoreGroup.ResumeLayout(False)
        Me.MoreGroup.PerformLayout()
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents DalmeVexTab As Microsoft.Office.Tools.Ribbon.RibbonTab
    Friend WithEvents OCRGroup As Microsoft.Office.Tools.Ribbon.RibbonGroup
    Friend WithEvents OCRButton As Microsoft.Office.Tools.Ribbon.RibbonButton
    Friend WithEvents TOCGroup As Microsoft.Office.Tools.Ribbon.RibbonGroup
    Friend WithEvents TableOfContentsButton As Microsoft.Office.Tools.Ribbon.RibbonButton
    Friend WithEvents CurrencyGroup As Microsoft.Office.Tools.Ribbon.RibbonGroup
    Friend WithEvents CurrencyButton As Microsoft.Office.Tools.Ribbon.RibbonButton
    Friend WithEvents CleanerGroup As RibbonGroup
    Friend WithEvents MapGroup As RibbonGroup
    Friend WithEvents CreateMapButton As RibbonButton
    Friend WithEvents SettingsButton As RibbonButton
    Friend WithEvents BLSDataGroup As RibbonGroup
    Friend WithEvents LaborAndCPIButton As RibbonButton
    Friend WithEvents MeasureDistanceButton As RibbonButton
    Friend WithEvents AutoSaveGroup As RibbonGroup
    Friend WithEvents AutoSaveButton As RibbonButton
    Friend WithEvents ChangeTrackerGroup As RibbonGroup
    Friend WithEvents ChangeTrackerButton As RibbonButton
    Friend WithEvents LinksUpdateGroup As RibbonGroup
    Friend WithEvents UpdateWordLinksButton As RibbonButton
    Friend WithEvents UpdatePowerPointLinksButton As RibbonButton
    Friend WithEvents OpenAIGroup As RibbonGroup
    Friend WithEvents LockCellsGroup As RibbonGroup
    Friend WithEvents LockCellsButton As RibbonButton
    Friend WithEvents UnlockCellsButton As RibbonButton
    Friend WithEvents ComparisonGroup As RibbonGroup
    Friend WithEvents CompareWorkbooksButton As RibbonButton
    Friend WithEvents PowerQueryGroup As RibbonGroup
    Friend WithEvents PowerQueryButton As RibbonButton
    Friend WithEvents CleanerMenu As RibbonMenu
    Friend WithEvents FormulaModificationGroup As RibbonGroup
    Friend WithEvents ModifyFormulasButton As RibbonButton
    Friend WithEvents AICompletionMenu As RibbonMenu
    Friend WithEvents MoreGroup As Microsoft.Office.Tools.Ribbon.RibbonGroup
    Friend WithEvents APIMarketplaceButton As RibbonButton
    Friend WithEvents HelpButton As RibbonButton
    Friend WithEvents MoreMenu As Microsoft.Office.Tools.Ribbon.RibbonMenu
    Friend WithEvents LinkWorkbookMenu As RibbonMenu
    Friend WithEvents CleanerSettingsButton As RibbonButton
    Friend WithEvents CleanerMultipleOptionsButton As Microsoft.Office.Tools.Ribbon.RibbonButton
    Friend WithEvents AITranslateButton As RibbonButton
    Friend WithEvents AIMultiplePromptsButton As RibbonButton
    Friend WithEvents AIGrammarCorrectionButton As RibbonButton
    Friend WithEvents AIDataExtractorButton As RibbonButton
    Friend WithEvents AITableCreatorButton As RibbonButton
    Friend WithEvents AIMacroBuilderButton As RibbonButton
    Friend WithEvents AIFormulaBuilderButton As RibbonButton
    Friend WithEvents AICustomInputButton As RibbonButton
    Friend WithEvents MagicWandButton As RibbonButton
End Class
