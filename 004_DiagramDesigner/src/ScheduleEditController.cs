/*
 * Converts between TaskDefinition, a flat screen model holding numbers and text for every
 * recurrence option, and the single recurrence rule on a Task's Aspose.Email CalendarRecurrence.
 * NewTask builds defaults. LoadTask classifies the pattern with PatternParser and copies the rule
 * into a fresh TaskDefinition through one Load helper per pattern type. Save first validates, then
 * replaces the task's Pattern and fills one new rule through Save helpers. The three fields are
 * working state, set at the start of LoadTask and Save and read by every helper, so the helpers
 * only make sense inside those calls. The static Create*List methods build the value/label lists
 * the screen's choosers bind to.
 */
using System;
using System.Collections.ObjectModel;
using System.Windows;
using Aspose.Email.Calendar.Recurrences;

namespace DiagramDesigner
{
	class ScheduleEditController
	{
		/// <summary>
		/// Overwritten by each LoadTask or Save call; the private Load*, Save* and Get/Set helpers
		/// read and write these instead of taking parameters.
		/// </summary>
		TaskDefinition mTaskData;
		Task mTask;
		RecurrenceRule mRule;

		/// <summary>
		/// Returns the defaults for a new schedule: starting now, ending a month from today,
		/// repeating every 0 h 1 min. All day flags are false. Intervals and counts are strings
		/// because the screen edits them as text and Save parses them with Int32.Parse.
		/// </summary>
		public TaskDefinition NewTask()
		{
			TaskDefinition task = new TaskDefinition();
			task.Name = "New Task";
			// Captured once so the start date and start time come from the same instant.
			DateTime startDate = DateTime.Now;
			task.StartDate = ScheduleUtil.FormatDate(startDate);
			task.StartTime = ScheduleUtil.FormatTime(startDate);
			task.EndChoice = (int)EndType.NotDefined;
			task.Count = "1";
			// AddMonths clamps to the last day of a shorter month, so a start on the 31st gets an
			// end date on the target month's last day.
			task.EndDate = ScheduleUtil.FormatDate(DateTime.Today.AddMonths(1));
			task.HourlyHours = 0;
			task.HourlyMinutes = 1;
			task.RecurrenceChoice = (int)RecurrenceChoice.Hourly;
			task.DailyChoice = (int)DailyChoice.EveryNthDay;
			task.DailyEveryNthDay = "1";
			task.WeeklyEveryNthWeek = "1";
			task.Sunday = false;
			task.Monday = false;
			task.Tuesday = false;
			task.Wednesday = false;
			task.Thursday = false;
			task.Friday = false;
			task.Saturday = false;
			task.MonthlyChoice = (int)MonthlyChoice.Day;
			task.MonthlyEveryNthMonth = "1";
			task.MonthlyDay = 1;
			task.MonthlyDayOfWeek = (int)DayChoice.Day;
			task.MonthlyNthOccurrence = 1;
			task.MonthlyDayOccurrence = 1;
			task.MonthlyWeekDayType = (int)WeekDayType.WeekDay;
			task.YearlyChoice = (int)YearlyChoice.Day;
			task.YearlyEveryNthYear = "1";
			task.YearlyDay = 1;
			task.YearlyDayMonth = 1;
			task.YearlyNthOccurrence = 1;
			task.YearlyDayOfWeek = (int)DayChoice.Day;
			task.YearlyDayOfWeekMonth = 1;
			task.YearlyDayOccurrence = 1;
			task.YearlyWeekDayType = (int)WeekDayType.WeekDay;
			task.YearlyWeekDayMonth = 1;

			return task;
		}

