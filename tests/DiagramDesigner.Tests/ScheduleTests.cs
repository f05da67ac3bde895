/*
 * Checks ScheduleEditController, which moves a schedule between the editable TaskDefinition form
 * and a Task holding an Aspose.Email CalendarRecurrence pattern. Save validates the form and
 * writes the task. LoadTask turns a task's pattern back into form fields and refuses patterns the
 * form cannot express. SaveAndReload rebuilds the task from its pattern text, so every test that
 * uses it also covers the text round trip. Validation failures name the offending control and
 * leave the task as it was.
 */
using System;
using Aspose.Email.Calendar.Recurrences;
using DiagramDesigner;
using Xunit;

namespace DiagramDesigner.Tests
{
    public class ScheduleTests
    {
        /// <summary>
        /// One static controller serves every test, so results would depend on test order if it
        /// kept state between calls.
        /// </summary>
        static readonly ScheduleEditController Controller = new ScheduleEditController();

        static TaskDefinition Form()
        {
            TaskDefinition form = Controller.NewTask();
            form.Name = "Nightly";
            // The start date goes through ScheduleUtil.FormatDate so it is in the text form the
            // controller parses back.
            form.StartDate = ScheduleUtil.FormatDate(new DateTime(2024, 5, 1));
            form.StartTime = "09:30";
            return form;
        }

        /// <summary>Saves the form, writes the schedule as text and reads it back, as a stored process schedule is.</summary>
        static Task SaveAndReload(TaskDefinition form)
        {
            Task task = new Task();
            Controller.Save(form, task);
            // Only the ID, the name and the pattern text carry over into the rebuilt task, as with
            // a stored schedule.
            return new Task(task.Id, task.Name, task.Pattern.ToString());
        }

        [Fact]
        public void WeeklyScheduleSurvivesSaveAndReload()
        {
            TaskDefinition form = Form();
            form.RecurrenceChoice = (int)RecurrenceChoice.Weekly;
            form.WeeklyEveryNthWeek = "2";
            form.Monday = true;
            form.Wednesday = true;
            form.EndChoice = (int)EndType.Count;
            // Ending after a count of occurrences, here 10, must reload as the Count choice with
            // the same text.
            form.Count = "10";

            Task task = SaveAndReload(form);
            // The weekly shape is one the form can express, so the rebuilt task is not marked
            // custom.
            Assert.False(task.IsCustom);
            Assert.Contains("Every 2 weeks", task.Schedule);

            TaskDefinition loaded = Controller.LoadTask(task);
            Assert.Equal("Nightly", loaded.Name);
            Assert.Equal((int)RecurrenceChoice.Weekly, loaded.RecurrenceChoice);
            Assert.Equal("2", loaded.WeeklyEveryNthWeek);
            // Day flags are nullable; a loaded form must give values, true for the chosen days and
            // false for the others.
            Assert.True(loaded.Monday.Value && loaded.Wednesday.Value);
            Assert.False(loaded.Sunday.Value || loaded.Tuesday.Value || loaded.Friday.Value);
            Assert.Equal("09:30", loaded.StartTime);
            Assert.Equal(form.StartDate, loaded.StartDate);
            Assert.Equal((int)EndType.Count, loaded.EndChoice);
            Assert.Equal("10", loaded.Count);
        }

        [Fact]
        public void HoursAndMinutesAreSavedAsOneMinuteInterval()
        {
            TaskDefinition form = Form();
            form.RecurrenceChoice = (int)RecurrenceChoice.Hourly;
            form.HourlyHours = 2;
            form.HourlyMinutes = 15;

            Task task = SaveAndReload(form);
            Assert.Equal(Frequency.Minutely, task.Pattern.RRules[0].Frequency);
            // Two hours and fifteen minutes become one minutely rule with interval 2 × 60 + 15 =
            // 135.
            Assert.Equal(135, task.Pattern.RRules[0].Interval);
            // Reloading does not split the interval back into hours; all 135 minutes land in
            // HourlyMinutes.
            Assert.Equal(135, Controller.LoadTask(task).HourlyMinutes);
        }

        [Fact]
        public void LastWeekdayOfTheMonthReloadsAsWeekdayChoice()
        {
            TaskDefinition form = Form();
            form.RecurrenceChoice = (int)RecurrenceChoice.Monthly;
            form.MonthlyChoice = (int)MonthlyChoice.DayOfWeek;
            form.MonthlyDayOfWeek = (int)DayChoice.WeekDay;
            // An occurrence of -1 picks the last matching day in the month.
            form.MonthlyNthOccurrence = -1;

            TaskDefinition loaded = Controller.LoadTask(SaveAndReload(form));
            Assert.Equal((int)MonthlyChoice.DayOfWeek, loaded.MonthlyChoice);
            Assert.Equal((int)DayChoice.WeekDay, loaded.MonthlyDayOfWeek);
            Assert.Equal(-1, loaded.MonthlyNthOccurrence);
        }

