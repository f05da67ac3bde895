/*
 * Checks and formats the schedule form's text fields and describes recurrences from the
 * Aspose.Email calendar library. ScheduleUtil writes dates and times in the current culture and
 * throws ValidateException, carrying the input's control name, when a field does not parse or is
 * out of range. PatternParser takes a CalendarRecurrence, classifies its single rule into one
 * PatternType, and only for a non-custom type builds the Schedule sentence from Describe and
 * DescribeEnd, so Parse must run before either property is read. The enums name the choices the
 * form offers.
 */
using System;
using System.Collections.Generic;
using System.Globalization;
using System.Linq;
using System.Text;
using Aspose.Email.Calendar.Recurrences;

namespace DiagramDesigner
{
    /// <summary>
    /// Implicit values count from 0, so RecurrenceChoice.Secondly is 0 but PatternType.Secondly is 1.
    /// </summary>
    public enum RecurrenceChoice
    {
        Secondly,
        Minutely,
        Hourly,
        Daily,
        Weekly,
        Monthly,
        Yearly
    }

    public enum DailyChoice
    {
        EveryNthDay,
        EveryWeekday
    }

    public enum MonthlyChoice
    {
        Day,
        DayOfWeek,
        WeekDay
    }

    public enum YearlyChoice
    {
        Day,
        DayOfWeek,
        WeekDay
    }

    public enum WeekDayType
    {
        WeekDay,
        WeekendDay
    }

    /// <summary>
    /// The day part of a monthly or yearly choice: a day of the month, the nth weekday or weekend day, or a named day.
    /// The weekday names match System.DayOfWeek names so they can be parsed from them.
    /// </summary>
    public enum DayChoice
    {
        Day,
        WeekDay,
        WeekEndDay,
        Sunday,
        Monday,
        Tuesday,
        Wednesday,
        Thursday,
        Friday,
        Saturday
    }

    /// <summary>
    /// The simple shapes a recurrence rule can take; anything else is Custom.
    /// </summary>
    public enum PatternType
    {
        /// <summary>
        /// Custom is 0, the value Parse falls back to whenever a recurrence has no simple shape.
        /// </summary>
        Custom,
        Secondly,
        Minutely,
        Hourly,
        Daily,
        Weekly,
        MonthlyDay,
        MonthlyDayOfWeek,
        MonthlyWeekDay,
        YearlyDay,
        YearlyDayOfWeek,
        YearlyWeekDay
    }

    /// <summary>
    /// Pairs a shown value with a stored value for selection lists.
    /// </summary>
    public class LookupPair
    {
        public LookupPair(object displayMember, object valueMember)
        {
            DisplayMember = displayMember;
            ValueMember = valueMember;
        }

        public object DisplayMember { get; set; }
        public object ValueMember { get; set; }
    }

    /// <summary>
    /// Represents errors raised by the user entering bad data; ControlName names the input control holding it.
    /// </summary>
    public class ValidateException : Exception
    {
        /// <summary>
        /// The message is for the user; controlName is kept so the caller can tell which input
        /// failed.
        /// </summary>
        public ValidateException(string message, string controlName)
            : base(message)
        {
            ControlName = controlName;
        }

        public string ControlName { get; private set; }
    }

    /// <summary>
    /// The flat form model of a schedule, as the schedule form edits it. Numbers typed by the user stay text until saved.
    /// </summary>
    public class TaskDefinition
    {
        public string Name { get; set; }
        public string StartDate { get; set; }
        public string StartTime { get; set; }
        public int EndChoice { get; set; }
        public string Count { get; set; }
        public string EndDate { get; set; }
        public int RecurrenceChoice { get; set; }
        public int HourlyHours { get; set; }
        public int HourlyMinutes { get; set; }
        public int DailyChoice { get; set; }
        public string DailyEveryNthDay { get; set; }
        public string WeeklyEveryNthWeek { get; set; }
        public bool? Sunday { get; set; }
        public bool? Monday { get; set; }
        public bool? Tuesday { get; set; }
        public bool? Wednesday { get; set; }
        public bool? Thursday { get; set; }
        public bool? Friday { get; set; }
        public bool? Saturday { get; set; }
        public int MonthlyChoice { get; set; }
        public string MonthlyEveryNthMonth { get; set; }
        public int MonthlyDay { get; set; }
        public int MonthlyDayOfWeek { get; set; }
        public int MonthlyNthOccurrence { get; set; }
        public int MonthlyDayOccurrence { get; set; }
        public int MonthlyWeekDayType { get; set; }
        public int YearlyChoice { get; set; }
        public string YearlyEveryNthYear { get; set; }
        public int YearlyDay { get; set; }
        public int YearlyDayMonth { get; set; }
        public int YearlyNthOccurrence { get; set; }
        public int YearlyDayOfWeek { get; set; }
        public int YearlyDayOfWeekMonth { get; set; }
        public int YearlyDayOccurrence { get; set; }
        public int YearlyWeekDayType { get; set; }
        public int YearlyWeekDayMonth { get; set; }
    }

