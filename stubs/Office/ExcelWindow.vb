' Stand-in for Excel's window: the add-in's ribbon tab as a tool strip, the active sheet in a grid
' (values shown, formulas edited), sheet tabs, File Open, Save and Close, and a list of the open
' workbooks. It is what a user of the add-in sees and clicks.
Imports System.Drawing
Imports System.Windows.Forms
Imports Microsoft.Office.Tools.Ribbon
Imports Excel = Microsoft.Office.Interop.Excel

Namespace Microsoft.Office.Interop.Excel
    Public Class ExcelWindow
        Inherits Form
        Private ReadOnly excel As Excel.Application
        Private ReadOnly menu As New MenuStrip
        Private ReadOnly workbooksMenu As New ToolStripMenuItem("Workbooks")
        Private ReadOnly ribbon As New ToolStrip With {.ImageScalingSize = New Size(16, 16), .LayoutStyle = ToolStripLayoutStyle.Flow, .Name = "Ribbon"}
        Private ReadOnly grid As New DataGridView With {.Dock = DockStyle.Fill, .AllowUserToAddRows = False, .AllowUserToDeleteRows = False,
            .AllowUserToResizeRows = False, .SelectionMode = DataGridViewSelectionMode.CellSelect, .RowHeadersWidth = 60, .Name = "Grid"}
        Private ReadOnly sheetTabs As New ToolStrip With {.Dock = DockStyle.Bottom, .GripStyle = ToolStripGripStyle.Hidden, .Name = "SheetTabs"}
        ''' <summary>
        ''' Changes made outside this window's own handlers, such as edits by add-in code that no
        ''' click here started, appear only at the next half-second poll, not at once as in Excel.
        ''' </summary>
        Private ReadOnly refreshTimer As New Timer With {.Interval = 500}
        Private refreshing As Boolean
        Private shownVersion As Integer = -1
        Private shownSheet As Excel.Worksheet
        Private editStart As String
        Private selectionPending As Boolean

        Public Sub New(excel As Excel.Application)
            Me.excel = excel
            Text = "Excel"
            Size = New Size(1200, 700)
            Dim fileMenu As New ToolStripMenuItem("File")
            fileMenu.DropDownItems.Add("Open...", Nothing, AddressOf OpenFile)
            fileMenu.DropDownItems.Add("Save", Nothing, AddressOf SaveFile)
            fileMenu.DropDownItems.Add("Save As...", Nothing, Sub() SaveFileAs())
            ' Closes the active workbook; the window stays, with no workbook after the last.
            fileMenu.DropDownItems.Add("Close", Nothing, Sub()
                                                             excel.ActiveWorkbook?.Close()
                                                             RefreshView(True)
                                                         End Sub)
            menu.Items.AddRange({fileMenu, workbooksMenu})
            Controls.Add(grid)
            Controls.Add(sheetTabs)
            Controls.Add(ribbon)
            Controls.Add(menu)
            MainMenuStrip = menu
            AddHandler grid.CellBeginEdit, AddressOf BeginEdit
            AddHandler grid.CellEndEdit, AddressOf EndEdit
            AddHandler grid.SelectionChanged, AddressOf SelectionChanged
            AddHandler refreshTimer.Tick, Sub() RefreshView()
            refreshTimer.Start()
        End Sub

        ''' <summary>Shows the ribbons of the loaded add-in and keeps them in step with it.</summary>
        Public Sub ShowRibbons()
            For Each ribbonTab In excel.Ribbons.SelectMany(Function(r) r.Tabs)
                AddHandler ribbonTab.Changed, Sub() BuildRibbon()
            Next
            BuildRibbon()
        End Sub

        Private Sub BuildRibbon()
            ribbon.Items.Clear()
            For Each ribbonTab In excel.Ribbons.SelectMany(Function(r) r.Tabs)
                ribbon.Items.Add(New ToolStripLabel(ribbonTab.Label) With {.Font = New Drawing.Font(ribbon.Font, FontStyle.Bold)})
                For Each group In ribbonTab.Groups
                    ribbon.Items.Add(New ToolStripSeparator)
                    For Each control In group.Items
                        ribbon.Items.Add(ToItem(control))
                    Next
                Next
            Next
        End Sub

        Private Function ToItem(control As RibbonControl) As ToolStripItem
            Dim item As ToolStripItem
            Dim menuControl = TryCast(control, RibbonMenu)
            If menuControl IsNot Nothing Then
                Dim dropDown As New ToolStripDropDownButton(control.Label, control.Image)
                For Each child In menuControl.Items
                    Dim childItem = ToItem(child)
                    dropDown.DropDownItems.Add(If(TypeOf childItem Is ToolStripDropDownButton, childItem, New ToolStripMenuItem(child.Label, child.Image, Sub() Click(child)) With {.Visible = child.Visible, .Enabled = child.Enabled, .Name = child.Name}))
                Next
                item = dropDown
            Else
                item = New ToolStripButton(control.Label, control.Image, Sub() Click(control))
            End If
            item.Name = control.Name
            item.Visible = control.Visible
            item.Enabled = control.Enabled
            item.DisplayStyle = ToolStripItemDisplayStyle.ImageAndText
            item.TextImageRelation = TextImageRelation.ImageAboveText
            Return item
        End Function

        ''' <summary>A cell being typed into is entered first, as Enter does, so the button works on the cell as it then is.</summary>
        Private Sub Click(control As RibbonControl)
            If grid.IsCurrentCellInEditMode Then grid.EndEdit()
            Dim button = TryCast(control, RibbonButton)
            button?.PerformClick()
            RefreshView(True)
        End Sub

        ''' <summary>Redraws the grid, tabs and title when the workbook, its sheet or its cells changed (or when forced).</summary>
        Public Sub RefreshView(Optional force As Boolean = False)
            ' A click's selection is taken before the grid is redrawn over it.
            If selectionPending Then TakeSelection()
            Dim workbook = excel.ActiveWorkbook
            Dim sheet As Excel.Worksheet = If(workbook Is Nothing, Nothing, CType(workbook.ActiveSheet, Excel.Worksheet))
            If Not force AndAlso sheet Is shownSheet AndAlso excel.Version = shownVersion Then Return
            shownSheet = sheet
            shownVersion = excel.Version
            refreshing = True
            Try
                Text = If(workbook Is Nothing, "Excel", $"{workbook.Name} - Excel")
                workbooksMenu.DropDownItems.Clear()
                For Each book In excel.Workbooks
                    Dim shown = book
                    workbooksMenu.DropDownItems.Add(New ToolStripMenuItem(book.Name, Nothing, Sub()
                                                                                                  shown.Activate()
                                                                                                  RefreshView(True)
                                                                                              End Sub) With {.Checked = book Is workbook})
                Next
                sheetTabs.Items.Clear()
                grid.Rows.Clear()
                grid.Columns.Clear()
                If sheet Is Nothing Then Return
                For Each tabSheet As Excel.Worksheet In workbook.Sheets
                    If tabSheet.Visible <> XlSheetVisibility.xlSheetVisible Then Continue For
                    Dim shownTab = tabSheet
                    sheetTabs.Items.Add(New ToolStripButton(tabSheet.Name, Nothing, Sub()
                                                                                         shownTab.Activate()
                                                                                         RefreshView(True)
                                                                                     End Sub) With {.Checked = tabSheet Is sheet, .Name = $"Tab {tabSheet.Name}"})
                Next
                Dim used = sheet.Sheet.LastCellUsed()
                ' Only the used range plus 10 rows and 3 columns is shown, with at least 40 rows
                ' and 12 columns, where Excel shows the whole sheet. For example, a last used cell
                ' at row 50, column 5 gives 60 rows and 12 columns, because 5 + 3 = 8 is under 12.
                ' Cells beyond that cannot be reached from this window, and a selection there is
                ' not marked.
                Dim rowCount = Math.Max(40, If(used Is Nothing, 0, used.Address.RowNumber) + 10)
                Dim columnCount = Math.Max(12, If(used Is Nothing, 0, used.Address.ColumnNumber) + 3)
                For c = 1 To columnCount
                    grid.Columns.Add($"C{c}", ClosedXML.Excel.XLHelper.GetColumnLetterFromNumber(c))
                    grid.Columns(c - 1).SortMode = DataGridViewColumnSortMode.NotSortable
                    grid.Columns(c - 1).Visible = Not sheet.Sheet.Column(c).IsHidden
                Next
                grid.Rows.Add(rowCount)
                For r = 1 To rowCount
                    grid.Rows(r - 1).HeaderCell.Value = CStr(r)
                    grid.Rows(r - 1).Visible = Not sheet.Sheet.Row(r).IsHidden
                    For c = 1 To columnCount
                        Dim cell = sheet.Sheet.Cell(r, c)
                        If Not cell.IsEmpty() Then grid.Rows(r - 1).Cells(c - 1).Value = Range.TextOf(cell)
                    Next
                Next
                Dim selected = TryCast(excel.Selection, Excel.Range)
                ' The selection's first cell is the current one, where typing goes.
                If selected IsNot Nothing AndAlso selected.Row <= rowCount AndAlso selected.Column <= columnCount Then grid.CurrentCell = grid.Rows(selected.Row - 1).Cells(selected.Column - 1)
                grid.ClearSelection()
                If selected IsNot Nothing Then
                    For Each area In selected.Areas
                        For Each cell In area.Cells()
                            If cell.Address.RowNumber <= rowCount AndAlso cell.Address.ColumnNumber <= columnCount Then grid.Rows(cell.Address.RowNumber - 1).Cells(cell.Address.ColumnNumber - 1).Selected = True
                        Next
                    Next
                End If
            Finally
                refreshing = False
            End Try
        End Sub

        ''' <summary>
        ''' Selecting cells sets Application.Selection and raises SheetSelectionChange. Mono's grid raises
        ''' SelectionChanged for each cell it unselects on a click, so the selection is taken once it is done.
        ''' </summary>
        Private Sub SelectionChanged(sender As Object, e As EventArgs)
            If refreshing OrElse selectionPending Then Return
            selectionPending = True
            BeginInvoke(New Action(AddressOf TakeSelection))
        End Sub

        Private Sub TakeSelection()
            selectionPending = False
            If grid.SelectedCells.Count = 0 OrElse shownSheet Is Nothing Then Return
            Dim cells = grid.SelectedCells.Cast(Of DataGridViewCell)().ToList()
            ' Whatever cells are selected in the grid, a single rectangle from the smallest to the
            ' largest row and column is passed on. A Ctrl-click selection of B2 and D5 therefore
            ' becomes B2:D5, where Excel keeps two separate areas.
            Dim target = shownSheet.Range(shownSheet.Cells(cells.Min(Function(c) c.RowIndex) + 1, cells.Min(Function(c) c.ColumnIndex) + 1),
                                          shownSheet.Cells(cells.Max(Function(c) c.RowIndex) + 1, cells.Max(Function(c) c.ColumnIndex) + 1))
            excel.SelectRange(target)
            RefreshView()
        End Sub

        ''' <summary>A cell being edited shows its formula.</summary>
        Private Sub BeginEdit(sender As Object, e As DataGridViewCellCancelEventArgs)
            editStart = CStr(shownSheet.Range(shownSheet.Cells(e.RowIndex + 1, e.ColumnIndex + 1)).Formula)
            grid.Rows(e.RowIndex).Cells(e.ColumnIndex).Value = editStart
        End Sub

        ''' <summary>
        ''' A typed value or formula (leading =) goes into the cell, which raises SheetChange. Nothing is
        ''' written when the text did not change; an edit Excel refuses shows its message and is undone.
        ''' </summary>
        Private Sub EndEdit(sender As Object, e As DataGridViewCellEventArgs)
            Dim typed = CStr(grid.Rows(e.RowIndex).Cells(e.ColumnIndex).Value)
            Dim cell = shownSheet.Range(shownSheet.Cells(e.RowIndex + 1, e.ColumnIndex + 1))
            Try
                If typed <> editStart Then cell.Value = If(typed = String.Empty, Nothing, typed)
            Catch ex As InvalidOperationException
                MessageBox.Show(Me, ex.Message, "Microsoft Excel")
            End Try
            BeginInvoke(New Action(Sub() RefreshView(True)))
        End Sub

        Private Sub OpenFile(sender As Object, e As EventArgs)
            ' Only .xlsx files are offered, in this dialog and in Save As, while Excel's own
            ' dialogs also list other formats such as .xls and .csv.
            Using dialog As New OpenFileDialog With {.Filter = "Excel Files|*.xlsx"}
                If dialog.ShowDialog(Me) = DialogResult.OK Then
                    excel.Workbooks.Open(dialog.FileName)
                    RefreshView(True)
                End If
            End Using
        End Sub

        Private Sub SaveFile(sender As Object, e As EventArgs)
            If excel.ActiveWorkbook Is Nothing Then Return
            If excel.ActiveWorkbook.Path = String.Empty Then
                SaveFileAs()
            Else
                excel.ActiveWorkbook.Save()
            End If
        End Sub

        Private Sub SaveFileAs()
            If excel.ActiveWorkbook Is Nothing Then Return
            Using dialog As New SaveFileDialog With {.Filter = "Excel Files|*.xlsx", .FileName = excel.ActiveWorkbook.Name}
                If dialog.ShowDialog(Me) = DialogResult.OK Then
                    excel.ActiveWorkbook.SaveAs(dialog.FileName)
                    RefreshView(True)
                End If
            End Using
        End Sub
    End Class
End Namespace