        [Fact]
        public void YearlyByWeekdayIsStoredInMonthsAndReadBackInYears()
        {
            TaskDefinition form = Form();
            form.RecurrenceChoice = (int)RecurrenceChoice.Yearly;
            form.YearlyChoice = (int)YearlyChoice.WeekDay;
            form.YearlyEveryNthYear = "2";
            form.YearlyWeekDayMonth = 3;
            form.YearlyDayOccurrence = 1;

            Task task = SaveAndReload(form);
            RecurrenceRule rule = task.Pattern.RRules[0];
            Assert.Equal(Frequency.Monthly, rule.Frequency);
            // Every 2 years is stored as a monthly rule with interval 2 × 12 = 24, in month 3.
            Assert.Equal(24, rule.Interval);
            Assert.Equal(3, rule.ByMonth[0]);
            TaskDefinition loaded = Controller.LoadTask(task);
            // Loading divides 24 by 12, so the form shows "2" again.
            Assert.Equal("2", loaded.YearlyEveryNthYear);
            Assert.Equal(3, loaded.YearlyWeekDayMonth);
            // Saving the loaded form again gives the same rule.
            Assert.Equal(task.Pattern.ToString(), SaveAndReload(loaded).Pattern.ToString());
        }

        [Fact]
        public void YearlySecondTuesdayOfMarchKeepsItsOccurrence()
        {
            TaskDefinition form = Form();
            form.RecurrenceChoice = (int)RecurrenceChoice.Yearly;
            form.YearlyChoice = (int)YearlyChoice.DayOfWeek;
            form.YearlyDayOfWeek = (int)DayChoice.Tuesday;
            form.YearlyDayOfWeekMonth = 3;
            form.YearlyNthOccurrence = 2;

            TaskDefinition loaded = Controller.LoadTask(SaveAndReload(form));
            Assert.Equal((int)DayChoice.Tuesday, loaded.YearlyDayOfWeek);
            Assert.Equal(3, loaded.YearlyDayOfWeekMonth);
            // A yearly rule by weekday must keep the day, the month and the occurrence number 2
            // through the round trip.
            Assert.Equal(2, loaded.YearlyNthOccurrence);
        }

        [Fact]
        public void YearlyNthDayOfMarchIsSavedInMarch()
        {
            TaskDefinition form = Form();
            form.RecurrenceChoice = (int)RecurrenceChoice.Yearly;
            form.YearlyChoice = (int)YearlyChoice.DayOfWeek;
            form.YearlyDayOfWeek = (int)DayChoice.Day;
            form.YearlyDayOfWeekMonth = 3;
            form.YearlyNthOccurrence = 15;

            RecurrenceRule rule = SaveAndReload(form).Pattern.RRules[0];
            Assert.Equal(3, rule.ByMonth[0]);
            // Choosing Day with occurrence 15 means the 15th day of the month, stored as
            // ByMonthDay 15 within month 3.
            Assert.Equal(15, rule.ByMonthDay[0]);
        }

        [Fact]
        public void PatternOfAnotherShapeIsCustomAndIsNotLoaded()
        {
            // A daily rule restricted by month has no form equivalent, so the task is marked
            // custom.
            Task task = new Task("1", "Odd", "DTSTART:20240501T093000\r\nRRULE:FREQ=DAILY;BYMONTH=1");
            Assert.True(task.IsCustom);
            // Assert.Throws<Exception> matches only the base Exception type, which LoadTask raises
            // with this message.
            Exception ex = Assert.Throws<Exception>(() => Controller.LoadTask(task));
            Assert.Equal("This is not a simple pattern.", ex.Message);
        }

        [Theory]
        [InlineData("name", "taskNameEdit")]
        [InlineData("interval", "dailyEveryNthDayEdit")]
        [InlineData("time", "startTimePicker")]
        [InlineData("count", "endMaxOccurrencesEdit")]
        [InlineData("until", "endDatePicker")]
        public void BadFormNamesItsControlAndLeavesTheTaskAlone(string fault, string control)
        {
            TaskDefinition form = Form();
            form.RecurrenceChoice = (int)RecurrenceChoice.Daily;
            switch (fault)
            {
                case "name": form.Name = ""; break;
                case "interval": form.DailyEveryNthDay = "0"; break;
                case "time": form.StartTime = "25:61"; break;
                case "count": form.EndChoice = (int)EndType.Count; form.Count = "0"; break;
                // The end date is one day before the start date of 1 May, so the form is invalid.
                case "until": form.EndChoice = (int)EndType.Until; form.EndDate = ScheduleUtil.FormatDate(new DateTime(2024, 4, 30)); break;
            }
            // The task starts with a known name and no pattern, so any write before validation
            // finishes would show up in the checks below.
            Task task = new Task("1", "Before", (CalendarRecurrence)null);

            ValidateException ex = Assert.Throws<ValidateException>(() => Controller.Save(form, task));
            Assert.Equal(control, ex.ControlName);
            Assert.Equal("Before", task.Name);
            // The name and the null pattern are unchanged, so Save validates the whole form before
            // it writes anything to the task.
            Assert.Null(task.Pattern);
        }

        [Fact]
        public void WeeklyNeedsADay()
        {
            TaskDefinition form = Form();
            form.RecurrenceChoice = (int)RecurrenceChoice.Weekly;
            // With every day unset, the error names the Sunday button as the control to fix.
            form.Sunday = form.Monday = form.Tuesday = form.Wednesday = form.Thursday = form.Friday = form.Saturday = null;
            Assert.Equal("sundayBtn", Assert.Throws<ValidateException>(() => Controller.Save(form, new Task())).ControlName);
        }
    }
}
