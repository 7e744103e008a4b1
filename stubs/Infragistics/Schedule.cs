// Stands in for Infragistics UltraWinSchedule: calendar info with its active day, and a
// multi-month view that lays out and paints the months of the active day's year, with the month
// view UI elements its filters and hit tests name.
using System;
using System.ComponentModel;
using System.Drawing;
using System.Globalization;
using System.Windows.Forms;

namespace Infragistics.Win.UltraWinSchedule
{
    public enum ResizeMode { }
    public enum SelectType { }
    public enum ViewStyle { }
    public enum DayOfWeekCaptionStyle { }

    public class Year
    {
        internal Year(int number) { YearNumber = number; }
        public int YearNumber { get; }
    }

    public class Month
    {
        internal Month(int year, int month) { Year = new Year(year); MonthNumber = month; }
        public int MonthNumber { get; }
        public Year Year { get; }
    }

    public class VisibleMonth
    {
        internal VisibleMonth(Month month) { Month = month; }
        public Month Month { get; }
    }

    public class Day
    {
        internal Day(DateTime date) { Date = date.Date; }
        public DateTime Date { get; }
    }

    public class DayOfTheWeek
    {
        internal DayOfTheWeek(DayOfWeek day) { DayOfWeek = day; }
        public DayOfWeek DayOfWeek { get; }
        public string ShortDescriptionResolved => CultureInfo.CurrentCulture.DateTimeFormat.GetAbbreviatedDayName(DayOfWeek);
    }

    public class AfterActiveDayChangedEventArgs : EventArgs
    {
        public AfterActiveDayChangedEventArgs(Day day) { Day = day; }
        public Day Day { get; }
    }
    public delegate void AfterActiveDayChangedEventHandler(object sender, AfterActiveDayChangedEventArgs e);

    public class DataBindings
    {
        public Control BindingContextControl { get; set; }
    }

    /// <summary>Calendar data: the active day.</summary>
    public class UltraCalendarInfo : Component
    {
        private Day activeDay = new Day(DateTime.Today);
        public UltraCalendarInfo() { }
        public UltraCalendarInfo(IContainer container) { container?.Add(this); }
        public bool AllowAllDayEvents { get; set; }
        public bool AppointmentActionsEnabled { get; set; }
        public DataBindings DataBindingsForAppointments { get; } = new DataBindings();
        public DataBindings DataBindingsForOwners { get; } = new DataBindings();
        public SelectType SelectTypeDay { get; set; }
        public Day GetDay(DateTime date, bool create) => new Day(date);
        public Day ActiveDay
        {
            get => activeDay;
            set
            {
                if (value == null || value.Date == activeDay.Date) return;
                activeDay = value;
                AfterActiveDayChanged?.Invoke(this, new AfterActiveDayChangedEventArgs(value));
                Changed?.Invoke(this, EventArgs.Empty);
            }
        }
        public event AfterActiveDayChangedEventHandler AfterActiveDayChanged;
        internal event EventHandler Changed;
    }

    public class UltraCalendarLook : Component
    {
        public UltraCalendarLook() { }
        public UltraCalendarLook(IContainer container) { container?.Add(this); }
        public Appearance MonthAppearance { get; set; } = new Appearance();
        public Appearance MonthDayAppearance { get; set; } = new Appearance();
        public Appearance MonthHeaderAppearance { get; set; } = new Appearance();
        public ViewStyle ViewStyle { get; set; }
    }

    /// <summary>Months laid out in MonthDimensions columns and rows, January of the active year first.</summary>
    public class UltraMonthViewMulti : Control, ISupportInitialize
    {
        private UltraCalendarInfo info;
        private MonthViewMulti.MonthViewMultiUIElement root;

        public UltraMonthViewMulti()
        {
            SetStyle(ControlStyles.AllPaintingInWmPaint | ControlStyles.OptimizedDoubleBuffer | ControlStyles.UserPaint | ControlStyles.ResizeRedraw, true);
            CalendarInfo = new UltraCalendarInfo();
        }

