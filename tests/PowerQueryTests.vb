Imports Microsoft.Office.Interop.Excel
Imports DalmeVex.Tests.SampleWorkbooks
Imports DalmeVex.Tests.Users

''' <summary>
''' The "AddIn" collection puts this class with the other add-in test classes, so xUnit runs them
''' one after another and passes each the same AddInFixture through the constructor.
''' </summary>
<Collection("AddIn")>
Public Class PowerQueryTests
    ''' <summary>
    ''' The shared fixture is kept for its Excel instance, which OpenSample opens the sample
    ''' workbook in.
    ''' </summary>
    Private ReadOnly fixture As AddInFixture

    Public Sub New(fixture As AddInFixture)
        Me.fixture = fixture
    End Sub

    ''' <summary>Opens the Power Query window as its ribbon button does, once it has listed the snapshots.</summary>
    Private Shared Function OpenForm() As DalmeVex.PowerQueryForm
        DalmeVex.PowerQueryModule.OpenPowerQueryForm(DalmeVex.Globals.Ribbons.DalmeVexRibbon.PowerQueryButton)
        ' Single throws unless exactly one Power Query window is open, so a window left open by an
        ' earlier step fails here and is not reused.
        Dim form = System.Windows.Forms.Application.OpenForms.OfType(Of DalmeVex.PowerQueryForm)().Single()
        ' The list box fills after the window opens, so returning sooner would let a caller set
        ' SelectedIndex on an empty list. Callers therefore need at least one saved snapshot
        ' before they call this.
        Dialogs.WaitUntil(Function() form.SavedPowerQueriesListBox.Items.Count > 0)
        Return form
    End Function

    ''' <summary>Clicks a button that asks for a range, selects it in the sheet and confirms it; returns the messages shown.</summary>
    Private Shared Function SelectRange(button As System.Windows.Forms.Button, range As Range) As List(Of String)
        Using dialogs As New Dialogs
            ' The range selection window must already be open when PerformClick returns, because
            ' it is looked up right after the click.
            button.PerformClick()
            Dim selection = System.Windows.Forms.Application.OpenForms.OfType(Of DalmeVex.RangeSelectionForm)().Single()
            range.Select()
            selection.OkButton.PerformClick()
            ' The Power Query window is recorded in Seen as well and is filtered out, leaving only
            ' the messages the click produced, such as the created, updated or refused notices.
            Return dialogs.Seen.Where(Function(seen) seen <> "PowerQueryForm").ToList()
        End Using
    End Function

    ''' <summary>
    ''' Rows are filtered by company because AddUser gives each user a fresh company name, so
    ''' snapshots from other tests and from other companies are left out.
    ''' </summary>
    Private Shared Function Snapshots(company As String) As List(Of DalmeVex.PowerQuery)
        Using db = Database()
            Return db.PowerQueries.Where(Function(query) query.Company = company).ToList()
        End Using
    End Function

    <Fact>
    Public Sub ASnapshotIsCreatedFromARangeLoadedAtTheActiveCellUpdatedAndDeleted()
        Dim user = SignIn(DalmeVex.SubscriptionId.PRO, Date.Now.AddDays(30))
        Using db = Database()
            ' This row belongs to another company, so the list assertion below checks that only
            ' the signed-in user's snapshots are listed.
            db.PowerQueries.Add(New DalmeVex.PowerQuery With {.Name = "Elsewhere", .Company = "Another company", .Data = "x"})
            db.SaveChanges()
        End Using
        Dim workbook = OpenSample(fixture.Excel)
        Dim sales As Worksheet = workbook.Sheets("Sales")
        ' The form is opened directly rather than through OpenForm, since no snapshot exists yet
        ' and OpenForm's wait for a listed item could not succeed.
        DalmeVex.PowerQueryModule.OpenPowerQueryForm(DalmeVex.Globals.Ribbons.DalmeVexRibbon.PowerQueryButton)
        Dim form = System.Windows.Forms.Application.OpenForms.OfType(Of DalmeVex.PowerQueryForm)().Single()
        form.PowerQueryNameTextBox.Text = "Prices"
        Assert.Equal({"Power query 'Prices' created"}, SelectRange(form.CreatePowerQueryButton, sales.Range("A1:B3")))
        Assert.True(form.Visible)
        Assert.Equal({"Prices"}, form.SavedPowerQueriesListBox.Items.Cast(Of Object)().Select(Function(item) item.ToString()))
        ' Rows are joined by line feeds and cells by commas. A1:B3 is three rows of two cells, so
        ' the snapshot gives three comma pairs.
        Assert.Equal("Item,Price" & vbLf & "Apple,1.5" & vbLf & "Pear,2.25", Snapshots(user.Company).Single().Data)

        ' More than the user's PowerQuerySize (1 KB) is refused.
        sales.Range("A20").Value = New String("x"c, 1100)
        ' The 1100 characters in A20 exceed the PowerQuerySize of 1 that AddUser sets, so the
        ' create is refused and the one earlier row stays.
        form.PowerQueryNameTextBox.Text = "Big"
        Assert.Equal({"Selected data is more than 1Kb"}, SelectRange(form.CreatePowerQueryButton, sales.Range("A20")))
        Assert.Single(Snapshots(user.Company))

        ' Change Tracker on: its handler fails on the block of cells loaded, and the load goes through.
        DalmeVex.ChangeTrackerModule.ChangeTracker()
        sales.Range("E10").Select()
        form.SavedPowerQueriesListBox.SelectedIndex = 0
        Using dialogs As New Dialogs
            form.LoadPowerQueryButton.PerformClick()
            DalmeVex.ChangeTrackerModule.ChangeTracker()
            Assert.Empty(dialogs.Seen)
        End Using
        ' Loading hides the window, which is why OpenForm is used below to show it again.
        Assert.False(form.Visible)
        ' The A1:B3 block is placed with its top-left corner at the active cell E10. The headers
        ' land in row 10, Apple in row 11 and Pear in row 12, in columns E and F.
        Assert.Equal({"Item", "Price", "Pear", "2.25"}, {Shown(sales, "E10"), Shown(sales, "F10"), Shown(sales, "E12"), Shown(sales, "F12")})

        form = OpenForm()
        form.SavedPowerQueriesListBox.SelectedIndex = 0
        ' Updating replaces the selected snapshot's data with A2:A3, so the company still has a
        ' single row.
        Assert.Equal({"Power query 'Prices' updated"}, SelectRange(form.UpdatePowerQueryButton, sales.Range("A2:A3")))
        Assert.Equal("Apple" & vbLf & "Pear", Snapshots(user.Company).Single().Data)

        ' Loading over the earlier copy asks first; Cancel leaves the sheet as it is.
        sales.Range("E10").Select()
        form.SavedPowerQueriesListBox.SelectedIndex = 0
        Using dialogs As New Dialogs
            dialogs.AnswerMessage(DialogResult.Cancel)
            form.LoadPowerQueryButton.PerformClick()
            ' The range named here comes from the updated snapshot: two rows by one column,
            ' starting at the active cell E10. That range still holds the earlier load, so the
            ' user is asked before it is overwritten.
            Assert.Contains($"Data in range E10:E11 will be overwritten.{vbCrLf}{vbCrLf}Would you like to continue?", dialogs.Seen)
        End Using
        Assert.Equal("Item", Shown(sales, "E10"))

        ' Delete acts on the snapshot still selected at index 0, which is the only one, so both
        ' the list and the company's rows end up empty.
        form.DeletePowerQueryButton.PerformClick()
        Assert.Empty(form.SavedPowerQueriesListBox.Items)
        Assert.Empty(Snapshots(user.Company))

        ' A single number is one field.
        form.PowerQueryNameTextBox.Text = "Price"
        Assert.Equal({"Power query 'Price' created"}, SelectRange(form.CreatePowerQueryButton, sales.Range("B2")))
        Assert.Equal("1.5", Snapshots(user.Company).Single().Data)
        form.Close()
        ' Closing with False discards the loads and edits made in the sample.
        workbook.Close(False)
    End Sub
End Class
