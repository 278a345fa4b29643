''' <summary>
''' Opens a fixed web address with the system's default handler.
''' </summary>
Module APIMarketplaceModule

    Private Const API_MARKETPLACE_URL As String = "https://www.google.com"

    Public Sub APIMarketplace()
        System.Diagnostics.Process.Start(API_MARKETPLACE_URL)
    End Sub
End Module
