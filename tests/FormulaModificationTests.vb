Imports Microsoft.Office.Interop.Excel
Imports DalmeVex.Tests.SampleWorkbooks

<Collection("AddIn")>
Public Class FormulaModificationTests
    Private ReadOnly fixture As AddInFixture

    Public Sub New(fixture As AddInFixture)
        Me.fixture = fixture
    End Sub

    ''' <summary>Runs Modify Formulas on the selection with the form filled in by fill, and returns what was shown.</summary>
    Private Shared Function Modify(fill As Action(Of DalmeVex.FormulaModificationForm), ParamArray answers As DialogResult()) As List(Of String)
        Using dialogs As New Dialogs
            For Each answer In answers
                dialogs.AnswerMessage(answer)
            Next
            dialogs.Answer(Of DalmeVex.FormulaModificationForm)(
                Sub(form)
                    fill(form)
                    ' Clicking OK inside the queued answer runs the modification while
                    ' ModifyFormulas is still waiting on the form.
                    form.OkButton.PerformClick()
                End Sub)
            DalmeVex.FormulaModificationModule.ModifyFormulas()
            Return dialogs.Seen
        End Using
    End Function

    <Fact>
    Public Sub EachSelectedFormulaIsWrappedInTheTemplateOrInIfError()
        Dim workbook = OpenSample(fixture.Excel)
        Dim sales As Worksheet = workbook.Sheets("Sales")
        ' B2:C5 mixes constants with formulas; only B5 and C5 hold formulas, so B2 stays 1.5.
        sales.Range("B2:C5").Select()
        ' "[]" stands for each formula's body without its leading "=", so SUM(B2:B4) becomes
        ' ROUND(SUM(B2:B4),1).
        Modify(Sub(form) form.InputTextBox.Text = "=ROUND([],1)")
        Assert.Equal("=ROUND(SUM(B2:B4),1)", sales.Range("B5").Formula)
        Assert.Equal("=ROUND(Notes!B1*2,1)", sales.Range("C5").Formula)
        Assert.Equal(1.5, sales.Range("B2").Value)
        ' SUM(B2:B4) is 6.75, and rounding it to one decimal gives 6.8.
        Assert.Equal(6.8, sales.Range("B5").Value)

        ' With the error handler ticked, the formula already rounded by the first call is wrapped
        ' in IFERROR, with the default text quoted.
        Modify(Sub(form)
                   form.ApplyErrorHandlerCheckBox.Checked = True
                   form.ErrorFormulaHandlerDefaultValueTextBox.Text = "none"
               End Sub)
        Assert.Equal("=IFERROR(ROUND(SUM(B2:B4),1), ""none"")", sales.Range("B5").Formula)
        workbook.Close(False)
    End Sub

    <Fact>
    Public Sub ATemplateWithoutThePlaceholderReplacesFormulasOnlyAfterTheWarningAndABrokenOneIsReported()
        Dim workbook = OpenSample(fixture.Excel)
        Dim sales As Worksheet = workbook.Sheets("Sales")
        sales.Range("B5").Select()
        ' seen(0) is the form and seen(1) the missing-placeholder warning; answering No leaves the
        ' SUM in place.
        Dim seen = Modify(Sub(form) form.InputTextBox.Text = "=1+1", DialogResult.No)
        Assert.StartsWith("Placeholder [] is ommited", seen(1))
        Assert.Equal("=SUM(B2:B4)", sales.Range("B5").Formula)

        ' Answering Yes replaces the whole formula with the template, since there is nothing to
        ' wrap.
        Modify(Sub(form) form.InputTextBox.Text = "=1+1", DialogResult.Yes)
        Assert.Equal("=1+1", sales.Range("B5").Formula)

        ' Assert.Throws needs the exact type Exception. B5's body is now 1+1, so the broken
        ' template yields "=ROUND(1+1," and the error message quotes it.
        Dim failure = Assert.Throws(Of Exception)(Sub() Modify(Sub(form) form.InputTextBox.Text = "=ROUND([],"))
        Assert.Equal("Invalid formula '=ROUND(1+1,'", failure.Message)
        workbook.Close(False)
    End Sub
End Class
