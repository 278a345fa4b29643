''' <summary>
''' Makes the list box show each saved record by its name.
''' </summary>
Public Class PowerQueryWrapper
    Property PowerQuery As PowerQuery

    Public Overrides Function ToString() As String
        Return PowerQuery.Name
    End Function
End Class