        public UltraCalendarInfo CalendarInfo
        {
            get => info;
            set { if (info != null) info.Changed -= InfoChanged; info = value; if (info != null) info.Changed += InfoChanged; InfoChanged(this, EventArgs.Empty); }
        }
        private void InfoChanged(object sender, EventArgs e) { root = null; Invalidate(); }

        public UltraCalendarLook CalendarLook { get; set; } = new UltraCalendarLook();
        public IUIElementDrawFilter DrawFilter { get; set; }
        public Appearance Appearance { get; set; } = new Appearance();
        public bool AllowMonthPopup { get; set; }
        public bool AllowMonthSelection { get; set; }
        public bool AllowWeekSelection { get; set; }
        public UIElementBorderStyle BorderStyle { get; set; }
        public UIElementBorderStyle BorderStyleDay { get; set; }
        public DayOfWeekCaptionStyle DayOfWeekCaptionStyle { get; set; }
        public Size MonthDimensions { get => dims; set { dims = value; root = null; Invalidate(); } }
        private Size dims = new Size(1, 1);
        public Size MonthHeaderPadding { get; set; }
        public Size MonthPadding { get; set; }
        public Size MinimumDaySize { get; set; }
        public DefaultableBoolean MonthScrollButtonsVisible { get; set; }
        public DefaultableBoolean YearScrollButtonsVisible { get; set; }
        public ResizeMode ResizeMode { get; set; }
        public bool TrailingDaysVisible { get; set; }

        /// <summary>The element tree of the months as now laid out.</summary>
        public UIElement UIElement => root ?? (root = Build());

        public void BeginInit() { }
        public void EndInit() { root = null; Invalidate(); }

        protected override void OnResize(EventArgs e) { root = null; base.OnResize(e); }

        private MonthViewMulti.MonthViewMultiUIElement Build()
        {
            var r = new MonthViewMulti.MonthViewMultiUIElement(this);
            int cols = Math.Max(1, dims.Width), rows = Math.Max(1, dims.Height);
            int w = ClientSize.Width / cols, h = ClientSize.Height / rows;
            int year = info?.ActiveDay.Date.Year ?? DateTime.Today.Year;
            var first = new DateTime(year, 1, 1);
            for (int i = 0; i < cols * rows; i++)
            {
                var m = first.AddMonths(i);
                var rect = new Rectangle((i % cols) * w, (i / cols) * h, w, h);
                var monthEl = new MonthViewMulti.MonthUIElement(r, new VisibleMonth(new Month(m.Year, m.Month))) { Rect = rect };
                r.ChildElements.Add(monthEl);
                int headerH = Math.Max(14, h / 8), cellW = w / 7, cellH = (h - 2 * headerH) / 6;
                var header = new MonthViewMulti.MonthHeaderAreaUIElement(monthEl) { Rect = new Rectangle(rect.X, rect.Y, w, headerH) };
                var title = m.ToString("MMMM yyyy", CultureInfo.CurrentCulture);
                var size = TextRenderer.MeasureText(title, Font);
                header.ChildElements.Add(new TextUIElement(header, title) { Rect = new Rectangle(rect.X + (w - size.Width) / 2, rect.Y, size.Width, headerH) });
                monthEl.ChildElements.Add(header);
                var weekArea = new UIElement(monthEl) { Rect = new Rectangle(rect.X, rect.Y + headerH, w, headerH) };
                var weekRow = new UIElement(weekArea) { Rect = weekArea.Rect };
                weekArea.ChildElements.Add(weekRow);
                monthEl.ChildElements.Add(weekArea);
                var firstDow = CultureInfo.CurrentCulture.DateTimeFormat.FirstDayOfWeek;
                for (int d = 0; d < 7; d++)
                    weekRow.ChildElements.Add(new MonthViewMulti.DayOfWeekHeaderUIElement(weekRow, new DayOfTheWeek((DayOfWeek)(((int)firstDow + d) % 7))) { Rect = new Rectangle(rect.X + d * cellW, rect.Y + headerH, cellW, headerH) });
                int offset = ((int)m.DayOfWeek - (int)firstDow + 7) % 7;
                for (int day = 0; day < DateTime.DaysInMonth(m.Year, m.Month); day++)
                {
                    int slot = offset + day;
                    monthEl.ChildElements.Add(new MonthViewMulti.DayUIElement(monthEl, m.AddDays(day)) { Rect = new Rectangle(rect.X + (slot % 7) * cellW, rect.Y + 2 * headerH + (slot / 7) * cellH, cellW, cellH) });
                }
            }
            return r;
        }

