''' <summary>
''' Fixed set of Local Area Unemployment Statistics area types. The private constructor means the
''' shared instances are the only ones, so they can be compared by reference and used as
''' dictionary keys. Code is the BLS area type code; the area codes in Data are the 15-character
''' codes that go into a series ID.
''' </summary>
Public Class AreaType
    Public Shared ReadOnly STATE As AreaType = New AreaType("A", "Statewide", Function() My.Resources.States)
    Public Shared ReadOnly METROPOLITAN_AREA As AreaType = New AreaType("B", "Metropolitan areas", Function() My.Resources.Metropolitan_Areas)
    Public Shared ReadOnly COUNTY As AreaType = New AreaType("F", "Counties and equivalents", Function() My.Resources.Counties)
    Public Shared ReadOnly CITY As AreaType = New AreaType("G", "Cities and towns above 25,000 population", Function() My.Resources.Cities)

    Public ReadOnly Property Code As String
    Public ReadOnly Property Name As String

    ' The resource is read on each call, so it is only loaded when the type is chosen.
    Private ReadOnly dataSource As Func(Of Byte())

    Private Sub New(code As String, name As String, dataSource As Func(Of Byte()))
        Me.Code = code
        Me.Name = name
        Me.dataSource = dataSource
    End Sub

    ''' <summary>
    ''' The UTF-8 JSON array of this type's areas, each with Code and Name.
    ''' </summary>
    Public ReadOnly Property Data As Byte()
        Get
            Return dataSource()
        End Get
    End Property

    Public Shared Function GetData() As AreaType()
        ' Lists the area types in display order. ToString returns Name, so list controls show
        ' the name rather than the code.
        Return {STATE, METROPOLITAN_AREA, COUNTY, CITY}
    End Function

    Public Overrides Function ToString() As String
        Return Name
    End Function

End Class
