''' <summary>
''' A saved range snapshot, shared by the users of one company.
''' </summary>
Public Class PowerQuery

    Public Property Id As Integer

    Public Property Name As String

    Public Property Company As String

    ''' <summary>
    ''' The range as tabular text, as made by Utils.GetTabularStringData.
    ''' </summary>
    Public Property Data As String

End Class
