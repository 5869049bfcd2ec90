// Stands in for the schedule library that the demo apps call, which no package registry serves:
// the HtmlHelper extensions that the views call to draw a calendar or a general schedule.
using System;
using System.Collections.Generic;
using System.Globalization;
using System.Linq;
using System.Text;
using System.Web;
using System.Web.Mvc;
using MvcSchedule.Objects;

namespace MvcSchedule
{
    public static class MvcScheduleHtmlExtensions
    {
        private class Cell { public int Lane, First, Span; public string Css, Html; }

        /// <summary>A day of the calendar, or a range of the general schedule.</summary>
        private class Range { public string Header; public int Lanes; public List<Cell> Cells = new List<Cell>(); }

        /// <summary>
        /// Draws NumberOfRepetitions weeks from StartDate, a table a week, each day headed by its
        /// weekday name from daysOfWeek (Sunday first) and its date. An item's day is its date
        /// field, or its start time's date when TimeExpressionsContainDate.
        /// </summary>
        public static MvcHtmlString MvcScheduleCalendar<T>(this HtmlHelper html, IEnumerable<T> data,
            MvcScheduleCalendarOptions options, IList<string> daysOfWeek, Func<T, DateTime?> dateField,
            Func<T, DateTime?> startField, Func<T, DateTime?> endField, Func<T, object> itemTemplate)
        {
            var items = Timed(data, startField, endField);
            var scale = TimeScale(options);
            var sb = new StringBuilder();
            for (int week = 0; week < options.NumberOfRepetitions; week++)
            {
                var days = new List<Range>();
                for (int i = 0; i < 7; i++)
                {
                    var date = options.StartDate.Date.AddDays(week * 7 + i);
                    var onDate = items.Where(x => (options.TimeExpressionsContainDate ? startField(x) : dateField?.Invoke(x))?.Date == date);
                    days.Add(Fill(HttpUtility.HtmlEncode(daysOfWeek[(int)date.DayOfWeek] + " " + ShortDate(date)),
                        onDate, scale, startField, endField, itemTemplate, () => options.ItemCss));
                }
                Table(sb, null, scale, options, options.TimeCss, days, options.DateCss);
            }
            return MvcHtmlString.Create(sb.ToString());
        }

        /// <summary>
        /// Draws a range (a row, or a column when vertical) for each distinct value of rangeField.
        /// With SeparateDateHeader and a dateField, each date gets a table under its own header.
        /// </summary>
        public static MvcHtmlString MvcScheduleGeneral<T>(this HtmlHelper html, IEnumerable<T> data,
            MvcScheduleGeneralOptions options, Func<T, string> rangeField, Func<T, DateTime?> dateField,
            Func<T, DateTime?> startField, Func<T, DateTime?> endField, Func<T, object> itemTemplate)
        {
            var items = Timed(data, startField, endField);
            var blocks = options.SeparateDateHeader && dateField != null
                ? items.Where(x => dateField(x).HasValue).GroupBy(x => dateField(x).Value.Date).OrderBy(g => g.Key)
                    .Select(g => new { Title = ShortDate(g.Key), Items = g.ToList() })
                : new[] { new { Title = (string)null, Items = items } };
            var sb = new StringBuilder();
            int count = 0;
            foreach (var block in blocks)
            {
                var scale = options.FullTimeScale ? TimeScale(options) : ItemScale(block.Items, startField, endField);
                var ranges = block.Items.GroupBy(rangeField).OrderBy(g => g.Key, StringComparer.Ordinal)
                    .Select(g => Fill(HttpUtility.HtmlEncode(g.Key), g, scale, startField, endField, itemTemplate,
                        () => count++ % 2 == 0 ? options.ItemCss : options.AlternatingItemCss))
                    .ToList();
                Table(sb, block.Title, scale, options, options.TitleCss, ranges, options.RangeHeaderCss);
            }
            return MvcHtmlString.Create(sb.ToString());
        }

        /// <summary>An item without a start or an end is left out.</summary>
        private static List<T> Timed<T>(IEnumerable<T> data, Func<T, DateTime?> startField, Func<T, DateTime?> endField) =>
            data.Where(x => startField(x).HasValue && endField(x).HasValue).ToList();

        /// <summary>
        /// Marks from StartOfTimeScale every TimeScaleInterval minutes up to EndOfTimeScale, which is
        /// a mark of its own only when IncludeEndValue. An interval of 0 or less gives the first mark alone.
        /// </summary>
        private static List<(TimeSpan From, TimeSpan To)> TimeScale(MvcScheduleOptions options)
        {
            var step = TimeSpan.FromMinutes(Math.Max(options.TimeScaleInterval, 0));
            var scale = new List<(TimeSpan From, TimeSpan To)>();
            for (var t = options.StartOfTimeScale;
                t < options.EndOfTimeScale || options.IncludeEndValue && t == options.EndOfTimeScale; t += step)
            {
                scale.Add((t, t + step));
                if (step == TimeSpan.Zero) break;
            }
            return scale;
        }

