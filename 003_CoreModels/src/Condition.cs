/*
 * Pairs a routing-rule context with an integer Order; the empty constructor leaves both at their
 * type defaults.
 */
using Core.Models.Enums;
using Core.Models.Interfaces;
using Core.Models.Shared;

namespace Core.Models
{
	public class Condition
	{
		public RoutingRuleContext Context { get; set; }
		public int Order { get; set; }

		public Condition()
			: base()
		{
		}
	}
}
