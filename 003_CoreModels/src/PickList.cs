/*
 * Plain holder whose Users and Groups start null; nothing here derives HasUserOrGroup from them.
 */
using System.Collections.Generic;

namespace Core.Models
{
	public class PickList
	{
		public BaseBusiness Business { get; set; }
		public List<User> Users { get; set; }
		public List<Group> Groups { get; set; }
		public bool HasUserOrGroup { get; set; }
	}
}