		/// <summary>
		/// Throws unless PatternParser accepts the pattern. Starting from NewTask means every field
		/// the matching Load helper does not touch keeps its default. Only the first rule,
		/// RRules[0], is read.
		/// </summary>
		public TaskDefinition LoadTask(Task task)
		{
			PatternParser parser = new PatternParser();
			if (!parser.Parse(task.Pattern))
				throw new Exception("This is not a simple pattern.");

			mTaskData = NewTask();
			mTask = task;
			// Must be set before the switch, because every Load helper reads mRule.
			mRule = mTask.Pattern.RRules[0];

			mTaskData.Name = task.Name;

			switch (parser.PatternType)
			{
				case PatternType.Minutely: { LoadMinutely(); break; }
				case PatternType.Hourly: { LoadHourly(); break; }
				case PatternType.Daily: { LoadDaily(); break; }
				case PatternType.Weekly: { LoadWeekly(); break; }
				case PatternType.MonthlyDay: { LoadMonthlyDay(); break; }
				case PatternType.MonthlyDayOfWeek: { LoadMonthlyDayOfWeek(); break; }
				case PatternType.MonthlyWeekDay: { LoadMonthlyWeekDay(); break; }
				case PatternType.YearlyDay: { LoadYearlyDay(); break; }
				case PatternType.YearlyDayOfWeek: { LoadYearlyDayOfWeek(); break; }
				case PatternType.YearlyWeekDay: { LoadYearlyWeekDay(); break; }
				default: throw new Exception("Unknown pattern type.");
			}

			mTaskData.StartDate = ScheduleUtil.FormatDate(task.Pattern.StartDate);
			mTaskData.StartTime = ScheduleUtil.FormatTime(task.Pattern.StartDate);

			// EndChoice holds the EndType value as an int; Save casts it back to EndType.
			mTaskData.EndChoice = (int)mRule.EndType;
			switch (mRule.EndType)
			{
				case EndType.NotDefined: { break; }
				case EndType.Count: { mTaskData.Count = mRule.Count.ToString(); break; }
				case EndType.Until: { mTaskData.EndDate = ScheduleUtil.FormatDate(mRule.Until); break; }
				default: throw new Exception("Unknown end type.");
			}

			return mTaskData;
		}

