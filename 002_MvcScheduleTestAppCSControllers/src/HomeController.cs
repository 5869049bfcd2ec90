/*
 * Serves a start page, four schedule demos and an about page. Each demo has a GET action that
 * reads every row of one table through a new ScheduleTestDataEntities context, builds a view model
 * with fixed display options and renders it. A matching POST action takes the model-bound view
 * model, reloads the same table into its Data and renders it again, keeping whatever Options the
 * binder filled from the posted form. Every demo action sets ViewBag.Message and ViewBag.CssFile;
 * the calendar demos also set ViewBag.DaysOfWeek.
 */
using System;
using System.Linq;
using System.Web;
using System.Web.Mvc;

using MvcScheduleTestAppVB.Models;
using MvcScheduleTestAppVB.ViewModels;
using MvcScheduleTestAppVB.MvcScheduleTestApp;
using MvcSchedule.Objects;

namespace MvcScheduleTestAppCS.Controllers
{
    public class HomeController : Controller
    {
        public ActionResult Index()
        {
            ViewBag.Message = "Welcome to the MvcSchedule demo's";
            // Url.Content turns the "~" app-relative path into a URL rooted at the application's
            // virtual directory, so the stylesheet link works wherever the site is hosted.
            ViewBag.CssFile = Url.Content("~/Content/demo1.css");
            return View();
        }

        #region Demo 1

        public ActionResult Demo1()
        {
            ViewBag.Message = "Demo 1";
            ViewBag.CssFile = Url.Content("~/Content/demo1.css");
            // Only the calendar demos (1 and 4) put the day-of-week list in ViewBag, and their
            // POST actions set it again because ViewBag does not carry over between requests.
            ViewBag.DaysOfWeek = Utility.DaysOfWeekList;

            var vm = new Demo1ViewModel();
            var dbCtx = new ScheduleTestDataEntities();
            // ToList runs the query at once and loads the whole table with no filter, so the view
            // gets an in-memory list.
            vm.Data = dbCtx.demo1.ToList();

            // A four-hour span from 08:00 to 12:00 at a 30-minute interval divides into eight
            // steps; the calendar starts on the given fixed date and repeats twice.
            vm.Options = new MvcScheduleCalendarOptions
            {
                Layout = LayoutEnum.VerticalCalendar,
                NumberOfRepetitions = 2,
                TimeScaleInterval = 30,
                StartOfTimeScale = new TimeSpan(08, 0, 0),
                EndOfTimeScale = new TimeSpan(12, 0, 0),
                IncludeEndValue = false,
                ShowValueMarks = true,
                StartDate = new DateTime(2013, 3, 11),
                ItemCss = "item",
                TimeCss = "rangeheader",
                DateCss = "title",
                BackgroundCss = "bground"
            };

            return View(vm);
        }

        /// <summary>
        /// The binder builds vm from the posted form, but Data is overwritten with a fresh read of
        /// the table, so only the posted Options affect the re-rendered page.
        /// </summary>
        [HttpPost]
        public ActionResult Demo1(Demo1ViewModel vm)
        {
            ViewBag.Message = "Demo 1";
            ViewBag.CssFile = Url.Content("~/Content/demo1.css");
            ViewBag.DaysOfWeek = Utility.DaysOfWeekList;

            var dbCtx = new ScheduleTestDataEntities();
            vm.Data = dbCtx.demo1.ToList();
            return View(vm);
        }

        #endregion Demo 1

        #region Demo 2

        public ActionResult Demo2()
        {
            ViewBag.Message = "Demo 2";
            ViewBag.CssFile = Url.Content("~/Content/demo2.css");

            var vm = new Demo2ViewModel();
            var dbCtx = new ScheduleTestDataEntities();
            vm.Data = dbCtx.demo2.ToList();
            // Horizontal schedule from 08:00 to 18:00 at 60 minutes gives ten hourly steps; items
            // switch between the normal and normal2 classes.
            vm.Options = new MvcScheduleGeneralOptions
            {
                Layout = LayoutEnum.HorizontalSchedule,
                SeparateDateHeader = true,
                FullTimeScale = false,
                TimeScaleInterval = 60,
                StartOfTimeScale = new TimeSpan(08, 00, 0),
                EndOfTimeScale = new TimeSpan(18, 00, 0),
                IncludeEndValue = false,
                ShowValueMarks = false,
                ItemCss = "normal",
                AlternatingItemCss = "normal2",
                RangeHeaderCss = "heading",
                TitleCss = "heading",
                BackgroundCss = "bground"
            };
            
            return View(vm);
        }

