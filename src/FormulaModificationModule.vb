' Rewrites the formula of each cell in the current Excel selection using a template from the
' modification dialog. Each cell's formula, with its leading equals sign removed, is substituted
' for the placeholder. Cells without formulas are skipped. A template lacking the placeholder
' needs explicit confirmation, because each formula would then be replaced entirely.
Imports Microsoft.Office.Interop

Module FormulaModificationModule

    Public Const FORMULA_PLACEHOLDER As String = "[]"

    Public Sub ModifyFormulas()
        Dim selection = DirectCast(Globals.ThisAddIn.Application.Selection, Excel.Range)
        Dim formulaModificationForm As New FormulaModificationForm

        If formulaModificationForm.ShowDialog() = DialogResult.OK Then
            Dim formulaTemplate = formulaModificationForm.GetFormulaTemplate()

            If Not formulaTemplate.Contains(FORMULA_PLACEHOLDER) AndAlso
        MessageBox.Show($"Placeholder {FORMULA_PLACEHOLDER} is ommited. This will cause original formulas to be lost{vbCrLf}{vbCrLf}Would you like to continue?",
                         Constants.WARNING_TITLE,
                         MessageBoxButtons.YesNo) <> DialogResult.Yes Then
                Exit Sub
            End If

            For Each range As Excel.Range In selection
                If range.HasFormula Then
                    ' For =SUM(A1:A2) and template =ROUND([],2), this gives =ROUND(SUM(A1:A2),2).
                    ' Replace substitutes every placeholder occurrence.
                    Dim originalFormula = DirectCast(range.Formula, String).TrimStart("="c)
                    Dim newFormulaString = formulaTemplate.Replace(FORMULA_PLACEHOLDER, originalFormula)
                    Try
                        range.Formula = newFormulaString
                    Catch ex As Exception
                        ' The rethrow ends the loop, so cells already rewritten keep their new
                        ' formulas.
                        Throw New Exception($"Invalid formula '{newFormulaString}'")
                    End Try
                End If
            Next
        End If
    End Sub
End Module