		/// <summary>
		/// The whole minute interval goes into HourlyMinutes and HourlyHours stays 0. For example,
		/// interval 90 shows as 0 h 90 min, and SaveMinutely turns that back into 0*60+90 = 90.
		/// </summary>
		void LoadMinutely()
		{
			mTaskData.RecurrenceChoice = (int)RecurrenceChoice.Minutely;
			mTaskData.HourlyMinutes = mRule.Interval;
		}
		/// <summary>
		/// The interval goes into HourlyHours; HourlyMinutes keeps the 1 set by NewTask.
		/// </summary>
		void LoadHourly()
		{
			mTaskData.RecurrenceChoice = (int)RecurrenceChoice.Hourly;
			mTaskData.HourlyHours = mRule.Interval;
		}
        void LoadDaily()
        {
            mTaskData.RecurrenceChoice = (int)RecurrenceChoice.Daily;
            mTaskData.DailyChoice = (int)DailyChoice.EveryNthDay;
            mTaskData.DailyEveryNthDay = mRule.Interval.ToString();
        }
		/// <summary>
		/// Each day flag becomes true exactly when ByDay contains that day. The flags always
		/// receive a value here, never null.
		/// </summary>
		void LoadWeekly()
		{
			mTaskData.RecurrenceChoice = (int)RecurrenceChoice.Weekly;
			mTaskData.WeeklyEveryNthWeek = mRule.Interval.ToString();
			mTaskData.Sunday = mRule.ByDay.Contains(DayOfWeek.Sunday);
			mTaskData.Monday = mRule.ByDay.Contains(DayOfWeek.Monday);
			mTaskData.Tuesday = mRule.ByDay.Contains(DayOfWeek.Tuesday);
			mTaskData.Wednesday = mRule.ByDay.Contains(DayOfWeek.Wednesday);
			mTaskData.Thursday = mRule.ByDay.Contains(DayOfWeek.Thursday);
			mTaskData.Friday = mRule.ByDay.Contains(DayOfWeek.Friday);
			mTaskData.Saturday = mRule.ByDay.Contains(DayOfWeek.Saturday);
		}
		void LoadMonthlyDay()
		{
			mTaskData.RecurrenceChoice = (int)RecurrenceChoice.Monthly;
			mTaskData.MonthlyChoice = (int)MonthlyChoice.Day;
			mTaskData.MonthlyEveryNthMonth = mRule.Interval.ToString();
			// Only the first ByMonthDay entry is read.
			mTaskData.MonthlyDay = mRule.ByMonthDay[0];
		}
		void LoadMonthlyDayOfWeek()
		{
			mTaskData.RecurrenceChoice = (int)RecurrenceChoice.Monthly;
			mTaskData.MonthlyChoice = (int)MonthlyChoice.DayOfWeek;
			mTaskData.MonthlyEveryNthMonth = mRule.Interval.ToString();
			// NthOccurrence is the ordinal, for example 2 for "second" or -1 for "last". The day
			// name is parsed case-insensitively into DayChoice, whose Sunday to Saturday members
			// must share System.DayOfWeek's names.
			ByDay byDay = mRule.ByDay[0];
			mTaskData.MonthlyNthOccurrence = byDay.NthOccurrence;
			mTaskData.MonthlyDayOfWeek = (int)Enum.Parse(typeof(DayChoice), byDay.DayOfWeek.ToString(), true);
		}
		void LoadMonthlyWeekDay()
		{
			mTaskData.RecurrenceChoice = (int)RecurrenceChoice.Monthly;
			mTaskData.MonthlyChoice = (int)MonthlyChoice.DayOfWeek;
			mTaskData.MonthlyEveryNthMonth = mRule.Interval.ToString();
			// Mirrors SetMonthlyWeekDay's weekday/weekend branches: BySetPos[0] holds the ordinal,
			// and GetWeekDayType infers the day kind from the ByDay count.
			mTaskData.MonthlyNthOccurrence = mRule.BySetPos[0];
			mTaskData.MonthlyDayOfWeek = (int)GetWeekDayType();
		}
		void LoadYearlyDay()
		{
			mTaskData.RecurrenceChoice = (int)RecurrenceChoice.Yearly;
			mTaskData.YearlyChoice = (int)YearlyChoice.Day;
			mTaskData.YearlyEveryNthYear = mRule.Interval.ToString();
			mTaskData.YearlyDayMonth = mRule.ByMonth[0];
			mTaskData.YearlyDay = mRule.ByMonthDay[0];
		}
		void LoadYearlyDayOfWeek()
		{
			mTaskData.RecurrenceChoice = (int)RecurrenceChoice.Yearly;
			mTaskData.YearlyChoice = (int)YearlyChoice.DayOfWeek;
			// The stored interval is in months for this pattern, so GetYearlyInterval converts it
			// back to years.
			mTaskData.YearlyEveryNthYear = GetYearlyInterval().ToString();
			mTaskData.YearlyDayOfWeekMonth = mRule.ByMonth[0];
			ByDay byDay = mRule.ByDay[0];
			mTaskData.YearlyNthOccurrence = byDay.NthOccurrence;
			mTaskData.YearlyDayOfWeek = (int)Enum.Parse(typeof(DayChoice), byDay.DayOfWeek.ToString(), true);
		}
		void LoadYearlyWeekDay()
		{
			mTaskData.RecurrenceChoice = (int)RecurrenceChoice.Yearly;
			mTaskData.YearlyChoice = (int)YearlyChoice.WeekDay;
			mTaskData.YearlyEveryNthYear = GetYearlyInterval().ToString();
			mTaskData.YearlyDayOccurrence = mRule.BySetPos[0];
			mTaskData.YearlyWeekDayMonth = mRule.ByMonth[0];
			// Maps the DayChoice from GetWeekDayType onto the WeekDayType the yearly screen uses.
			mTaskData.YearlyWeekDayType = (int)(GetWeekDayType() == DayChoice.WeekDay ? WeekDayType.WeekDay : WeekDayType.WeekendDay);
		}

