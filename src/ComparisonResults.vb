' Holds the result of comparing two Excel workbooks: the workbooks, and per worksheet pair both
' sheets' names and objects plus a set of cell differences, each pairing a range in the first
' sheet with one in the second.
Imports System
Imports System.Collections.Generic
Imports Microsoft.Office.Interop.Excel

Public Class ComparisonResults
	Public Property FirstWorkbook As Workbook
	Public Property SecondWorkbook As Workbook
	Public Property WorksheetComparisonResults As List(Of WorksheetComparisonResult)

	Public Sub New()
		Me.WorksheetComparisonResults = New List(Of WorksheetComparisonResult)()
	End Sub

	Public Class WorksheetComparisonResult
		Public Property FirstWorksheet As WorksheetInfo
		Public Property SecondWorksheet As WorksheetInfo
		''' <summary>
		''' Left Nothing by the constructor, so it must be assigned before use.
		''' </summary>
		Public Property CellDifferences As HashSet(Of CellDifference)

		Public Sub New()
			Me.FirstWorksheet = New WorksheetInfo()
			Me.SecondWorksheet = New WorksheetInfo()
		End Sub
	End Class

	Public Class WorksheetInfo
		Public Property WorksheetName As String
		Public Property Worksheet As Worksheet
	End Class
End Class

Public Class CellDifference
	Public Property FirstCell As Range
	Public Property SecondCell As Range
End Class
