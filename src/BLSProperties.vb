' Defines the JSON exchanged with the BLS service: SendBLSRequest serializes BLSRequest as the
' POST body, and GetBLSResults deserializes the reply into BLSResponse, checks Status against
' SUCCESS_RESPONSE, then returns the first series' Data.
Imports Newtonsoft.Json

Public Class BLSRequest
    <JsonProperty("seriesid")>
    Public Property SeriesId() As String()
    <JsonProperty("startyear")>
    Public Property StartYear As String
    ''' <summary>
    ''' Ignore drops endyear only when it is Nothing; a Boolean such as Catalog is never Nothing, so
    ''' catalog is always sent.
    ''' </summary>
    <JsonProperty("endyear", NullValueHandling:=NullValueHandling.Ignore)>
    Public Property EndYear As String
    <JsonProperty("catalog", NullValueHandling:=NullValueHandling.Ignore)>
    Public Property Catalog As Boolean
    <JsonProperty("calculations")>
    Public Property Calculations As Boolean
    <JsonProperty("annualaverage")>
    Public Property AnnualAverage As Boolean
    <JsonProperty("aspects")>
    Public Property Aspects As Boolean
    <JsonProperty("registrationkey")>
    Public Property RegistrationKey As String
End Class

Public Class BLSResponse
    Public Shared ReadOnly SUCCESS_RESPONSE As String = "REQUEST_SUCCEEDED"

    Public Property Status As String
    Public Property Message As String()
    Public Property Results As BLSResults

    Public Class BLSResults
        Public Property Series As BLSSerie()
    End Class

    Public Class BLSSerie
        Public Property Data As List(Of BLSData)
    End Class

    Public Class BLSData
        Public Property Year As Integer
        Public Property PeriodName As String
        ''' <summary>
        ''' GetMonth removes "M" and parses the rest, so "M05" gives month 5.
        ''' </summary>
        Public Property Period As String
        Public Property Value As String
    End Class

End Class
