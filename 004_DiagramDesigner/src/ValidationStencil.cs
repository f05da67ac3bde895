using System.Windows;

namespace DiagramDesigner
{
	/// <summary>
	/// A step that checks the routed item against the rules in its RuleData before it moves on.
	/// </summary>
	public class ValidationStencil : ProcessStep
	{
		static ValidationStencil() { DefaultStyleKeyProperty.OverrideMetadata(typeof(ValidationStencil), new FrameworkPropertyMetadata(typeof(ValidationStencil))); }
		public ValidationStencil() { }
	}
}
