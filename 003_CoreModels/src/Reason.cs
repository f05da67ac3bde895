/*
 * Reason is a named, coded entry owned by a project through ProjectID, with a Routine flag; the
 * constructor zeroes both ids, empties Name and ReasonCode and clears Routine.
 */
using Core.Models.Enums;
using Core.Models.Interfaces;
using Core.Models.Shared;

namespace Core.Models
{
	public class Reason : IModelBase
	{
		public Reason()
		{
			ProjectID = 0;
			ReasonID = 0;
			Name = string.Empty;
			ReasonCode = string.Empty;
			Routine = false;
		}

		public long ProjectID { get; set; }

		public long ReasonID { get; set; }

		public string Name { get; set; }

		public string ReasonCode { get; set; }

		public bool Routine { get; set; }

		public string CustomSort { get; set; }

		public ObjectSyncFlag SyncFlag { get; set; }

		public ViewerContextType ViewerContext { get; set; }

        /// <summary>
        /// Not set by the constructor, so it starts null.
        /// </summary>
        public FBCollection ExtendedProperties { get; set; }

		public long TotalCount { get; set; }

		public int ObjectType { get; set; }
	}
}
