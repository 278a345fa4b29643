''' <summary>
''' A code and name pair read from the JSON resources, such as a BLS area or a CPI item. The
''' properties are settable so Newtonsoft.Json can fill them.
''' </summary>
Public Class Item
    Public Property Code As String
    Public Property Name As String

    Public Overrides Function ToString() As String
        ' List controls show the name rather than the code.
        Return Name
    End Function

End Class
