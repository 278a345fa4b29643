' Stand-in for ExcelDna.Integration (Excel-DNA): the attributes that mark worksheet functions and
' the error values they return. The stand-in Excel's RegisterXLL registers the marked methods.
Namespace ExcelDna.Integration
    <AttributeUsage(AttributeTargets.Method)>
    Public Class ExcelFunctionAttribute
        Inherits Attribute
        Public Property Name As String
        Public Property Description As String
    End Class

    <AttributeUsage(AttributeTargets.Parameter)>
    Public Class ExcelArgumentAttribute
        Inherits Attribute
        Public Property Description As String

        Public Sub New(description As String)
            Me.Description = description
        End Sub
    End Class

    Public Enum ExcelError
        ExcelErrorNA = 42
    End Enum
End Namespace