		/// <summary>
		/// Validate runs before anything on the task changes, so a ValidateException leaves the
		/// task's name and pattern as they were. The old Pattern is then discarded, and exactly one
		/// new rule is added and filled.
		/// </summary>
		public void Save(TaskDefinition taskData, Task task)
		{
			mTaskData = taskData;
			mTask = task;
			Validate();

			mTask.Name = mTaskData.Name;
			mTask.Pattern = new Aspose.Email.Calendar.Recurrences.CalendarRecurrence();
			mRule = mTask.Pattern.RRules.Add();

			switch ((RecurrenceChoice)mTaskData.RecurrenceChoice)
			{
				case RecurrenceChoice.Minutely: { SaveMinutely(); break; }
				case RecurrenceChoice.Hourly: { SaveHourly(); break; }
				case RecurrenceChoice.Daily: { SaveDaily(); break; }
				case RecurrenceChoice.Weekly: { SaveWeekly(); break; }
				case RecurrenceChoice.Monthly: { SaveMonthly(); break; }
				case RecurrenceChoice.Yearly: { SaveYearly(); break; }
				default: throw new Exception("Unknown recurrence choice.");
			}

			// The parsed time of day is added to the parsed date, so a StartTime of "14:30" lands
			// 14 h 30 min into the start day.
			mTask.Pattern.StartDate = DateTime.Parse(mTaskData.StartDate) + TimeSpan.Parse(mTaskData.StartTime);

			switch ((EndType)mTaskData.EndChoice)
			{
				case EndType.NotDefined: { mRule.EndType = EndType.NotDefined; break; }
				// Validate has already checked that Count parses as a number greater than 0.
				case EndType.Count: { mRule.Count = Int32.Parse(mTaskData.Count); break; }
				case EndType.Until: { mRule.Until = DateTime.Parse(mTaskData.EndDate); break; }
				default: throw new Exception("Unknown end type.");
			}
		}

