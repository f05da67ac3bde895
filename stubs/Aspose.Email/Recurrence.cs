// Stands in for Aspose.Email's calendar recurrences (Aspose.Email.Calendar.Recurrences): an iCalendar (RFC 5545)
// recurrence of DTSTART, RRULE, RDATE and EXDATE lines, read from and written to its text form here.
using System;
using System.Collections.Generic;
using System.Collections.ObjectModel;
using System.Globalization;
using System.Linq;
using System.Text;

namespace Aspose.Email.Calendar.Recurrences
{
    /// <summary>
    /// Reads iCalendar recurrence text into objects and writes it back out. CalendarRecurrence
    /// unfolds continuation lines and sends each DTSTART, RRULE, RDATE or EXDATE line to its
    /// parser. RecurrenceRule splits an RRULE value at semicolons, and ICalendarText converts
    /// dates, numbers and day codes in both directions. Times ending in Z are turned into local
    /// time when read and are written back without the Z. WKST is accepted but dropped, and no
    /// occurrence dates are ever computed.
    /// </summary>
    public enum Frequency
    {
        NotDefined,
        Secondly,
        Minutely,
        Hourly,
        Daily,
        Weekly,
        Monthly,
        Yearly
    }

    /// <summary>
    /// How a rule ends: never, after Count occurrences, or at Until.
    /// </summary>
    public enum EndType
    {
        NotDefined,
        Count,
        Until
    }

    /// <summary>
    /// A BYDAY entry: a day of the week, with an occurrence inside the month or year (2 = second, -1 = last, 0 = every).
    /// </summary>
    public class ByDay
    {
        internal ByDay(int nthOccurrence, DayOfWeek dayOfWeek)
        {
            NthOccurrence = nthOccurrence;
            DayOfWeek = dayOfWeek;
        }

        public int NthOccurrence { get; }
        public DayOfWeek DayOfWeek { get; }

        public override string ToString()
        {
            return (NthOccurrence != 0 ? NthOccurrence.ToString(CultureInfo.InvariantCulture) : "") + ICalendarText.DayCode(DayOfWeek);
        }
    }

    public class ByDayCollection : Collection<ByDay>
    {
        public void Add(DayOfWeek dayOfWeek)
        {
            Add(new ByDay(0, dayOfWeek));
        }

        public void Add(int nthOccurrence, DayOfWeek dayOfWeek)
        {
            Add(new ByDay(nthOccurrence, dayOfWeek));
        }

        public bool Contains(DayOfWeek dayOfWeek)
        {
            return this.Any(d => d.DayOfWeek == dayOfWeek);
        }
    }

    /// <summary>
    /// One RRULE. Setting Count or Until also sets EndType.
    /// </summary>
    public class RecurrenceRule
    {
        int mCount;
        DateTime mUntil;

        internal RecurrenceRule()
        {
            Interval = 1;
            ByDay = new ByDayCollection();
            ByMonthDay = new List<int>();
            ByMonth = new List<int>();
            BySetPos = new List<int>();
        }

        /// <summary>
        /// Reads the value of an RRULE line, e.g. "FREQ=WEEKLY;INTERVAL=2;BYDAY=MO,WE;COUNT=10".
        /// </summary>
        internal RecurrenceRule(string rule)
            : this()
        {
            foreach (string part in rule.Split(new[] { ';' }, StringSplitOptions.RemoveEmptyEntries))
            {
                int eq = part.IndexOf('=');
                if (eq < 1)
                    throw new FormatException("Bad recurrence rule part: " + part);
                string name = part.Substring(0, eq).Trim().ToUpperInvariant(), value = part.Substring(eq + 1).Trim();
                switch (name)
                {
                    case "FREQ": Frequency = ICalendarText.ParseFrequency(value); break;
                    case "INTERVAL": Interval = ICalendarText.ParseInt(value); break;
                    case "COUNT": Count = ICalendarText.ParseInt(value); break;
                    case "UNTIL": Until = ICalendarText.ParseDate(value); break;
                    case "BYDAY": foreach (string d in value.Split(',')) ByDay.Add(ICalendarText.ParseByDay(d)); break;
                    case "BYMONTHDAY": ByMonthDay.AddRange(ICalendarText.ParseInts(value)); break;
                    case "BYMONTH": ByMonth.AddRange(ICalendarText.ParseInts(value)); break;
                    case "BYSETPOS": BySetPos.AddRange(ICalendarText.ParseInts(value)); break;
                    case "WKST": break;
                    default: throw new FormatException("Unsupported recurrence rule part: " + part);
                }
            }
            if (Frequency == Frequency.NotDefined)
                throw new FormatException("The recurrence rule has no FREQ: " + rule);
        }

