// Stands in for the schedule library that the demo apps call, which no package registry serves:
// the options and layout names that the controllers set, and nothing more.
using System;

namespace MvcSchedule.Objects
{
    /// <summary>Which way time runs. The two apps name the same two layouts differently.</summary>
    public enum LayoutEnum
    {
        /// <summary>Time runs across the columns.</summary>
        HorizontalSchedule = 0,
        GeneralLayout = HorizontalSchedule,
        /// <summary>Time runs down the rows.</summary>
        VerticalCalendar = 1,
        MonthGrid = VerticalCalendar
    }

    /// <summary>What the calendar and the general schedule share. A new instance still draws a schedule.</summary>
    public abstract class MvcScheduleOptions
    {
        public LayoutEnum Layout { get; set; }
        /// <summary>Minutes from one mark of the time scale to the next.</summary>
        public int TimeScaleInterval { get; set; }
        public TimeSpan StartOfTimeScale { get; set; }
        public TimeSpan EndOfTimeScale { get; set; }
        /// <summary>Whether EndOfTimeScale is a mark of its own.</summary>
        public bool IncludeEndValue { get; set; }
        /// <summary>Time headers show each mark's value rather than the span to the next mark.</summary>
        public bool ShowValueMarks { get; set; }
        public string ItemCss { get; set; }
        public string BackgroundCss { get; set; }

        protected MvcScheduleOptions()
        {
            TimeScaleInterval = 60;
            StartOfTimeScale = new TimeSpan(8, 0, 0);
            EndOfTimeScale = new TimeSpan(18, 0, 0);
        }
    }

    public class MvcScheduleCalendarOptions : MvcScheduleOptions
    {
        public int NumberOfRepetitions { get; set; }
        /// <summary>An item's day is its start time's date rather than its date field.</summary>
        public bool TimeExpressionsContainDate { get; set; }
        public DateTime StartDate { get; set; }
        public string TimeCss { get; set; }
        public string DateCss { get; set; }

        public MvcScheduleCalendarOptions()
        {
            NumberOfRepetitions = 1;
            StartDate = DateTime.Today;
        }
    }

    public class MvcScheduleGeneralOptions : MvcScheduleOptions
    {
        /// <summary>Each date of the date field gets a schedule under its own header.</summary>
        public bool SeparateDateHeader { get; set; }
        /// <summary>The time scale gives the marks, rather than the items' own start and end times.</summary>
        public bool FullTimeScale { get; set; }
        public string AlternatingItemCss { get; set; }
        public string RangeHeaderCss { get; set; }
        public string TitleCss { get; set; }
    }
}
