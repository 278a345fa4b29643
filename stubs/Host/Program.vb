' Stand-in for Office's part in loading the add-in: starts the Excel stand-in with the workbooks
' named on the command line (a new one when none), loads DalmeVex.dll as VSTO does (its add-in
' class found by StartupObjectAttribute; its configuration, Host.exe.config, is src/app.config),
' raises Startup when it is loaded and Shutdown when the window closes.
Imports System.Windows.Forms
Imports Microsoft.Office.Interop.Excel

Module Program
    Sub Main(args As String())
        Dim addInPath = IO.Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "DalmeVex.dll")
        Dim excel As New Microsoft.Office.Interop.Excel.Application
        For Each workbookPath In args
            excel.Workbooks.Open(workbookPath)
        Next
        If excel.Workbooks.Count = 0 Then excel.Workbooks.Add()

        Dim window As New ExcelWindow(excel)
        Dim addIn As Microsoft.Office.Tools.AddInBase = Nothing
        AddHandler window.Shown, Sub()
                                     addIn = Microsoft.Office.Tools.AddInLoader.LoadAddIn(Reflection.Assembly.LoadFrom(addInPath), excel)
                                     window.ShowRibbons()
                                     window.RefreshView(True)
                                 End Sub
        AddHandler window.FormClosed, Sub()
                                          If addIn IsNot Nothing Then Microsoft.Office.Tools.AddInLoader.UnloadAddIn(addIn)
                                      End Sub
        System.Windows.Forms.Application.Run(window)
    End Sub
End Module