        public Day GetDayFromPoint(int x, int y) => GetDayFromPoint(new Point(x, y));
        public Day GetDayFromPoint(Point pt) => UIElement.ElementFromPoint(pt) is MonthViewMulti.DayUIElement d ? new Day(d.Date) : null;

        protected override void OnMouseDown(MouseEventArgs e)
        {
            var day = GetDayFromPoint(e.Location);
            if (day != null && info != null) info.ActiveDay = day;
            base.OnMouseDown(e);
        }

        protected override void OnPaint(PaintEventArgs e)
        {
            base.OnPaint(e);
            Paint(e.Graphics, UIElement);
        }

        private void Paint(Graphics g, UIElement el)
        {
            var dp = new UIElementDrawParams { Element = el, Graphics = g, Font = Font };
            var phases = DrawFilter?.GetPhasesToFilter(ref dp) ?? DrawPhase.None;
            bool Filter(DrawPhase p) => (phases & p) != 0 && DrawFilter.DrawElement(p, ref dp);
            bool active = el is MonthViewMulti.DayUIElement dd && info != null && dd.Date == info.ActiveDay.Date;
            if (!Filter(DrawPhase.DrawBackColor) && active) g.FillRectangle(SystemBrushes.Highlight, el.Rect);
            if (!Filter(DrawPhase.DrawForeground))
            {
                string text = (el as TextUIElement)?.Text ?? (el as MonthViewMulti.DayUIElement)?.Text ?? (el as MonthViewMulti.DayOfWeekHeaderUIElement)?.DayOfWeek.ShortDescriptionResolved;
                if (text != null) TextRenderer.DrawText(g, text, Font, el.Rect, active ? SystemColors.HighlightText : ForeColor, TextFormatFlags.HorizontalCenter | TextFormatFlags.VerticalCenter);
            }
            foreach (UIElement child in el.ChildElements) Paint(g, child);
        }
    }
}

namespace Infragistics.Win.UltraWinSchedule.MonthViewMulti
{
    public class MonthViewMultiUIElement : ControlUIElementBase
    {
        public MonthViewMultiUIElement(Control control) : base(control) { }
    }

    public class MonthUIElement : UIElement
    {
        public MonthUIElement(UIElement parent, VisibleMonth month) : base(parent) { VisibleMonth = month; }
        public VisibleMonth VisibleMonth { get; }
    }

    public class MonthHeaderAreaUIElement : UIElement
    {
        public MonthHeaderAreaUIElement(UIElement parent) : base(parent) { }
    }

    public class DayOfWeekHeaderUIElement : UIElement
    {
        public DayOfWeekHeaderUIElement(UIElement parent, DayOfTheWeek day) : base(parent) { DayOfWeek = day; }
        public DayOfTheWeek DayOfWeek { get; }
    }

    public class DayUIElement : UIElement
    {
        public DayUIElement(UIElement parent, DateTime date) : base(parent) { Date = date; }
        public DateTime Date { get; }
        public string Text => Date.Day.ToString(CultureInfo.CurrentCulture);
    }
}