    /// <summary>
    /// Formats and checks the text fields of the schedule form in the current culture.
    /// </summary>
    public static class ScheduleUtil
    {
        public static string FormatDate(DateTime date)
        {
            // Short date pattern of the current culture, date part only; FormatTime supplies the
            // time separately.
            return date.ToString("d", CultureInfo.CurrentCulture);
        }

        /// <summary>
        /// Hours and minutes in 24-hour form, which TimeSpan.Parse reads back.
        /// </summary>
        public static string FormatTime(DateTime time)
        {
            // The invariant culture and the HH pattern mean 9:05 PM comes out as 21:05, with no
            // AM/PM marker.
            return time.ToString("HH:mm", CultureInfo.InvariantCulture);
        }

        /// <summary>
        /// Reads in the current culture, the same culture FormatDate writes in, so a formatted date
        /// parses back; on failure date is left at DateTime's default value.
        /// </summary>
        public static bool TryParse(string s, out DateTime date)
        {
            return DateTime.TryParse(s, CultureInfo.CurrentCulture, DateTimeStyles.None, out date);
        }

        public static void ValidateDate(string s, string controlName, string message)
        {
            DateTime date;
            // Only whether the text parses matters; the parsed date itself is thrown away.
            if (!TryParse(s, out date))
                throw new ValidateException(message, controlName);
        }

        public static void ValidateTime(string s, string controlName, string message)
        {
            TimeSpan time;
            // Accepts from 00:00 up to but not including one day: "-01:00" fails the sign test,
            // and "1.02:00", one day and two hours, fails the TotalDays test.
            if (!TimeSpan.TryParse(s, out time) || time < TimeSpan.Zero || time.TotalDays >= 1)
                throw new ValidateException(message, controlName);
        }

        /// <summary>
        /// The text must be a whole number greater than min.
        /// </summary>
        public static void ValidateGreater(string s, int min, string controlName, string message)
        {
            int value;
            // Strictly greater: with min 0, "0" and "-3" throw and "1" passes; text that is not a
            // whole number, such as "2.5", throws too.
            if (!int.TryParse(s, NumberStyles.Integer, CultureInfo.CurrentCulture, out value) || value <= min)
                throw new ValidateException(message, controlName);
        }
    }

    /// <summary>
    /// Tells which simple pattern a recurrence holds (the shapes ScheduleEditController writes) and describes it in words.
    /// A recurrence with more than one rule, or a rule of another shape, is custom.
    /// </summary>
    public class PatternParser
    {
        public PatternType PatternType { get; private set; }

        /// <summary>
        /// The schedule in words, e.g. "Every 2 weeks on Monday, Wednesday, starting 05/01/2024 09:00, 10 times".
        /// </summary>
        public string Schedule { get; private set; }

        /// <summary>
        /// Returns true only for exactly one rule of a simple shape. A null recurrence or any other
        /// rule count gives false with an empty Schedule; a single custom rule gives false with
        /// Schedule set to "Custom: " and the recurrence's own text.
        /// </summary>
        public bool Parse(CalendarRecurrence pattern)
        {
            // Reset before the early returns, so a failed call never leaves the previous
            // recurrence's type or text behind.
            PatternType = PatternType.Custom;
            Schedule = string.Empty;
            if (pattern == null || pattern.RRules.Count != 1)
                return false;

            RecurrenceRule rule = pattern.RRules[0];
            // Describe switches on this property rather than classifying again, so it must be set
            // before Describe is called below.
            PatternType = Classify(rule);
            if (PatternType == PatternType.Custom)
            {
                Schedule = "Custom: " + pattern.ToString();
                return false;
            }
            // Start date and time both come from pattern.StartDate; the rule supplies the pattern
            // words and the ending.
            Schedule = Describe(rule) + ", starting " + ScheduleUtil.FormatDate(pattern.StartDate) + " " + ScheduleUtil.FormatTime(pattern.StartDate) + DescribeEnd(rule);
            return true;
        }

