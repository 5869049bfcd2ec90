' Pairs a list of demo4 rows, whose times may be null, with calendar options for one view. The
' constructor gives each property a new empty object, and the setters store any value given
' without checks.
Imports System.Collections.Generic

Namespace ViewModels
Public Class Demo4ViewModel
    Private m_Data As List(Of MvcScheduleTestAppVB.Models.demo4)
    Private m_Options As MvcSchedule.Objects.MvcScheduleCalendarOptions

    Public Property Data() As List(Of MvcScheduleTestAppVB.Models.demo4)
        Get
            Return m_Data
        End Get
        Set(ByVal value As List(Of MvcScheduleTestAppVB.Models.demo4))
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
        ' With an empty list instead of Nothing, a caller can add rows or loop over Data without a
        ' null check.
        Me.Data = New List(Of MvcScheduleTestAppVB.Models.demo4)()
        Me.Options = New MvcSchedule.Objects.MvcScheduleCalendarOptions()
    End Sub
End Class
End Namespace
