' Lets both commands treat a selection of either orientation as rows of (optional label,
' location). When transpose is true, row and column indexes are swapped, so a horizontal
' selection's columns act as rows.
Imports Microsoft.Office.Interop.Excel

Module SelectionModule

    Function GetRowsCount(range As Range, transpose As Boolean) As Integer
        Return IIf(transpose, range.Columns.Count, range.Rows.Count)
    End Function

    Function GetColumnsCount(range As Range, transpose As Boolean) As Integer
        Return IIf(transpose, range.Rows.Count, range.Columns.Count)
    End Function

    Function GetRange(range As Range, row As Integer, column As Integer, transpose As Boolean) As Range
        Return IIf(transpose, range.Cells(column, row), range.Cells(row, column))
    End Function

    Function IsHorizontalSelection(range As Range) As Boolean
        ' A selection counts as horizontal if it is one row of several cells that does not start
        ' with a one-character label, or two rows whose top-left cell is such a label (for example
        ' "S") but whose cell below is not.
        Return (range.Rows.Count = 1 AndAlso range.Columns.Count > 1 AndAlso Not IsValidLabel(range.Cells(1, 1).Value)) OrElse (range.Rows.Count = 2 AndAlso IsValidLabel(range.Cells(1, 1).Value) AndAlso Not IsValidLabel(range.Cells(2, 1).Value))
    End Function

    Private Function IsValidLabel(label As String) As Boolean
        Return Not label Is Nothing AndAlso label.Length = 1 AndAlso Char.IsLetterOrDigit(label, 0)
    End Function

    Function GetLocationColumn(columns As Integer) As Integer
        ' A single column holds only locations; otherwise column 1 holds labels and column 2 holds
        ' locations.
        Return IIf(columns = 1, 1, 2)
    End Function
End Module
