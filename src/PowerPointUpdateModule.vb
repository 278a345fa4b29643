' Repoints every linked OLE object in a user-chosen PowerPoint presentation whose source is an
' Excel file at the active workbook, keeping each link's trailing sheet and range part, then
' refreshes the objects and saves. The workbook must already be saved, the file comes from the
' shared picker, and PowerPoint runs in its own application instance that is shut down in the
' Finally block.
Imports Microsoft.Office.Core
Imports Excel = Microsoft.Office.Interop.Excel
Imports PowerPoint = Microsoft.Office.Interop.PowerPoint
Imports System.Windows.Forms

Module PowerPointUpdateModule

    Public Sub UpdatePowerPointLinks()
        Dim workbook As Excel.Workbook = Globals.ThisAddIn.Application.ActiveWorkbook

        UpdateLinksModule.ValidateIsWorkbookSaved(workbook)

        Dim powerPointFilePath As String = UpdateLinksModule.GetFilePath(Constants.POWER_POINT_FILE_FILTER)
        If String.IsNullOrWhiteSpace(powerPointFilePath) Then
            MessageBox.Show("Power Point path is not defined", Constants.ERROR_TITLE)
            Exit Sub
        End If

        Dim powerPointApplication As New PowerPoint.Application
        Try
            ' The arguments open the file read-write, not as untitled, and with a window.
            Dim powerPointPresentation As PowerPoint.Presentation = powerPointApplication.Presentations.Open(powerPointFilePath, MsoTriState.msoFalse, MsoTriState.msoFalse, MsoTriState.msoTrue)
            For Each powerPointSlide As PowerPoint.Slide In powerPointPresentation.Slides
                For Each pptShape As PowerPoint.Shape In powerPointSlide.Shapes
                    If (pptShape.Type = MsoShapeType.msoLinkedOLEObject) Then
                        Dim pptLinkFormat As PowerPoint.LinkFormat = pptShape.LinkFormat
                        If UpdateLinksModule.IsExcelSource(pptLinkFormat.SourceFullName) Then
                            ' Example: a source "C:\Old\Book.xlsx!Sheet1!A1" keeps "!Sheet1!A1",
                            ' which is appended to the active workbook's folder and name joined
                            ' with "/".
                            pptLinkFormat.SourceFullName = String.Format("{0}/{1}{2}", workbook.Path, workbook.Name, UpdateLinksModule.GetRangeInformation(pptLinkFormat.SourceFullName))
                            pptLinkFormat.Update()
                        End If
                    End If
                Next
            Next
            powerPointPresentation.Save()
            powerPointPresentation.Close()
        Finally
            powerPointApplication.Quit()

            ' After Quit, every running process named POWERPNT is ended, whichever instance it
            ' belongs to.
            For Each powerPointProcess As Process In Process.GetProcessesByName("POWERPNT")
                powerPointProcess.Kill()
            Next
        End Try

        MessageBox.Show("Power Point update finished", Constants.SUCCESS_TITLE)
    End Sub

End Module