        static PatternType Classify(RecurrenceRule rule)
        {
            // The counts of each BY part decide the shape; any combination no case accepts lands
            // in Custom.
            int byDay = rule.ByDay.Count, byMonthDay = rule.ByMonthDay.Count, byMonth = rule.ByMonth.Count, bySetPos = rule.BySetPos.Count;
            // True when no ByDay entry carries an occurrence number, so entries mean plain days
            // such as every Monday; also true for an empty ByDay.
            bool plainDays = rule.ByDay.All(d => d.NthOccurrence == 0);
            // No BY parts at all, the only form accepted for secondly through daily rules.
            bool none = byDay + byMonthDay + byMonth + bySetPos == 0;
            // A single ByDay entry carrying its own occurrence, e.g. the second Tuesday.
            bool nthDay = byDay == 1 && !plainDays && byMonthDay == 0 && bySetPos == 0;
            // BySetPos over Monday to Friday, or over Saturday and Sunday, e.g. the last weekday.
            bool setPosDays = bySetPos == 1 && plainDays && byMonthDay == 0 && (IsWeekDays(rule) || IsWeekendDays(rule));

            switch (rule.Frequency)
            {
                case Frequency.Secondly: return none ? PatternType.Secondly : PatternType.Custom;
                case Frequency.Minutely: return none ? PatternType.Minutely : PatternType.Custom;
                case Frequency.Hourly: return none ? PatternType.Hourly : PatternType.Custom;
                case Frequency.Daily: return none ? PatternType.Daily : PatternType.Custom;
                case Frequency.Weekly:
                    // Weekly keeps its plain days, even none, but any month, month day or set
                    // position makes it custom.
                    return plainDays && byMonthDay + byMonth + bySetPos == 0 ? PatternType.Weekly : PatternType.Custom;
                case Frequency.Monthly:
                    // Yearly rules by day of week are stored as monthly rules narrowed to one month.
                    if (byMonth == 0 && byMonthDay == 1 && byDay + bySetPos == 0) return PatternType.MonthlyDay;
                    if (byMonth == 0 && nthDay) return PatternType.MonthlyDayOfWeek;
                    if (byMonth == 0 && setPosDays) return PatternType.MonthlyWeekDay;
                    // One ByMonth entry turns a monthly nth-day rule into the yearly kind, e.g.
                    // the second Tuesday of month 3; its interval is then counted in months, which
                    // YearInterval converts.
                    if (byMonth == 1 && nthDay) return PatternType.YearlyDayOfWeek;
                    if (byMonth == 1 && setPosDays) return PatternType.YearlyWeekDay;
                    return PatternType.Custom;
                case Frequency.Yearly:
                    // Yearly by day needs exactly one month and one month day, e.g. ByMonth 3 with
                    // ByMonthDay 15.
                    if (byMonth == 1 && byMonthDay == 1 && byDay + bySetPos == 0) return PatternType.YearlyDay;
                    if (byMonth == 1 && nthDay) return PatternType.YearlyDayOfWeek;
                    if (byMonth == 1 && setPosDays) return PatternType.YearlyWeekDay;
                    return PatternType.Custom;
                default:
                    return PatternType.Custom;
            }
        }

        /// <summary>
        /// Five entries, none Saturday or Sunday and all different, can only be Monday to Friday; a
        /// repeated day such as two Mondays fails the distinct count.
        /// </summary>
        static bool IsWeekDays(RecurrenceRule rule)
        {
            return rule.ByDay.Count == 5 && rule.ByDay.All(d => d.DayOfWeek != DayOfWeek.Saturday && d.DayOfWeek != DayOfWeek.Sunday)
                && rule.ByDay.Select(d => d.DayOfWeek).Distinct().Count() == 5;
        }

        static bool IsWeekendDays(RecurrenceRule rule)
        {
            // Exactly two entries with both weekend days present, so Saturday and Sunday in either
            // order.
            return rule.ByDay.Count == 2 && rule.ByDay.Contains(DayOfWeek.Saturday) && rule.ByDay.Contains(DayOfWeek.Sunday);
        }