		/// <summary>
		/// Hours and minutes are folded into one minute interval; for example, 1 h 15 min gives 75.
		/// </summary>
		void SaveMinutely()
		{
			mRule.Frequency =  Frequency.Minutely;
            int hourToMin = mTaskData.HourlyHours * 60;
            mRule.Interval = mTaskData.HourlyMinutes + hourToMin;
		}
		/// <summary>
		/// Uses the same minute conversion and minutely frequency as SaveMinutely; for example, 2 h
		/// 0 min gives interval 120.
		/// </summary>
		void SaveHourly()
		{
            mRule.Frequency = Frequency.Minutely;
            int hourToMin = mTaskData.HourlyHours * 60;
            mRule.Interval = mTaskData.HourlyMinutes + hourToMin;
		}
        void SaveDaily()
        {
            switch ((DailyChoice)mTaskData.DailyChoice)
            {
                case DailyChoice.EveryNthDay:
                    {
                        mRule.Frequency = Frequency.Daily;
                        mRule.Interval = Int32.Parse(mTaskData.DailyEveryNthDay);
                        break;
                    }
                // A weekly rule over Monday to Friday; no interval is set here.
                case DailyChoice.EveryWeekday:
                    {
                        mRule.Frequency = Frequency.Weekly;
                        AddWeekDays();
                        break;
                    }
                default: throw new Exception("Unknown daily choice.");
            }
        }
		/// <summary>
		/// Only days whose nullable flag has a value and is true are added to ByDay.
		/// </summary>
		void SaveWeekly()
		{
			mRule.Frequency = Frequency.Weekly;
			mRule.Interval = Int32.Parse(mTaskData.WeeklyEveryNthWeek);

			if (mTaskData.Sunday.HasValue && mTaskData.Sunday.Value) mRule.ByDay.Add(DayOfWeek.Sunday);
			if (mTaskData.Monday.HasValue && mTaskData.Monday.Value) mRule.ByDay.Add(DayOfWeek.Monday);
			if (mTaskData.Tuesday.HasValue && mTaskData.Tuesday.Value) mRule.ByDay.Add(DayOfWeek.Tuesday);
			if (mTaskData.Wednesday.HasValue && mTaskData.Wednesday.Value) mRule.ByDay.Add(DayOfWeek.Wednesday);
			if (mTaskData.Thursday.HasValue && mTaskData.Thursday.Value) mRule.ByDay.Add(DayOfWeek.Thursday);
			if (mTaskData.Friday.HasValue && mTaskData.Friday.Value) mRule.ByDay.Add(DayOfWeek.Friday);
			if (mTaskData.Saturday.HasValue && mTaskData.Saturday.Value) mRule.ByDay.Add(DayOfWeek.Saturday);
		}
		void SaveMonthly()
		{
			mRule.Frequency = Frequency.Monthly;
			mRule.Interval = Int32.Parse(mTaskData.MonthlyEveryNthMonth);
			switch ((MonthlyChoice)mTaskData.MonthlyChoice)
			{
				case MonthlyChoice.Day: { mRule.ByMonthDay.Add(mTaskData.MonthlyDay); break; }
				// SetMonthlyWeekDay chooses between a month day, a BySetPos over a day set, or an
				// ordinal weekday, depending on the DayChoice.
				case MonthlyChoice.DayOfWeek: { SetMonthlyWeekDay((DayChoice)mTaskData.MonthlyDayOfWeek, mTaskData.MonthlyNthOccurrence); break; }
				default: throw new Exception("Unknown monthly choice.");
			}
		}
		void SaveYearly()
		{
			switch ((YearlyChoice)mTaskData.YearlyChoice)
			{
				// For example, every 1 year in month 3 on day 15 gives Yearly, Interval 1, ByMonth
				// 3 and ByMonthDay 15.
				case YearlyChoice.Day:
					{
						mRule.Frequency = Frequency.Yearly;
						mRule.Interval = Int32.Parse(mTaskData.YearlyEveryNthYear);
						mRule.ByMonth.Add(mTaskData.YearlyDayMonth);
						mRule.ByMonthDay.Add(mTaskData.YearlyDay);
						break;
					}
				case YearlyChoice.DayOfWeek:
					{
						// When YearlyDayOfWeek is 0 the rule stays yearly, with its month taken
						// from YearlyDayOfWeekMonth. Otherwise it becomes a monthly rule whose
						// interval is counted in months and which ByMonth narrows to one month a
						// year.
						if (mTaskData.YearlyDayOfWeek == 0)
						{
							mRule.Frequency = Frequency.Yearly;
							mRule.Interval = Int32.Parse(mTaskData.YearlyEveryNthYear);
							SetMonthlyWeekDay((DayChoice)mTaskData.YearlyDayOfWeek, mTaskData.YearlyNthOccurrence);
							mRule.ByMonth.Add(mTaskData.YearlyDayOfWeekMonth);
						}
						else
						{
							mRule.Frequency = Frequency.Monthly;
							// The interval is stored in months: 2 years becomes 24. A value of 1
							// stays 1, because ByMonth already limits a monthly rule to one month
							// a year.
							SetYearlyInterval(Int32.Parse(mTaskData.YearlyEveryNthYear));
							SetMonthlyWeekDay((DayChoice)mTaskData.YearlyDayOfWeek, mTaskData.YearlyNthOccurrence);
							mRule.ByMonth.Add(mTaskData.YearlyDayOfWeekMonth);
						}
						break;
					}
				case YearlyChoice.WeekDay:
					{
						// BySetPos picks the ordinal within the weekday or weekend set in the
						// chosen month; for example, -1 with the weekend type picks that month's
						// last Saturday or Sunday.
						mRule.Frequency = Frequency.Monthly;
						SetYearlyInterval(Int32.Parse(mTaskData.YearlyEveryNthYear));
						mRule.ByMonth.Add(mTaskData.YearlyWeekDayMonth);
						mRule.BySetPos.Add(mTaskData.YearlyDayOccurrence);
						SetWeekDayType((WeekDayType)mTaskData.YearlyWeekDayType);
						break;
					}
				default: throw new Exception("Unknown yearly choice.");
			}
		}

