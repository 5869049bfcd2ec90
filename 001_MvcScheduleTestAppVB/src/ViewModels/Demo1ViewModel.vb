' Pairs a list of demo1 rows with calendar options for one view. The constructor fills both with
' new empty objects, so each property is non-null until a caller assigns Nothing, which neither
' setter rejects.
Imports System.Collections.Generic

Namespace ViewModels
Public Class Demo1ViewModel
    Private m_Data As List(Of MvcScheduleTestAppVB.Models.demo1)
    Private m_Options As MvcSchedule.Objects.MvcScheduleCalendarOptions

    Public Property Data() As List(Of MvcScheduleTestAppVB.Models.demo1)
        Get
            Return m_Data
        End Get
        Set(ByVal value As List(Of MvcScheduleTestAppVB.Models.demo1))
            m_Data = value
        End Set
    End Property

    Public Property Options() As MvcSchedule.Objects.MvcScheduleCalendarOptions
        Get
            Return m_Options
        End Get
        Set(ByVal value As MvcSchedule.Objects.MvcScheduleCalendarOptions)
            m_Options = value
        End Set
    End Property

    Public Sub New()
        ' With an empty list instead of Nothing, callers can add rows or loop over Data without a
        ' null check.
        Me.Data = New List(Of MvcScheduleTestAppVB.Models.demo1)()
        Me.Options = New MvcSchedule.Objects.MvcScheduleCalendarOptions()
    End Sub
End Class
End Namespace
