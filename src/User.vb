''' <summary>
''' Entity for an account with personal and company details, a subscription reference with an
''' optional expiration date, and usage counters. Its machine and statistic collections start as
''' empty hash sets, so a new instance has non-null collections, and the Overridable navigation
''' properties allow Entity Framework to substitute lazy-loading proxies.
''' </summary>
Public Class User

    Public Property Id As Integer

    Public Property FirstName As String

    Public Property LastName As String

    Public Property Email As String

    Public Property Password As String

    Public Property MobilePhone As String

    Public Property Country As String

    Public Property Company As String

    Public Property Titles As String

    Public Property Industry As String

    Public Property CreationDate As Date

    Public Property SubscriptionId As Integer

    Public Property SubscriptionExpirationDate As Date?

    Public Property ActivationCount As Integer

    Public Property PowerQuerySize As Integer

    Public Overridable Property UserMachines As ICollection(Of UserMachine) = New HashSet(Of UserMachine)
    Public Overridable Property UserStatistics As ICollection(Of UserStatistic) = New HashSet(Of UserStatistic)
    Public Overridable Property Subscription As Subscription

End Class