		DayChoice GetWeekDayType()
		{
			// Five ByDay entries match the Monday to Friday list that AddWeekDays writes; any
			// other count, such as the two weekend days, is read as WeekEndDay.
			return mRule.ByDay.Count == 5 ? DayChoice.WeekDay : DayChoice.WeekEndDay;
		}
		void SetWeekDayType(WeekDayType WeekDayType)
		{
			switch (WeekDayType)
			{
				case WeekDayType.WeekDay: { AddWeekDays(); break; }
				case WeekDayType.WeekendDay: { mRule.ByDay.Add(DayOfWeek.Saturday); mRule.ByDay.Add(DayOfWeek.Sunday); break; }
				default: throw new Exception("Unknown weekday choice.");
			}
		}
		/// <summary>
		/// Appends Monday to Friday to ByDay. Combined with BySetPos, this forms the set the rule
		/// picks its nth day from.
		/// </summary>
		void AddWeekDays()
		{
			mRule.ByDay.Add(DayOfWeek.Monday);
			mRule.ByDay.Add(DayOfWeek.Tuesday);
			mRule.ByDay.Add(DayOfWeek.Wednesday);
			mRule.ByDay.Add(DayOfWeek.Thursday);
			mRule.ByDay.Add(DayOfWeek.Friday);
		}
		/// <summary>
		/// The nth day of the given kind: the monthly screen passes its MonthlyNthOccurrence, the
		/// yearly one its YearlyNthOccurrence (which LoadYearlyDayOfWeek fills).
		/// </summary>
		void SetMonthlyWeekDay(DayChoice dayChoice, int occurrence)
		{
			switch (dayChoice)
			{
				// The ordinal is used as a day of the month, so -1 ("last" in
				// CreateNthOccurrenceList) means the month's last day.
				case DayChoice.Day: { mRule.ByMonthDay.Add(occurrence); break; }
				// BySetPos picks the nth day from the Monday to Friday set; for example, 1 means
				// the first weekday of the period.
				case DayChoice.WeekDay: { mRule.BySetPos.Add(occurrence); AddWeekDays(); break; }
				case DayChoice.WeekEndDay: { mRule.BySetPos.Add(occurrence); mRule.ByDay.Add(DayOfWeek.Saturday); mRule.ByDay.Add(DayOfWeek.Sunday); break; }
				// The named-day cases write one ordinal ByDay entry, so (2, Tuesday) means the
				// second Tuesday and (-1, Tuesday) the last one.
				case DayChoice.Sunday: { mRule.ByDay.Add(occurrence, DayOfWeek.Sunday); break; }
				case DayChoice.Monday: { mRule.ByDay.Add(occurrence, DayOfWeek.Monday); break; }
				case DayChoice.Tuesday: { mRule.ByDay.Add(occurrence, DayOfWeek.Tuesday); break; }
				case DayChoice.Wednesday: { mRule.ByDay.Add(occurrence, DayOfWeek.Wednesday); break; }
				case DayChoice.Thursday: { mRule.ByDay.Add(occurrence, DayOfWeek.Thursday); break; }
				case DayChoice.Friday: { mRule.ByDay.Add(occurrence, DayOfWeek.Friday); break; }
				case DayChoice.Saturday: { mRule.ByDay.Add(occurrence, DayOfWeek.Saturday); break; }
				default: throw new Exception("Unknown weekday choice.");
			}
		}

		int GetYearlyInterval()
		{
			// Integer division turns months back into years, for example 36 into 3; an interval of
			// 1 is returned as is.
			return mRule.Interval == 1 ? mRule.Interval : mRule.Interval / 12;
		}
		void SetYearlyInterval(int nthYear)
		{
			// The inverse of GetYearlyInterval: 3 years gives 36 months, and 1 stays 1.
			mRule.Interval = nthYear == 1 ? nthYear : nthYear * 12;
		}