        /// <summary>The distinct start and end times of the items, each mark running to the next.</summary>
        private static List<(TimeSpan From, TimeSpan To)> ItemScale<T>(List<T> items, Func<T, DateTime?> startField,
            Func<T, DateTime?> endField)
        {
            var times = items.SelectMany(x => new[] { startField(x).Value.TimeOfDay, endField(x).Value.TimeOfDay })
                .Distinct().OrderBy(t => t).ToList();
            return times.Select((t, i) => (t, i + 1 < times.Count ? times[i + 1] : t)).ToList();
        }

        /// <summary>
        /// Each item fills the marks that its times meet, as one cell; an item that overlaps one
        /// already placed goes into the first lane of the range that is free there.
        /// </summary>
        private static Range Fill<T>(string header, IEnumerable<T> items, List<(TimeSpan From, TimeSpan To)> scale,
            Func<T, DateTime?> startField, Func<T, DateTime?> endField, Func<T, object> itemTemplate, Func<string> css)
        {
            var range = new Range { Header = header };
            var laneEnds = new List<int>();
            foreach (var item in items.OrderBy(x => startField(x).Value.TimeOfDay))
            {
                TimeSpan start = startField(item).Value.TimeOfDay, end = endField(item).Value.TimeOfDay;
                Predicate<(TimeSpan From, TimeSpan To)> meets = m => m.From < end && m.To > start;
                int first = scale.FindIndex(meets), last = scale.FindLastIndex(meets);
                if (first < 0) continue;
                int lane = laneEnds.FindIndex(e => e <= first);
                if (lane < 0)
                {
                    lane = laneEnds.Count;
                    laneEnds.Add(0);
                }
                laneEnds[lane] = last + 1;
                var content = itemTemplate(item);
                range.Cells.Add(new Cell
                {
                    Lane = lane, First = first, Span = last - first + 1, Css = css(),
                    Html = content is IHtmlString h ? h.ToHtmlString() : HttpUtility.HtmlEncode(Convert.ToString(content))
                });
            }
            range.Lanes = Math.Max(1, laneEnds.Count);
            return range;
        }

        /// <summary>
        /// One table: an optional title row in the time headers' class, a header row of the marks
        /// (horizontal) or of the ranges (vertical), then a row for each lane of each range, or for each mark.
        /// </summary>
        private static void Table(StringBuilder sb, string title, List<(TimeSpan From, TimeSpan To)> scale,
            MvcScheduleOptions options, string timeCss, List<Range> ranges, string rangeCss)
        {
            bool horizontal = options.Layout == LayoutEnum.HorizontalSchedule;
            var lines = ranges.SelectMany(r => Enumerable.Range(0, r.Lanes).Select(lane => new { Range = r, Lane = lane })).ToList();
            var timeHeaders = scale.Select(m => Td(timeCss, "",
                options.ShowValueMarks || m.To == m.From ? Time(m.From) : Time(m.From) + " - " + Time(m.To))).ToList();
            sb.Append("<table>");
            if (title != null)
                sb.Append("<tr>").Append(Td(timeCss, Spanning("colspan", 1 + (horizontal ? scale.Count : lines.Count)), title)).Append("</tr>");
            sb.Append("<tr><td></td>");
            if (horizontal) timeHeaders.ForEach(h => sb.Append(h));
            else ranges.ForEach(r => sb.Append(Td(rangeCss, Spanning("colspan", r.Lanes), r.Header)));
            sb.Append("</tr>");
            for (int outer = 0; outer < (horizontal ? lines.Count : scale.Count); outer++)
            {
                sb.Append("<tr>");
                if (!horizontal) sb.Append(timeHeaders[outer]);
                else if (lines[outer].Lane == 0) sb.Append(Td(rangeCss, Spanning("rowspan", lines[outer].Range.Lanes), lines[outer].Range.Header));
                for (int inner = 0; inner < (horizontal ? scale.Count : lines.Count); inner++)
                {
                    var line = lines[horizontal ? outer : inner];
                    int mark = horizontal ? inner : outer;
                    var cell = line.Range.Cells.FirstOrDefault(c => c.Lane == line.Lane && c.First <= mark && mark < c.First + c.Span);
                    if (cell == null) sb.Append(Td(options.BackgroundCss, "", ""));
                    else if (cell.First == mark) sb.Append(Td(cell.Css, Spanning(horizontal ? "colspan" : "rowspan", cell.Span), cell.Html));
                }
                sb.Append("</tr>");
            }
            sb.Append("</table>");
        }

        private static string Spanning(string attribute, int count) => count > 1 ? " " + attribute + "=\"" + count + "\"" : "";

        private static string Td(string css, string attributes, string html) =>
            "<td" + (string.IsNullOrEmpty(css) ? "" : " class=\"" + HttpUtility.HtmlAttributeEncode(css) + "\"") + attributes + ">" + html + "</td>";

        private static string Time(TimeSpan time) => time.ToString(@"hh\:mm");

        private static string ShortDate(DateTime date) => date.ToString("d", CultureInfo.InvariantCulture);
    }
}
