/*
 * Nests annotation edit and delete rights under Group, with Description labels. None is 0, so an
 * unset value reads as None.
 */
using System;
using System.ComponentModel;

namespace Core.Models.Enums
{
	[Serializable]
	public class Group
	{
		[Serializable]
		public enum EditDeleteAnnotationRights : int
		{
			[Description("No Acccess")]
			None = 0,
			[Description("Edit/Delete All Annotations")]
			AllAnnotations = 1,
			[Description("Edit/Delete Own Annotations")]
			OwnAnnotationsOnly = 2
		}
	}
}
