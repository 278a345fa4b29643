Imports Microsoft.Office.Interop.Excel
Imports DalmeVex.Tests.SampleWorkbooks

<Collection("AddIn")>
Public Class WorksheetFunctionTests
    Private ReadOnly fixture As AddInFixture

    Public Sub New(fixture As AddInFixture)
        Me.fixture = fixture
    End Sub

    <Fact>
    Public Sub AIAndEXCHAnswerInTheCellOnlyForAnActiveSubscription()
        Dim sheet As Worksheet = fixture.Excel.Workbooks.Add().ActiveSheet
        sheet.Range("A1").Value = 100
        ' Signing out and deleting the stored user file leaves no subscription, so both functions
        ' answer #N/A.
        Users.ForgetSignedInUser()
        IO.File.Delete(Users.UserFile)
        sheet.Range("B1").Formula = "=AI(""hello there"")"
        sheet.Range("B2").Formula = "=EXCH(""USD"",""EUR"",A1)"
        Assert.Equal({"#N/A", "#N/A"}, {Shown(sheet, "B1"), Shown(sheet, "B2")})

        ' A PRO subscription that expires in 30 days counts as active.
        Users.SignIn(DalmeVex.SubscriptionId.PRO, Date.Now.AddDays(30))
        sheet.Range("B1").Formula = "=AI(""hello "" & ""there"")"
        ' Writing the text through Value still makes Excel parse it as a formula. The lowercase
        ' code is accepted, and A1*2 is 200, which at the same rate as the conversion test gives
        ' 184.299999998489.
        sheet.Range("B2").Value = "=EXCH(""usd"", ""EUR"", A1*2)"
        Assert.Equal({"Answer: hello there", "184.299999998489"}, {Shown(sheet, "B1"), Shown(sheet, "B2")})
        Assert.Equal("=EXCH(""usd"", ""EUR"", A1*2)", sheet.Range("B2").Formula)
        Assert.True(sheet.Range("B2").HasFormula)
        sheet.Parent.Close(False)
    End Sub
End Class
