/*
 * Three ordered access levels, 0 to 2, each carrying a Description label.
 */
using System;
using System.ComponentModel;

namespace Core.Models.Enums
{
	[Serializable]
	public enum AccessRights
	{
		[Description("No Access")]
		NoAccess = 0,
		[Description("Read-Only Access")]
		ReadOnlyAccess = 1,
		[Description("Full Access")]
		FullAccess = 2
	}
}
