' Pairs a list of demo2 rows with general options for one view. Unlike the demo1 and demo4 models
' it uses general rather than calendar options. The constructor starts both as new empty objects,
' and the setters replace them without any checks.
Imports System.Collections.Generic

Namespace ViewModels
Public Class Demo2ViewModel
    Private m_Data As List(Of MvcScheduleTestAppVB.Models.demo2)
    Private m_Options As MvcSchedule.Objects.MvcScheduleGeneralOptions

    Public Property Data() As List(Of MvcScheduleTestAppVB.Models.demo2)
        Get
            Return m_Data
        End Get
        Set(ByVal value As List(Of MvcScheduleTestAppVB.Models.demo2))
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
        ' With an empty list, a model with no loaded rows still enumerates as zero items instead
        ' of failing on Nothing.
        Me.Data = New List(Of MvcScheduleTestAppVB.Models.demo2)()
        Me.Options = New MvcSchedule.Objects.MvcScheduleGeneralOptions()
    End Sub
End Class
End Namespace
