' Shared helpers for an Excel add-in cover workbook and sheet checks, registering the add-in's XLL
' files, writing files under a per-user folder, Rijndael encryption used to recover database
' credentials, settings-driven table formatting and a comma/newline text format for ranges. The
' formatting routines read SettingsModule.MainSettings.GeneralSettings on every call, so a
' settings change applies to the next cell formatted. GetTabularStringData and GetTabularData are
' a pair: the first flattens a range into escaped delimited text, and the second splits that text
' back into a zero-based 2-D array. RegisterUDF registers the IntelliSense XLL only after the main
' XLL has loaded.
Imports Microsoft.Office.Interop.Excel

Public Module Utils
    ''' <summary>
    ''' A folder named after the assembly under the roaming application data folder.
    ''' LoadUDFIntellisense extracts its XLL here.
    ''' </summary>
    Public ReadOnly APPLICATION_DATA_DIRECTORY As String = $"{Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData)}/{Reflection.Assembly.GetExecutingAssembly.GetName().Name}"
    ''' <summary>
    ''' The assembly's CodeBase URI is converted to a local path, so the XLL is expected beside the
    ''' loaded assembly, named "&lt;assembly name&gt;-AddIn64.xll".
    ''' </summary>
    Private ReadOnly XLL_FILE_PATH = $"{IO.Path.GetDirectoryName(New Uri(Reflection.Assembly.GetExecutingAssembly().GetName().CodeBase).LocalPath)}/{Reflection.Assembly.GetExecutingAssembly.GetName().Name}-AddIn64.xll"
    Private Const COLUMN_DELIMITER As String = ","
    Private Const ROW_DELIMITER As String = vbLf
    ''' <summary>
    ''' Escaping puts this backslash before a delimiter found inside a value, so "a,b" is written as
    ''' "a\,b" and survives splitting.
    ''' </summary>
    Private Const ESCAPE_CHARACTER As String = "\"
    Private ReadOnly ESCAPED_COLUMN_DELIMITER As String = $"{ESCAPE_CHARACTER}{COLUMN_DELIMITER}"
    Private ReadOnly ESCAPED_ROW_DELIMITER As String = $"{ESCAPE_CHARACTER}{ROW_DELIMITER}"

    ''' <summary>
    ''' Indexing Sheets by a missing name throws, and so does the cast when the sheet is not a
    ''' Worksheet. Any exception becomes False.
    ''' </summary>
    Public Function SheetExists(sheetName As String, sheets As Sheets) As Boolean
        Try
            Dim sheet = CType(sheets(sheetName), Worksheet)
            Return True
        Catch ex As Exception
            Return False
        End Try
    End Function

    Public Sub ValidateIsWorkbookOpened()
        If Not IsWorkbookOpened() Then
            Throw New Exception(Constants.WORKBOOK_IS_REQUIRED)
        End If
    End Sub

    ''' <summary>
    ''' An unsaved workbook has an empty Path, so any non-blank path counts as saved.
    ''' </summary>
    Public Function IsWorkbookSaved(workbook As Workbook) As Boolean
        Return workbook.Path.Trim().Length > 0
    End Function

    Public Function IsWorkbookOpened() As Boolean
        Return Globals.ThisAddIn.Application.ActiveWorkbook IsNot Nothing
    End Function

    <System.Runtime.CompilerServices.Extension()>
    Public Function IsSelected(listControl As ListControl) As Boolean
        Return Not listControl.SelectedIndex = -1
    End Function

    ''' <summary>
    ''' RegisterXLL returns False on failure. In that case the user is told and IntelliSense is not
    ''' attempted.
    ''' </summary>
    Public Sub RegisterUDF()
        Dim loaded As Boolean = Globals.ThisAddIn.Application.RegisterXLL(XLL_FILE_PATH)
        If Not loaded Then
            MessageBox.Show("Failed to load Currency Converter UDF", Constants.ERROR_TITLE)
            Exit Sub
        End If
        LoadUDFIntellisense()
    End Sub

    ''' <summary>
    ''' The IntelliSense XLL is extracted from the embedded resource only when no file exists yet,
    ''' so an existing copy is reused as is. A failed registration only shows a message.
    ''' </summary>
    Public Sub LoadUDFIntellisense()
        Dim intellisense64FilePath As String = $"{APPLICATION_DATA_DIRECTORY}/ExcelDna.IntelliSense64.xll"
        If Not IO.File.Exists(intellisense64FilePath) Then
            SaveToFile(intellisense64FilePath, My.Resources.ExcelDna_IntelliSense64)
        End If
        If Not Globals.ThisAddIn.Application.RegisterXLL(intellisense64FilePath) Then MessageBox.Show("Failed to load intellisense for UDF", Constants.ERROR_TITLE)
    End Sub

    Public Sub SaveToFile(filePath As String, content As String)
        CreateDirectories(filePath)
        IO.File.WriteAllText(filePath, content)
    End Sub

    Public Sub SaveToFile(filePath As String, content As Byte())
        CreateDirectories(filePath)
        IO.File.WriteAllBytes(filePath, content)
    End Sub

    ''' <summary>
    ''' FileMode.Create truncates an existing file. The source is copied from its current position,
    ''' not from its start.
    ''' </summary>
    Public Sub SaveToFile(filePath As String, stream As IO.Stream)
        CreateDirectories(filePath)
        Using fileStream As New IO.FileStream(filePath, IO.FileMode.Create)
            stream.CopyTo(fileStream)
        End Using
    End Sub

    ''' <summary>
    ''' CreateDirectory also creates any missing parent folders.
    ''' </summary>
    Public Sub CreateDirectories(filePath As String)
        Dim directoryPath = IO.Path.GetDirectoryName(filePath)
        If Not IO.Directory.Exists(directoryPath) Then IO.Directory.CreateDirectory(directoryPath)
    End Sub

    ''' <summary>
    ''' The writer and crypto stream are disposed before ToArray because disposing flushes the final
    ''' padded block into memoryStream. Reading the array earlier would return truncated ciphertext.
    ''' </summary>
    Public Function Encrypt(value As String) As Byte()
        Using memoryStream As New IO.MemoryStream()
            Using symmetricAlgorithm As Security.Cryptography.Rijndael = Security.Cryptography.Rijndael.Create()
                SetKeyAndIv([Constants].SYMMETRIC_KEY, symmetricAlgorithm)
                Using cryptoStream = New Security.Cryptography.CryptoStream(memoryStream, symmetricAlgorithm.CreateEncryptor(symmetricAlgorithm.Key, symmetricAlgorithm.IV), Security.Cryptography.CryptoStreamMode.Write)
                    Using writer As New IO.StreamWriter(cryptoStream)
                        writer.Write(value)
                    End Using
                End Using
                Return memoryStream.ToArray()
            End Using
        End Using
    End Function

    ''' <summary>
    ''' Reverses Encrypt. The bytes must have been produced with the same key and IV, which
    ''' SetKeyAndIv derives identically on both sides.
    ''' </summary>
    Public Function Decrypt(bytes As Byte()) As String
        Using memoryStream As New IO.MemoryStream(bytes)
            Using symmetricAlgorithm = Security.Cryptography.Rijndael.Create()
                SetKeyAndIv([Constants].SYMMETRIC_KEY, symmetricAlgorithm)
                Using cryptoStream = New Security.Cryptography.CryptoStream(memoryStream, symmetricAlgorithm.CreateDecryptor(symmetricAlgorithm.Key, symmetricAlgorithm.IV), Security.Cryptography.CryptoStreamMode.Read)
                    Using reader As New IO.StreamReader(cryptoStream)
                        Return reader.ReadToEnd()
                    End Using
                End Using
            End Using
        End Using
    End Function

    Private Sub SetKeyAndIv(symmetricKey As String, symmetricAlgorithm As Security.Cryptography.SymmetricAlgorithm)
        ' The IV length is BlockSize bits divided by 8. Rijndael's default 128-bit block gives New
        ' Byte(15) {}, 16 bytes left at their default value.
        Dim iv = New Byte(symmetricAlgorithm.BlockSize / 8 - 1) {}
        ' The key is the string's bytes in the system default encoding. Its byte length must be a
        ' valid Rijndael key size (16, 24 or 32 bytes) or the setter throws.
        symmetricAlgorithm.Key = Text.Encoding.Default.GetBytes(symmetricKey)
        symmetricAlgorithm.IV = iv
    End Sub

    ''' <summary>
    ''' Passing True turns off screen updating, alerts and events together. They stay off until this
    ''' is called again with False.
    ''' </summary>
    Public Sub ToggleApplicationSilentMode(silent As Boolean)
        Globals.ThisAddIn.Application.ScreenUpdating = Not silent
        Globals.ThisAddIn.Application.DisplayAlerts = Not silent
        Globals.ThisAddIn.Application.EnableEvents = Not silent
    End Sub

    Public Function GetHex(color As Color) As String
        ' Alpha is ignored. Color.FromArgb(255, 128, 0) gives "0xFF8000".
        Return $"0x" + color.R.ToString("X2") + color.G.ToString("X2") + color.B.ToString("X2")
    End Function

    Public Function GetValueOrMax(numericUpDown As NumericUpDown, value As Integer) As Integer
        ' Clamps only from above: value 150 with Maximum 100 gives 100, while values below Minimum
        ' pass through unchanged.
        Return IIf(value <= numericUpDown.Maximum, value, numericUpDown.Maximum)
    End Function

    Public Sub FormatTableHeader(headerRange As Range, value As String)
        headerRange.Value = value
        FormatTableHeader(headerRange)
    End Sub
    ''' <summary>
    ''' Font, font color and fill come from the general settings. A Transparent fill maps to no fill
    ''' through GetColorOrExcelNoIndexColor.
    ''' </summary>
    Public Sub FormatTableHeader(headerRange As Range)
        Dim headerFont As Drawing.Font = SettingsModule.MainSettings.GeneralSettings.TableHeaderFont
        Dim headerFontColor As Color = SettingsModule.MainSettings.GeneralSettings.TableHeaderFontColor
        With headerRange
            .Interior.Color = GetColorOrExcelNoIndexColor(SettingsModule.MainSettings.GeneralSettings.TableHeaderInteriorColor)
            .HorizontalAlignment = XlHAlign.xlHAlignCenter
        End With
        SetFont(headerRange, headerFont, headerFontColor)
    End Sub

    Public Sub FormatTableBody(cell As Range, value As String)
        cell.Value = value
        FormatTableBody(cell)
    End Sub
    ''' <summary>
    ''' Each body cell gets all four edge borders and black text, whatever the header font color is.
    ''' </summary>
    Public Sub FormatTableBody(cell As Range)
        Dim bodyFont As Drawing.Font = SettingsModule.MainSettings.GeneralSettings.TableBodyFont
        With cell
            SetBorder(.Borders(XlBordersIndex.xlEdgeTop))
            SetBorder(.Borders(XlBordersIndex.xlEdgeBottom))
            SetBorder(.Borders(XlBordersIndex.xlEdgeLeft))
            SetBorder(.Borders(XlBordersIndex.xlEdgeRight))
        End With
        SetFont(cell, bodyFont, Color.Black)
    End Sub

    Private Sub SetBorder(border As Border)
        ' Borders take the header's interior color so the body frame matches the header. A
        ' Transparent setting removes the border line instead.
        Dim interiorColor As Color = SettingsModule.MainSettings.GeneralSettings.TableHeaderInteriorColor
        With border
            If interiorColor = Color.Transparent Then
                .LineStyle = XlLineStyle.xlLineStyleNone
            Else
                .LineStyle = XlLineStyle.xlContinuous
                .Color = interiorColor
            End If
        End With
    End Sub

    Public Function GetColorOrExcelNoIndexColor(color As Color) As Object
        ' Excel's Interior.Color cannot express transparency, so Transparent becomes
        ' xlColorIndexNone and any other color is passed through.
        Return IIf(color = Color.Transparent, XlColorIndex.xlColorIndexNone, color)
    End Function

    Public Sub SetFont(cell As Range, font As Drawing.Font, color As Color)
        With cell.Font
            ' With no font configured, the cell keeps its name, size and style, but the color is
            ' still applied.
            If font IsNot Nothing Then
                .Name = font.Name
                .Size = font.Size
                .Bold = font.Bold
                .Italic = font.Italic
                .Strikethrough = font.Strikeout
                .Underline = font.Underline
            End If
            .Color = color
        End With
    End Sub

    Public Function RemoveAlphabeticCharacters(value As String) As String
        ' Strips ASCII letters and all whitespace and keeps everything else, so "USD 1,250.00"
        ' becomes "1,250.00".
        Return Text.RegularExpressions.Regex.Replace(value, "[A-Za-z\s]", String.Empty)
    End Function

    Public Function GetApplicationName() As String
        Return Reflection.Assembly.GetExecutingAssembly().GetName().Name
    End Function

    Public Function GetConnectionStringDataSourceWithCredentials() As String
        ' Only the provider part of the Entity Framework connection string is kept. Its user and
        ' password are replaced by the decrypted stored credentials.
        Dim connectionString As String = System.Configuration.ConfigurationManager.ConnectionStrings("DatabaseEntities").ConnectionString
        Dim entityConnectionStringBuilder As New Data.Entity.Core.EntityClient.EntityConnectionStringBuilder(connectionString)
        Dim sqlConnectionStringBuilder As New Data.SqlClient.SqlConnectionStringBuilder(entityConnectionStringBuilder.ProviderConnectionString) With {
            .UserID = Decrypt(Constants.SQL_SERVER_USERNAME),
            .Password = Decrypt(Constants.SQL_SERVER_PASSWORD)
        }
        Return sqlConnectionStringBuilder.ToString()
    End Function

    Public Function GetLastRow(sheet As Worksheet) As Integer
        ' Starts at the sheet's last row in column A and jumps up to the last non-empty cell. An
        ' empty column A gives 1.
        Return DirectCast(sheet.Cells(sheet.Rows.Count, 1), Range).End(XlDirection.xlUp).Row
    End Function

    Public Function CreateMenuButton(label As String, clickHandler As Microsoft.Office.Tools.Ribbon.RibbonControlEventHandler) As Microsoft.Office.Tools.Ribbon.RibbonButton
        ' The button comes from the ribbon's factory. The caller must place it on a menu or group.
        Dim ribbonButton As Microsoft.Office.Tools.Ribbon.RibbonButton = Globals.Ribbons.DalmeVexRibbon.Factory.CreateRibbonButton
        With ribbonButton
            .Label = label
            AddHandler .Click, clickHandler
        End With
        Return ribbonButton
    End Function

    Public Function Hash(text As String) As String
        ' The 32-byte digest is decoded with the default encoding rather than written as hex. Any
        ' stored hash must be produced by this same function to compare equal.
        Dim sha As Security.Cryptography.SHA256 = Security.Cryptography.SHA256.Create()
        Return System.Text.Encoding.Default.GetString(sha.ComputeHash(System.Text.Encoding.Default.GetBytes(text)))
    End Function

    Public Function GetConfigurationOrDefault(configurationName As String, defaultValue As Object) As Object
        ' A missing name and any failure, such as an unreachable database, both return
        ' defaultValue. With duplicate names the first match returned by the query wins.
        Try
            Using databaseEntities As New DatabaseEntities
                Dim configuration As Configuration = databaseEntities.Configurations.FirstOrDefault(Function(cfg) cfg.Name = configurationName)
                If configuration IsNot Nothing Then
                    Return configuration.Value
                End If
            End Using
        Catch ex As Exception
            ' Do nothing
        End Try
        Return defaultValue
    End Function

    Public Function GetFunctionalityName(functionality As Microsoft.Office.Tools.Ribbon.RibbonControl) As String
        Dim functionalityName As String
        ' A menu item tagged with a MenuOption gets "<menu tag> - <option>", for example "Export -
        ' CSV". Other menu items use the menu's tag, and controls outside a menu use their own
        ' tag.
        If TypeOf functionality.Parent Is Microsoft.Office.Tools.Ribbon.RibbonMenu Then
            If TypeOf functionality.Tag Is MenuOption Then
                functionalityName = $"{functionality.Parent.Tag} - {functionality.Tag}"
            Else
                functionalityName = functionality.Parent.Tag
            End If
        Else
            functionalityName = functionality.Tag
        End If
        Return functionalityName
    End Function

    Public Function GetTimestampBasedWorkbookFileName(workbook As Workbook) As String
        Dim currentTime As DateTime = DateTime.Now
        Dim workbookName As String = IO.Path.GetFileNameWithoutExtension(workbook.Name)
        ' The parts are unpadded and ordered hour, minute, month, day, year. There are no seconds,
        ' so two calls within the same minute yield the same name.
        Return $"{workbookName} {currentTime.Hour}_{currentTime.Minute}_{currentTime.Month}_{currentTime.Day}_{currentTime.Year}{Constants.XLSX_EXTENSION}"
    End Function

    Public Function PromptOutputOverwrite(outputRange As Range) As Boolean
        ' A Nothing or all-blank range returns True without asking. Otherwise OK returns True and
        ' Cancel returns False. The address is relative A1 style, such as "B2:D5".
        If outputRange Is Nothing OrElse IsRangeEmpty(outputRange) Then
            Return True
        Else
            Return MessageBox.Show($"Data in range {outputRange.Address(RowAbsolute:=False, ColumnAbsolute:=False, ReferenceStyle:=XlReferenceStyle.xlA1)} will be overwritten.{vbCrLf}{vbCrLf}Would you like to continue?", Constants.WARNING_TITLE, MessageBoxButtons.OKCancel) = DialogResult.OK
        End If
    End Function

    Private Function IsRangeEmpty(range As Range) As Boolean
        ' Stops at the first cell whose Value is not Nothing, so a single filled cell makes the
        ' range non-empty.
        For Each element In range
            If CType(element, Range).Value IsNot Nothing Then Return False
        Next
        Return True
    End Function

    ''' <summary>
    ''' ByRef lets a caller start from Nothing and build up a range across calls. The first call
    ''' just takes appenderRange, because Application.Union needs two ranges.
    ''' </summary>
    Public Sub Union(ByRef appendeeRange As Range, appenderRange As Range)
        If appendeeRange Is Nothing Then
            appendeeRange = appenderRange
        Else
            appendeeRange = Globals.ThisAddIn.Application.Union(appendeeRange, appenderRange)
        End If
    End Sub

    Public Function GetTabularStringData(range As Range) As String
        ' A single-cell range gives a scalar Value instead of a 2-D array, so a blank, text or
        ' number cell is escaped and returned as one field.
        If Not TypeOf range.Value Is Object(,) Then
            Return EscapeDelimiters(range.Value)
        End If

        Dim rawValues(,) As Object = range.Value
        Dim tabularStringData As String = String.Empty
        ' Arrays from Range.Value are 1-based, so both loops run from 1 to GetLength.
        Dim lastRowIndex As Integer = rawValues.GetLength(0)
        Dim lastColumnIndex As Integer = rawValues.GetLength(1)
        For rowIndex As Integer = 1 To lastRowIndex
            ' Delimiters go only between rows and between columns. A 2x2 range of a, "b,c" over 1
            ' and a blank cell yields "a,b\,c" & vbLf & "1,".
            If rowIndex > 1 Then
                tabularStringData &= ROW_DELIMITER
            End If
            For columnIndex As Integer = 1 To lastColumnIndex
                If columnIndex > 1 Then
                    tabularStringData &= COLUMN_DELIMITER
                End If
                tabularStringData &= EscapeDelimiters(rawValues(rowIndex, columnIndex))
            Next
        Next

        Return tabularStringData
    End Function

    Public Function GetTabularData(value As String) As Object(,)
        ' Starts with no elements, so GetUpperBound(1) is -1 for the first row. The result is
        ' zero-based, unlike the 1-based array that Range.Value returns.
        Dim values(,) As String = New String(-1, -1) {}
        ' The negative lookbehind matches one literal backslash. A newline is a split point only
        ' when it is not escaped, and escaped pieces stay intact until UnescapeDelimiters.
        Dim rowRegex As New Text.RegularExpressions.Regex($"(?<!{ESCAPE_CHARACTER}{ESCAPE_CHARACTER}){ROW_DELIMITER}")
        Dim escapedRows() As String = rowRegex.Split(value)
        Dim rowCount As Integer = 0
        For Each row As String In escapedRows
            Dim columnRegex As New Text.RegularExpressions.Regex($"(?<!{ESCAPE_CHARACTER}{ESCAPE_CHARACTER}){COLUMN_DELIMITER}")
            Dim escapedColumns() As String = columnRegex.Split(row)
            ' ReDim Preserve may only resize the last dimension, so the row bound is always the
            ' full split count and only the column bound grows to the widest row so far.
            ReDim Preserve values(escapedRows.Length - 1, Math.Max(values.GetUpperBound(1), escapedColumns.Length - 1))
            Dim columnCount As Integer = 0
            For Each escapedColumn As String In escapedColumns
                ' Rows shorter than the widest row leave trailing cells as Nothing. "a,b" & vbLf &
                ' "c" gives a 2x2 array whose (1,1) entry is Nothing.
                values(rowCount, columnCount) = UnescapeDelimiters(escapedColumn)
                columnCount += 1
            Next
            rowCount += 1
        Next
        Return values
    End Function

    Private Function EscapeDelimiters(value As String) As String
        If value IsNot Nothing Then
            Return value.Replace(ROW_DELIMITER, ESCAPED_ROW_DELIMITER).Replace(COLUMN_DELIMITER, ESCAPED_COLUMN_DELIMITER)
        Else
            Return String.Empty
        End If
    End Function

    Private Function UnescapeDelimiters(value As String) As String
        ' Reverses EscapeDelimiters by removing the backslash in front of each escaped newline and
        ' comma.
        Return value.Replace(ESCAPED_ROW_DELIMITER, ROW_DELIMITER).Replace(ESCAPED_COLUMN_DELIMITER, COLUMN_DELIMITER)
    End Function

    Public Function ProcedureExists(procedureName As String, codeModule As Microsoft.Vbe.Interop.CodeModule) As Boolean
        Try
            ' ProcBodyLine throws rather than returning 0 for an unknown procedure. The exception
            ' is matched on its exact message text, so only that message maps to False and every
            ' other error is rethrown.
            Return codeModule.ProcBodyLine(procedureName, Microsoft.Vbe.Interop.vbext_ProcKind.vbext_pk_Proc) > 0
        Catch sysEx As System.Exception
            If sysEx.Message = "Sub or Function not defined" Then
                Return False
            Else
                Throw sysEx
            End If
        End Try
    End Function

End Module
