/*
 * RecordNotification is a flat model that puts a notification's own state (user ids, status,
 * comment, creation and modification stamps) beside copies of the record's policy, document, file
 * and destruction settings and the project's name and key field details. The constructor sets
 * these to zero, an empty string, a fixed default date or a named enum default, so its string
 * members can be read without null checks. The trailing members such as CustomSort and
 * ExtendedProperties are left unset and start null.
 */
using System;
using Core.Models.Enums;
using Core.Models.Interfaces;
using Core.Models.Shared;

namespace Core.Models
{
	public class RecordNotification : IModelBase
	{
		public RecordNotification()
		{
			RecordNotificationID = 0;
			RecordID = 0;
			UserID = 0;
			ByUserID = 0;
			// A new notification starts as InActive.
			Status = RecordNotificationStatus.InActive;
			Comment = string.Empty;
			DateCreated = new DateTime(1990, 1, 1);
			DateModified = new DateTime(1990, 1, 1);
			UserCreated = 0;
			UserModified = 0;
			PolicyID = 0;
			ProjectID = 0;
			DocumentID = 0;
			FileID = 0;
			RecordClass = string.Empty;
			DestructionDate = new DateTime(1990, 1, 1);
			DestructionDays = 0;
			DestructionMonths = 0;
			DestructionYears = 0;
			ProjectName = string.Empty;
			Extension = string.Empty;
			// The key field and the key-visual field each get a name, value, options, mask, type
			// and id, parallel to Project's KeyField and KeyVisualField pair.
			KeyFieldName = string.Empty;
			KeyVisualFieldName = string.Empty;
			KeyValue = string.Empty;
			KeyVisualValue = string.Empty;
			KeyFieldOptions = string.Empty;
			KeyVisualFieldOptions = string.Empty;
			KeyFieldMask = string.Empty;
			KeyVisualFieldMask = string.Empty;
			KeyFieldType = 0;
			KeyVisualFieldType = 0;
			KeyFieldID = 0;
			NewDestructionDateOption = NewDestructionDateOptions.None;
			SpecificDate = new DateTime(1990, 1, 1);
			DocumentName = string.Empty;
		}

		public long RecordNotificationID { get; set; }

		public long RecordID { get; set; }

		public long UserID { get; set; }

		public long ByUserID { get; set; }

		public RecordNotificationStatus Status { get; set; }

		public string Comment { get; set; }

		public DateTime DateCreated { get; set; }

		public DateTime DateModified { get; set; }

		public long UserCreated { get; set; }

		public long UserModified { get; set; }

		public long PolicyID { get; set; }

		public long ProjectID { get; set; }

		public long DocumentID { get; set; }

		public long FileID { get; set; }

		public string RecordClass { get; set; }

		public DateTime DestructionDate { get; set; }

		public int DestructionDays { get; set; }

		public int DestructionMonths { get; set; }

		public int DestructionYears { get; set; }

		public string ProjectName { get; set; }

		public string Extension { get; set; }

		public string KeyFieldName { get; set; }

		public string KeyVisualFieldName { get; set; }

		public string KeyValue { get; set; }

		public string KeyVisualValue { get; set; }

		public string KeyFieldOptions { get; set; }

		public string KeyVisualFieldOptions { get; set; }

		public string KeyFieldMask { get; set; }

		public string KeyVisualFieldMask { get; set; }

		public int KeyFieldType { get; set; }

		public int KeyVisualFieldType { get; set; }

		/// <summary>
		/// KeyVisualFieldID is not assigned in the constructor; as an int it still starts at 0, the
		/// same as KeyFieldID.
		/// </summary>
		public int KeyVisualFieldID { get; set; }

		public int KeyFieldID { get; set; }

		/// <summary>
		/// NewDestructionDateOption and SpecificDate use the same types and defaults as the
		/// matching members of Record.
		/// </summary>
		public NewDestructionDateOptions NewDestructionDateOption { get; set; }

		public DateTime SpecificDate { get; set; }

		public string DocumentName { get; set; }

		public string CustomSort { get; set; }

		public ObjectSyncFlag SyncFlag { get; set; }

		public ViewerContextType ViewerContext { get; set; }

		public FBCollection ExtendedProperties { get; set; }

		public long TotalCount { get; set; }

		public int ObjectType { get; set; }
	}
}