		/// <summary>
		/// Field problems throw ValidateException with the name of the control to point at. Unknown
		/// enum values throw a plain Exception instead.
		/// </summary>
		void Validate()
		{
			// Name is expected to be non-null here; only the empty string is rejected.
			if (mTaskData.Name.Length == 0)
				throw new ValidateException("Task name cannot be empty.", "taskNameEdit");

			switch ((RecurrenceChoice)mTaskData.RecurrenceChoice)
			{
				// Minutely and hourly intervals are ints set from the screen and get no check
				// here.
				case RecurrenceChoice.Minutely: { break; }
				case RecurrenceChoice.Hourly: { break; }
                case RecurrenceChoice.Daily:
                    {
                        ValidateInterval(mTaskData.DailyEveryNthDay, "dailyEveryNthDayEdit");
                        break;
                    }
				case RecurrenceChoice.Weekly:
					{
						ValidateInterval(mTaskData.WeeklyEveryNthWeek, "weeklyEveryNthWeekEdit");
						// Throws only when every day flag is null; a flag set to false counts as
						// having a value.
						if (!mTaskData.Monday.HasValue && !mTaskData.Tuesday.HasValue && !mTaskData.Wednesday.HasValue &&
							!mTaskData.Thursday.HasValue && !mTaskData.Friday.HasValue && !mTaskData.Saturday.HasValue && !mTaskData.Sunday.HasValue)
							throw new ValidateException("At least one day of week is required.", "sundayBtn");
						break;
					}
				case RecurrenceChoice.Monthly:
					{
						ValidateInterval(mTaskData.MonthlyEveryNthMonth, "monthlyEveryNthMonthEdit");
						break;
					}
				case RecurrenceChoice.Yearly:
					{
						ValidateInterval(mTaskData.YearlyEveryNthYear, "yearlyEveryNthYearEdit");
						break;
					}
				default: throw new Exception("Unknown recurrence choice.");
			}

			ScheduleUtil.ValidateDate(mTaskData.StartDate, "startDatePicker", "Please enter valid start date.");
			ScheduleUtil.ValidateTime(mTaskData.StartTime, "startTimePicker", "Please enter valid start time.");

			switch ((EndType)mTaskData.EndChoice)
			{
				case EndType.NotDefined: { break; }
				case EndType.Count: { ScheduleUtil.ValidateGreater(mTaskData.Count, 0, "endMaxOccurrencesEdit", "Occurrences should be greater than 0."); break; }
				case EndType.Until:
					{
						DateTime endDate, startDate;
						// Throws when either date fails to parse, or when the end date falls
						// before the start date; only the date parts are compared, so equal dates
						// pass.
						if (!(ScheduleUtil.TryParse(mTaskData.EndDate, out endDate) && ScheduleUtil.TryParse(mTaskData.StartDate, out startDate)) || endDate.Date < startDate.Date)
							throw new ValidateException("End date should be greater than or equal start date.", "endDatePicker");
						break;
					}
				default: throw new Exception("Unknown end type.");
			}
		}
		/// <summary>
		/// Shared by the daily, weekly, monthly and yearly interval checks.
		/// </summary>
		void ValidateInterval(string s, string controlName)
		{
			ScheduleUtil.ValidateGreater(s, 0, controlName, "Repeat interval should be greater than 0.");
		}

		/// <summary>
		/// The values 1 to 4 and -1 are the ordinals SetMonthlyWeekDay receives, with -1 meaning
		/// the last occurrence.
		/// </summary>
		public static Collection<LookupPair> CreateNthOccurrenceList()
		{
			Collection<LookupPair> nthOccurrenceList = new Collection<LookupPair>();

			nthOccurrenceList.Add(new LookupPair("first", 1));
			nthOccurrenceList.Add(new LookupPair("second", 2));
			nthOccurrenceList.Add(new LookupPair("third", 3));
			nthOccurrenceList.Add(new LookupPair("fourth", 4));
			nthOccurrenceList.Add(new LookupPair("last", -1));

			return nthOccurrenceList;
		}

		/// <summary>
		/// Offers only the first (1) and last (-1) positions, which SaveYearly writes to BySetPos.
		/// </summary>
		public static Collection<LookupPair> CreateWeekDayOccurrenceList()
		{
			Collection<LookupPair> weekDayOccurrenceList = new Collection<LookupPair>();

			weekDayOccurrenceList.Add(new LookupPair("first", 1));
			weekDayOccurrenceList.Add(new LookupPair("last", -1));

			return weekDayOccurrenceList;
		}

