' Pairs a list of demo3 rows with general options for one view, in the same shape as the demo2
' model. Both start as new empty objects in the constructor, and the setters store any value
' given, including Nothing.
Imports System.Collections.Generic

Namespace ViewModels
Public Class Demo3ViewModel
    Private m_Data As List(Of MvcScheduleTestAppVB.Models.demo3)
    Private m_Options As MvcSchedule.Objects.MvcScheduleGeneralOptions

    Public Property Data() As List(Of MvcScheduleTestAppVB.Models.demo3)
        Get
            Return m_Data
        End Get
        Set(ByVal value As List(Of MvcScheduleTestAppVB.Models.demo3))
            m_Data = value
        End Set
    End Property

    Public Property Options() As MvcSchedule.Objects.MvcScheduleGeneralOptions
        Get
            Return m_Options
        End Get
        Set(ByVal value As MvcSchedule.Objects.MvcScheduleGeneralOptions)
            m_Options = value
        End Set
    End Property

    Public Sub New()
        ' With an empty list instead of Nothing, a caller can add rows or loop over Data without a
        ' null check.
        Me.Data = New List(Of MvcScheduleTestAppVB.Models.demo3)()
        Me.Options = New MvcSchedule.Objects.MvcScheduleGeneralOptions()
    End Sub
End Class
End Namespace
