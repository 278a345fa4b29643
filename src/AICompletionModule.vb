' Ribbon commands and an Excel worksheet function that send cell text to an OpenAI completions
' endpoint and write the replies back into the workbook. Each selection-based command pairs
' non-blank cells with target cells through GetInputsWithOutputCell. It then asks once before
' overwriting all targets and sends one blocking request per cell through the string overload of
' PerformAICompletionRequest. That overload builds an OpenAIRequest from an OpenAIRequestType,
' posts it as JSON through the lower-level overload, and keeps only the first choice's text.
' Generated VBA macros are stored by SaveCodeToCompletionsModule in a standard module of the
' active VBA project, renamed when their sub name is already taken.
Imports System.IO
Imports System.Net
Imports System.Reflection
Imports System.Text
Imports System.Text.RegularExpressions
Imports System.Windows.Forms
Imports ExcelDna.Integration
Imports Microsoft.Office.Interop.Excel
Imports Microsoft.Office.Tools.Ribbon
Imports Microsoft.Vbe.Interop
Imports Newtonsoft.Json
Public Module AICompletionModule
    ''' <summary>
    ''' Read from application settings once, when the module is first initialized, so changing the
    ''' setting later in the session has no effect here.
    ''' </summary>
    Private ReadOnly OPEN_AI_COMPLETIONS_URL As String = My.Settings.OpenAICompletionsUrl
    ''' <summary>
    ''' Returned in place of reply text when the response carries no choices; the selection commands
    ''' write it into cells like any other reply.
    ''' </summary>
    Public Const NO_RESULTS_MESSAGE As String = "No results"
    ''' <summary>
    ''' Name of the VBA standard module that receives saved macros; the module is looked up and
    ''' created under this exact name.
    ''' </summary>
    Public Const CODE_COMPLETIONS_MODULE_NAME As String = "CodeCompletions"
    ''' <summary>
    ''' Token in the user's operation text that PerformAIOperation replaces with each cell's text.
    ''' </summary>
    Private Const INPUT_PLACEHOLDER As String = "[]"

    ''' <summary>
    ''' Translates each non-blank selected cell in place, so results overwrite the source text. The
    ''' language dialog appears only after the overwrite prompt is accepted, and cancelling either
    ''' one stops before any request is sent.
    ''' </summary>
    Sub PerformAITranslation()
        Dim selectedRange As Range = Globals.ThisAddIn.Application.Selection
        Dim inputsWithOutputCell As List(Of Tuple(Of String, Range)) = GetInputsWithOutputCell(selectedRange, True)

        If inputsWithOutputCell.Count = 0 Then
            MessageBox.Show(Constants.RANGE_WITH_DATA_MESSAGE, Constants.WARNING_TITLE)
            Exit Sub
        End If

        ' The overwrite prompt covers every target cell at once; declining it sends no requests.
        If Utils.PromptOutputOverwrite(GetOutputRange(inputsWithOutputCell)) Then
            Dim languageForm As LanguageForm = New LanguageForm()
            If languageForm.ShowDialog() <> DialogResult.OK Then
                Exit Sub
            End If

            For Each inputWithOutputCell As Tuple(Of String, Range) In inputsWithOutputCell
                Dim input As String = inputWithOutputCell.Item1
                Dim outputRange As Range = inputWithOutputCell.Item2

                ' Example: cell text 'hola' with a language named French gives the prompt
                ' "Translate 'hola' to French language".
                Dim aiResponse As String = PerformAICompletionRequest($"Translate '{input}' to {languageForm.SelectedLanguage.Name} language", OpenAIRequestType.TEXT_COMPLETION)

                outputRange.Value = aiResponse
            Next
        End If
    End Sub

    ''' <summary>
    ''' Sends each non-blank cell's own text as the whole prompt. Overwrite is left false, so
    ''' replies go to the right of a column or below a single row, and replace the inputs only when
    ''' the selection spans several rows and columns.
    ''' </summary>
    Sub PerformAICompletionWithMultiplePrompts()
        Dim selectedRange As Range = Globals.ThisAddIn.Application.Selection
        Dim inputsWithOutputCell As List(Of Tuple(Of String, Range)) = GetInputsWithOutputCell(selectedRange)

        If inputsWithOutputCell.Count = 0 Then
            MessageBox.Show(Constants.RANGE_WITH_DATA_MESSAGE, Constants.WARNING_TITLE)
            Exit Sub
        End If

        If Utils.PromptOutputOverwrite(GetOutputRange(inputsWithOutputCell)) Then
            For Each inputWithOutputCell As Tuple(Of String, Range) In inputsWithOutputCell
                Dim input As String = inputWithOutputCell.Item1
                Dim outputRange As Range = inputWithOutputCell.Item2

                Dim aiResponse As String = PerformAICompletionRequest(input, OpenAIRequestType.TEXT_COMPLETION)

                outputRange.Value = aiResponse
            Next
        End If
    End Sub

    ''' <summary>
    ''' Same flow as translation without a dialog: each cell's text is wrapped in a
    ''' grammar-correction prompt and the reply replaces the cell.
    ''' </summary>
    Sub PerformAIGrammarCorrection()
        Dim selectedRange As Range = Globals.ThisAddIn.Application.Selection
        Dim inputsWithOutputCell As List(Of Tuple(Of String, Range)) = GetInputsWithOutputCell(selectedRange, True)

        If inputsWithOutputCell.Count = 0 Then
            MessageBox.Show(Constants.RANGE_WITH_DATA_MESSAGE, Constants.WARNING_TITLE)
            Exit Sub
        End If

        If Utils.PromptOutputOverwrite(GetOutputRange(inputsWithOutputCell)) Then
            For Each inputWithOutputCell As Tuple(Of String, Range) In inputsWithOutputCell
                Dim input As String = inputWithOutputCell.Item1
                Dim outputRange As Range = inputWithOutputCell.Item2

                Dim aiResponse As String = PerformAICompletionRequest($"Correct grammar for '{input}'", OpenAIRequestType.TEXT_COMPLETION)

                outputRange.Value = aiResponse
            Next
        End If
    End Sub

    ''' <summary>
    ''' Runs as two chained range prompts: first the data cells, then a single row of entity
    ''' headers. Results go into the header columns, one row per data value, starting right under
    ''' the headers.
    ''' </summary>
    Sub PerformAIEntitiesExtraction()
        RangeSelectionModule.PromptForRangeSelection(Sub(selectedDataRange As Range)
                                    Dim data As New List(Of String)

                                    For Each dataPoint As Range In selectedDataRange
                                        ' Blank cells are skipped, so the data list can be shorter
                                        ' than the selection and output rows carry no gaps for
                                        ' them.
                                        If Not String.IsNullOrWhiteSpace(dataPoint.Value()) Then
                                            data.Add(dataPoint.Value())
                                        End If
                                    Next

                                    If data.Count = 0 Then
                                        MessageBox.Show(Constants.RANGE_WITH_DATA_MESSAGE, Constants.WARNING_TITLE)
                                        Exit Sub
                                    End If

                                    RangeSelectionModule.PromptForRangeSelection(Sub(selectedEntitiesRange As Range)
                                                                ' Headers must sit in one row because each header's
                                                                ' output runs down its own column.
                                                                If selectedEntitiesRange.Rows.Count > 1 Then
                                                                    MessageBox.Show("Entities must be located in one row", Constants.ERROR_TITLE)
                                                                    Exit Sub
                                                                End If

                                                                Dim selectedEntitiesRangeWorksheet As Worksheet = selectedEntitiesRange.Worksheet
                                                                Dim outputRange As Range = Nothing
                                                                Dim entitiesProjection As String = String.Empty
                                                                ' Maps each normalized header to its sheet column so
                                                                ' reply keys can be routed; a repeated header keeps
                                                                ' the last column seen but appears twice in the
                                                                ' prompt.
                                                                Dim entityNameToOutputColumn As New Dictionary(Of String, Integer)

                                                                For Each entity As Range In selectedEntitiesRange
                                                                    Dim entityName As String = entity.Value()
                                                                    If Not String.IsNullOrWhiteSpace(entityName) Then
                                                                        If entitiesProjection.Length > 0 Then
                                                                            entitiesProjection += ", "
                                                                        End If
                                                                        Dim normalizedEntityName As String = NormalizeJsonKey(entityName)
                                                                        entityNameToOutputColumn.Item(normalizedEntityName) = entity.Column
                                                                        entitiesProjection += normalizedEntityName
                                                                        ' Each header adds data.Count cells below it to the
                                                                        ' range checked by the overwrite prompt; e.g. a
                                                                        ' header in C1 with 3 data values adds C2:C4.
                                                                        Utils.Union(outputRange, selectedEntitiesRangeWorksheet.Range(entity.Offset(1, 0), entity.Offset(data.Count, 0)))
                                                                    End If
                                                                Next

                                                                If entityNameToOutputColumn.Count = 0 Then
                                                                    MessageBox.Show(Constants.RANGE_WITH_DATA_MESSAGE, Constants.WARNING_TITLE)
                                                                    Exit Sub
                                                                End If

                                                                ' Nothing is written until the user accepts
                                                                ' overwriting every header column's output block.
                                                                If Utils.PromptOutputOverwrite(outputRange) Then
                                                                    ' Output starts on the row directly under the header
                                                                    ' row.
                                                                    Dim row As Integer = selectedEntitiesRange.Row + 1
                                                                    For Each dataPoint As String In data
                                                                        ' Example prompt: "Extract product, city from 'Lamp
                                                                        ' shipped to Paris' in json format". The reply must
                                                                        ' be a flat JSON object of string values to
                                                                        ' deserialize.
                                                                        Dim aiResponseInJsonFormat As String =
                                                                            PerformAICompletionRequest($"Extract {entitiesProjection} from '{dataPoint}' in json format", OpenAIRequestType.TEXT_COMPLETION)
                                                                        Try
                                                                            Dim entitiesToValues As Dictionary(Of String, String) = JsonConvert.DeserializeObject(Of Dictionary(Of String, String))(aiResponseInJsonFormat)
                                                                            For Each kvp As KeyValuePair(Of String, String) In entitiesToValues
                                                                                ' Keys are normalized the same way as the headers,
                                                                                ' so 'first_name' or 'First Name' in the reply both
                                                                                ' match a header 'First Name'; keys with no matching
                                                                                ' header are ignored.
                                                                                Dim entityName As String = NormalizeJsonKey(kvp.Key)
                                                                                Dim column As Integer
                                                                                If entityNameToOutputColumn.TryGetValue(entityName, column) Then
                                                                                    selectedEntitiesRangeWorksheet.Cells(row, column) = kvp.Value
                                                                                End If
                                                                            Next
                                                                            row = row + 1
                                                                        Catch ex As Exception
                                                                            MessageBox.Show($"Failed to extract entities for {dataPoint}.", Constants.ERROR_TITLE)
                                                                        End Try
                                                                    Next
                                                                End If
                                                            End Sub,
                                                            "Please select entities to extract", Nothing)
                                End Sub, Nothing, Nothing)
    End Sub

    ''' <summary>
    ''' Lower-cases and trims the key, then, when spaces or underscores split it into several parts,
    ''' joins the parts with no separator. Example: ' First_Name ' becomes 'firstname', while 'city'
    ''' stays 'city'.
    ''' </summary>
    Private Function NormalizeJsonKey(key As String) As String
        NormalizeJsonKey = key.ToLower().Trim()

        Dim strings As String() = NormalizeJsonKey.Split(New String() {" ", "_"}, StringSplitOptions.RemoveEmptyEntries)
        If strings.Length > 1 Then
            NormalizeJsonKey = String.Empty
            For Each s In strings
                NormalizeJsonKey += s.Substring(0, 1) + s.Substring(1)
            Next
        End If
    End Function

    ''' <summary>
    ''' Uses the active cell's text as a table description; the generated CSV is parsed by
    ''' Utils.GetTabularData and written starting one row below that cell.
    ''' </summary>
    Sub PerformAITableCreation()
        Dim selectedCell As Range = Globals.ThisAddIn.Application.ActiveCell
        If String.IsNullOrWhiteSpace(selectedCell.Value()) Then
            MessageBox.Show(Constants.RANGE_WITH_DATA_MESSAGE, Constants.WARNING_TITLE)
            Exit Sub
        End If

        Dim tableDescription As String = selectedCell.Value
        Dim tableCsvData As String = PerformAICompletionRequest($"generate {tableDescription} in csv format with headers",
                                                                OpenAIRequestType.TEXT_COMPLETION)
        ' Commas inside a quoted field are escaped, so the field stays one cell, and then all double
        ' quotes are removed before the text is split into cells.
        Dim tabularData(,) As Object = Utils.GetTabularData(Regex.Replace(tableCsvData, """[^""]*""", Function(field) field.Value.Replace(",", "\,")).Replace("""", String.Empty).Trim())

        ' Sizes the output to the parsed array; e.g. a 4x3 array with the description in B2 fills
        ' B3:D6.
        Dim outputRange As Range = selectedCell.Offset(1, 0).Resize(tabularData.GetLength(0), tabularData.GetLength(1))

        If Utils.PromptOutputOverwrite(outputRange) Then
            ' The header is formatted only once the user agrees to overwrite.
            Utils.FormatTableHeader(outputRange.Worksheet.Range(outputRange.Cells.Item(1, 1), outputRange.Cells.Item(1, outputRange.Columns.Count)))
            outputRange.Value = tabularData
        End If
    End Sub

    ''' <summary>
    ''' Applies a user-typed instruction to each non-blank selected cell, substituting the cell text
    ''' for every '[]' in it; the trimmed replies replace the inputs.
    ''' </summary>
    Sub PerformAIOperation()
        Dim selectedRange As Range = Globals.ThisAddIn.Application.Selection
        Dim inputsWithOutputCell As List(Of Tuple(Of String, Range)) = GetInputsWithOutputCell(selectedRange, True)

        If inputsWithOutputCell.Count = 0 Then
            MessageBox.Show(Constants.RANGE_WITH_DATA_MESSAGE, Constants.WARNING_TITLE)
            Exit Sub
        End If

        If Utils.PromptOutputOverwrite(GetOutputRange(inputsWithOutputCell)) Then
            Dim aiOperationForm As OperationForm = New OperationForm()
            If aiOperationForm.ShowDialog() = DialogResult.OK Then
                Dim userOperation As String = aiOperationForm.OperationTextBox.Text.Trim()

                For Each inputWithOutputCell As Tuple(Of String, Range) In inputsWithOutputCell
                    Dim input As String = inputWithOutputCell.Item1
                    Dim outputRange As Range = inputWithOutputCell.Item2

                    ' Example: instruction 'Double []' and cell '4' give the prompt 'Double 4 and
                    ' just return the value'. Without a '[]' token the cell text is not included
                    ' in the prompt.
                    Dim aiResponse As String = PerformAICompletionRequest($"{userOperation.Replace(INPUT_PLACEHOLDER, input)} and just return the value",
                                                                          OpenAIRequestType.TEXT_COMPLETION)

                    outputRange.Value = aiResponse.Trim()
                Next
            End If
        End If
    End Sub

    ''' <summary>
    ''' Each builder opens the same modal completion form with a plain text-completion request type,
    ''' differing only in the AICompletionType passed in.
    ''' </summary>
    Sub ShowAIMacroBuilder(functionality As RibbonButton)
        Dim aiCodeForm As New AICompletionForm(AICompletionType.MACRO, OpenAIRequestType.TEXT_COMPLETION, functionality)
        aiCodeForm.ShowDialog()
    End Sub

    Sub ShowAIFormulaBuilder(functionality As RibbonButton)
        Dim aiFormulaForm As New AICompletionForm(AICompletionType.FORMULA, OpenAIRequestType.TEXT_COMPLETION, functionality)
        aiFormulaForm.ShowDialog()
    End Sub

    Sub ShowAITextBuilder(functionality As RibbonControl)
        Dim aiTextForm As New AICompletionForm(AICompletionType.TEXT, OpenAIRequestType.TEXT_COMPLETION, functionality)
        aiTextForm.ShowDialog()
    End Sub

    ''' <summary>
    ''' Pairs each non-blank cell's text with the cell its reply should go to. A selection of
    ''' several rows and columns always overwrites in place. Otherwise a single row writes below
    ''' each cell and anything else writes to the right, e.g. A1:C1 targets A2:C2 and A1:A3 targets
    ''' B1:B3.
    ''' </summary>
    Private Function GetInputsWithOutputCell(selectedRange As Range, Optional overwrite As Boolean = False) As List(Of Tuple(Of String, Range))
        GetInputsWithOutputCell = New List(Of Tuple(Of String, Range))

        overwrite = overwrite OrElse (selectedRange.Rows.Count > 1 AndAlso selectedRange.Columns.Count > 1)
        Dim shouldMoveAndFillVertically As Boolean = Not overwrite AndAlso selectedRange.Rows.Count = 1 AndAlso selectedRange.Columns.Count > 1

        For Each rangeCell As Range In selectedRange
            If Not String.IsNullOrWhiteSpace(rangeCell.Value()) Then
                Dim outputCell As Range = IIf(overwrite, rangeCell, IIf(shouldMoveAndFillVertically, rangeCell.Offset(1, 0), rangeCell.Offset(0, 1)))
                ' CStr turns numeric or date cell values into text for the prompt.
                GetInputsWithOutputCell.Add(New Tuple(Of String, Range)(CStr(rangeCell.Value()), outputCell))
            End If
        Next
    End Function

    ''' <summary>
    ''' Merges every target cell through Utils.Union, starting from Nothing, so a single overwrite
    ''' prompt covers them all.
    ''' </summary>
    Private Function GetOutputRange(inputsWithOutputCell As List(Of Tuple(Of String, Range))) As Range
        GetOutputRange = Nothing
        For Each inputWithOutputCell As Tuple(Of String, Range) In inputsWithOutputCell
            Utils.Union(GetOutputRange, inputWithOutputCell.Item2)
        Next
    End Function

    ''' <summary>
    ''' Worksheet function =AI(prompt) registered through Excel-DNA; it returns #N/A when the
    ''' current user lacks UDF access and otherwise the first completion text for the prompt.
    ''' </summary>
    <ExcelFunction(Description:="AI text/code completion", Name:="AI")>
    Function AI(<ExcelArgument("Prompt to submit to AI")> ByVal prompt As Object)
        Dim currentUserService As UserService = UserService.GetInstance()
        If Not currentUserService.HasAccessToUDF() Then
            Return ExcelError.ExcelErrorNA
        End If
        Return PerformAICompletionRequest(prompt, OpenAIRequestType.TEXT_COMPLETION)
    End Function

    ''' <summary>
    ''' Builds a request from the type's model and token limit and reduces the response to its first
    ''' choice's text, or NO_RESULTS_MESSAGE.
    ''' </summary>
    Function PerformAICompletionRequest(prompt As String, openAIRequestType As OpenAIRequestType) As String
        Return GetFirstResultOrDefault(PerformAICompletionRequest(New OpenAIRequest With {
            .Model = openAIRequestType.Model,
            .Prompt = prompt,
            .MaxTokens = openAIRequestType.MaxTokens
        }))
    End Function

    ''' <summary>
    ''' Posts the serialized request as JSON and deserializes the whole reply into OpenAIResponse.
    ''' TLS 1.2 is set process-wide before each call. A WebException, raised for network errors and
    ''' non-success statuses, is rethrown as a plain Exception carrying its message; other failures
    ''' pass through unchanged.
    ''' </summary>
    Function PerformAICompletionRequest(openAIRequest As OpenAIRequest) As OpenAIResponse
        ServicePointManager.SecurityProtocol = SecurityProtocolType.Tls12
        Dim request As HttpWebRequest = WebRequest.Create(OPEN_AI_COMPLETIONS_URL)
        request.Method = "POST"
        request.ContentType = "application/json"
        ' The Authorization header carries a bearer token obtained from Utils.Decrypt.
        request.Headers.Add(HttpRequestHeader.Authorization, $"Bearer {Utils.Decrypt(Constants.OPEN_AI_TOKEN)}")

        Try
            Dim requestBytes As Byte() = Encoding.UTF8.GetBytes(JsonConvert.SerializeObject(openAIRequest))
            Using requestStream As Stream = request.GetRequestStream()
                requestStream.Write(requestBytes, 0, requestBytes.Length)
            End Using

            Using webResponse As HttpWebResponse = request.GetResponse(), reader As New StreamReader(webResponse.GetResponseStream())
                Return JsonConvert.DeserializeObject(Of OpenAIResponse)(reader.ReadToEnd())
            End Using
        Catch ex As WebException
            Throw New Exception($"Failed to perform request to OpenAI.{vbNewLine}Reason: {ex.Message}")
        End Try
    End Function

    ''' <summary>
    ''' Adds a generated parameterless sub to the code-completions module and returns the name it
    ''' was saved under. A numeric suffix is added when the name is taken: if Foo and Foo1 exist,
    ''' the sub is saved as Foo2.
    ''' </summary>
    Function SaveCodeToCompletionsModule(subDefinition As String) As String
        Dim subName As String = GetSubNameWithNoParameters(subDefinition)
        Dim codeCompletionsModule As VBComponent = GetOrCreateCodeCompletionsModule()

        Dim name As String = subName
        Dim i As Integer = 1
        Do While Utils.ProcedureExists(name, codeCompletionsModule.CodeModule)
            name = $"{subName}{i}"
            i += 1
        Loop
        ' Only the declaration is renamed, so other identifiers and text holding the name stay.
        subDefinition = New Regex($"(?<=sub\s+){subName}(?=\s*\(\s*\))", RegexOptions.IgnoreCase).Replace(subDefinition, name, 1)

        codeCompletionsModule.CodeModule.AddFromString(subDefinition)

        Return name
    End Function

    ''' <summary>
    ''' Works on the VBA project active at call time, creating a standard module with the fixed name
    ''' when no component has it.
    ''' </summary>
    Private Function GetOrCreateCodeCompletionsModule() As VBComponent
        Dim vbProject As VBProject = Globals.ThisAddIn.Application.VBE.ActiveVBProject
        Dim codeCompletionsModule As VBComponent = GetComponent(vbProject, CODE_COMPLETIONS_MODULE_NAME)

        If codeCompletionsModule Is Nothing Then
            codeCompletionsModule = vbProject.VBComponents.Add(vbext_ComponentType.vbext_ct_StdModule)
            codeCompletionsModule.Name = CODE_COMPLETIONS_MODULE_NAME
        End If

        Return codeCompletionsModule
    End Function

    ''' <summary>
    ''' Linear scan by exact name; returns Nothing when absent.
    ''' </summary>
    Private Function GetComponent(vbProject As VBProject, componentName As String) As VBComponent
        For Each component As VBComponent In vbProject.VBComponents
            If component.Name = componentName Then
                Return component
            End If
        Next

        Return Nothing
    End Function

    ''' <summary>
    ''' Finds the first 'Sub Name()' with empty parentheses, case-insensitively; subs declared with
    ''' parameters don't match, and Nothing is returned when none is found.
    ''' </summary>
    Function GetSubNameWithNoParameters(code As String) As String
        Dim pattern As Regex = New Regex("sub\s+([a-zA-Z][a-zA-z\d]*)\s*\(\s*\)", RegexOptions.IgnoreCase)
        Dim match As Match = pattern.Match(code)
        If match.Success Then
            Return match.Groups(1).Value
        Else
            Return Nothing
        End If
    End Function

    ''' <summary>
    ''' True when 'sub' or 'function' followed by whitespace and a name appears anywhere, so
    ''' ordinary prose such as 'function returns' also counts.
    ''' </summary>
    Function IsCodeResponse(code As String) As Boolean
        Dim pattern As Regex = New Regex("(sub|function)\s+([a-zA-Z][a-zA-z\d]*)", RegexOptions.IgnoreCase)
        Return pattern.Match(code).Success
    End Function

    ''' <summary>
    ''' Only the first choice is used; a missing or empty choice list yields NO_RESULTS_MESSAGE.
    ''' </summary>
    Private Function GetFirstResultOrDefault(openAIResponse As OpenAIResponse) As String
        If openAIResponse.Choices IsNot Nothing AndAlso
           openAIResponse.Choices.Count > 0 Then
            Return openAIResponse.Choices.Item(0).Text
        End If
        Return NO_RESULTS_MESSAGE
    End Function

    ''' <summary>
    ''' Prefixes macro and formula requests with an instruction; any other type returns the input
    ''' unchanged.
    ''' </summary>
    Function DecorateAIPrompt(input As String, AICompletionType As AICompletionType) As String
        If AICompletionType = AICompletionType.MACRO Then
            Return $"create a macro in VBA to {input}"
        ElseIf AICompletionType = AICompletionType.FORMULA Then
            Return $"create excel formula to {input}"
        Else
            Return input
        End If
    End Function
End Module
