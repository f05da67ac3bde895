/*
 * Defines a decision step with no members of its own; the static constructor makes WPF pick a
 * style keyed to this type.
 */
using System.Windows;
using System.Windows.Controls;

namespace DiagramDesigner
{
	/// <summary>
	/// Interaction logic for DecisionStencil.xaml
	/// </summary>
	public class DecisionStencil : ProcessStep
	{
		static DecisionStencil() { DefaultStyleKeyProperty.OverrideMetadata(typeof(DecisionStencil), new FrameworkPropertyMetadata(typeof(DecisionStencil))); }
		public DecisionStencil() { }
	}
}
