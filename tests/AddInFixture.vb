Imports Microsoft.Office.Interop.Excel

''' <summary>
''' Does the host's part once for all tests, as VSTO allows one start per process: the stand-in
''' Excel with a new workbook, then DalmeVex started through AddInBase's start sequence. The
''' welcome dialog that start-up shows to a new user is closed as a user would close it.
''' </summary>
Public Class AddInFixture
    Implements IDisposable

    Public ReadOnly Property Excel As New Application
    Public ReadOnly Property AddIn As Microsoft.Office.Tools.AddInBase
    Public ReadOnly Property StartDialogs As List(Of String)

    Public Sub New()
        Excel.Workbooks.Add()
        Using dialogs As New Dialogs
            dialogs.Answer(Of DalmeVex.WelcomeForm)(Sub(form) form.Close())
            AddIn = Microsoft.Office.Tools.AddInLoader.LoadAddIn(GetType(DalmeVex.ThisAddIn).Assembly, Excel)
            StartDialogs = dialogs.Seen
        End Using
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Microsoft.Office.Tools.AddInLoader.UnloadAddIn(AddIn)
    End Sub
End Class

<CollectionDefinition("AddIn")>
Public Class AddInCollection
    Implements ICollectionFixture(Of AddInFixture)
End Class
