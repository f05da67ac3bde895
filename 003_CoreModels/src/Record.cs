/*
 * Record ties one record to a policy, a document and a file by id, and carries its status, planned
 * and actual destruction dates, the destroying user and reason, creation and modification stamps,
 * and the settings used for a new destruction date. The constructor gives each member it sets a
 * zero, an empty string, a fixed default date or a named enum default, so a new instance reads as
 * Unknown status with a Manual destruction source.
 */
using System;
using Core.Models.Enums;
using Core.Models.Interfaces;
using Core.Models.Shared;

namespace Core.Models
{
	public class Record : IModelBase
	{
		public Record()
		{
			RecordID = 0;
			PolicyID = 0;
			DocumentID = 0;
			FileID = 0;
			Status = RecordStatus.Unknown;
			// All four date members start at the same fixed early default rather than
			// DateTime.MinValue, so code testing for an unset date has to compare against that
			// value.
			DestructionDate = new DateTime(1990, 1, 1);
			ActualDestructionDate = new DateTime(1990, 1, 1);
			DestructionUser = 0;
			Reason = string.Empty;
			DestructionSource = DestructionSource.Manual;
			DateCreated = new DateTime(1990, 1, 1);
			DateModified = new DateTime(1990, 1, 1);
			UserCreated = 0;
			UserModified = 0;
			DestructionDays = 0;
			DestructionMonths = 0;
			DestructionYears = 0;
			NewDestructionDateOption = NewDestructionDateOptions.None;
			SpecificDate = new DateTime(1990, 1, 1);
			RetainRecordFile = false;
			RemainingRecordInFile = 0;
			// DocumentIDs starts as an empty string, not null, so it can be read without a null
			// check.
			DocumentIDs = string.Empty;
		}

		public long RecordID { get; set; }

		public long PolicyID { get; set; }

		public long DocumentID { get; set; }

		public long FileID { get; set; }

		public RecordStatus Status { get; set; }

		public DateTime DestructionDate { get; set; }

		public DateTime ActualDestructionDate { get; set; }

		public long DestructionUser { get; set; }

		public string Reason { get; set; }

		public DestructionSource DestructionSource { get; set; }

		public DateTime DateCreated { get; set; }

		public DateTime DateModified { get; set; }

		public long UserCreated { get; set; }

		public long UserModified { get; set; }

		public int DestructionDays { get; set; }

		public int DestructionMonths { get; set; }

		public int DestructionYears { get; set; }

		public NewDestructionDateOptions NewDestructionDateOption { get; set; }

		public DateTime SpecificDate { get; set; }

		public bool RetainRecordFile { get; set; }

		public int RemainingRecordInFile { get; set; }

		public string DocumentIDs { get; set; }

		public string CustomSort { get; set; }

		public ObjectSyncFlag SyncFlag { get; set; }

		public ViewerContextType ViewerContext { get; set; }

        /// <summary>
        /// ExtendedProperties and CustomSort are not set by the constructor, so both start null.
        /// </summary>
        public FBCollection ExtendedProperties { get; set; }

		public long TotalCount { get; set; }

		public int ObjectType { get; set; }
	}
}
