' Serves the schedule demo pages. Each demo has a GET action and a POST action. The GET action
' loads every row of its table from a new entity context, attaches fixed layout options and
' renders the view model. The POST action takes the view model bound from the posted form, reloads
' the rows and renders it again. It does not rebuild Options, so the page renders with whatever
' options the model binder recovered from the form. Every action except About sets ViewBag.Message
' and ViewBag.CssFile, and the calendar demos (1 and 4) also set ViewBag.DaysOfWeek.
Imports System.Web.Mvc

Namespace MvcScheduleTestApp.Controllers
Public Class HomeController
    Inherits Controller

    ''' <summary>
    ''' Renders the landing page using the demo1 stylesheet, with no view model.
    ''' </summary>
    Function Index() As ActionResult
        ViewBag.Message = "Welcome to the MvcSchedule demo's"
        ViewBag.CssFile = Url.Content("~/Content/demo1.css")
        Return View()
    End Function

#Region "Demo 1"

    ''' <summary>
    ''' Renders a month-grid calendar over demo1 rows. The time scale runs from 8:00 to 12:00 in
    ''' 30-minute steps, which is (12 − 8) × 60 / 30 = 8 intervals.
    ''' </summary>
    Function Demo1() As ActionResult
        ViewBag.Message = "Demo 1"
        ViewBag.CssFile = Url.Content("~/Content/demo1.css")
        ViewBag.DaysOfWeek = Utility.DaysOfWeekList
        Dim vm As New ViewModels.Demo1ViewModel
        ' ToList runs the query at once, so every demo1 row is in memory before the view renders.
        Dim ent As New Models.ScheduleTestDataEntities()
        vm.Data = ent.demo1.ToList()
        vm.Options = New MvcSchedule.Objects.MvcScheduleCalendarOptions With {
            .Layout = MvcSchedule.Objects.LayoutEnum.MonthGrid,
            .NumberOfRepetitions = 2,
            .TimeScaleInterval = 30,
            .StartOfTimeScale = New TimeSpan(8, 0, 0),
            .EndOfTimeScale = New TimeSpan(12, 0, 0),
            .IncludeEndValue = False,
            .ShowValueMarks = True,
            .StartDate = New DateTime(2013, 3, 12),
            .ItemCss = "item",
            .TimeCss = "rangeheader",
            .DateCss = "title",
            .BackgroundCss = "bground"
        }
        Return View(vm)
    End Function

    ''' <summary>
    ''' Handles the postback. Options come only from model binding of the posted form. Data is
    ''' always replaced by a fresh load of every row, so anything posted for it is discarded.
    ''' </summary>
    <HttpPost>
    Function Demo1(vm As ViewModels.Demo1ViewModel) As ActionResult
        ViewBag.Message = "Demo 1"
        ViewBag.CssFile = Url.Content("~/Content/demo1.css")
        ViewBag.DaysOfWeek = Utility.DaysOfWeekList
        Dim ent As New Models.ScheduleTestDataEntities()
        vm.Data = ent.demo1.ToList()
        Return View(vm)
    End Function

#End Region

#Region "Demo 2"

    ''' <summary>
    ''' Renders demo2 rows in the general layout with a separate date header. The scale runs from
    ''' 8:00 to 18:00 in 60-minute steps, giving 10 intervals. Items alternate between the "normal"
    ''' and "normal2" classes.
    ''' </summary>
    Function Demo2() As ActionResult
        ViewBag.Message = "Demo 2"
        ViewBag.CssFile = Url.Content("~/Content/demo2.css")
        Dim vm As New ViewModels.Demo2ViewModel
        Dim ent As New Models.ScheduleTestDataEntities()
        vm.Data = ent.demo2.ToList()
        vm.Options = New MvcSchedule.Objects.MvcScheduleGeneralOptions With {
            .Layout = MvcSchedule.Objects.LayoutEnum.GeneralLayout,
            .SeparateDateHeader = True,
            .FullTimeScale = False,
            .TimeScaleInterval = 60,
            .StartOfTimeScale = New TimeSpan(8, 0, 0),
            .EndOfTimeScale = New TimeSpan(18, 0, 0),
            .IncludeEndValue = False,
            .ShowValueMarks = False,
            .ItemCss = "normal",
            .AlternatingItemCss = "normal2",
            .RangeHeaderCss = "heading",
            .TitleCss = "heading",
            .BackgroundCss = "bground"
        }
        Return View(vm)
    End Function

    ''' <summary>
    ''' Handles the postback. It rebinds the posted model and reloads all demo2 rows, keeping the
    ''' posted Options.
    ''' </summary>
    <HttpPost>
    Function Demo2(vm As ViewModels.Demo2ViewModel) As ActionResult
        ViewBag.Message = "Demo 2"
        ViewBag.CssFile = Url.Content("~/Content/demo2.css")
        Dim ent As New Models.ScheduleTestDataEntities()
        vm.Data = ent.demo2.ToList()
        Return View(vm)
    End Function