        public Frequency Frequency { get; set; }
        public int Interval { get; set; }
        public ByDayCollection ByDay { get; private set; }
        public List<int> ByMonthDay { get; private set; }
        public List<int> ByMonth { get; private set; }
        public List<int> BySetPos { get; private set; }
        public EndType EndType { get; set; }

        public int Count
        {
            get { return mCount; }
            set { mCount = value; EndType = EndType.Count; }
        }

        public DateTime Until
        {
            get { return mUntil; }
            set { mUntil = value; EndType = EndType.Until; }
        }

        public override string ToString()
        {
            var sb = new StringBuilder("FREQ=" + Frequency.ToString().ToUpperInvariant());
            if (Interval != 1)
                sb.Append(";INTERVAL=").Append(Interval.ToString(CultureInfo.InvariantCulture));
            if (EndType == EndType.Count)
                sb.Append(";COUNT=").Append(Count.ToString(CultureInfo.InvariantCulture));
            else if (EndType == EndType.Until)
                sb.Append(";UNTIL=").Append(ICalendarText.FormatDate(Until));
            Append(sb, "BYDAY", ByDay.Select(d => d.ToString()));
            Append(sb, "BYMONTHDAY", ByMonthDay.Select(i => i.ToString(CultureInfo.InvariantCulture)));
            Append(sb, "BYMONTH", ByMonth.Select(i => i.ToString(CultureInfo.InvariantCulture)));
            Append(sb, "BYSETPOS", BySetPos.Select(i => i.ToString(CultureInfo.InvariantCulture)));
            return sb.ToString();
        }

        static void Append(StringBuilder sb, string name, IEnumerable<string> values)
        {
            string list = string.Join(",", values.ToArray());
            if (list.Length > 0)
                sb.Append(';').Append(name).Append('=').Append(list);
        }
    }

    public class RecurrenceRuleCollection : Collection<RecurrenceRule>
    {
        /// <summary>
        /// Adds a new empty rule and returns it.
        /// </summary>
        public RecurrenceRule Add()
        {
            var rule = new RecurrenceRule();
            Add(rule);
            return rule;
        }
    }

    /// <summary>
    /// A start date with its rules, added dates and excluded dates.
    /// </summary>
    public class CalendarRecurrence
    {
        public CalendarRecurrence()
        {
            RRules = new RecurrenceRuleCollection();
            RDates = new List<DateTime>();
            ExDates = new List<DateTime>();
        }

