''' <summary>
''' One named setting read from the database. Value is stored as text; callers use numeric
''' settings through late binding, so such a value must be a plain number.
''' </summary>
Public Class Configuration

    Public Property Name As String

    Public Property Value As String

End Class