        [HttpPost]
        public ActionResult Demo2(Demo2ViewModel vm)
        {
            ViewBag.Message = "Demo 2";
            ViewBag.CssFile = Url.Content("~/Content/demo2.css");

            var dbCtx = new ScheduleTestDataEntities();
            vm.Data = dbCtx.demo2.ToList();

            return View(vm);
        }

        #endregion Demo 2

        #region Demo 3

        public ActionResult Demo3()
        {
            ViewBag.Message = "Demo 3";
            ViewBag.CssFile = Url.Content("~/Content/demo2.css");

            var vm = new Demo3ViewModel();
            var dbCtx = new ScheduleTestDataEntities();
            vm.Data = dbCtx.demo3.ToList();
            // Same settings as Demo 2 apart from the demo3 table and the "empty" background class;
            // it also reuses demo2.css.
            vm.Options = new MvcScheduleGeneralOptions
            {
                Layout = LayoutEnum.HorizontalSchedule,
                SeparateDateHeader = true,
                FullTimeScale = false,
                TimeScaleInterval = 60,
                StartOfTimeScale = new TimeSpan(08, 00, 0),
                EndOfTimeScale = new TimeSpan(18, 00, 0),
                IncludeEndValue = false,
                ShowValueMarks = false,
                ItemCss = "normal",
                AlternatingItemCss = "normal2",
                RangeHeaderCss = "heading",
                TitleCss = "heading",
                BackgroundCss = "empty"
            };

            return View(vm);
        }

        [HttpPost]
        public ActionResult Demo3(Demo3ViewModel vm)
        {
            ViewBag.Message = "Demo 3";
            ViewBag.CssFile = Url.Content("~/Content/demo2.css");

            var dbCtx = new ScheduleTestDataEntities();
            vm.Data = dbCtx.demo3.ToList();

            return View(vm);
        }

        #endregion Demo 3

        #region Demo 4

        public ActionResult Demo4()
        {
            ViewBag.Message = "Demo 4 Calendar with partial view";
            ViewBag.CssFile = Url.Content("~/Content/demo1.css");
            ViewBag.DaysOfWeek = Utility.DaysOfWeekList;

            var vm = new Demo4ViewModel();
            var dbCtx = new ScheduleTestDataEntities();
            vm.Data = dbCtx.demo4.ToList();

            // Same settings as Demo 1 except TimeExpressionsContainDate is true and the data comes
            // from the demo4 table.
            vm.Options = new MvcScheduleCalendarOptions
            {
                Layout = LayoutEnum.VerticalCalendar,
                NumberOfRepetitions = 2,
                TimeExpressionsContainDate = true,
                TimeScaleInterval = 30,
                StartOfTimeScale = new TimeSpan(08, 0, 0),
                EndOfTimeScale = new TimeSpan(12, 0, 0),
                IncludeEndValue = false,
                ShowValueMarks = true,
                StartDate = new DateTime(2013, 3, 11),
                ItemCss = "item",
                TimeCss = "rangeheader",
                DateCss = "title",
                BackgroundCss = "bground"
            };

            return View(vm);
        }

        [HttpPost]
        public ActionResult Demo4(Demo4ViewModel vm)
        {
            // These ViewBag values must match the GET action's, or the re-rendered page would lose
            // its title, stylesheet or day names after a post.
            ViewBag.Message = "Demo 4 Calendar with partial view";
            ViewBag.CssFile = Url.Content("~/Content/demo1.css");
            ViewBag.DaysOfWeek = Utility.DaysOfWeekList;

            var dbCtx = new ScheduleTestDataEntities();
            vm.Data = dbCtx.demo4.ToList();
            return View(vm);
        }

        #endregion Demo 4

        /// <summary>
        /// Renders the about view without setting ViewBag.Message or ViewBag.CssFile.
        /// </summary>
        public ActionResult About()
        {
            return View();
        }
    }
}
