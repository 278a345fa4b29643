Imports System.IO
Imports System.Net

Imports Microsoft.Office.Interop.Excel
Imports Newtonsoft.Json

''' <summary>
''' Holds the add-in's settings in MainSettings, stores them as JSON under the application data
''' directory, and applies the ribbon-visibility part to the ribbon's controls. LoadSettings has to
''' run before ShowSettings or SaveSettings read MainSettings, because the property is Nothing until
''' it is assigned. ShowSettings copies dialog values into the map, cleaner, general and ribbon
''' sections only on OK, then reapplies visibility and saves. CheckAndInstallLatestVersion compares
''' the running version with the highest version recorded in the database and, if the user agrees at
''' each step, downloads that installer to the temp folder and runs it.
''' </summary>
Module SettingsModule

    Public ReadOnly VERSION_NUMBER As String = "3.6.0"
    Public ReadOnly VERSION_DATE As String = "21.04.2023"

    Private ReadOnly SETTINGS_FILE_PATH As String = $"{APPLICATION_DATA_DIRECTORY}/settings.json"

    Public Property MainSettings As Settings

    Public Sub ShowSettings(Optional functionality As Microsoft.Office.Tools.Ribbon.RibbonControl = Nothing)
        Dim settingsForm As SettingsForm = New SettingsForm(MainSettings, functionality)
        If settingsForm.ShowDialog() = DialogResult.OK Then
            With MainSettings.MapSettings
                .ImageWidth = settingsForm.WidthNumericUpDown.Value
                .ImageHeight = settingsForm.HeightNumericUpDown.Value
                .SubjectColor = settingsForm.SubjectColorButton.BackColor
                .CompColor = settingsForm.CompColorButton.BackColor
                ' Any state other than miles checked is stored as kilometers.
                .DistanceUnit = IIf(settingsForm.MileRadioButton.Checked, DistanceUnit.MILE, DistanceUnit.KILOMETER)
            End With

            With MainSettings.CleanerSettings
                ' Anything other than the active-sheet option is stored as all sheets.
                .TargetSheet = IIf(settingsForm.ActiveSheetRadioButton.Checked, TargetSheet.ACTIVE_SHEET, TargetSheet.ALL_SHEETS)
                .Font = settingsForm.SelectedFonts(settingsForm.CleanerFontBrowseButton)
                .RegularCellColor = settingsForm.RegularCellColorButton.BackColor
                .FormulaCellColor = settingsForm.FormulaCellColorButton.BackColor
                .ExternalFormulaCellColor = settingsForm.ExternalFormulaCellColorButton.BackColor
            End With

            With MainSettings.GeneralSettings
                .TableHeaderInteriorColor = settingsForm.TableHeaderInteriorColorButton.BackColor
                .TableHeaderFontColor = settingsForm.TableHeaderFontColorButton.BackColor
                .TableHeaderFont = settingsForm.SelectedFonts(settingsForm.TableHeaderFontButton)
                .TableBodyFont = settingsForm.SelectedFonts(settingsForm.TableBodyFontButton)
            End With

            ' The form's dictionary replaces the whole hidden-functionality map rather than being
            ' merged into it.
            MainSettings.RibbonSettings.FunctionalityHidden = settingsForm.FunctionalityHidden
            ShowOrHideFunctionalities(MainSettings.RibbonSettings)

            SaveSettings()
        End If
    End Sub

    ''' <summary>
    ''' A control's Tag is its key in the hidden map. Controls with an empty Tag are never touched,
    ''' so they stay visible whatever the settings say.
    ''' </summary>
    Public Sub ShowOrHideFunctionalities(ribbonSettings As RibbonSettings)
        With ribbonSettings
            For Each ribbonGroup As Microsoft.Office.Tools.Ribbon.RibbonGroup In Globals.Ribbons.DalmeVexRibbon.DalmeVexTab.Groups
                For Each ribbonControl As Microsoft.Office.Tools.Ribbon.RibbonControl In ribbonGroup.Items
                    If Not String.IsNullOrEmpty(ribbonControl.Tag) Then
                        ribbonControl.Visible = Not IsFunctionalityHidden(.FunctionalityHidden, ribbonControl.Tag)
                    End If
                Next
            Next
        End With
    End Sub

    Public Function IsFunctionalityHidden(functionalityHidden As Dictionary(Of String, Boolean), functionality As String) As Boolean
        ' A missing key counts as shown. For example, with {"Map": True}, the tag "Map" is hidden
        ' and the tag "Cleaner" is visible.
        Return functionalityHidden.ContainsKey(functionality) AndAlso functionalityHidden.Item(functionality)
    End Function

    Public Sub LoadSettings()
        ' A missing file silently yields defaults. Malformed JSON yields defaults plus a message
        ' box. The JSON text null deserializes to Nothing and is treated as malformed. IO errors
        ' are not caught. Defaults are written to disk only on the next save.
        If File.Exists(SETTINGS_FILE_PATH) Then
            Try
                MainSettings = JsonConvert.DeserializeObject(Of Settings)(File.ReadAllText(SETTINGS_FILE_PATH))
                If MainSettings Is Nothing Then
                    Throw New JsonException("Ill formed settings file")
                End If

            Catch ex As JsonException
                MainSettings = New Settings()
                MessageBox.Show("Failed to load settings, using default values", ERROR_TITLE)

            End Try
        Else
            MainSettings = New Settings()
        End If

        ShowOrHideFunctionalities(MainSettings.RibbonSettings)
    End Sub

    Public Sub SaveSettings()
        Try
            SaveToFile(SETTINGS_FILE_PATH, JsonConvert.SerializeObject(MainSettings))
        Catch ex As Exception
            Throw New Exception($"Settings could not be saved.{vbCrLf}Reason: {ex.Message}")

        End Try
    End Sub

    Public Sub CheckAndInstallLatestVersion()
        Using dbContext = New DatabaseEntities()
            ' Versions are ordered part by part as numbers, so 3.10.0 comes after 3.7.0.
            Dim latestVersionNumber As String = dbContext.Versions.Select(Function(versionEntry) versionEntry.VersionNumber).AsEnumerable().OrderBy(Function(number) System.Version.Parse(RemoveAlphabeticCharacters(number))).LastOrDefault()
            Dim latestVersion As String = latestVersionNumber
            ' With no versions in the database, the running version counts as the latest, so the
            ' user is told it is up to date.
            If latestVersion Is Nothing Then
                latestVersion = VERSION_NUMBER
            Else
                ' The stripped text is used for comparison and display, while latestVersionNumber
                ' keeps the stored text that DownloadVersion matches exactly.
                latestVersion = RemoveAlphabeticCharacters(latestVersion)

            End If

            ' Comparison is numeric part by part. For example, a running 2.9.1 against a latest
            ' 2.10.0 compares 9 with 10 and offers the update; equal versions count as up to date.
            If System.Version.Parse(VERSION_NUMBER) >= System.Version.Parse(latestVersion) Then
                MessageBox.Show($"{GetApplicationName()} is up to date", INFO_TITLE)
            Else
                If MessageBox.Show($"There is a new version {latestVersion}{vbCrLf}{vbCrLf}Would you Like to install it?", INFO_TITLE, MessageBoxButtons.YesNo) = DialogResult.Yes Then
                    ' Download failures come back as exceptions and leave this method without the
                    ' run prompt.
                    Dim installerPath As String = DownloadVersion(latestVersionNumber)

                    If MessageBox.Show($"Installer is downloaded at '{installerPath}'{vbCrLf}{vbCrLf}Click 'OK' to run installer", INFO_TITLE, MessageBoxButtons.OKCancel) = DialogResult.OK Then
                        Process.Start(installerPath)
                    End If
                End If
            End If
        End Using
    End Sub

    Private Function DownloadVersion(versionNumber As String) As String
        Try
            Using dbContext = New DatabaseEntities()
                Dim versionEntry = dbContext.Versions.FirstOrDefault(Function(v) v.VersionNumber = versionNumber)

                If versionEntry Is Nothing Then
                    Throw New Exception($"Version '{versionNumber}' couldn't be found")
                End If

                ' This setting is process-wide, so TLS 1.2 also applies to later requests made
                ' anywhere in the add-in.
                ServicePointManager.SecurityProtocol = SecurityProtocolType.Tls12
                Dim request As HttpWebRequest = CType(WebRequest.Create(versionEntry.Url), HttpWebRequest)
                request.Method = "GET"

                Dim response As HttpWebResponse = CType(request.GetResponse(), HttpWebResponse)

                ' The installer is named after the application and the stored version text, for
                ' example name-2.10.0.exe in the temp folder.
                Dim updaterPath As String = $"{Path.GetTempPath()}/{GetApplicationName()}-{versionEntry.VersionNumber}.exe"
                SaveToFile(updaterPath, response.GetResponseStream())

                Return updaterPath
            End Using
        Catch webEx As WebException
            ' A version missing from the database is not a WebException, so its message passes
            ' through unwrapped.
            Throw New Exception($"Failed to download update.{vbCrLf}Reason: {webEx.Message}")

        End Try
    End Function

    Public Function CanUpdateGeneralSettings() As Boolean
        ' The result comes directly from the shared user-service instance's paid-subscription
        ' check.
        Return UserService.GetInstance().IsPaidSubscriptionActivated()

    End Function

End Module
