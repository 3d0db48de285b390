// Stand-in for Infragistics' calendar components (Infragistics.Win.UltraWinSchedule): a calendar info
// object that keeps the active day (raising AfterActiveDayChanged), a look object, and a multi-month
// view that lays its months out as month, header, weekday-header and day elements.
using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.Drawing;
using System.Globalization;
using System.Windows.Forms;
using Infragistics.Win.UltraWinSchedule.MonthViewMulti;

namespace Infragistics.Win.UltraWinSchedule
{
    public enum SelectType { None, Single, Extended }
    public enum ResizeMode { Default, Full, MonthDimensions, None }
    public enum ViewStyle { Default, Standard, Office2003, Office2007 }
    public enum DayOfWeekCaptionStyle { Default, ShortDescription, Hidden }

    public class Day
    {
        internal Day(DateTime date) { Date = date.Date; }
        public DateTime Date { get; }
        public override bool Equals(object obj) => obj is Day d && d.Date == Date;
        public override int GetHashCode() => Date.GetHashCode();
    }

    public class Year
    {
        internal Year(int year) { YearNumber = year; }
        public int YearNumber { get; }
    }

    public class Month
    {
        internal Month(int year, int month) { Year = new Year(year); MonthNumber = month; }
        public Year Year { get; }
        public int MonthNumber { get; }
    }

    public class VisibleMonth
    {
        internal VisibleMonth(Month month) { Month = month; }
        public Month Month { get; }
    }

    public class DayOfWeek
    {
        internal DayOfWeek(System.DayOfWeek day) { Day = day; }
        public System.DayOfWeek Day { get; }
        public string ShortDescriptionResolved => CultureInfo.CurrentCulture.DateTimeFormat.GetAbbreviatedDayName(Day);
    }

    public class AfterActiveDayChangedEventArgs : EventArgs
    {
        public AfterActiveDayChangedEventArgs(Day day) { Day = day; }
        public Day Day { get; }
    }

    public class DataBindingsInfo
    {
        public Control BindingContextControl { get; set; }
    }

    public class UltraCalendarInfo : Component
    {
        private Day active = new Day(DateTime.Today);
        public UltraCalendarInfo() { }
        public UltraCalendarInfo(IContainer container) { container?.Add(this); }

        public event EventHandler<AfterActiveDayChangedEventArgs> AfterActiveDayChanged;
        internal event EventHandler Changed;

        public bool AllowAllDayEvents { get; set; } = true;
        public bool AppointmentActionsEnabled { get; set; } = true;
        public SelectType SelectTypeDay { get; set; } = SelectType.Single;
        public DataBindingsInfo DataBindingsForAppointments { get; } = new DataBindingsInfo();
        public DataBindingsInfo DataBindingsForOwners { get; } = new DataBindingsInfo();
        public DateTime MinDate { get; set; } = new DateTime(1753, 1, 1);
        public DateTime MaxDate { get; set; } = new DateTime(9998, 12, 31);

        /// <summary>The active day; setting another day raises AfterActiveDayChanged.</summary>
        public Day ActiveDay
        {
            get => active;
            set
            {
                if (value == null || value.Equals(active)) return;
                active = value;
                AfterActiveDayChanged?.Invoke(this, new AfterActiveDayChangedEventArgs(value));
                Changed?.Invoke(this, EventArgs.Empty);
            }
        }

        public Day GetDay(DateTime date, bool create) => date < MinDate || date > MaxDate ? null : new Day(date);
    }

    public class UltraCalendarLook : Component
    {
        public UltraCalendarLook() { }
        public UltraCalendarLook(IContainer container) { container?.Add(this); }
        public Appearance MonthAppearance { get; set; } = new Appearance();
        public Appearance MonthDayAppearance { get; set; } = new Appearance();
        public Appearance MonthHeaderAppearance { get; set; } = new Appearance();
        public Appearance ActiveDayAppearance { get; set; } = new Appearance();
        public ViewStyle ViewStyle { get; set; }
    }

    /// <summary>Shows MonthDimensions months from the active day's month on; a click on a day makes it the active day.</summary>
    public class UltraMonthViewMulti : UltraControlBase
    {
        private UltraCalendarInfo info;

        public UltraMonthViewMulti() { CalendarInfo = new UltraCalendarInfo(); }

        public UltraCalendarInfo CalendarInfo
        {
            get => info;
            set { if (info != null) info.Changed -= Info_Changed; info = value ?? new UltraCalendarInfo(); info.Changed += Info_Changed; Invalidate(); }
        }
        private void Info_Changed(object sender, EventArgs e) => Invalidate();

        public UltraCalendarLook CalendarLook { get; set; } = new UltraCalendarLook();
        public bool AllowMonthPopup { get; set; }
        public bool AllowMonthSelection { get; set; }
        public bool AllowWeekSelection { get; set; }
        public Size MonthDimensions { get => dims; set { dims = new Size(Math.Max(1, value.Width), Math.Max(1, value.Height)); Invalidate(); } }
        private Size dims = new Size(1, 1);
        public Size MonthHeaderPadding { get; set; }
        public Size MonthPadding { get; set; }
        public Size MinimumDaySize { get; set; }
        public DefaultableBoolean MonthScrollButtonsVisible { get; set; }
        public DefaultableBoolean YearScrollButtonsVisible { get; set; }
        public ResizeMode ResizeMode { get; set; }
        public bool TrailingDaysVisible { get; set; } = true;
        public UIElementBorderStyle BorderStyleDay { get; set; }
        public DayOfWeekCaptionStyle DayOfWeekCaptionStyle { get; set; }