        string Describe(RecurrenceRule rule)
        {
            // Interval in the rule's own unit; the two yearly shapes by day of week use
            // YearInterval instead because their rules can be monthly.
            int n = rule.Interval;
            switch (PatternType)
            {
                case PatternType.Secondly: return Every(n, "second");
                case PatternType.Minutely: return Every(n, "minute");
                case PatternType.Hourly: return Every(n, "hour");
                case PatternType.Daily: return Every(n, "day");
                case PatternType.Weekly:
                    return Every(n, "week") + " on " + string.Join(", ", rule.ByDay.Select(d => GetDayName(d.DayOfWeek)).ToArray());
                case PatternType.MonthlyDay:
                    // Reads only the first ByMonthDay entry, which Classify made sure is the only
                    // one.
                    return Every(n, "month") + " on day " + DayOfMonth(rule.ByMonthDay[0]);
                case PatternType.MonthlyDayOfWeek:
                    return Every(n, "month") + " on the " + Occurrence(rule.ByDay[0].NthOccurrence) + " " + GetDayName(rule.ByDay[0].DayOfWeek);
                case PatternType.MonthlyWeekDay:
                    // Set-position shapes take the occurrence from BySetPos, e.g. -1 over Monday
                    // to Friday reads "the last weekday".
                    return Every(n, "month") + " on the " + Occurrence(rule.BySetPos[0]) + " " + WeekDayKind(rule);
                case PatternType.YearlyDay:
                    return Every(n, "year") + " on " + GetMonthName(rule.ByMonth[0]) + " " + DayOfMonth(rule.ByMonthDay[0]);
                case PatternType.YearlyDayOfWeek:
                    return Every(YearInterval(rule), "year") + " on the " + Occurrence(rule.ByDay[0].NthOccurrence) + " " + GetDayName(rule.ByDay[0].DayOfWeek) + " of " + GetMonthName(rule.ByMonth[0]);
                case PatternType.YearlyWeekDay:
                    return Every(YearInterval(rule), "year") + " on the " + Occurrence(rule.BySetPos[0]) + " " + WeekDayKind(rule) + " of " + GetMonthName(rule.ByMonth[0]);
                default:
                    return string.Empty;
            }
        }

        static int YearInterval(RecurrenceRule rule)
        {
            // A monthly rule narrowed to one month repeats every Interval months, so 24 gives 2
            // years and 12 gives 1; an interval of 1 stays 1, and yearly rules pass through
            // unchanged.
            return rule.Frequency == Frequency.Monthly && rule.Interval != 1 ? rule.Interval / 12 : rule.Interval;
        }

        static string Every(int interval, string unit)
        {
            // Singular for 1, otherwise the count and the unit with an s: 1 gives "Every hour", 3
            // gives "Every 3 hours".
            return interval == 1 ? "Every " + unit : string.Format("Every {0} {1}s", interval, unit);
        }

        static string DayOfMonth(int day)
        {
            // -1 counts from the end of the month and reads "last"; every other number, including
            // other negatives, is shown as it is.
            return day == -1 ? "last" : day.ToString(CultureInfo.CurrentCulture);
        }

        static string Occurrence(int nth)
        {
            // Numbers past four, and negatives other than -1, fall back to the digits and a dot,
            // e.g. 5 gives "5.".
            switch (nth)
            {
                case 1: return "first";
                case 2: return "second";
                case 3: return "third";
                case 4: return "fourth";
                case -1: return "last";
                default: return nth.ToString(CultureInfo.CurrentCulture) + ".";
            }
        }

        static string WeekDayKind(RecurrenceRule rule)
        {
            // Only reached for set-position shapes, which Classify limited to Monday to Friday or
            // to Saturday and Sunday, so anything that is not the weekdays is the weekend pair.
            return IsWeekDays(rule) ? "weekday" : "weekend day";
        }

        static string DescribeEnd(RecurrenceRule rule)
        {
            // A rule ending neither by count nor by date adds nothing; a count of 1 gives ", 1
            // time" and 10 gives ", 10 times".
            switch (rule.EndType)
            {
                case EndType.Count: return ", " + rule.Count + (rule.Count == 1 ? " time" : " times");
                // The end is shown as a date only, with no time.
                case EndType.Until: return ", until " + ScheduleUtil.FormatDate(rule.Until);
                default: return string.Empty;
            }
        }

        public static string GetDayName(DayOfWeek dayOfWeek)
        {
            // Day and month names follow the current culture, so they change language with it
            // while the fixed words of Schedule stay English.
            return CultureInfo.CurrentCulture.DateTimeFormat.GetDayName(dayOfWeek);
        }

        public static string GetMonthName(int month)
        {
            // Takes a month number starting at 1, as ByMonth holds.
            return CultureInfo.CurrentCulture.DateTimeFormat.GetMonthName(month);
        }
    }
}
