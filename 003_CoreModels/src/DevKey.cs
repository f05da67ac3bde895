/*
 * Holds one key record identified by DevKeyID: a Guid Key plus Monitor and Required switches. A
 * new instance starts with Monitor true and Required false.
 */
using System;
using Core.Models.Enums;
using Core.Models.Interfaces;
using Core.Models.Shared;

namespace Core.Models
{
	public class DevKey : IModelBase
	{
		public Int64 DevKeyID { get; set; }
		public Guid Key { get; set; }
		public Boolean Monitor { get; set; }
		public Boolean Required { get; set; }
		public String CustomSort { get; set; }
		public ObjectSyncFlag SyncFlag { get; set; }
		public ViewerContextType ViewerContext { get; set; }
		public FBCollection ExtendedProperties { get; set; }
		public Int64 TotalCount { get; set; }
		public Int32 ObjectType { get; set; }

		public DevKey()
			: base()
		{
			this.DevKeyID = 0;
			// The parameterless Guid constructor yields Guid.Empty rather than a newly generated
			// value, so every default instance starts with the same Key.
			this.Key = new Guid();
			this.Monitor = true;
			this.Required = false;
		}
	}
}