        private DateTime FirstMonth => new DateTime(info.ActiveDay.Date.Year, info.ActiveDay.Date.Month, 1);

        public Day GetDayFromPoint(int x, int y) => GetDayFromPoint(new Point(x, y));
        public Day GetDayFromPoint(Point point) => UIElement.ElementFromPoint(point) is DayUIElement d ? d.Day : null;

        protected override void OnMouseDown(MouseEventArgs e)
        {
            base.OnMouseDown(e);
            var day = GetDayFromPoint(e.Location);
            if (day != null && info.SelectTypeDay != SelectType.None) info.ActiveDay = day;
        }

        protected override void CreateChildElements(UIElement parent)
        {
            if (parent is ControlUIElementBase)
            {
                int w = parent.Rect.Width / dims.Width, h = parent.Rect.Height / dims.Height;
                for (int r = 0; r < dims.Height; r++)
                    for (int c = 0; c < dims.Width; c++)
                    {
                        var first = FirstMonth.AddMonths(r * dims.Width + c);
                        parent.AddChild(new MonthUIElement(parent, new VisibleMonth(new Month(first.Year, first.Month))) { Rect = new Rectangle(c * w, r * h, w, h), Appearance = CalendarLook.MonthAppearance });
                    }
            }
            else if (parent is MonthUIElement month)
            {
                var rect = month.Rect;
                int line = Math.Max(Font.Height + 4, rect.Height / 9);
                var header = month.AddChild(new MonthHeaderAreaUIElement(month) { Rect = new Rectangle(rect.X, rect.Y, rect.Width, line), Appearance = CalendarLook.MonthHeaderAppearance });
                var first = new DateTime(month.VisibleMonth.Month.Year.YearNumber, month.VisibleMonth.Month.MonthNumber, 1);
                header.AddChild(new TextUIElement(header, first.ToString("MMMM yyyy", CultureInfo.CurrentCulture)) { Rect = header.Rect });
                int top = rect.Y + line;
                int cell = rect.Width / 7;
                if (DayOfWeekCaptionStyle != DayOfWeekCaptionStyle.Hidden)
                {
                    var area = month.AddChild(new DayOfWeekHeadersAreaUIElement(month) { Rect = new Rectangle(rect.X, top, rect.Width, line) });
                    var row = area.AddChild(new DayOfWeekHeadersRowUIElement(area) { Rect = area.Rect });
                    var firstDay = CultureInfo.CurrentCulture.DateTimeFormat.FirstDayOfWeek;
                    for (int i = 0; i < 7; i++)
                    {
                        var dow = new DayOfWeek((System.DayOfWeek)(((int)firstDay + i) % 7));
                        var h = row.AddChild(new DayOfWeekHeaderUIElement(row, dow) { Rect = new Rectangle(rect.X + i * cell, top, cell, line) });
                        h.AddChild(new TextUIElement(h, dow.ShortDescriptionResolved) { Rect = h.Rect });
                    }
                    top += line;
                }
                int offset = ((int)first.DayOfWeek - (int)CultureInfo.CurrentCulture.DateTimeFormat.FirstDayOfWeek + 7) % 7;
                int days = DateTime.DaysInMonth(first.Year, first.Month);
                int rowHeight = Math.Max(1, (rect.Bottom - top) / 6);
                for (int d = 0; d < days; d++)
                {
                    int slot = offset + d;
                    var date = first.AddDays(d);
                    month.AddChild(new DayUIElement(month, new Day(date)) { Rect = new Rectangle(rect.X + (slot % 7) * cell, top + (slot / 7) * rowHeight, cell, rowHeight), Appearance = date == info.ActiveDay.Date ? CalendarLook.ActiveDayAppearance : CalendarLook.MonthDayAppearance });
                }
            }
        }
    }
}

namespace Infragistics.Win.UltraWinSchedule.MonthViewMulti
{
    public class MonthUIElement : UIElement
    {
        internal MonthUIElement(UIElement parent, VisibleMonth month) : base(parent) { VisibleMonth = month; }
        public VisibleMonth VisibleMonth { get; }
    }

    public class MonthHeaderAreaUIElement : UIElement
    {
        internal MonthHeaderAreaUIElement(UIElement parent) : base(parent) { }
    }

    public class DayOfWeekHeadersAreaUIElement : UIElement
    {
        internal DayOfWeekHeadersAreaUIElement(UIElement parent) : base(parent) { }
    }

    public class DayOfWeekHeadersRowUIElement : UIElement
    {
        internal DayOfWeekHeadersRowUIElement(UIElement parent) : base(parent) { }
    }

    public class DayOfWeekHeaderUIElement : UIElement
    {
        internal DayOfWeekHeaderUIElement(UIElement parent, DayOfWeek day) : base(parent) { DayOfWeek = day; }
        public DayOfWeek DayOfWeek { get; }
    }

    public class DayUIElement : TextUIElement
    {
        internal DayUIElement(UIElement parent, Day day) : base(parent, day.Date.Day.ToString(CultureInfo.CurrentCulture)) { Day = day; }
        public Day Day { get; }
        public DateTime Date => Day.Date;
        protected override object Context => Day;
    }
}
