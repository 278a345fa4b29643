''' <summary>
''' Opens the help address with Process.Start, which hands it to the default handler.
''' </summary>
Module HelpModule

    Private Const HELP_URL As String = "https://www.google.com"

    Public Sub Help()
        System.Diagnostics.Process.Start(HELP_URL)
    End Sub
End Module