#End Region

#Region "Demo 3"

    ''' <summary>
    ''' Uses the same options as Demo2 except BackgroundCss "empty", and reuses demo2.css. Its rows
    ''' come from demo3.
    ''' </summary>
    Function Demo3() As ActionResult
        ViewBag.Message = "Demo 3"
        ViewBag.CssFile = Url.Content("~/Content/demo2.css")
        Dim vm As New ViewModels.Demo3ViewModel
        Dim ent As New Models.ScheduleTestDataEntities()
        vm.Data = ent.demo3.ToList()
        vm.Options = New MvcSchedule.Objects.MvcScheduleGeneralOptions With {
            .Layout = MvcSchedule.Objects.LayoutEnum.GeneralLayout,
            .SeparateDateHeader = True,
            .FullTimeScale = False,
            .TimeScaleInterval = 60,
            .StartOfTimeScale = New TimeSpan(8, 0, 0),
            .EndOfTimeScale = New TimeSpan(18, 0, 0),
            .IncludeEndValue = False,
            .ShowValueMarks = False,
            .ItemCss = "normal",
            .AlternatingItemCss = "normal2",
            .RangeHeaderCss = "heading",
            .TitleCss = "heading",
            .BackgroundCss = "empty"
        }
        Return View(vm)
    End Function

    ''' <summary>
    ''' Handles the postback. It reloads all demo3 rows onto the bound model and leaves Options as
    ''' posted.
    ''' </summary>
    <HttpPost>
    Function Demo3(vm As ViewModels.Demo3ViewModel) As ActionResult
        ViewBag.Message = "Demo 3"
        ViewBag.CssFile = Url.Content("~/Content/demo2.css")
        Dim ent As New Models.ScheduleTestDataEntities()
        vm.Data = ent.demo3.ToList()
        Return View(vm)
    End Function

#End Region

#Region "Demo 4 - Calendar with partial views"

    ''' <summary>
    ''' Uses the same calendar options as Demo1 plus TimeExpressionsContainDate = True. It reads the
    ''' demo4 table into a Demo4ViewModel.
    ''' </summary>
    Function Demo4() As ActionResult
        ViewBag.Message = "Demo 4 Calendar with partial view"
        ViewBag.CssFile = Url.Content("~/Content/demo1.css")
        ViewBag.DaysOfWeek = Utility.DaysOfWeekList
        Dim vm As New ViewModels.Demo4ViewModel
        Dim ent As New Models.ScheduleTestDataEntities()
        vm.Data = ent.demo4.ToList()
        vm.Options = New MvcSchedule.Objects.MvcScheduleCalendarOptions With {
            .Layout = MvcSchedule.Objects.LayoutEnum.MonthGrid,
            .NumberOfRepetitions = 2,
            .TimeExpressionsContainDate = True,
            .TimeScaleInterval = 30,
            .StartOfTimeScale = New TimeSpan(8, 0, 0),
            .EndOfTimeScale = New TimeSpan(12, 0, 0),
            .IncludeEndValue = False,
            .ShowValueMarks = True,
            .StartDate = New DateTime(2013, 3, 12),
            .ItemCss = "item",
            .TimeCss = "rangeheader",
            .DateCss = "title",
            .BackgroundCss = "bground"
        }
        Return View(vm)

    End Function

    ''' <summary>
    ''' Handles the postback. It resets ViewBag, including the day names the calendar view uses, and
    ''' reloads all demo4 rows.
    ''' </summary>
    <HttpPost>
    Function Demo4(vm As ViewModels.Demo4ViewModel) As ActionResult
        ViewBag.Message = "Demo 4 Calendar with partial view"
        ViewBag.CssFile = Url.Content("~/Content/demo1.css")
        ViewBag.DaysOfWeek = Utility.DaysOfWeekList
        Dim ent As New Models.ScheduleTestDataEntities()
        vm.Data = ent.demo4.ToList()
        Return View(vm)

    End Function

#End Region

    ''' <summary>
    ''' Sets no ViewBag values, so the view gets neither a message nor a stylesheet path.
    ''' </summary>
    Function About() As ActionResult
        Return View()
    End Function

End Class
End Namespace
