''' <summary>
''' Dictionary from cleanup choice to flag whose indexer returns False for a missing option instead
''' of throwing, and whose setter takes Object and adds or replaces the entry.
''' </summary>
Public Class SelectedCleanOptions
    Inherits Dictionary(Of CleanOption, Boolean)

    Default Public Overloads Property Item(cleanOption As CleanOption) As Object
        Get
            If ContainsKey(cleanOption) Then
                Return MyBase.Item(cleanOption)
            End If
            Return False
        End Get
        Set(value As Object)
            MyBase.Item(cleanOption) = value
        End Set
    End Property

End Class