        /// <summary>
        /// Reads the iCalendar text written by ToString: DTSTART, RRULE, RDATE and EXDATE lines, in any order.
        /// A text of a bare rule ("FREQ=...") is read as one RRULE.
        /// </summary>
        public CalendarRecurrence(string pattern)
            : this()
        {
            if (pattern == null)
                throw new ArgumentNullException("pattern");
            foreach (string raw in pattern.Replace("\r\n ", "").Split(new[] { '\r', '\n' }, StringSplitOptions.RemoveEmptyEntries))
            {
                string line = raw.Trim();
                if (line.Length == 0)
                    continue;
                if (line.StartsWith("FREQ=", StringComparison.OrdinalIgnoreCase))
                {
                    RRules.Add(new RecurrenceRule(line));
                    continue;
                }
                int colon = line.IndexOf(':');
                if (colon < 1)
                    throw new FormatException("Bad recurrence line: " + line);
                // Parameters such as ";TZID=..." or ";VALUE=DATE" after the name are ignored.
                string name = line.Substring(0, colon).Split(';')[0].Trim().ToUpperInvariant(), value = line.Substring(colon + 1).Trim();
                switch (name)
                {
                    case "DTSTART": StartDate = ICalendarText.ParseDate(value); break;
                    case "RRULE": RRules.Add(new RecurrenceRule(value)); break;
                    case "RDATE": RDates.AddRange(value.Split(',').Select(ICalendarText.ParseDate)); break;
                    case "EXDATE": ExDates.AddRange(value.Split(',').Select(ICalendarText.ParseDate)); break;
                    default: throw new FormatException("Unsupported recurrence line: " + line);
                }
            }
        }

        public DateTime StartDate { get; set; }
        public RecurrenceRuleCollection RRules { get; private set; }
        public List<DateTime> RDates { get; private set; }
        public List<DateTime> ExDates { get; private set; }

        public override string ToString()
        {
            var lines = new List<string> { "DTSTART:" + ICalendarText.FormatDate(StartDate) };
            lines.AddRange(RRules.Select(r => "RRULE:" + r));
            if (RDates.Count > 0)
                lines.Add("RDATE:" + string.Join(",", RDates.Select(ICalendarText.FormatDate).ToArray()));
            if (ExDates.Count > 0)
                lines.Add("EXDATE:" + string.Join(",", ExDates.Select(ICalendarText.FormatDate).ToArray()));
            return string.Join("\r\n", lines.ToArray());
        }
    }

    /// <summary>
    /// RFC 5545 value forms: local date-times as yyyyMMddTHHmmss (a trailing Z means UTC), dates as yyyyMMdd, and the
    /// two-letter day codes.
    /// </summary>
    static class ICalendarText
    {
        static readonly string[] Days = { "SU", "MO", "TU", "WE", "TH", "FR", "SA" };

        public static string DayCode(DayOfWeek day)
        {
            return Days[(int)day];
        }

        public static ByDay ParseByDay(string s)
        {
            s = s.Trim().ToUpperInvariant();
            if (s.Length < 2)
                throw new FormatException("Bad BYDAY value: " + s);
            int day = Array.IndexOf(Days, s.Substring(s.Length - 2));
            if (day < 0)
                throw new FormatException("Bad BYDAY value: " + s);
            string nth = s.Substring(0, s.Length - 2);
            return new ByDay(nth.Length == 0 ? 0 : ParseInt(nth), (DayOfWeek)day);
        }

        public static Frequency ParseFrequency(string s)
        {
            Frequency f;
            if (!Enum.TryParse(s, true, out f) || f == Frequency.NotDefined)
                throw new FormatException("Bad FREQ value: " + s);
            return f;
        }

        public static int ParseInt(string s)
        {
            return int.Parse(s.Trim(), NumberStyles.AllowLeadingSign, CultureInfo.InvariantCulture);
        }

        public static IEnumerable<int> ParseInts(string s)
        {
            return s.Split(',').Select(ParseInt);
        }

        public static DateTime ParseDate(string s)
        {
            s = s.Trim();
            if (s.EndsWith("Z", StringComparison.OrdinalIgnoreCase))
                return DateTime.SpecifyKind(DateTime.ParseExact(s.Substring(0, s.Length - 1), "yyyyMMdd'T'HHmmss", CultureInfo.InvariantCulture), DateTimeKind.Utc).ToLocalTime();
            return DateTime.ParseExact(s, new[] { "yyyyMMdd'T'HHmmss", "yyyyMMdd" }, CultureInfo.InvariantCulture, DateTimeStyles.None);
        }

        public static string FormatDate(DateTime d)
        {
            return d.ToString("yyyyMMdd'T'HHmmss", CultureInfo.InvariantCulture);
        }
    }
}
