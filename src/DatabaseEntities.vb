' Entity Framework context over an existing database, exposing one set per mapped entity. The
' connection named in configuration is replaced during construction, and code-first model building
' is refused.
Imports System.Data.Entity
Imports System.Data.Entity.Infrastructure

Public Class DatabaseEntities
    Inherits DbContext

    Public Sub New()
        MyBase.New("name=DatabaseEntities")

        ' Overwrites whatever the named configuration entry supplied, so the effective server and
        ' credentials come from Utils.
        Database.Connection.ConnectionString = Utils.GetConnectionStringDataSourceWithCredentials()
    End Sub

    Protected Overrides Sub OnModelCreating(ByVal modelBuilder As DbModelBuilder)
        Throw New UnintentionalCodeFirstException()
    End Sub

    Public Overridable Property Configurations() As DbSet(Of Configuration)

    Public Overridable Property PowerQueries() As DbSet(Of PowerQuery)

    Public Overridable Property Versions() As DbSet(Of Version)

    Public Overridable Property UserMachines() As DbSet(Of UserMachine)

    Public Overridable Property Users() As DbSet(Of User)

    Public Overridable Property UserStatistics() As DbSet(Of UserStatistic)

    Public Overridable Property Subscriptions() As DbSet(Of Subscription)

End Class