		/// <summary>
		/// The values are WeekDayType ints, which SaveYearly casts back.
		/// </summary>
		public static Collection<LookupPair> CreateWeekDayTypeList()
		{
			Collection<LookupPair> weekDayTypeList = new Collection<LookupPair>();

			weekDayTypeList.Add(new LookupPair("weekday", (int)WeekDayType.WeekDay));
			weekDayTypeList.Add(new LookupPair("weekend day", (int)WeekDayType.WeekendDay));

			return weekDayTypeList;
		}

		/// <summary>
		/// The values are (int)DayOfWeek, so Sunday is 0 through Saturday 6.
		/// </summary>
		public static Collection<LookupPair> CreateDayOfWeekList()
		{
			Collection<LookupPair> dayOfWeekList = new Collection<LookupPair>();

			dayOfWeekList.Add(CreateDayOfWeekItem(DayOfWeek.Sunday));
			dayOfWeekList.Add(CreateDayOfWeekItem(DayOfWeek.Monday));
			dayOfWeekList.Add(CreateDayOfWeekItem(DayOfWeek.Tuesday));
			dayOfWeekList.Add(CreateDayOfWeekItem(DayOfWeek.Wednesday));
			dayOfWeekList.Add(CreateDayOfWeekItem(DayOfWeek.Thursday));
			dayOfWeekList.Add(CreateDayOfWeekItem(DayOfWeek.Friday));
			dayOfWeekList.Add(CreateDayOfWeekItem(DayOfWeek.Saturday));

			return dayOfWeekList;
		}

		/// <summary>
		/// The values are DayChoice ints, matching what MonthlyDayOfWeek and YearlyDayOfWeek hold.
		/// </summary>
		public static Collection<LookupPair> CreateDaysList()
		{
			Collection<LookupPair> dayList = new Collection<LookupPair>();
			dayList.Add(new LookupPair("day", (int)DayChoice.Day));
			dayList.Add(new LookupPair("weekday", (int)DayChoice.WeekDay));
			dayList.Add(new LookupPair("weekend day", (int)DayChoice.WeekEndDay));
			dayList.Add(new LookupPair("Sunday", (int)DayChoice.Sunday));
			dayList.Add(new LookupPair("Monday", (int)DayChoice.Monday));
			dayList.Add(new LookupPair("Tuesday", (int)DayChoice.Tuesday));
			dayList.Add(new LookupPair("Wednesday", (int)DayChoice.Wednesday));
			dayList.Add(new LookupPair("Thursday", (int)DayChoice.Thursday));
			dayList.Add(new LookupPair("Friday", (int)DayChoice.Friday));
			dayList.Add(new LookupPair("Saturday", (int)DayChoice.Saturday));

			return dayList;
		}

		static LookupPair CreateDayOfWeekItem(DayOfWeek dayOfWeek)
		{
			return new LookupPair(PatternParser.GetDayName(dayOfWeek), (int)dayOfWeek);
		}

		/// <summary>
		/// Months are numbered 1 to 12, the same numbers ByMonth holds.
		/// </summary>
		public static Collection<LookupPair> CreateMonthList()
		{
			Collection<LookupPair> monthList = new Collection<LookupPair>();
			for (int i = 1; i <= 12; i++)
				monthList.Add(new LookupPair(PatternParser.GetMonthName(i), i));
			return monthList;
		}

		/// <summary>
		/// Days 1 to 31, plus -1 for the last day of the month when used as a ByMonthDay value.
		/// </summary>
		public static Collection<LookupPair> CreateDayList()
		{
			Collection<LookupPair> dayList = new Collection<LookupPair>();
			for (int i = 1; i <= 31; i++)
				dayList.Add(new LookupPair(i.ToString(), i));
			dayList.Add(new LookupPair("last", -1));
			return dayList;
		}
	}
}
