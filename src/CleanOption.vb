' Defines the fixed set of workbook cleanup choices as shared instances, each pairing a display
' label with an icon from the project resources, and returns them in a fixed order through
' GetItems. Because the constructor is protected, each choice exists as one shared object, so code
' that keys on an option gets the same instance everywhere.
Imports System.Drawing

Public Class CleanOption
    Inherits MenuOption

    Public Shared Property BREAK_ALL_EXTERNAL_LINKS As New CleanOption("Break External Links", My.Resources.Unlink)
    Public Shared Property CLEAN_CELLS_OUTSIDE_PRINT_AREA As New CleanOption("Clear Cells Outside Print Area", My.Resources.Clear_Cells)
    Public Shared Property DEFAULT_WORKBOOK_FONT As New CleanOption("Set Default Workbook Font", My.Resources.Font_Size)
    Public Shared Property FONT_COLOR_BY_CELL_TYPE As New CleanOption("Set Font Color By Type", My.Resources.Font_Color)
    Public Shared Property HARDCODE_WORKBOOK As New CleanOption("Hardcode Workbook", My.Resources.Hardcode)
    Public Shared Property DELETE_HIDDEN_ROWS_AND_COLUMNS As New CleanOption("Delete Hidden Rows/Columns", My.Resources.Delete_Row)
    Public Shared Property DELETE_ALL_COMMENTS As New CleanOption("Remove All Comments", My.Resources.Delete_Comment)
    Public Shared Property DELETE_NAMED_RANGES As New CleanOption("Delete All Named Ranges", My.Resources.Named_Range)

    Protected Sub New(label As String, image As Bitmap)
        MyBase.New(label, image)
    End Sub

    ''' <summary>
    ''' A new list and array are built on each call, so a caller reordering the result does not
    ''' affect other callers, though the option objects themselves are the shared ones.
    ''' </summary>
    Public Shared Function GetItems() As CleanOption()
        Dim items As List(Of CleanOption) = New List(Of CleanOption)

        items.Add(BREAK_ALL_EXTERNAL_LINKS)
        items.Add(CLEAN_CELLS_OUTSIDE_PRINT_AREA)
        items.Add(DEFAULT_WORKBOOK_FONT)
        items.Add(FONT_COLOR_BY_CELL_TYPE)
        items.Add(HARDCODE_WORKBOOK)
        items.Add(DELETE_HIDDEN_ROWS_AND_COLUMNS)
        items.Add(DELETE_ALL_COMMENTS)
        items.Add(DELETE_NAMED_RANGES)

        Return items.ToArray
    End Function
End Class
