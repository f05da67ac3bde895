/*
 * Activity kinds numbered 1 to 5, with All at 0.
 */
using System;

namespace Core.Models.Enums
{
	[Serializable]
	public enum ActivityType
	{
		All = 0,
		DocumentGeneral = 1,
		DocumentComment = 2,
		WorkflowAction = 3,
		FileGeneral = 4,
		FileComment = 5
	}
}
