Imports Microsoft.Office.Interop
Imports Microsoft.Office.Interop.Excel

Partial Public Class ThisAddIn
    Private Sub ThisAddIn_Startup() Handles Me.Startup
        ' Registers the UDF XLL and its IntelliSense on every startup.
        RegisterUDF()
    End Sub

    Private Sub ThisAddIn_Shutdown() Handles Me.Shutdown

    End Sub

End Class
