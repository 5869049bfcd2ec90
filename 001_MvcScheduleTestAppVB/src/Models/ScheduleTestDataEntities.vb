' Entity Framework context that opens its connection from the config entry named
' ScheduleTestDataEntities and exposes one DbSet for each of the four demo entity types.
Imports System.Data.Entity
Imports System.Data.Entity.Infrastructure

Namespace Models
Public Class ScheduleTestDataEntities
    Inherits DbContext

    Public Sub New()
        MyBase.New("name=ScheduleTestDataEntities")
    End Sub

    Protected Overrides Sub OnModelCreating(ByVal modelBuilder As DbModelBuilder)

        ' Throwing here stops EF from building a model out of the classes, so the mapping must
        ' come from elsewhere.
        Throw New UnintentionalCodeFirstException()
    End Sub

    Public Property demo1() As DbSet(Of demo1)


    Public Property demo2() As DbSet(Of demo2)


    Public Property demo3() As DbSet(Of demo3)


    Public Property demo4() As DbSet(Of demo4)


End Class
End Namespace
