' Holds a country name and dial code, and shows them joined by a space.
Option Strict On
Public Class CountryDialCode
    Public Property Name As String
    Public Property DialCode As String
    Public Overrides Function ToString() As String
        Return $"{Name} {DialCode}"
    End Function
End Class
